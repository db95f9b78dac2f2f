''' <summary>
''' Text helpers of the shared library. The program only creates an instance (008 Servicio) and
''' calls no member.
''' </summary>
Public Class Cadenas

End Class
