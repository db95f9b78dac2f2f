' Provides insert, update and delete operations on the TIPORECLAMO table, along with two lookups
' that return DataTables. Each write method opens the shared connection through ser and starts a
' named ReadCommitted transaction. It then runs its statement and an audit record on the same
' command, commits, and returns True, or rolls back and returns False. The connection is closed in
' Finally on both paths. All methods reuse one connection, one command and the sql field, so calls
' on one instance run one at a time.
Imports System.Data.SqlClient
Public Class TipoReclamos

    Private funcion As New Funcion.Funcion
    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    ''' <summary>
    ''' The lookups clear these tables and refill them on every call, so each call returns the same
    ''' object with new contents.
    ''' </summary>
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private dr As SqlDataReader
    Private da As SqlDataAdapter

    Public Sub New()
        cmd = New SqlCommand()
        sqlc = New SqlConnection()
    End Sub
    Public Function Insertar(ByVal codigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        ' The transaction name given here is passed again to Rollback in the Catch block.
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarReclamo")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' UPDLOCK with HOLDLOCK keeps the MAX read locked until commit, so two concurrent
            ' inserts cannot compute the same code. With an empty table, ISNULL turns the missing
            ' MAX into 0 and the first code is 1; when the highest code is 7, the new row gets 8.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                                  "SET @CODIGO = (SELECT ISNULL(MAX(CODTIPORECLAMO), 0) + 1 FROM TIPORECLAMO WITH (UPDLOCK, HOLDLOCK)) " & _
                                  "INSERT INTO TIPORECLAMO(CODTIPORECLAMO, NUMTIPORECLAMO, DESTIPORECLAMO, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                                  "VALUES(@CODIGO, @NUMTIPORECLAMO, @DESTIPORECLAMO, " & codUsuario & ", " & CStr(codEmpresa) & ", GETDATE() )"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            ' A Nothing argument is sent as an empty string.
            cmd.Parameters.AddWithValue("@NUMTIPORECLAMO", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESTIPORECLAMO", If(descripcion, ""))
            cmd.ExecuteNonQuery()

            ' The audit call receives the command carrying the open transaction, so a failed audit
            ' rolls back the insert too. The flag triple is 1,0,0 here, 0,1,0 in Modificar and
            ' 0,0,1 in Eliminar.
            auditoria.InsertarTabla("TipoReclamo", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarReclamo")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs after both Commit and Rollback, so every call leaves the connection closed.
            ser.Cerrar(sqlc)
        End Try
    End Function
    Public Function Modificar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarReclamo")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' Only the description, user and timestamp change; numcodigo is used just for the
            ' audit record.
            sql = "UPDATE TIPORECLAMO SET " & _
                                  "DESTIPORECLAMO = @DESTIPORECLAMO, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() " & _
                                  "WHERE CODTIPORECLAMO = " & codigo & ""

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESTIPORECLAMO", If(descripcion, ""))
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("TipoReclamo", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarReclamo")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            ' The message is shown only when the rollback succeeded or the transaction had no
            ' connection left.
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function

    Public Function Eliminar(ByVal codigo As Long, ByVal numcodigo As String, ByVal descripcion As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarReclamo")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' The audit needs the caller's numcodigo and descripcion because the row is gone after
            ' this statement.
            sql = "DELETE FROM TIPORECLAMO WHERE CODTIPORECLAMO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("TipoReclamo", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarReclamo")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try

    End Function


    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' Clearing first keeps repeated calls from stacking rows from earlier fills.
        dtCodigo.Rows.Clear()
        
        ser.Abrir(sqlc)


        sql = ""
        ' Although the parameter is named codigo, it filters by company and returns every type
        ' code belonging to that company.
        sql = "SELECT CODTIPORECLAMO FROM TIPORECLAMO " & _
            "WHERE CODEMPRESA = " & codigo & ""

        ' Errors are shown, and a failed query returns an empty table.
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)


        sql = ""
        ' RTRIM strips trailing padding from the stored values. The filter is on the key, so the
        ' table ends up with one row or none.
        sql = "SELECT RTRIM(NUMTIPORECLAMO) AS NUMTIPORECLAMO, RTRIM(DESTIPORECLAMO) AS DESTIPORECLAMO FROM TIPORECLAMO " & _
            "WHERE CODTIPORECLAMO = " & codigo & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function

End Class
