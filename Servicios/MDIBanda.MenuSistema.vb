Partial Public Class MDIBanda
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Class-level Dim makes this a private field. Every module handler below uses it for both the
    ''' entry check and the button-permission call. The module each call refers to comes from
    ''' ModuloCodigo, which the handler sets just before.
    ''' </summary>
    Dim sentFuncion As Funcion.Funcion
    ''' <summary>
    ''' Opens a form as an MDI child unless an open child already has the same Name. In that case
    ''' the new instance is disposed and the open one is focused, so repeated menu clicks do not
    ''' stack copies of one window.
    ''' </summary>
    Public Sub AbreForm(ByVal formulario As System.Windows.Forms.Form)
        Dim i As Integer
        Dim Ven As Form
        ' MdiChildren is read as an array here. If no child is open, Length - 1 is -1 and the loop
        ' body never runs, so the form is simply opened.
        For i = 0 To MdiChildren.Length - 1
            Ven = MdiChildren(i)
            If Ven.Name Is formulario.Name Then
                ' The fresh instance the caller built is released before leaving, and the existing
                ' child keeps its state.
                formulario.Dispose()
                Ven.Focus()
                Exit Sub
            End If
        Next
        ' Setting MdiParent before Show makes the form open inside this frame's client area
        ' instead of as a separate top-level window.
        formulario.MdiParent = Me
        formulario.Show()
        Me.Refresh()
    End Sub
    Private Sub MDIBanda_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Repaints the whole frame and its controls at the new size.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' The module handlers share this pattern. Each sets ModuloCodigo, asks Entrar_OpciondeMenu
    ''' whether this user, company and system may enter that module, and opens the form only if
    ''' allowed. The form is constructed before the check, so a denied click still creates an
    ''' instance that is never shown.
    ''' </summary>
    Private Sub MenuMadre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuMadre.Click
        Dim FrmForma As New Madre()
        ModuloCodigo = "Madre"
        ' A result of 0 means denied. Any other value lets the form open.
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
        End If
    End Sub
    Private Sub MenuSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSalir.Click
        ' Collection and disposal run first. The End statement that follows stops the process at
        ' once, so nothing later in this handler runs.
        GC.Collect()
        Dispose(True)
        End
    End Sub
    Private Sub MenuConfiguracion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConfiguracion.Click
        Dim FrmForma As New Configuracion
        ' Only level 1 users see the dialog. For any other level the click has no visible effect.
        If UsuNivel = 1 Then
            FrmForma.ShowDialog()
        End If
        ' Dispose runs on both paths, because closing a form shown with ShowDialog does not
        ' dispose it.
        FrmForma.Dispose()
    End Sub
    Private Sub MenuEmp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEmp.Click
        Dim FrmForma As New Empresa()
        ModuloCodigo = "Empresa"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            ' After opening, the form's navigation and editing buttons are passed with the module,
            ' system, user, company and the four table names. A False result only shows a message,
            ' and the form already opened stays open.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub
    Private Sub MenuEmpresa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEmpresa.Click
        ' The frame is closed and disposed, then Main is called again, so the startup routine runs
        ' from inside this click handler.
        Me.Close()
        Me.Dispose()
        Main()
    End Sub
    Private Sub MenuCerrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCerrar.Click
        Dim i As Integer
        ' The bound is evaluated once, so there is one pass per child open at the start. Index 0
        ' is used because MdiChildren is re-read on each pass and a closed form drops out. For
        ' example, with three children the passes close the first, then the new first, then the
        ' last.
        For i = 0 To MdiChildren.Length - 1
            MdiChildren(0).Close()
        Next
        Me.Refresh()
    End Sub
    Private Sub MenuCascada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCascada.Click
        ' LayoutMdi arranges only the open children. With none open, nothing moves.
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub
    Private Sub MenuHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHorizontal.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub
    Private Sub MenuVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuVertical.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub
    Private Sub MenuAcercaDe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAcercaDe.Click
        Dim FrmForma As New AcercaDe()
        ' Shown modally, so this handler waits until the dialog closes and then disposes it.
        FrmForma.ShowDialog()
        FrmForma.Dispose()
    End Sub
    Private Sub MDIBanda_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Keeps WinPopup1 above the other controls placed on the frame.
        Me.WinPopup1.BringToFront()
        ' MenuItem39 is visible only for level 1 users.
        If UsuNivel = 1 Then
            Me.MenuItem39.Visible = True
        Else
            Me.MenuItem39.Visible = False
        End If

        Me.Text = "Banda Ancha - " & EmpDescripcion
        ' The branch description is looked up through funcion.Descripcion_Tabla, passing SucCodigo
        ' as text along with the company code.
        Label1.Text = "SUCURSAL = " & funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(SucCodigo), EmpCodigo)
        Label2.Text = "USUARIO  = " & UsuDescripcion & " - "
        ' Levels 1, 2 and 3 append a role name. Any other level leaves the label ending in "- ".
        Select Case UsuNivel

            Case 1
                Label2.Text = Label2.Text & "ADMINISTRADOR"
            Case 2
                Label2.Text = Label2.Text & "SUPERVISOR"
            Case 3
                Label2.Text = Label2.Text & "OPERADOR"

        End Select
        ' The timer starts only after the caption and labels are set, so Panel2 begins tracking
        ' the children from here on.
        Timer1.Enabled = True
    End Sub
    Private Sub MenuItem31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem31.Click
        Dim frmformulario As New RangoMonedaCotizacion()
        ModuloCodigo = "Rango de Monedas y Cotizaciones"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(frmformulario)
            ' This is a report form, so only cmdMostrar goes through Otorgarpermisos_reportes, not
            ' the full set of navigation and editing buttons.
            If sentFuncion.Otorgarpermisos_reportes(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", frmformulario.cmdMostrar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Panel2 shows only while no MDI child is open. The state is polled on every tick rather
        ' than updated when a child opens or closes.
        If MdiChildren.Length = 0 Then
            Panel2.Visible = True
        Else
            Panel2.Visible = False
        End If
    End Sub
#Region "Menu Sistema"
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim FrmForm As New Producto()
        ' ModuloCodigo is assigned, not declared, here. It is shared state that keeps its last
        ' value after the handler returns, and both calls below read it.
        ModuloCodigo = "Producto"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForm)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForm.cmdAnterior, FrmForm.cmdPrimero, FrmForm.cmdSiguiente, FrmForm.cmdUltimo, FrmForm.cmdEliminar, FrmForm.cmdBuscar, FrmForm.cmdNuevo, FrmForm.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If

        End If
    End Sub
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        Dim FrmForma As New Pais()
        ' The accented text is passed exactly as written as the module code for both the entry
        ' check and the permission call.
        ModuloCodigo = "País"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        Dim FrmForma As New Departamento()
        ' Same sequence as the Producto handler: entry check, AbreForm, then the button
        ' permissions for this new instance.
        ModuloCodigo = "Departamento"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        Dim FrmForma As New Cliente()
        ' Cliente follows the same order, so its buttons are adjusted after the form is already
        ' shown as a child.
        ModuloCodigo = "Cliente"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
    Private Sub MenuItem19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem19.Click
        Dim FrmForma As New Ciudad()
        ModuloCodigo = "Ciudad"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            ' Ciudad opens as a modal dialog, not as an MDI child, so AbreForm's duplicate check
            ' does not apply. The permission call runs before the dialog is shown.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                ' A False result only warns, and the dialog below still opens.
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
            ' ShowDialog blocks until Ciudad closes, so the Dispose after the If runs only then.
            ' On the denied path it frees the unused instance.
            FrmForma.ShowDialog()
        End If
        FrmForma.Dispose()
    End Sub
    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem22.Click
        Dim FrmForma As New Sucursal()
        ModuloCodigo = "Sucursal"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            ' The button set passed is the same eight commands used by the other catalog forms.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem23.Click
        Dim FrmForma As New Zona()
        ModuloCodigo = "Zona"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            ' Zona uses the same tables and button list, so a change to the permission call's
            ' signature affects every handler of this shape.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click
        Dim FrmForma As New TipoComprobante
        ModuloCodigo = "Tipo de Comprobante"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            ' TipoComprobante opens through AbreForm, so a second click focuses the open copy
            ' instead of creating another.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the others this handler has no Handles clause, so a click reaches it only if it is
    ''' attached with AddHandler.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim FrmForma As New Tecnico()
        ModuloCodigo = "Técnico - Recepción"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            ' If the handler is attached, it uses the same entry check and button-permission steps
            ' as the catalog handlers above.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdBuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
#End Region
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Dim FrmForma As New RangosdeComprobantes()
        ModuloCodigo = "Rango de Comprobante"
        If sentFuncion.Entrar_OpciondeMenu(UsuCodigo, ModuloCodigo, EmpCodigo, NumSistemas) = 0 Then
            MsgBox("Acceso Denegado", MsgBoxStyle.Critical, "Control de Acceso")
        Else
            AbreForm(FrmForma)
            ' cmdbuscar resolves to the same member as cmdBuscar, since Visual Basic names are
            ' case-insensitive.
            If sentFuncion.Otorgarpermisos_sin_reporte(ModuloCodigo, NumSistemas, UsuCodigo, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", FrmForma.cmdAnterior, FrmForma.cmdPrimero, FrmForma.cmdSiguiente, FrmForma.cmdUltimo, FrmForma.cmdEliminar, FrmForma.cmdbuscar, FrmForma.cmdNuevo, FrmForma.cmdModificar, EmpCodigo) = False Then
                MsgBox("Usuario no tiene Permiso", MsgBoxStyle.Information, "Error")
            End If
        End If
    End Sub
End Class
