' Windows form for browsing and editing client plan records, each a code and a description, backed
' by an instance of SentPlan.Plan. dtCodigo holds the list of record keys, and the form's
' BindingContext position on that table is the navigation cursor. AsignarDataBinds takes the key
' at the cursor, fetches that record into dtDescripcion, and copies its fields into the two text
' boxes. The CargarDatos flag makes VerificarDatos reload the key list only after a save, cancel
' or delete. Window state and the two gradient colours are read from ElriVo.xml on load and
' written back to it on closing.
Option Strict Off
Option Explicit On 
Imports SentPlan
Imports System.IO
Imports System.ComponentModel
Imports System.Xml
Imports System.Reflection

Public Class PlanCliente
    ''' <summary>
    ''' Every data call (list, detail, insert, modify, delete) goes through this one instance.
    ''' </summary>
    Dim SentPlan As New SentPlan.Plan
    ''' <summary>
    ''' When True, the next VerificarDatos call reloads dtCodigo; it starts True so the first load
    ''' fills the table.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' dtCodigo holds one row per record and drives navigation; dtDescripcion holds only the detail
    ''' of the record being shown.
    ''' </summary>
    Dim dtCodigo, dtDescripcion As DataTable
    ''' <summary>
    ''' Report order chosen by right-clicking cmdReporte: 0 unless the user typed 2, in which case
    ''' it is 1.
    ''' </summary>
    Dim tipo As Integer
    ''' <summary>
    ''' Colour names kept for _Closing to write into ElriVo.xml; they are set only when a colour
    ''' picker raises ColorChanged.
    ''' </summary>
    Dim Color1, Color2 As String

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' The background gradient is built from both picker colours, so the whole form must be
        ' repainted after either one changes.
        Me.Refresh()

        ' Color.Name gives the known colour name for named colours and a hex ARGB string for the
        ' others.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub
    ''' <summary>
    ''' Dibuja el Color en el Fondo
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        ' br starts as Nothing so that Finally can tell whether the brush constructor got as far
        ' as creating it.
        Dim br As Brush
        Try
            ' The gradient runs diagonally from the top-left colour to the bottom-right colour
            ' across the current client area.
            br = New Drawing2D.LinearGradientBrush( _
                Me.ClientRectangle, _
                TopLeftColor.Color, _
                BottomRightColor.Color, _
                Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)
        Catch
            'Eliminar los errores de minimizar
        Finally
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Refresca 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The gradient is sized to ClientRectangle, so a resize has to repaint the whole form, not
        ' only the newly exposed strip.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Carga las configuraciones de la ultima sesion de trabajo
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Configuraciones()

        Dim ensamblado As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim ruta As String = ensamblado.Location
        Dim rutadirectorio As String = ruta

        rutadirectorio = Path.GetDirectoryName(ruta)


        ' Settings live in ElriVo.xml beside the executing assembly. Load throws if the file is
        ' missing.
        Dim ensambladoInfo As New FileInfo(rutadirectorio + "\ElriVo.xml")

        Dim _salvarConfig As XmlDocument
        _salvarConfig = New XmlDocument()
        _salvarConfig.XmlResolver = Nothing

        _salvarConfig.Load(ensambladoInfo.FullName)


        Dim nodo1, nodo2 As XmlNode

        ' Entries are expected as add elements with key and value attributes under
        ' configuration/Usuario; elements with any other name are skipped.
        nodo1 = _salvarConfig("configuration")("Usuario")

        For Each nodo2 In nodo1
            If nodo2.Name = "add" Then


                ' The key equal to the form's Name holds the window state: "1" maximizes the form
                ' and any other value leaves it normal.
                If nodo2.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo2.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If

                End If


                ' Keys are the form name with Color1 or Color2 appended, so each form keeps its
                ' own pair of colours in the shared file.
                If nodo2.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then

                    Me.TopLeftColor.Color = ColorDesdeNombre(nodo2.Attributes.GetNamedItem("value").Value.ToString)

                End If

                If nodo2.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then

                    Me.BottomRightColor.Color = ColorDesdeNombre(nodo2.Attributes.GetNamedItem("value").Value.ToString)


                End If


            End If


        Next


    End Sub
    ''' <summary>
    ''' Actualiza El cambio de estado del formulario para las configuraciones
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim ensamblado As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim ruta As String = ensamblado.Location
        Dim rutadirectorio As String = ruta

        rutadirectorio = Path.GetDirectoryName(ruta)

        Dim ensambladoInfo As New FileInfo(rutadirectorio + "\ElriVo.xml")

        Dim _salvarConfig As XmlDocument
        _salvarConfig = New XmlDocument()
        _salvarConfig.XmlResolver = Nothing

        _salvarConfig.Load(ensambladoInfo.FullName)


        Dim nodo1, nodo2 As XmlNode

        ' Only entries that already exist are updated; if a key is not in the file, nothing is
        ' added for it and that setting is not saved.
        nodo1 = _salvarConfig("configuration")("Usuario")

        For Each nodo2 In nodo1
            If nodo2.Name = "add" Then


                If nodo2.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Written as "1" or "0", the same encoding that Configuraciones reads; a
                    ' minimized window is saved as "0".
                    If Me.WindowState = FormWindowState.Maximized Then

                        nodo2.Attributes.GetNamedItem("value").Value = "1"

                    Else
                        nodo2.Attributes.GetNamedItem("value").Value = "0"

                    End If

                End If

                If nodo2.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then

                    nodo2.Attributes.GetNamedItem("value").Value = Color1

                End If

                If nodo2.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then

                    nodo2.Attributes.GetNamedItem("value").Value = Color2

                End If

            End If

        Next


        ' The whole document is written back to the same path it was loaded from.
        _salvarConfig.Save(ensambladoInfo.FullName)

    End Sub
    '/* Para cerrar la página presionando la tecla "Esc" */

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' ASCII 27 is the Escape key; Texto attaches this handler to the form's KeyPress event.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse state: navigation, search, new, modify, delete and report are enabled, while save and
    ''' cancel wait for an edit.
    ''' </summary>
    Private Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdModificar.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True

        cmdReporte.Enabled = True

    End Sub

    ''' <summary>
    ''' Edit state, the exact inverse of HabilitarBotones: only save and cancel are available until
    ''' the edit ends.
    ''' </summary>
    Private Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False

        cmdReporte.Enabled = False


    End Sub
   
    Private Sub VerificarDatos()
        If CargarDatos Then
            ' The old table is emptied before the reference is replaced with the newly fetched
            ' list for the current company.
            dtCodigo.Rows.Clear()
            dtCodigo = SentPlan.DsRecorrerCodigo(EmpCodigo)

            ' Copies the record at the current cursor position into the text boxes once the fresh
            ' list is in place.
            AsignarDataBinds()
            CargarDatos = False

        End If
    End Sub
 
    Private Sub Limpiar()
        ' A Tag of 0 means no stored record is loaded; Eliminar checks for this, so a cleared form
        ' cannot delete anything.
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Private Sub Texto()
        ' Both tables must exist before VerificarDatos runs, because it clears dtCodigo's rows
        ' before reloading, and AsignarDataBinds does the same to dtDescripcion.
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Label1.Text = "Código"
        Label2.Text = "Descripción"
        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"
        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        Tool1.SetToolTip(cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")

        AddHandler KeyPress, AddressOf Me.Salir
    End Sub

    ''' <summary>
    ''' Order matters: Texto creates the tables that VerificarDatos needs, and the buttons are put
    ''' in browse state before the first record is shown.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        AsignarEventos(Me)
        Texto()
        Configuraciones()

        HabilitarBotones()
        VerificarDatos()

    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReporte.Click
        infPlan()
    End Sub

    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        TextBox1.Focus()
    End Sub

    Private Sub Modificar()
        ' Locking the code box keeps the Tag key and the code in step while the description is
        ' edited.
        TextBox1.ReadOnly = True
        DeshabilitarBotones()
        ' The button caption is the mode flag: Grabar reads it to choose between Modificar and
        ' Insertar, and Cancelar reads it to choose how to undo.
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

    Private Sub Grabar()

        ' Both fields are required; the first empty one gets focus and nothing is sent.
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox1.Focus()
            Exit Sub
        Else

            If TextBox2.Text.Trim = "" Then
                Mensaje("Ingrese una Descripción")
                TextBox2.Focus()
                Exit Sub
            Else

                If cmdGrabar.Text = "&Grabar" Then

                    If SentPlan.Insertar(TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) Then
                        Mensaje("Registro guardado correctamente")

                    Else
                        Mensaje("El registro no se ha guardado")
                        ' A failed save returns here and leaves the form in edit state, so the
                        ' user can correct the data and try again.
                        Exit Sub
                    End If

                Else
                    If SentPlan.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) Then
                        Mensaje("Registro Modificado")
                    Else
                        Mensaje("Registro No se Modifico")
                        Exit Sub

                    End If

                End If

                TextBox1.ReadOnly = False
                HabilitarBotones()
                cmdNuevo.Focus()

                ' Forces the next VerificarDatos to reload the key list so it includes the changes
                ' just saved.
                CargarDatos = True

                If cmdGrabar.Text = "&Grabar Mod." Then

                    cmdGrabar.Text = "&Grabar"

                Else
                    ' After an insert the form is cleared, the list is reloaded and the cursor is
                    ' moved to the last row, and that row is copied into the text boxes.
                    Limpiar()
                    VerificarDatos()

                    Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1

                    AsignarDataBinds()

                End If

                ' Linear search for the row whose key equals Campo_clave_tablas. Example: with 5
                ' rows and a match in the third, RowNum stops at 3 and the position becomes 2.
                ' With no match, RowNum ends at 6, and the CurrencyManager clamps position 5 to
                ' the last row, 4.
                Dim RowNum, vRowNum As Long
                RowNum = 1

                vRowNum = dtCodigo.Rows.Count


                Do While RowNum <= vRowNum

                    If dtCodigo.Rows(RowNum - 1).Item("codPlanCliente") = Campo_clave_tablas Then
                        Exit Do
                    End If

                    RowNum = RowNum + 1

                Loop

                ' Only the cursor moves here; the text boxes keep the values that were last copied
                ' into them.
                Me.BindingContext(dtCodigo).Position = RowNum - 1

                Exit Sub

            End If

        End If
    End Sub

    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        ' In modify mode the record is fetched again by its key to discard the edits. In new mode
        ' the form is cleared and the reload triggered by CargarDatos refills it from the current
        ' row.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            AsignarDataBindsBuscar(Val(TextBox1.Tag))
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    Private Sub Eliminar()
        If Val(TextBox1.Tag) <> 0 Then

            ' The delete is confirmed through frmMensaje, and it goes ahead only when the dialog
            ' closes with Yes.
            Dim vMensaje As New frmMensaje

            vMensaje.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            vMensaje.ShowDialog()

            If vMensaje.DialogResult = DialogResult.Yes Then

                If SentPlan.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) Then

                    ' After a successful delete, the list is reloaded and whatever row is then at
                    ' the cursor is shown.
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")

                Else
                    Mensaje("Registro no fue Eliminado")

                End If
            End If
        End If

        cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Each navigation step calls VerificarDatos first, so a reload is pending only until the next
    ''' move. It then sets the cursor and copies that row in.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()

    End Sub

    Private Sub Anterior()

        VerificarDatos()
        ' The CurrencyManager clamps the position to the valid range, so moving back at the first
        ' row, or forward at the last, stays where it is.
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()

    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()


    End Sub

    Private Sub Ultimo()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()

    End Sub

    Private Sub Buscar()

        ' Campo_clave_tablas is read after this call returns; a value of 0 is taken to mean
        ' nothing was chosen, and the form is left unchanged.
        Buscar_Tabla("PLANCLIENTES", "DESPLANCLIENTE", "CODPLANCLIENTE", "NUMPLANCLIENTE", "Buscar Plan", "", "", "", "", "", "", "", "", "", "", "", "")


        If Campo_clave_tablas <> 0 Then
            TextBox1.Tag = Campo_clave_tablas

            AsignarDataBindsBuscar(Campo_clave_tablas)

        End If

        ' The same key search as in Grabar, this time aligning the navigation cursor with the
        ' record the search chose.
        Dim RowNum, vRowNum As Long
        RowNum = 1

        vRowNum = dtCodigo.Rows.Count


        Do While RowNum <= vRowNum

            If dtCodigo.Rows(RowNum - 1).Item("codPlanCliente") = Campo_clave_tablas Then
                Exit Do
            End If

            RowNum = RowNum + 1

        Loop

        If Campo_clave_tablas <> 0 Then Me.BindingContext(dtCodigo).Position = RowNum - 1


    End Sub

    ''' <summary>
    ''' Bindings are used only to copy values once; clearing them unties the controls from the
    ''' tables so later edits or table replacements do not flow back.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
    End Sub

    Private Sub AsignarDataBinds()

        LimpiarDatabinds()

        ' Adding the binding copies the key at the cursor into Tag, which the next call reads to
        ' fetch the record's detail.
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPLANCLIENTE"))

        dtDescripcion.Rows.Clear()

        dtDescripcion = SentPlan.DsRecorrerDescripcion(Val(TextBox1.Tag))

        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCLIENTE"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCLIENTE"))

        ' Removes the bindings right after the copy, so the boxes keep plain values that the user
        ' can edit freely.
        LimpiarDatabinds()

    End Sub

    ''' <summary>
    ''' Shows a record chosen by key rather than by cursor position; the cursor is neither read nor
    ''' moved, and Tag is left to the caller.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)

        LimpiarDatabinds()
        dtDescripcion.Clear()

        dtDescripcion = SentPlan.DsRecorrerDescripcion(parametro)

        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCLIENTE"))

        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESPLANCLIENTE"))

        LimpiarDatabinds()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        '/* EN CADA UNA DE ESTAS FUCIONES AL PULSAR LA TECLA ENTER NOS POSICIONAMOS EN EL SIGUIENTE CONTROL */
        '/* PARA LOS CONTROLES TEXTBOX TENEMOS QUE PERMITIR DETERMINADOS CARACTERES EN CADA CAMPO */

        Dim KeyAscii As Short = Asc(e.KeyChar)

        ' Any character not found in StringCadena is discarded. Because this check runs first,
        ' Enter moves focus only if StringCadena contains a carriage return.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            Select Case KeyAscii
                Case 13
                    ' Enter in the code box moves on to the description, and Enter in the
                    ' description moves on to the save button.
                    TextBox2.Focus()
            End Select
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        '/* EN CADA UNA DE ESTAS FUCIONES AL PULSAR LA TECLA ENTER NOS POSICIONAMOS EN EL SIGUIENTE CONTROL */
        '/* PARA LOS CONTROLES TEXTBOX TENEMOS QUE PERMITIR DETERMINADOS CARACTERES EN CADA CAMPO */
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            Select Case KeyAscii
                Case 13
                    cmdGrabar.Focus()
            End Select
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' With only two fields, both Up and Down switch to the other box, and the key is marked
        ' handled so the text box ignores it.
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Runs each time the code box loses focus after validation; whatever text the shared
        ' routine returns is shown through Mensaje.
        Mensaje(funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "CODPLANCLIENTE", "PLANCLIENTES", "NUMPLANCLIENTE", EmpCodigo))
    End Sub

    Private Sub infPlan()

        Ver = New VerInformes

        reporte = New Reportes.infPlan

        ' The report data is fetched with the current tipo, so the order picked by right-click
        ' applies to the next report opened.
        reporte.SetDataSource(informe.infPlanes(tipo))

        Ver.MyCrystalReportViewer1.DisplayGroupTree = False

        Ver.MyCrystalReportViewer1.ReportSource = reporte

        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub

    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdReporte.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Right Then

            ' Example: typing 2 sets tipo to 1; typing 1, leaving the box empty or cancelling
            ' makes Val return 0 or 1, and tipo becomes 0.
            Dim valor As String = InputBox("Ingrese el orden del reporte" & vbCrLf & "1 Orden Alfabético" & vbCrLf & "2 Orden Numerico", "", "", -1, -1)

            Select Case Val(valor)
                Case 2
                    tipo = 1
                Case Else
                    tipo = 0

            End Select

        End If

    End Sub
End Class
