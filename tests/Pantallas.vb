Imports System.Reflection
Imports System.Windows.Forms
''' <summary>
''' What the tests of the forms share: the session that Principal.Main sets (user 1, company,
''' branch 1, system 1), the answers to the modal dialogs a form opens, and the form's private
''' members. The forms' controls are reached directly (Friend, visible to the tests).
''' </summary>
Public Class Pantallas
    Implements IDisposable

    Private WithEvents reloj As New Timer
    ''' <summary>Answers each modal dialog; a dialog left without a DialogResult is closed.</summary>
    Public Respuesta As Action(Of Form) = Sub(f As Form)
                                          End Sub
    ''' <summary>The texts of the message boxes and dialogs that the tests closed.</summary>
    Public Mensajes As New List(Of String)

    Public Sub New(Optional ByVal empresa As Long = 1)
        Servicios.Principal.funcion = New Funcion.Funcion
        Servicios.Principal.informe = New Reportes.ReportesTorvelix
        Servicios.Principal.EmpCodigo = empresa
        Servicios.Principal.UsuCodigo = 1
        Servicios.Principal.SucCodigo = 1
        Servicios.Principal.NumSistemas = 1
        Servicios.Principal.UsuNivel = 1
        Servicios.Principal.IpMaquina = "127.0.0.1"
        Servicios.Principal.StringCadena = "ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 .,;:-_/()#%&+*=@" & vbBack & vbCr
        Servicios.Principal.CANDECIMALESIMPORTE = 2
        Servicios.Principal.CANDECIMALESCANTIDAD = 2
        reloj.Interval = 100
        reloj.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        reloj.Stop()
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            f.Dispose()
        Next
    End Sub

    Private Sub reloj_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles reloj.Tick
        For Each f As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
            If Not f.Modal Then Continue For
            Respuesta(f)
            If f.DialogResult = DialogResult.None Then
                Mensajes.Add(Texto(f))
                f.DialogResult = DialogResult.Cancel
            End If
        Next
    End Sub

    ''' <summary>The text a dialog shows: its labels, or the message of a message box.</summary>
    Public Shared Function Texto(ByVal f As Form) As String
        Dim campo As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If Not campo Is Nothing Then Return CStr(campo.GetValue(f))
        Return String.Join(" ", (From c As Control In f.Controls Where TypeOf c Is Label Select c.Text).ToArray())
    End Function

    ''' <summary>A private field of a form.</summary>
    Public Shared Function Miembro(ByVal form As Object, ByVal nombre As String) As Object
        Return form.GetType.GetField(nombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(form)
    End Function

    ''' <summary>A click of the left button in the middle of a control, as the mouse sends it.</summary>
    Public Shared Sub Clic(ByVal control As Control)
        Dim punto As New IntPtr((control.Height \ 2) << 16 Or (control.Width \ 2))
        Llamar(control, "WndProc", Message.Create(control.Handle, &H201, New IntPtr(1), punto))
        Llamar(control, "WndProc", Message.Create(control.Handle, &H202, IntPtr.Zero, punto))
    End Sub

    ''' <summary>Types a text into a box, a character message each, as the keyboard sends it.</summary>
    Public Shared Sub Teclear(ByVal caja As Control, ByVal texto As String)
        For Each letra As Char In texto
            Llamar(caja, "WndProc", Message.Create(caja.Handle, &H102, New IntPtr(AscW(letra)), IntPtr.Zero))
        Next
    End Sub

    ''' <summary>Runs a private method of a form.</summary>
    Public Shared Function Llamar(ByVal form As Object, ByVal nombre As String, ByVal ParamArray argumentos() As Object) As Object
        Return form.GetType.GetMethod(nombre, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(form, argumentos)
    End Function
End Class
