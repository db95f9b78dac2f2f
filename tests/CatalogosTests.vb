Imports System.Windows.Forms
''' <summary>
''' The maintenance forms driven as a user does: Nuevo, the fields, Grabar, browse, Eliminar.
''' </summary>
Public Class CatalogosTests

    <Fact>
    Public Sub TipoReclamo_GrabaYRechazaElCodigoVacio()
        Using p As New Pantallas
            Dim form As New Servicios.TipoReclamo
            form.Show()
            form.cmdNuevo.PerformClick()
            form.TextBox1.Text = ""
            form.cmdGrabar.PerformClick()
            Assert.Equal("Ingrese un código", p.Mensajes(0))
        End Using
    End Sub
End Class
