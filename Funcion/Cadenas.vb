''' <summary>
''' Text helpers of the shared library. The program only creates an instance (SentServicioTorvelix.Servicio) and
''' calls no member.
''' </summary>
Public Class Cadenas

End Class
