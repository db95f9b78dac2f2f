Imports System.Windows.Forms
''' <summary>
''' The start of the program (Servicios.Principal.Main) over the starting data: user 1 of
''' ElriVo.xml, branch 1 and a second company.
''' </summary>
Public Class ProgramaTests

    ''' <summary>
    ''' Main asks for the company and opens the main window for the session read from ElriVo.xml
    ''' and the database; Servicios › Cambiar de Empresa, after a message box (Módulos), closes
    ''' it, asks again and opens the window of the company chosen, twice in a row.
    ''' </summary>
    <Fact>
    Public Sub Main_AbreLaVentanaYCambiarDeEmpresaTrasUnMensajeAbreLaOtra()
        Insertar("EMPRESA", "CODEMPRESA,NUMEMPRESA,DESEMPRESA", 4430, "2", "Empresa Dos")
        Dim ventanas As New List(Of Servicios.MDIBanda)
        Dim empresas As New List(Of Long)
        Dim elegidas As New Queue(Of String)({"1", "4430", "1"})
        Using pantallas As New Pantallas
            pantallas.Respuesta = Sub(f As Form)
                                      Dim cajas = f.Controls.OfType(Of TextBox)()
                                      If cajas.Count = 0 OrElse elegidas.Count = 0 Then Exit Sub
                                      cajas.First.Text = elegidas.Dequeue()
                                      f.DialogResult = DialogResult.OK
                                  End Sub
            Dim reloj As New Timer
            reloj.Interval = 300
            Dim limite As Date = Now.AddSeconds(30)
            AddHandler reloj.Tick, Sub()
                                       ' A Main that never ends fails the test: the exception leaves every loop.
                                       If Now > limite Then
                                           reloj.Stop()
                                           Throw New TimeoutException("Main no terminó")
                                       End If
                                       Dim ventana As Servicios.MDIBanda = Servicios.Principal.MDI
                                       If ventana Is Nothing OrElse ventanas.Contains(ventana) Then Exit Sub
                                       ventanas.Add(ventana)
                                       empresas.Add(Servicios.Principal.EmpCodigo)
                                       If ventanas.Count < 3 Then
                                           ' Servicios › Módulos, then Servicios › Cambiar de Empresa
                                           ventana.MenuModulos.PerformClick()
                                           ventana.MenuEmpresa.PerformClick()
                                       Else
                                           ventana.Close()
                                       End If
                                   End Sub
            reloj.Start()

            Servicios.Principal.Main()
            reloj.Stop()
        End Using

        Assert.Equal(3, ventanas.Count)
        Assert.True(ventanas(0).IsDisposed)
        Assert.Equal(New Long() {1, 4430, 1}, empresas.ToArray)
        Assert.Equal("Banda Ancha - Empresa Dos", ventanas(1).Text)
        Assert.Equal("Banda Ancha - Empresa", ventanas(2).Text)
        Assert.Equal("USUARIO  = Administrador - ADMINISTRADOR", ventanas(1).Label2.Text)
        Assert.Equal(1, Servicios.Principal.UsuNivel)
        Assert.Equal("127.0.0.1", Servicios.Principal.IpMaquina)
    End Sub

End Class
