''' <summary>
''' Maintenance screen for the assigned cells: dtCodigo holds the key list used for navigation, and
''' dtDescripcion holds the one record being shown.
''' </summary>
Public Class Celdas

    Private SentCeldas As New SentCeldas.Celdas
    ''' <summary>
    ''' Starts True so that the first VerificarDatos loads the key list. Saving, cancelling and
    ''' deleting set it back to True, so the next navigation or reload fetches the keys again.
    ''' </summary>
    Private CargarDatos As Boolean = True
    Private dtCodigo As DataTable
    Private dtDescripcion As DataTable
    ''' <summary>
    ''' Color1 and Color2 hold the colour names that _Closing writes to the settings file. They are
    ''' assigned only in ColorChanged.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    '--------------capturar color---------------
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Refresh()
        ' Colours are stored by name so Configuraciones can read them back with ColorDesdeNombre.
        Me.Color1 = TopLeftColor.Color.Name.ToString
        Me.Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient that runs from TopLeftColor at the top
    ''' left to BottomRightColor at the bottom right, replacing the default background fill. The
    ''' brush is created for each paint and disposed in Finally.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brushLinear As Brush = Nothing
        Try
            brushLinear = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brushLinear, ClientRectangle)
        Catch
        Finally
            If Not brushLinear Is Nothing Then brushLinear.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The gradient brush is sized to ClientRectangle, so a resize has to repaint everything;
    ''' otherwise only the newly exposed strip would be drawn, with a gradient of the wrong size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

#End Region

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly and applies the "add" entries
    ''' under configuration/Usuario whose key starts with the form's Name. For a form named Celdas,
    ''' the key "Celdas" with value "1" maximizes the form and any other value restores it, while
    ''' "CeldasColor1" and "CeldasColor2" set the two gradient colours.
    ''' </summary>
    Private Sub Configuraciones() '  Te vuelve el Formulario a su posicion y dimension y color original
        Dim currentAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim currentAssemblyPath As String = currentAssembly.Location
        Dim CurrentAssemblyDirectory As String = currentAssemblyPath
        CurrentAssemblyDirectory = IO.Path.GetDirectoryName(currentAssemblyPath)

        Dim fic As New IO.FileInfo(CurrentAssemblyDirectory + "\ElriVo.xml")
        Dim doc As New Xml.XmlDocument
        ' With no resolver, loading the document does not fetch external resources such as DTDs or
        ' entities.
        doc.XmlResolver = Nothing
        doc.Load(fic.FullName)
        Dim nodo As Xml.XmlNode

        For Each nodo In doc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color1") Then Me.TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                If nodo.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color2") Then Me.BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
            End If
        Next nodo
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it saves the window state as "1" or "0" and the current colour
    ''' names into the matching entries, then saves the file. Only entries that already exist are
    ''' updated; none are added.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim currentAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim currentAssemblyPath As String = currentAssembly.Location
        Dim CurrentAssemblyDirectory As String = currentAssemblyPath
        CurrentAssemblyDirectory = IO.Path.GetDirectoryName(currentAssemblyPath)

        Dim fic As New IO.FileInfo(CurrentAssemblyDirectory + "\ElriVo.xml")
        Dim doc As New Xml.XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(fic.FullName)
        Dim nodo As Xml.XmlNode

        For Each nodo In doc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color1") Then nodo.Attributes.GetNamedItem("value").Value = Color1
                If nodo.Attributes.GetNamedItem("key").Value = (Me.Name.ToString + "Color2") Then nodo.Attributes.GetNamedItem("value").Value = Color2
            End If
        Next nodo
        doc.Save(fic.FullName)
    End Sub

    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Character code 27 is Escape, so Escape closes the form. Texto attaches this handler to
        ' the form's KeyPress.
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse mode: saving and cancelling are disabled, and navigation and search are enabled.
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
    End Sub

    ''' <summary>
    ''' Edit mode: only saving and cancelling are enabled, so the user cannot navigate away from a
    ''' record that has not been saved.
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
    End Sub

    ''' <summary>
    ''' Reloads the key list only while CargarDatos is set, then shows the record at the current
    ''' position. It clears the flag so that later navigation reuses the same list.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then

            dtCodigo.Rows.Clear()
            dtCodigo = SentCeldas.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    Private Sub Limpiar()
        ' A Tag of 0 means that no stored record is shown. Eliminar checks it before deleting.
        TextBox1.Tag = 0 'Campo clave
        TextBox1.Text = ""
        TextBox2.Text = ""
    End Sub

    Private Sub Texto()
        ' Both tables must exist before the first VerificarDatos, because that method clears
        ' dtCodigo's rows before replacing it.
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

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

#Region "Botones"

    ''' <summary>
    ''' The order matters. Texto creates the DataTables and attaches the Escape handler before
    ''' VerificarDatos uses them. Configuraciones applies the saved size and colours before the form
    ''' is shown.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        AsignarEventos(Me)
        Call Texto()
        Call Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Call Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Call Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Call Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Call Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Call Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Call Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Call Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Call Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Call Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Call Buscar()
    End Sub

#End Region

#Region "Procedimientos Para los Botones"

    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' The button caption doubles as the mode flag: "&amp;Grabar Mod." makes Grabar update the
    ''' record keyed by TextBox1.Tag instead of inserting. TextBox1 is made read-only, so the code
    ''' of an existing record cannot be edited.
    ''' </summary>
    Private Sub Modificar()
        TextBox1.ReadOnly = True
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un código")
            TextBox1.Focus()
            Exit Sub
        End If

        If TextBox2.Text.Trim = "" Then
            Mensaje("Ingrese una Descripción")
            TextBox2.Focus()
            Exit Sub
        End If

        ' A caption of "&Grabar" means the record is new, set there by Nuevo or restored by an
        ' earlier save or cancel; any other caption means modify. A failed save returns here and
        ' leaves the form in edit mode.
        If cmdGrabar.Text = "&Grabar" Then
            If SentCeldas.Insertar(TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) Then
                Mensaje("Registro guardado correctamente")
            Else
                Mensaje("El registro no se ha guardado")
                Exit Sub
            End If
        Else
            If SentCeldas.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) Then
                Mensaje("Registro Modificado")
            Else
                Mensaje("Registro No se Modifico")
                Exit Sub
            End If

        End If
        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True


        ' After a modify, only the caption is restored, and the key list is reloaded on the next
        ' navigation. After an insert, the list is reloaded at once and the form shows its last
        ' row.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            VerificarDatos()
            Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
            AsignarDataBinds()
        End If

        Dim x As Long

        ' This loop looks up Campo_clave_tablas in the key list and moves there. For example, with
        ' keys 5, 9 and 12 and a value of 9, the loop exits at x = 2, so Position becomes 1. The
        ' column lookup "codCelda" matches CODCELDA because DataTable column names fall back to a
        ' case-insensitive match.
        For x = 1 To dtCodigo.Rows.Count
            If dtCodigo.Rows(x - 1).Item("codCelda") = Campo_clave_tablas Then
                Exit For
            End If
        Next

        Me.BindingContext(dtCodigo).Position = x - 1
    End Sub

    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        ' Cancelling a modify re-reads the record by its Tag, which discards the edits in the text
        ' boxes. Cancelling a new record clears the form and reloads the key list.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            AsignarDataBindsBuscar(Val(TextBox1.Tag))
        Else
            Limpiar()
            VerificarDatos()
        End If
    End Sub

    Private Sub Eliminar()
        ' Deletion is offered only when a stored record is shown. The delete runs only when the
        ' confirmation dialog returns Yes, and a successful delete clears the form and forces a
        ' reload of the key list.
        If Val(TextBox1.Tag) <> 0 Then
            Dim frmM As New frmMensaje
            frmM.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frmM.ShowDialog()
            If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
                If SentCeldas.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) Then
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

    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' The currency manager clamps Position to the valid range, so pressing Previous on the
        ' first row, or Next on the last row, leaves the record where it is.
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
        ' A nonzero Campo_clave_tablas after the search is taken as the key that was picked. That
        ' key is stored in Tag and its record is shown, and the key list position is then moved to
        ' the same key.
        Buscar_Tabla("CELDAASIGNADA", "DESCELDA", "CODCELDA", "NUMCELDA", "Buscar Celda", "", "", "", "", "", "", "", "", "", "", "", "")
        If Campo_clave_tablas <> 0 Then
            TextBox1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If

        Dim x As Long

        For x = 1 To dtCodigo.Rows.Count
            If dtCodigo.Rows(x - 1).Item("codCelda") = Campo_clave_tablas Then
                Exit For
            End If
        Next
        If Campo_clave_tablas <> 0 Then Me.BindingContext(dtCodigo).Position = x - 1

    End Sub

#End Region


#Region "Acciones Sobre el DataSet"

    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' The Tag binding reads CODCELDA from the row at the form's BindingContext(dtCodigo) position,
    ''' which is the same manager that the navigation buttons move. Clearing the bindings at the end
    ''' keeps the values already pushed into the controls, so the text boxes hold a detached copy
    ''' and typing never writes back to either table.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()

        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODCELDA"))

        dtDescripcion.Rows.Clear()
        ' This reads the Tag that the CODCELDA binding has just filled from the current
        ' dtCodigo row, so that binding must be added first.
        dtDescripcion = SentCeldas.DsRecorrerDescripcion(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCELDA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCELDA"))

        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Shows one record by an explicit key instead of by the current position of dtCodigo. It does
    ''' not change Tag, so callers set Tag themselves when needed.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()

        dtDescripcion.Clear()
        dtDescripcion = SentCeldas.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCELDA"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESCELDA"))

        LimpiarDatabinds()
    End Sub


#End Region

#Region "Validaciones de Campos"

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Any character that is not in StringCadena is swallowed. Enter moves focus on only in the
        ' Else branch, so it works only if StringCadena also contains character 13.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                cmdGrabar.Focus()
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' With only two fields, both the Up and Down arrows move focus to the other text box.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' Leaving TextBox1 passes the save button, both text boxes, the table and column names,
        ' and the company to funcion.crear_validated_codigo. Whatever text that call returns is
        ' shown through Mensaje.
        Mensaje(funcion.crear_validated_codigo(cmdGrabar, TextBox1, TextBox2, "CODCELDA", "CELDAASIGNADA", "NUMCELDA", EmpCodigo))
    End Sub

#End Region

End Class
