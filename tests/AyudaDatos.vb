''' <summary>
''' Rows a test needs, written with a parameterised INSERT through BD.ABD, and a value read back.
''' </summary>
Friend Module AyudaDatos

    Friend Sub Insertar(ByVal tabla As String, ByVal columnas As String, ByVal ParamArray valores() As Object)
        Dim sqlc As New SqlConnection
        Dim ser As New BD.ABD
        Dim cmd As New SqlCommand
        Dim nombres As New List(Of String)
        Dim i As Integer
        For i = 0 To valores.Length - 1
            nombres.Add("@P" & i)
            cmd.Parameters.AddWithValue("@P" & i, If(valores(i), DBNull.Value))
        Next
        cmd.CommandText = "INSERT INTO " & tabla & " (" & columnas & ") VALUES (" & String.Join(", ", nombres) & ")"
        ser.Abrir(sqlc)
        Try
            cmd.Connection = sqlc
            cmd.ExecuteNonQuery()
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Sub

    ''' <summary>
    ''' The first column of the first row of a query, or Nothing.
    ''' </summary>
    Friend Function Valor(ByVal sql As String) As Object
        Dim sqlc As New SqlConnection
        Dim ser As New BD.ABD
        ser.Abrir(sqlc)
        Try
            Dim resultado As Object = New SqlCommand(sql, sqlc).ExecuteScalar()
            If IsDBNull(resultado) Then Return Nothing
            Return resultado
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function
End Module
