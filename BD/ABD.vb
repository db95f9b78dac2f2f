Imports System.Data.SqlClient
Imports System.Xml
''' <summary>
''' Opens and closes the program's connection. The connection string is the "Conexion" entry of
''' configuration/BaseDatos in BD.xml, in the folder of the running program.
''' </summary>
Public Class ABD

    Public Sub Abrir(ByRef sqlc As SqlConnection)
        ' A caller may hand back a connection still open by an earlier reader: it is closed first.
        If sqlc.State <> ConnectionState.Closed Then sqlc.Close()
        sqlc.ConnectionString = Conexion()
        sqlc.Open()
    End Sub

    Public Sub Cerrar(ByRef sqlc As SqlConnection)
        If Not sqlc Is Nothing Then sqlc.Close()
    End Sub

    Private Function Conexion() As String
        Dim doc As New XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "BD.xml"))
        Dim nodo As XmlNode
        For Each nodo In doc.Item("configuration").Item("BaseDatos")
            If nodo.Name = "add" AndAlso nodo.Attributes.GetNamedItem("key").Value = "Conexion" Then
                Return nodo.Attributes.GetNamedItem("value").Value
            End If
        Next nodo
        Return ""
    End Function
End Class
