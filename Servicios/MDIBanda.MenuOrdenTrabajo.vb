' Wires main-window menu items to the work-order, materials, currency and help screens of this MDI
' form. Most handlers follow one sequence: build the target form, store its module name in the
' shared ModuloCodigo, ask sentFuncion.Entrar_OpciondeMenu whether the user may enter, open the
' form, then let sentFuncion grant or withhold individual buttons and warn when the key button
' ended up disabled. Handlers that show the form with ShowDialog apply the button permissions
' before showing it, because ShowDialog blocks until the form closes. The two help handlers
' instead launch a Windows help file from the application folder.
Imports System.IO
Imports ReportViewer

Imports System.Management
Partial Public Class MDIBanda
    Inherits System.Windows.Forms.Form

    '   ********************************************************* ORDEN DE TRABAJO POR FECHA
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ' The form is built before the access check because the later permission call needs its
        ' buttons; when access is denied the handler exits and the instance is never shown.
        Dim frm As New RangoOrdenTrabajoFecha
        ' ModuloCodigo is shared state that both the access check and the permission call read, so
        ' it must be assigned first; the text is the lookup key for this menu option and must
        ' match its permission entry exactly.
        ModuloCodigo = "Orden de Trabajo por Fecha"

        ' A return of 0 means the user has no entry to this module for the current company and
        ' system; any other value lets the handler continue.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        ' AbreForm runs before the permission call in this handler, so the buttons are adjusted on
        ' a form that is already open.
        AbreForm(frm)

        ' The four table-name strings and the cmdMostrar button are handed to the permission
        ' routine, which may change cmdMostrar.Enabled according to the user's rights on this
        ' report module.
        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        ' The only sign of a denied report right is a disabled cmdMostrar; the form stays open, so
        ' the user can still see it but cannot run the report.
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
    ''' <summary>
    ''' Same sequence as the date-range report above, applied to the per-client report form and its
    ''' own module key.
    ''' </summary>
    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Dim frm As New RangoOrdenTrabajoCliente
        ModuloCodigo = "Orden de Trabajo por Cliente"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
    '   ********************************************************* AUTORIZAR ORDEN DE TRABAJO
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Authorising work orders checks module entry only; no button-level permission call is
        ' made for this form.
        Dim frm As New AutorizacionOrdenTrabajo
        ModuloCodigo = "Autorizar Orden de Trabajo"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        ' ShowDialog blocks the menu handler until the authorisation form closes.
        frm.ShowDialog()
    End Sub

    '   ********************************************************* CERRAR ORDEN DE TRABAJO
    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closing work orders also checks module entry only and then opens the form through
        ' AbreForm with its buttons as designed.
        Dim frm As New CierreOrdenTrabajo
        ModuloCodigo = "Cerrar Orden de Trabajo"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
    End Sub
    '   ********************************************************* ORDEN DE TRABAJO Cerrada POR FECHA
    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Closed-order report by date; same check, open, then grant cmdMostrar sequence.
        Dim frm As New RangoOrdenTrabajoCerradaFecha
        ModuloCodigo = "Orden de Trabajo Cerrada por Fecha"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
    '   ********************************************************* ORDEN DE TRABAJO AUTORIZADA POR FECHA
    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Authorised-order report by date; same check, open, then grant cmdMostrar sequence.
        Dim frm As New RangoOrdenTrabajoAutorizadaFecha
        ModuloCodigo = "Orden de Trabajo Autorizada por Fecha"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    '   ********************************************************* RANGO DE COMPROBANTES
    Private Sub MenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        ' This handler shows its form modally, so the order differs from the report handlers that
        ' use AbreForm.
        Dim frm As New RangoComprobante
        ModuloCodigo = "Rango de Comprobante"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        ' Permissions are applied before ShowDialog; if this call came after it, it would run only
        ' after the user had closed the form.
        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        ' The warning appears before the dialog opens, and the dialog is still shown with
        ' cmdMostrar disabled.
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
        ' Execution pauses here until the user closes the dialog.
        frm.ShowDialog()
        ' Disposing after the modal form closes releases it, since a form shown with ShowDialog is
        ' only hidden when it closes.
        frm.Dispose()
    End Sub
    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        ' Any exception while resolving the path or launching the viewer falls to the Catch, which
        ' shows a generic message instead of raising the error.
        Try

            Dim SThelpFile As String
            Dim ClaseSistema As Funcion.Sistema

            ClaseSistema = New Funcion.Sistema

            ' The help path is the application folder plus a fixed file name; if AppPath(False)
            ' returned C:\App, the file checked would be C:\App\ELRIVO.HLP.
            SThelpFile = ClaseSistema.AppPath(False) & "\ELRIVO.HLP"

            ' When the file is absent the user gets an "not installed" message and no process is
            ' started.
            If System.IO.File.Exists(SThelpFile) Then
                ' Shell starts the viewer at a hard-coded Windows location and returns immediately
                ' without waiting; with the example above the command line is
                ' C:\WINDOWS\winhlp32.exe C:\App\ELRIVO.HLP.
                Shell("C:\WINDOWS\winhlp32.exe " & SThelpFile & "", AppWinStyle.NormalFocus)
            Else
                MsgBox("La ayuda no está instalada", MsgBoxStyle.Information, "ElriVo®")
                Exit Sub
            End If

        Catch eError As Exception
            ' Reached when Shell cannot start the viewer, for example when the executable is not
            ' at that location, or when the path lookup throws.
            MsgBox("El Sistema no puede iniciar la ayuda", MsgBoxStyle.Information, "ElriVo®")
            Exit Sub
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Same launch logic as the previous help handler, differing only in the help file it opens.
    ''' </summary>
    Private Sub MenuContenido_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuContenido.Click
        Try

            Dim SThelpFile As String
            Dim ClaseSistema As Funcion.Sistema

            ClaseSistema = New Funcion.Sistema

            ' The file name SERVICIOS.HLP is appended to the same application folder used by the
            ' other help item.
            SThelpFile = ClaseSistema.AppPath(False) & "\SERVICIOS.HLP"

            If System.IO.File.Exists(SThelpFile) Then
                Shell("C:\WINDOWS\winhlp32.exe " & SThelpFile & "", AppWinStyle.NormalFocus)
            Else
                MsgBox("La ayuda no está instalada", MsgBoxStyle.Information, "ElriVo®")
                Exit Sub
            End If

        Catch eError As Exception
            MsgBox("El Sistema no puede iniciar la ayuda", MsgBoxStyle.Information, "ElriVo®")
            Exit Sub
        Finally
        End Try
    End Sub

    '   ********************************************************* MONEDAS
    Private Sub MenuItem34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem34.Click
        ' Currency maintenance uses the record-editing permission variant rather than the report
        ' variant.
        Dim frm As New Monedas
        ModuloCodigo = "Moneda"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
        ' Otorgarpermisos_sin_reporte receives the navigation, search, new, modify and delete
        ' buttons so it can enable or disable each according to the user's rights.
        Call sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
            "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, _
            frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, _
            frm.cmdModificar, EmpCodigo)

        ' Of all the buttons passed in, only cmdNuevo is checked here; a user who keeps other
        ' rights but loses "new" still gets the warning.
        If frm.cmdNuevo.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub
    Private Sub MenuMonedas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMonedas.Click
        ' Exchange rates check module entry only; the form opens with whatever button states it
        ' sets itself.
        Dim frm As New Cotizacion
        ModuloCodigo = "Cotización de Monedas"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)
    End Sub

    '   ********************************************************* CONSULTA ORDEN DE TRABAJO POR NRO
    Private Sub MenuItem35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Work-order lookup by number; same check, open, then grant cmdMostrar sequence as the
        ' report handlers.
        Dim frm As New OrdenTrabajoConsulta
        ModuloCodigo = "Consultar Orden de Trabajo"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

    End Sub
    Private Sub MenuModulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuModulos.Click
        ' Delegates entirely to VerificarModulos, with no access check or ModuloCodigo assignment
        ' in this handler.
        VerificarModulos()
    End Sub
    '   ********************************************************* PEDIDO DE MATERIALES
    Private Sub MenuItem36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem36.Click
        ' Materials requests combine the record-editing permission variant with a modal display.
        Dim frm As New PedidoMateriales
        ModuloCodigo = "Pedido de Materiales"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If

        ' The button permissions are set before ShowDialog so the dialog opens with the buttons
        ' already adjusted.
        Call sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
            "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, _
            frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, _
            frm.cmdModificar, EmpCodigo)

        ' The warning depends only on cmdNuevo and does not stop the dialog from opening.
        If frm.cmdNuevo.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

        ' The handler waits here until the dialog closes, then disposes it.
        frm.ShowDialog()
        frm.Dispose()

    End Sub
    Private Sub MenuItem41_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem41.Click
        ' Load-control report for materials requests; same check, open, then grant cmdMostrar
        ' sequence.
        Dim frm As New ControlCargaPedidoMateriales
        ModuloCodigo = "Control de Carga de Pedido de Materiales"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
    Private Sub MenuItem42_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem42.Click
        ' Product movements per request; same check, open, then grant cmdMostrar sequence.
        Dim frm As New MovimientoPedidoMateriales
        ModuloCodigo = "Movimiento de Productos por Pedido"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    Private Sub MenuItem44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Report of work-order solutions; same check, open, then grant cmdMostrar sequence.
        Dim frm As New RangoSoluciones
        ModuloCodigo = "Soluciones de Orden de Trabajo"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
    Private Sub MenuItem45_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Report of work-order labour; same check, open, then grant cmdMostrar sequence.
        Dim frm As New RangoManoObra
        ModuloCodigo = "Mano de Obra de Orden de Trabajo"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub

    '   ********************************************************* DEVOLUCION DE MATERIALES
    Private Sub MenuItem40_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem40.Click
        ' Materials returns mirror the materials-request handler: record-editing permissions, then
        ' a modal dialog that is disposed after it closes.
        Dim frm As New DevolucionMateriales
        ModuloCodigo = "Devolucion de Materiales"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If

        ' Applied before ShowDialog for the same reason as in the materials-request handler.
        Call sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
            "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdAnterior, frm.cmdPrimero, _
            frm.cmdSiguiente, frm.cmdUltimo, frm.cmdEliminar, frm.cmdBuscar, frm.cmdNuevo, _
            frm.cmdModificar, EmpCodigo)

        If frm.cmdNuevo.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If

        frm.ShowDialog()
        frm.Dispose()

    End Sub
    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        ' The module key here is passed to both sentFuncion calls exactly as written, so the
        ' permission lookup matches on this exact text.
        Dim frm As New ControlCargaDevolucionMateriales
        ModuloCodigo = "ControlCargaDevolucionMateriales"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
    Private Sub MenuItem49_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem49.Click
        ' A report form shown modally, so the report permission call is placed before ShowDialog
        ' rather than after an AbreForm.
        Dim frm As New MovimientoDevolucionMateriales
        ModuloCodigo = "Movimiento de Productos por Devolucion"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdMostrar, EmpCodigo)
        If frm.cmdMostrar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
        ' After the user closes the dialog, control returns here and the form is disposed.
        frm.ShowDialog()
        frm.Dispose()
    End Sub
    Private Sub MenuItem50_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' This form exposes cmdConsultar instead of cmdMostrar, so that button is the one passed
        ' to the permission routine.
        Dim frm As New ConsultaESN
        ModuloCodigo = "Consultar ESN"

        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
            Exit Sub
        End If
        AbreForm(frm)

        Call sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", _
        "USUARIO", "SISTEMAS", "MODULOUSUARIO", frm.cmdConsultar, EmpCodigo)
        ' As with cmdMostrar elsewhere, a disabled cmdConsultar after the permission call is the
        ' signal that the user lacks the right to run the query.
        If frm.cmdConsultar.Enabled = False Then
            MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
        End If
    End Sub
End Class
