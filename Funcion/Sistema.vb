''' <summary>
''' Facts about the running program.
''' </summary>
Public Class Sistema

    ''' <summary>
    ''' The program's folder, with a closing separator when conBarra is True.
    ''' </summary>
    Public Function AppPath(ByVal conBarra As Boolean) As String
        Dim carpeta As String = AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar)
        If conBarra Then carpeta = carpeta & IO.Path.DirectorySeparatorChar
        Return carpeta
    End Function
End Class
