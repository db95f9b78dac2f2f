Imports System.Data.SqlClient
''' <summary>
''' Writes the audit rows. Each call runs on the connection and inside the transaction of the
''' caller's command, so a failing audit makes the caller roll back its own change. The flags
''' alta, modificacion and baja are 1,0,0 for an insert, 0,1,0 for a change and 0,0,1 for a deletion.
''' </summary>
Public Class Auditoria

    ''' <summary>
    ''' The row's FECGRA comes from the server's GETDATE(), not the client clock. The cmd argument
    ''' supplies only its Connection and Transaction, so the caller must already have opened the
    ''' connection and set both; its CommandText and Parameters are left untouched.
    ''' </summary>
    Public Sub InsertarTabla(ByVal tabla As String, ByVal numCodigo As String, ByVal descripcion As String, ByVal alta As Byte, ByVal modificacion As Byte, ByVal baja As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        Dim aud As New SqlCommand("INSERT INTO AUDITORIATABLA(TABLA, NUMCODIGO, DESCRIPCION, ALTA, MODIFICACION, BAJA, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                                  "VALUES(@TABLA, @NUMCODIGO, @DESCRIPCION, @ALTA, @MODIFICACION, @BAJA, @CODUSUARIO, @CODEMPRESA, GETDATE())", cmd.Connection, cmd.Transaction)
        aud.Parameters.AddWithValue("@TABLA", tabla)
        ' A Nothing number or description is stored as an empty string, not NULL. Celdas.Insertar,
        ' for example, passes its codigo straight through.
        aud.Parameters.AddWithValue("@NUMCODIGO", If(numCodigo, ""))
        aud.Parameters.AddWithValue("@DESCRIPCION", If(descripcion, ""))
        ' Byte values make AddWithValue infer tinyint parameters for the three flags.
        aud.Parameters.AddWithValue("@ALTA", alta)
        aud.Parameters.AddWithValue("@MODIFICACION", modificacion)
        aud.Parameters.AddWithValue("@BAJA", baja)
        aud.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
        aud.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        ' Errors are not caught here. The exception reaches the caller's Catch, which rolls back
        ' the caller's change together with this row.
        aud.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Uses the same connection, transaction and GETDATE() rule as InsertarTabla, but writes to
    ''' AUDITORIAMOVIMIENTO with twelve text columns. fecha1 and fecha2 are passed as text, not as
    ''' dates.
    ''' </summary>
    Public Sub InsertarMovimiento(ByVal modulo As String, ByVal sucursal As String, ByVal comprobante As String, ByVal numero As String, ByVal dato1 As String, ByVal dato2 As String, ByVal dato3 As String, ByVal fecha1 As String, ByVal fecha2 As String, ByVal dato4 As String, ByVal dato5 As String, ByVal dato6 As String, ByVal alta As Byte, ByVal modificacion As Byte, ByVal baja As Byte, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal cmd As SqlCommand)
        Dim aud As New SqlCommand("INSERT INTO AUDITORIAMOVIMIENTO(MODULO, SUCURSAL, COMPROBANTE, NUMERO, DATO1, DATO2, DATO3, FECHA1, FECHA2, DATO4, DATO5, DATO6, ALTA, MODIFICACION, BAJA, CODUSUARIO, CODEMPRESA, FECGRA) " & _
                                  "VALUES(@MODULO, @SUCURSAL, @COMPROBANTE, @NUMERO, @DATO1, @DATO2, @DATO3, @FECHA1, @FECHA2, @DATO4, @DATO5, @DATO6, @ALTA, @MODIFICACION, @BAJA, @CODUSUARIO, @CODEMPRESA, GETDATE())", cmd.Connection, cmd.Transaction)
        ' valores(i) is bound to nombres(i), so both arrays must keep the same order and length
        ' (12). A new column has to be added to both arrays and to the SQL text.
        Dim valores() As String = {modulo, sucursal, comprobante, numero, dato1, dato2, dato3, fecha1, fecha2, dato4, dato5, dato6}
        Dim nombres() As String = {"@MODULO", "@SUCURSAL", "@COMPROBANTE", "@NUMERO", "@DATO1", "@DATO2", "@DATO3", "@FECHA1", "@FECHA2", "@DATO4", "@DATO5", "@DATO6"}
        Dim i As Integer
        For i = 0 To nombres.Length - 1
            ' Any Nothing entry is stored as an empty string.
            aud.Parameters.AddWithValue(nombres(i), If(valores(i), ""))
        Next
        ' The flags, user and company are typed values, so they are added outside the text loop.
        aud.Parameters.AddWithValue("@ALTA", alta)
        aud.Parameters.AddWithValue("@MODIFICACION", modificacion)
        aud.Parameters.AddWithValue("@BAJA", baja)
        aud.Parameters.AddWithValue("@CODUSUARIO", codUsuario)
        aud.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
        aud.ExecuteNonQuery()
    End Sub
End Class
