' Menu handlers on the MDI form open report and maintenance forms behind a two-step access check.
' Each handler writes a module name into the shared ModuloCodigo. It passes that name with
' UsuCodigo, EmpCodigo and NumSistemas to sentFuncion.Entrar_OpciondeMenu, which decides whether
' the menu option may be entered at all. If entry is allowed, AbreForm opens the form first, and
' only then are the form's buttons handed to a sentFuncion permission routine. Closing the MDI
' form reports the exit through funcion.SalirSistemas.
Imports SentCiudad.sentCiudad
Imports SentPais.SentPais
Imports TextConta.TextBoxCaja
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class MDIBanda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ModuloCodigo is shared state that both checks receive, so the string must match the module
    ''' name the permission routines expect; a typo there yields denial or missing permissions
    ''' rather than an error here.
    ''' </summary>
    Private Sub MenuItem44_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem44.Click
        Dim Frm As New InfMaterialesUtilizados

        ModuloCodigo = "Materiales Utilizados por Servicios"
        ' Only a return of 0 counts as denial; any other value, including negatives or counts
        ' above 1, lets the form open.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo,  EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            ' The form is opened before the button permission call, so Otorgarpermisos_reportes
            ' acts on the cmdMostrar of an already-open form. When it returns False, the handler
            ' only shows a message and does not close the form itself.
            AbreForm(Frm)
            ' The literal strings are passed unchanged to the permission routine along with the
            ' form's display button, and the same set is repeated in every report handler below.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", _
            "MODULOUSUARIO", Frm.cmdMostrar, EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
    Private Sub MenuItem45_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem45.Click
        Dim Frm As New InfClienteConformidad

        ModuloCodigo = "Conformidad de Clientes"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo,  EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Frm)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", _
              "MODULOUSUARIO", Frm.cmdMostrar, EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")


        End If
    End Sub

    Private Sub MenuItem50_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem50.Click
        Dim Frm As New CostosMateriales

        ModuloCodigo = "Costo de Materiales Utilizados"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo,  EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Frm)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", _
             "MODULOUSUARIO", Frm.cmdMostrar, EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If
    End Sub

    Private Sub MenuItem56_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem56.Click
        Dim Frm As New EstadisticoMaterialServicioCantidad

        ' The module name here is the same as in MenuItem50's handler, so this statistics form is
        ' checked against the same module entry as the material cost report.
        ModuloCodigo = "Costo de Materiales Utilizados"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo,  EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Frm)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", _
              "MODULOUSUARIO", Frm.cmdMostrar, EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem58_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem58.Click
        Dim Frm As New InfServicioCostoFennobexEnTorvelix

        ModuloCodigo = "Fennobex Por Número Servicio"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Frm)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", _
             "MODULOUSUARIO", Frm.cmdMostrar, EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem59_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem59.Click
        Dim Frm As New RealizadosPorTipoServicio

        ModuloCodigo = "Servicio Por Fecha"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Frm)
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", _
             "MODULOUSUARIO", Frm.cmdMostrar, EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")

        End If
    End Sub

    ''' <summary>
    ''' Runs on every close of the MDI form. e.Cancel is never set, so this handler never blocks
    ''' closing.
    ''' </summary>
    Private Sub MDIBanda_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Call funcion.SalirSistemas(sistema, UsuDescripcion)
    End Sub

    Private Sub MenuItem60_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem60.Click
        Dim Frmne As New MaterialesServicios
        ModuloCodigo = "Materiales - Servicios"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo,  EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(Frmne)
            ' For this form the routine without a report button is used, and it receives eight
            ' navigation and editing buttons instead of a single cmdMostrar, with EmpCodigo last
            ' as in the report calls.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", _
             "MODULOUSUARIO", Frmne.cmdAnterior, Frmne.cmdPrimero, Frmne.cmdSiguiente, Frmne.cmdUltimo, Frmne.cmdEliminar, _
             Frmne.cmdBuscar, Frmne.cmdNuevo, Frmne.cmdModificar, EmpCodigo) = False Then MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub

End Class
