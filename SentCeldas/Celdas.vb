' Keeps the CELDAASIGNADA table: Insertar, Modificar and Eliminar each change one row inside a
' named transaction and then write an audit entry through the same command before committing, so
' the row change and its audit entry are kept or undone together. Two lookups fill reusable
' DataTables. All methods share one connection, command, transaction and SQL string held in
' fields. Each method opens the connection through ser.Abrir and closes it in Finally through
' ser.Cerrar, so calls must not overlap on one instance.
Imports System.Data.SqlClient
Public Class Celdas
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD

    Dim sqlc As New SqlConnection
    Dim cmd As New SqlCommand
    Dim myTrans As SqlTransaction
    Dim sql As String

    ''' <summary>
    ''' Each lookup clears its table and refills it, so every call returns the same instance and
    ''' replaces what an earlier call returned.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")

    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter

    Function Insertar(codigo As String, descripcion As String, codUsuario As Long, codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarCelda")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            'el sgte sql es para obtener el max(codigo)+1
            sql = "DECLARE @CODIGO AS NUMERIC(18) " &
                "SET @CODIGO = (SELECT ISNULL(MAX(CODCELDA), 0) + 1 FROM CELDAASIGNADA WITH (UPDLOCK, HOLDLOCK)) " &
                "INSERT INTO CELDAASIGNADA(CODCELDA, NUMCELDA, DESCELDA, CODUSUARIO, CODEMPRESA, FECGRA) " &
                "VALUES(@CODIGO, @NUMCELDA, @DESCELDA, " & codUsuario & ", " & codEmpresa & ", GETDATE() )"
            cmd.CommandText = sql
            ' The command is a shared field, so parameters left by an earlier call are removed
            ' first.
            cmd.Parameters.Clear()
            ' Nothing is replaced by an empty string before it is bound, for both the number and
            ' the description.
            cmd.Parameters.AddWithValue("@NUMCELDA", If(codigo, ""))
            cmd.Parameters.AddWithValue("@DESCELDA", If(descripcion, ""))
            cmd.ExecuteNonQuery()

            'SE GRABA EN LA AUDITORIA
            auditoria.InsertarTabla("CeldaAsignada", codigo, descripcion, 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Rolling back to the transaction's own name undoes both the row change and the
                ' audit entry. If the rollback itself throws, the method still returns False.
                myTrans.Rollback("InsertarCelda")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Only DESCELDA, CODUSUARIO and FECGRA change. numcodigo is not written to the table and is
    ''' passed only to the audit entry.
    ''' </summary>
    Function Modificar(codigo As Long, numcodigo As String, descripcion As String, codUsuario As Long, codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarCelda")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "UPDATE CELDAASIGNADA SET DESCELDA = @DESCELDA, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODCELDA = " & codigo & ""
            cmd.CommandText = sql
            cmd.Parameters.Clear()
            cmd.Parameters.AddWithValue("@DESCELDA", If(descripcion, ""))
            cmd.ExecuteNonQuery()

            'SE GRABA EN LA AUDITORIA
            auditoria.InsertarTabla("CeldaAsignada", numcodigo, descripcion, 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarCelda")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            ' Unlike Insertar and Eliminar, this method shows the full exception text before
            ' returning False.
            MsgBox(ex.ToString)
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    Function Eliminar(codigo As Long, numcodigo As String, descripcion As String, codUsuario As Long, codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarCelda")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "DELETE FROM CELDAASIGNADA WHERE CODCELDA = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            'SE GRABA EN LA AUDITORIA
            auditoria.InsertarTabla("CeldaAsignada", numcodigo, descripcion, 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarCelda")
            Catch ex2 As Exception
                If myTrans.Connection IsNot Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Despite the parameter name, codigo filters on CODEMPRESA and returns every CODCELDA of that
    ''' company. On error the message is shown and the cleared table is returned.
    ''' </summary>
    Function DsRecorrerCodigo(codigo As Long) As DataTable
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        '>>>>>>>>>>>>> SQL <<<<<<<<<<<<<<<<<<
        sql = "SELECT CODCELDA FROM CELDAASIGNADA WHERE CODEMPRESA = " & codigo & ""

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
    Function DsRecorrerDescripcion(codigo As Long) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        '>>>>>>>>>>>>> SQL <<<<<<<<<<<<<<<<<<
        sql = "SELECT RTRIM(NUMCELDA) AS NUMCELDA, RTRIM(DESCELDA) AS DESCELDA FROM CELDAASIGNADA WHERE CODCELDA = " & codigo & ""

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
