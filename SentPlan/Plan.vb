' Manages rows of the PLANCLIENTES table: Insertar, Modificar and Eliminar each run one statement
' plus an audit entry inside a ReadCommitted transaction and return True only after a commit,
' while the two DsRecorrer functions fill reusable DataTables. Every method shares the same
' connection, command, transaction and sql fields, opening the connection through ser.Abrir and
' closing it through ser.Cerrar in a Finally, so calls on one instance must not overlap.
Imports System.Data.SqlClient
Public Class Plan
    '********************************************
    '* Declaracion de variables de objeto
    '********************************************
    Private funcion As Funcion.Funcion = New Funcion.Funcion()
    Private auditoria As SentAuditoria.Auditoria = New SentAuditoria.Auditoria()
    Private ser As BD.ABD = New BD.ABD()
    '********************************************
    '* Declaracion de variables sql
    '********************************************
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' Both tables are kept across calls and have their rows cleared at the start of each read, so
    ''' a table returned earlier is emptied and refilled by the next call.
    ''' </summary>
    Private dtCodigo As DataTable = New DataTable("CODIGO")
    Private dtDescripcion As DataTable = New DataTable("DESCRIPCION")
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    '********************************************
    '* Declaración de constrúctor de objetos
    '********************************************
    Public Sub New()
        Me.cmd = New SqlCommand()
        Me.sqlc = New SqlConnection()
    End Sub

    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        Call Me.ser.Abrir(Me.sqlc)
        ' BeginTransaction needs an open connection, so Abrir must leave sqlc open; the name given
        ' here is the one Rollback uses below.
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPlan")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = myTrans
        Try
            sql = ""
            ' UPDLOCK with HOLDLOCK keeps the read range locked until the transaction ends, so two
            ' concurrent inserts cannot compute the same key; with a highest key of 7 the new row
            ' gets 8, and on an empty table ISNULL turns the missing maximum into 0, giving 1.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " &
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODPLANCLIENTE), 0) + 1 FROM PLANCLIENTES WITH (UPDLOCK, HOLDLOCK)) " &
                  "INSERT INTO PLANCLIENTES(CODPLANCLIENTE, NUMPLANCLIENTE, DESPLANCLIENTE, CODUSUARIO, CODEMPRESA, FECGRA) " &
                  "VALUES(@CODIGO, @NUMPLANCLIENTE, @DESPLANCLIENTE, " & codUsuario & ", " & codEmpresa & ", GETDATE() )"

            Me.cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' Nothing is replaced by an empty string so the parameter always carries a value.
            cmd.Parameters.AddWithValue("@NUMPLANCLIENTE", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESPLANCLIENTE", If(descripcion, ""))
            cmd.ExecuteNonQuery()
            ' The cleared cmd is then handed to the audit call still bound to this connection and
            ' transaction, so the audit write commits or rolls back together with the insert.
            cmd.Parameters.Clear()
            '**************************************
            '* Ingresando datos a auditoria
            '**************************************
            Call auditoria.InsertarTabla("PlanClientes", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' Reached only if the audit call did not throw; any exception jumps to the Catch and
            ' undoes the insert as well.
            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                Me.myTrans.Rollback("InsertarPlan")
            Catch ex2 As Exception
                ' Both branches end in False, so a failed rollback changes nothing for the caller.
                If Me.myTrans.Connection IsNot Nothing Then
                    Return False
                End If 'Esta lanza una excepcion, si la conexion está null
            End Try
            Return False
        Finally
            ' Finally runs after the Return statements too, so the connection is closed on success
            ' and on failure.
            Call Me.ser.Cerrar(Me.sqlc)
        End Try
    End Function

    ''' <summary>
    ''' codigo is the internal key matched in WHERE, while numcodigo is only passed to the audit;
    ''' the plan number and CODEMPRESA are not changed by the update.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Int64, ByVal numcodigo As String,
                              ByVal descripcion As String, ByVal codUsuario As Int64,
                              ByVal codEmpresa As Int64) As Boolean
        Call Me.ser.Abrir(Me.sqlc)
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarPlan")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "UPDATE PLANCLIENTES SET DESPLANCLIENTE = @DESPLANCLIENTE, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() " &
                  "WHERE CODPLANCLIENTE = " & codigo & ""

            Me.cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESPLANCLIENTE", If(descripcion, ""))
            ' A key that matches no row updates nothing, yet the method still commits and returns
            ' True.
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()
            '**************************************
            '* Ingresando datos a auditoria
            '**************************************
            Call auditoria.InsertarTabla("PlanClientes", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                Me.myTrans.Rollback("ModificarPlan")
            Catch ex2 As Exception
                If Me.myTrans.Connection IsNot Nothing Then
                    Return False
                End If 'Esta lanza una excepcion, si la conexion está null
            End Try
            ' Of the three write methods, only this one shows the exception text, after the
            ' rollback attempt and before the connection is closed.
            MsgBox(ex.ToString)
            Return False
        Finally
            Call Me.ser.Cerrar(Me.sqlc)
        End Try
    End Function

    Public Function Eliminar(ByVal codigo As Int64, ByVal numcodigo As String,
                             ByVal descripcion As String, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        Call Me.ser.Abrir(Me.sqlc)
        Me.myTrans = Me.sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarPlan")
        Me.cmd.Connection = Me.sqlc
        Me.cmd.Transaction = myTrans
        Try
            sql = ""
            ' Deletes by internal key; the audit receives the number and description supplied by
            ' the caller, not values read from the deleted row.
            sql = "DELETE FROM PLANCLIENTES WHERE CODPLANCLIENTE = " & codigo & " "
            Me.cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            '**************************************
            '* Ingresando datos a auditoria
            '**************************************
            Call auditoria.InsertarTabla("PLANCLIENTES", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            ' As in Modificar, a key matching no row still commits and returns True.
            Me.myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                Me.myTrans.Rollback("EliminarPlan")
            Catch ex2 As Exception
                If Me.myTrans.Connection IsNot Nothing Then
                    Return False
                End If 'Esta lanza una excepcion, si la conexion está null
            End Try
            Return False
        Finally
            Call Me.ser.Cerrar(Me.sqlc)
        End Try
    End Function
    '****************************************************
    '* Funcion utilizada en el consultar codigo
    '****************************************************
    Public Function DsRecorrerCodigo(ByVal codigo As Int64) As DataTable

        Me.dtCodigo.Rows.Clear()
        Call Me.ser.Abrir(Me.sqlc)
        sql = ""
        sql = "SELECT CODPLANCLIENTE FROM PLANCLIENTES WHERE CODEMPRESA = " & codigo & ""
        Try
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            ' Fill adds rows to the existing table; because the rows were cleared first, a failed
            ' query returns an empty table after the message box.
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Call Me.ser.Cerrar(Me.sqlc)
        End Try
        Return Me.dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Int64) As DataTable

        Me.dtDescripcion.Rows.Clear()
        Call Me.ser.Abrir(Me.sqlc)
        sql = ""
        ' RTRIM removes trailing spaces from the number and description before they are returned.
        sql = "SELECT RTRIM(NUMPLANCLIENTE) AS NUMPLANCLIENTE, RTRIM(DESPLANCLIENTE) AS DESPLANCLIENTE FROM PLANCLIENTES WHERE CODPLANCLIENTE = " & codigo & ""
        Try
            Me.cmd.Connection = Me.sqlc
            Me.cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            Call Me.ser.Cerrar(Me.sqlc)
        End Try
        Return Me.dtDescripcion
    End Function
End Class
