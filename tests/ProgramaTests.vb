Imports System.Windows.Forms
''' <summary>
''' The start of the program (Servicios.Principal.Main) over the starting data: user 1 of
''' ElriVo.xml, the only company and branch 1.
''' </summary>
Public Class ProgramaTests

    ''' <summary>
    ''' Main opens the main window for the session read from ElriVo.xml and the database;
    ''' Servicios › Cambiar de Empresa closes it and Main opens it again (one company, so no
    ''' question is asked).
    ''' </summary>
    <Fact>
    Public Sub Main_AbreLaVentanaYCambiarDeEmpresaLaVuelveAAbrir()
        Dim ventanas As New List(Of Form)
        Dim reloj As New Timer
        reloj.Interval = 300
        AddHandler reloj.Tick, Sub()
                                   Dim ventana As Form = Servicios.Principal.MDI
                                   If ventanas.Contains(ventana) Then Exit Sub
                                   ventanas.Add(ventana)
                                   If ventanas.Count = 1 Then
                                       ' Servicios › Cambiar de Empresa
                                       ventana.Menu.MenuItems(0).MenuItems(5).PerformClick()
                                   Else
                                       reloj.Stop()
                                       ventana.Close()
                                   End If
                               End Sub
        reloj.Start()

        Servicios.Principal.Main()

        Assert.Equal(2, ventanas.Count)
        Assert.True(ventanas(0).IsDisposed)
        Assert.Equal("Banda Ancha - Empresa", ventanas(1).Text)
        Assert.Equal(1, Servicios.Principal.EmpCodigo)
        Assert.Equal("Administrador", Servicios.Principal.UsuDescripcion)
        Assert.Equal(1, Servicios.Principal.UsuNivel)
        Assert.Equal(1, Servicios.Principal.SucCodigo)
        Assert.Equal("127.0.0.1", Servicios.Principal.IpMaquina)
    End Sub

End Class
