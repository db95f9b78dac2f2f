' Menu handlers of the main MDI form for the service, claim, cell, segment, plan, technician, work
' order and report options, nearly all running one gate: build the child form, store its module
' code in the shared ModuloCodigo field, ask sentFuncion.Entrar_OpciondeMenu whether the user may
' enter, and stop with an "Acceso Denegado" box when it returns 0. When entry is allowed,
' maintenance forms pass eight navigation and edit buttons to Otorgarpermisos_sin_reporte, and
' report forms pass only cmdMostrar to Otorgarpermisos_reportes. A False from either rights call
' only shows a notice, and the handler does not withdraw the form. Three options show their form
' modally instead of through AbreForm, so their rights are set before ShowDialog. Every gated call
' reads UsuCodigo, EmpCodigo and NumSistemas from the class.
Imports System
Imports System.Data.SqlClient
Imports System.Management
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class MDIBanda
    Inherits System.Windows.Forms.Form

#Region " Tipo de Servicio "

    ''' <summary>
    ''' Maintenance-form gate for the TipoServicio option. The Celdas, Segmentos, PlanCliente,
    ''' TipoReclamo and Técnico handlers below repeat these steps and differ only in the form class
    ''' and module code.
    ''' </summary>
    Private Sub MenuItem51_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem51.Click
        ' The form is created before the access check so that its buttons exist when the rights
        ' call receives them. On the denied path it is never shown.
        Dim FrmTipoServicio As New TipoServicio()
        ' ModuloCodigo is a class field shared by every handler here, so each click overwrites it
        ' and it then holds the code of the last option chosen. The same string keys both the
        ' entry check and the rights call that follow.
        ModuloCodigo = "TipoServicio"
        ' A result of 0 means entry is refused, and the handler leaves at once. Any other value
        ' lets it go on.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            ' The form is passed to AbreForm before its rights are set, so the buttons are
            ' adjusted on a form that has already been handed over.
            AbreForm(FrmTipoServicio)
            ' The eight buttons go in a fixed order: previous, first, next, last, delete, search,
            ' new, modify. VB binds these arguments by position, so this order must match the
            ' parameter list of Otorgarpermisos_sin_reporte. The four name strings before them are
            ' the same in every call in this file.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmTipoServicio.cmdAnterior, _
                    FrmTipoServicio.cmdPrimero, _
                    FrmTipoServicio.cmdSiguiente, _
                    FrmTipoServicio.cmdUltimo, _
                    FrmTipoServicio.cmdEliminar, _
                    FrmTipoServicio.cmdBuscar, _
                    FrmTipoServicio.cmdNuevo, _
                    FrmTipoServicio.cmdModificar, EmpCodigo) Then

                ' A False result only shows this notice. The form opened above stays with whatever
                ' button state the call left.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
        End If
    End Sub

#End Region

#Region " Celdas "
    ''' <summary>
    ''' Same gate as the TipoServicio option, keyed on "Celdas" and opening the Celdas form.
    ''' </summary>
    Private Sub MenuItem52_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem52.Click
        Dim FrmCeldas As New Celdas()
        ModuloCodigo = "Celdas"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmCeldas)
            ' The rights call receives the same eight-button list in the same order as the other
            ' maintenance forms.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmCeldas.cmdAnterior, _
                    FrmCeldas.cmdPrimero, _
                    FrmCeldas.cmdSiguiente, _
                    FrmCeldas.cmdUltimo, _
                    FrmCeldas.cmdEliminar, _
                     FrmCeldas.cmdBuscar, _
                    FrmCeldas.cmdNuevo, _
                    FrmCeldas.cmdModificar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
        End If
    End Sub
#End Region

#Region " Segmentos "
    ''' <summary>
    ''' Same gate, keyed on "Segmentos", for the Segmentos form.
    ''' </summary>
    Private Sub MenuItem53_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem53.Click
        Dim FrmSegmentos As New Segmentos()
        ModuloCodigo = "Segmentos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmSegmentos)
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmSegmentos.cmdAnterior, _
                    FrmSegmentos.cmdPrimero, _
                    FrmSegmentos.cmdSiguiente, _
                    FrmSegmentos.cmdUltimo, _
                    FrmSegmentos.cmdEliminar, _
                    FrmSegmentos.cmdBuscar, _
                    FrmSegmentos.cmdNuevo, _
                    FrmSegmentos.cmdModificar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
        End If
    End Sub
#End Region

#Region " Plan para clientes "

    ''' <summary>
    ''' Same gate, keyed on "PlanCliente", for the PlanCliente form.
    ''' </summary>
    Private Sub MenuItem54_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem54.Click
        Dim FrmPlan As New PlanCliente()
        ModuloCodigo = "PlanCliente"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmPlan)

            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmPlan.cmdAnterior, _
                    FrmPlan.cmdPrimero, _
                    FrmPlan.cmdSiguiente, _
                    FrmPlan.cmdUltimo, _
                    FrmPlan.cmdEliminar, _
                    FrmPlan.cmdBuscar, _
                    FrmPlan.cmdNuevo, _
                    FrmPlan.cmdModificar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
        End If
    End Sub
#End Region

#Region " Tipo de Reclamo "
    ''' <summary>
    ''' Same gate, keyed on "TipoReclamo", for the TipoReclamo form.
    ''' </summary>
    Private Sub MenuItem55_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem55.Click
        Dim FrmTipoReclamo As New TipoReclamo()
        ModuloCodigo = "TipoReclamo"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmTipoReclamo)
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmTipoReclamo.cmdAnterior, _
                    FrmTipoReclamo.cmdPrimero, _
                    FrmTipoReclamo.cmdSiguiente, _
                    FrmTipoReclamo.cmdUltimo, _
                    FrmTipoReclamo.cmdEliminar, _
                    FrmTipoReclamo.cmdBuscar, _
                    FrmTipoReclamo.cmdNuevo, _
                    FrmTipoReclamo.cmdModificar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
        End If
    End Sub

#End Region

#Region " ServicioTorvelix "
    ''' <summary>
    ''' Unlike the options above, this one does not use AbreForm and shows its form modally.
    ''' </summary>
    Private Sub MenuItem57_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem57.Click
        Dim FrmServiciosTorvelix As New ServicioTorvelix()
        ModuloCodigo = "ServicioTorvelix"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else

            ' The rights are applied before ShowDialog because ShowDialog does not return until
            ' the form is closed. Setting the buttons afterwards would only touch a form the user
            ' has already left.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                  "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                  FrmServiciosTorvelix.cmdAnterior, _
                  FrmServiciosTorvelix.cmdPrimero, _
                  FrmServiciosTorvelix.cmdSiguiente, _
                  FrmServiciosTorvelix.cmdUltimo, _
                  FrmServiciosTorvelix.cmdEliminar, _
                  FrmServiciosTorvelix.cmdBuscar, _
                  FrmServiciosTorvelix.cmdNuevo, _
                  FrmServiciosTorvelix.cmdModificar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
            ' Execution blocks here until the user closes the form. Even after a False from the
            ' rights call, the form is still shown.
            FrmServiciosTorvelix.ShowDialog()
            ' WinForms hides rather than disposes a form shown with ShowDialog when it is closed,
            ' so it is disposed here once the dialog returns.
            FrmServiciosTorvelix.Dispose()
        End If
    End Sub
#End Region

#Region " Servicios Fennobex "
    ''' <summary>
    ''' Modal pattern like the ServicioTorvelix option, but for the ServiciosFENNOBEX form.
    ''' </summary>
    Private Sub MenuItem4_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Dim FrmServiciosFennobex As New ServiciosFENNOBEX()
        ' This option uses the same module code as the ServicioTorvelix option. Both are allowed or
        ' denied together, and the rights call is given the same key for both.
        ModuloCodigo = "ServicioTorvelix"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else

            ' The rights call runs before ShowDialog, for the same blocking reason as in the
            ' ServicioTorvelix handler.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmServiciosFennobex.cmdAnterior, _
                    FrmServiciosFennobex.cmdPrimero, _
                    FrmServiciosFennobex.cmdSiguiente, _
                    FrmServiciosFennobex.cmdUltimo, _
                    FrmServiciosFennobex.cmdEliminar, _
                    FrmServiciosFennobex.cmdBuscar, _
                    FrmServiciosFennobex.cmdNuevo, _
                    FrmServiciosFennobex.cmdModificar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
            ' The form is shown modally whether or not the rights call succeeded.
            FrmServiciosFennobex.ShowDialog()
            ' The form is disposed explicitly after the modal dialog returns.
            FrmServiciosFennobex.Dispose()

        End If
    End Sub
#End Region

#Region " Servicio por Fecha"
    ''' <summary>
    ''' Report variant of the gate: the only control passed to Otorgarpermisos_reportes is
    ''' cmdMostrar, because the form has no navigation or edit buttons in the call.
    ''' </summary>
    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim FrmServicio As New ServicioPorFecha()
        ' This module code contains spaces. It is passed exactly as written to both calls, so any
        ' change to the text changes which access entry applies.
        ModuloCodigo = "Servicio Por Fecha"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmServicio)
            ' Otorgarpermisos_reportes takes the same leading arguments as the maintenance call,
            ' but only one button before EmpCodigo.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmServicio.cmdMostrar, EmpCodigo) Then

                ' As with the maintenance forms, a False only warns the user. The form passed to
                ' AbreForm is not withdrawn.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub
#End Region

#Region " Informes"
    ''' <summary>
    ''' Report gate keyed on "Servicio Fennobex" for the InfServicioFennobex form.
    ''' </summary>
    Private Sub MenuItem20_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        Dim FrmInfServicioFennobex As New InfServicioFennobex()
        ModuloCodigo = "Servicio Fennobex"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmInfServicioFennobex)
            ' Only cmdMostrar has its right set here.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmInfServicioFennobex.cmdMostrar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report gate for the InfPlanillaFennobex form, using the same steps as MenuItem20.
    ''' </summary>
    Private Sub MenuItem24_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        Dim FrmInfPlanillaFennobex As New InfPlanillaFennobex()
        ' This shares "Servicio Fennobex" with MenuItem20, so granting either report grants both.
        ModuloCodigo = "Servicio Fennobex"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmInfPlanillaFennobex)
            ' Because ModuloCodigo matches MenuItem20, both calls receive identical arguments
            ' apart from the button.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmInfPlanillaFennobex.cmdMostrar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report gate for the InfFennobexPorNroServicio form.
    ''' </summary>
    Private Sub MenuItem13_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        Dim FrmInfFennobexPorNroServicio As New InfFennobexPorNroServicio()
        ' The code contains an accented character. It is passed as written, so the text must match
        ' exactly for this option to resolve to the same entry as MenuItem25.
        ModuloCodigo = "Fennobex Por Número Servicio"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmInfFennobexPorNroServicio)
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmInfFennobexPorNroServicio.cmdMostrar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report gate for the InfServicioFennobexEnTorvelix form, using the same steps as MenuItem13.
    ''' </summary>
    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem25.Click
        Dim FrmInfServicioFennobexEnTorvelix As New InfServicioFennobexEnTorvelix()
        ' This shares "Fennobex Por Número Servicio" with MenuItem13, so both reports follow one
        ' access entry.
        ModuloCodigo = "Fennobex Por Número Servicio"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmInfServicioFennobexEnTorvelix)
            ' Only cmdMostrar has its right set here.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmInfServicioFennobexEnTorvelix.cmdMostrar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Report gate keyed on "Comparativo de Costos" for the CostoFennobexVsTorvelix form.
    ''' </summary>
    Private Sub MenuItem33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem33.Click
        Dim FrmCostoFennobexVsTorvelix As New CostoFennobexVsTorvelix()
        ModuloCodigo = "Comparativo de Costos"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmCostoFennobexVsTorvelix)
            ' The rights call receives cmdMostrar as the single button, as in the other report
            ' handlers.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmCostoFennobexVsTorvelix.cmdMostrar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub
#End Region

#Region "Modificar Script"
    ''' <summary>
    ''' This option goes straight to sentFuncion.EjecutarScript without the Entrar_OpciondeMenu step
    ''' used by every other handler in this file, and it leaves ModuloCodigo unchanged. It reports
    ''' only whether the call returned True or False.
    ''' </summary>
    Private Sub MenuItem35_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem35.Click
        If sentFuncion.EjecutarScript() Then
            ' A True return from EjecutarScript leads to this completion message.
            MsgBox("Proceso terminado", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Banda Ancha")
        Else
            ' A False return leads to this message, and the handler ends without further action.
            MsgBox("Proceso no puede continuar", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Banda Ancha")
            Exit Sub
        End If
    End Sub
#End Region

#Region " Tecnico - Recepcion"

    ''' <summary>
    ''' Maintenance gate for the Tecnico form. The accented module code string must match exactly,
    ''' as with the other codes.
    ''' </summary>
    Private Sub MenuItem37_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem37.Click
        Dim FrmTecnico As New Tecnico()
        ModuloCodigo = "Técnico - Recepción"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmTecnico)
            ' The rights call receives the standard eight-button list in the usual order.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmTecnico.cmdAnterior, _
                    FrmTecnico.cmdPrimero, _
                    FrmTecnico.cmdSiguiente, _
                    FrmTecnico.cmdUltimo, _
                    FrmTecnico.cmdEliminar, _
                    FrmTecnico.cmdBuscar, _
                    FrmTecnico.cmdNuevo, _
                    FrmTecnico.cmdModificar, EmpCodigo) Then
                ' A False result warns the user but does not withdraw the form opened by AbreForm.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
        End If
    End Sub

#End Region

#Region " Ordendes de Trabajo"

    ''' <summary>
    ''' Modal maintenance option: like ServicioTorvelix, it skips AbreForm and shows the
    ''' PlanillaOrdenTrabajoExcel form with ShowDialog.
    ''' </summary>
    Private Sub MenuItem38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem38.Click
        Dim FrmPlanillaOrdenTrabajoExcel As New PlanillaOrdenTrabajoExcel()
        ' The module code "Orden de Trabajo de Fennobex" is used only by this handler in this
        ' file.
        ModuloCodigo = "Orden de Trabajo de Fennobex"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            ' The buttons are set before the modal display, because nothing after ShowDialog runs
            ' until the form closes.
            If Not sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmPlanillaOrdenTrabajoExcel.cmdAnterior, _
                    FrmPlanillaOrdenTrabajoExcel.cmdPrimero, _
                    FrmPlanillaOrdenTrabajoExcel.cmdSiguiente, _
                    FrmPlanillaOrdenTrabajoExcel.cmdUltimo, _
                    FrmPlanillaOrdenTrabajoExcel.cmdEliminar, _
                    FrmPlanillaOrdenTrabajoExcel.cmdBuscar, _
                    FrmPlanillaOrdenTrabajoExcel.cmdNuevo, _
                    FrmPlanillaOrdenTrabajoExcel.cmdModificar, EmpCodigo) Then

                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")

            End If
            ' The form is shown modally even when the rights call returned False.
            FrmPlanillaOrdenTrabajoExcel.ShowDialog()
            ' The form is disposed explicitly because a form shown modally is not disposed when it
            ' is closed.
            FrmPlanillaOrdenTrabajoExcel.Dispose()
        End If
    End Sub

#End Region

#Region " Informe Control de Conformidad "
    ''' <summary>
    ''' Report gate keyed on "Control de Conformidad" for the InfControlConformidad form.
    ''' </summary>
    Private Sub MenuItem43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem43.Click
        Dim FrmInfControlConformidad As New InfControlConformidad()
        ModuloCodigo = "Control de Conformidad"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Control de Acceso")
            Exit Sub
        Else
            AbreForm(FrmInfControlConformidad)
            ' Only cmdMostrar is passed to the report rights call.
            If Not sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, _
                    "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", _
                    FrmInfControlConformidad.cmdMostrar, EmpCodigo) Then

                ' The notice is the only effect of a False result, and the opened report form
                ' stays in place.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "Error")
            End If
        End If
    End Sub
#End Region

End Class
