Imports System.Data.SqlClient
''' <summary>
''' Technicians (OTTECNICO). Every method reuses the one connection and command held here, so
''' calls on one instance must not overlap.
''' </summary>
Public Class Tecnico

    Private auditoria As New SentAuditoria.Auditoria
    Private ser As New BD.ABD
    Private sqlc As SqlConnection
    Private cmd As SqlCommand
    Private myTrans As SqlTransaction
    Private sql As String
    Private dtCodigo As New DataTable("CODIGO")
    Private dtDescripcion As New DataTable("DESCRIPCION")
    Private da As SqlDataAdapter

    Public Sub New()
        cmd = New SqlCommand()
        sqlc = New SqlConnection()
    End Sub

    ''' <summary>
    ''' recepcion is the "Recepción" check box. codSucursalPertenece is the depot (SUCURSAL) and
    ''' codZona the zone; the form sends their keys as text, "0" when none was chosen.
    ''' </summary>
    Public Function Insertar(ByVal numTecnico As String, ByVal desTecnico As String, ByVal recepcion As Boolean, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursalPertenece As String, ByVal codZona As String) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarTecnico")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' The new key is one more than the highest key across all companies, computed in the
            ' same batch and transaction as the insert.
            sql = "DECLARE @CODIGO AS NUMERIC(18) " & _
                                  "SET @CODIGO = (SELECT ISNULL(MAX(CODTECNICO), 0) + 1 FROM OTTECNICO WITH (UPDLOCK, HOLDLOCK)) " & _
                                  "INSERT INTO OTTECNICO(CODTECNICO, NUMTECNICO, DESTECNICO, RECEPCION, CODSUCURSALPERTENECE, CODZONA, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                                  "VALUES(@CODIGO, @NUMTECNICO, @DESTECNICO, @RECEPCION, @CODSUCURSALPERTENECE, @CODZONA, @CODUSUARIO, @CODEMPRESA, GETDATE() )"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@NUMTECNICO", If(numTecnico, ""))
            cmd.Parameters.AddWithValue("@DESTECNICO", If(desTecnico, ""))
            cmd.Parameters.AddWithValue("@RECEPCION", recepcion)
            cmd.Parameters.AddWithValue("@CODSUCURSALPERTENECE", CLng(Val(codSucursalPertenece)))
            cmd.Parameters.AddWithValue("@CODZONA", CLng(Val(codZona)))
            cmd.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            cmd.ExecuteNonQuery()

            ' The audit runs on the command that carries the open transaction; if it throws, the
            ' insert is rolled back.
            auditoria.InsertarTabla("Tecnico", numTecnico, desTecnico, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarTecnico")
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

    Public Function Modificar(ByVal codigo As Long, ByVal numTecnico As String, ByVal desTecnico As String, ByVal recepcion As Boolean, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursalPertenece As String, ByVal codZona As String) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarTecnico")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            ' The code is locked on the form while modifying, so NUMTECNICO is not changed; it is
            ' passed for the audit.
            sql = "UPDATE OTTECNICO SET " & _
                                  "DESTECNICO = @DESTECNICO, RECEPCION = @RECEPCION, CODSUCURSALPERTENECE = @CODSUCURSALPERTENECE, CODZONA = @CODZONA, CODUSUARIO = @CODUSUARIO, FECGRA = GETDATE() " & _
                                  "WHERE CODTECNICO = @CODTECNICO"

            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESTECNICO", If(desTecnico, ""))
            cmd.Parameters.AddWithValue("@RECEPCION", recepcion)
            cmd.Parameters.AddWithValue("@CODSUCURSALPERTENECE", CLng(Val(codSucursalPertenece)))
            cmd.Parameters.AddWithValue("@CODZONA", CLng(Val(codZona)))
            cmd.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
            cmd.Parameters.AddWithValue("@CODTECNICO", codigo)
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Tecnico", numTecnico, desTecnico, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarTecnico")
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

    Public Function Eliminar(ByVal codigo As Long, ByVal numTecnico As String, ByVal desTecnico As String, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ser.Abrir(sqlc)

        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarTecnico")

        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try

            sql = ""
            sql = "DELETE FROM OTTECNICO WHERE CODTECNICO = @CODTECNICO"
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODTECNICO", codigo)
            cmd.ExecuteNonQuery()

            auditoria.InsertarTabla("Tecnico", numTecnico, desTecnico, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True

        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarTecnico")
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

    ''' <summary>
    ''' The keys of the company's technicians. The same table instance is returned on every call.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codEmpresa As Long) As DataTable

        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT CODTECNICO FROM OTTECNICO WHERE CODEMPRESA = @CODEMPRESA"

        ' Errors are shown, and a failed query returns an empty table.
        Try
            cmd.Connection = sqlc
            cmd.Transaction = Nothing
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function

    ''' <summary>
    ''' One technician with the number and description of its zone and depot, under the column
    ''' names the form binds. Missing zone or depot keys come back as 0, their texts as "".
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable

        dtDescripcion.Rows.Clear()

        ser.Abrir(sqlc)

        sql = ""
        sql = "SELECT RTRIM(T.NUMTECNICO) AS NUMTECNICO, RTRIM(T.DESTECNICO) AS DESTECNICO, T.RECEPCION, " & _
              "ISNULL(T.CODZONA, 0) AS CODZONA, ISNULL(RTRIM(Z.NUMZONA), '') AS NUMZONA, ISNULL(RTRIM(Z.DESZONA), '') AS DESZONA, " & _
              "ISNULL(T.CODSUCURSALPERTENECE, 0) AS CODSUCURSALPERTENECE, ISNULL(RTRIM(S.NUMSUCURSAL), '') AS NUMSUCURSALPERTENECE, ISNULL(RTRIM(S.DESSUCURSAL), '') AS DESSUCURSALPERTENECE " & _
              "FROM OTTECNICO T LEFT OUTER JOIN ZONA Z ON Z.CODZONA = T.CODZONA " & _
              "LEFT OUTER JOIN SUCURSAL S ON S.CODSUCURSAL = T.CODSUCURSALPERTENECE " & _
              "WHERE T.CODTECNICO = @CODTECNICO"

        Try
            cmd.Connection = sqlc
            cmd.Transaction = Nothing
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@CODTECNICO", codigo)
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
