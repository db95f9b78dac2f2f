' Windows Forms screen for maintaining technician records: stepping through them one at a time,
' creating, modifying, deleting and searching them, and opening a report. A list of technician
' keys (dtCodigo) is loaded once and walked through the form's BindingContext; each move fetches
' that key's detail row into dtDescripcion and copies its fields into the text boxes and labels.
' The CargarDatos flag marks the list as stale after a save, cancel or delete, so the next
' navigation reloads it. The caption of cmdGrabar doubles as the insert/modify switch. Window
' state and background gradient colours are read from, and written back to, an XML file beside the
' assembly.
Option Explicit On 

Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.IO
Imports System.xml
Imports SentTecnico.Tecnico


Public Class Tecnico
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Data-access object behind every insert, modify, delete and row fetch made by this form.
    ''' </summary>
    Dim SentTecnico As New SentTecnico.Tecnico
    ''' <summary>
    ''' True means dtCodigo must be reloaded before the next navigation. It starts True so the first
    ''' VerificarDatos call in _Load fills the list.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Key list that navigation moves through. Its CurrencyManager position decides which
    ''' CODTECNICO is copied into TextBox1.Tag.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Detail row of the technician currently shown, refetched on every navigation or search.
    ''' </summary>
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' Colour names captured when the gradient pickers change, and written back to the XML file on
    ''' closing.
    ''' </summary>
    Dim Color1 As String, Color2 As String
    ''' <summary>
    ''' Only 0 and 1 are ever assigned, by the right-click prompt on cmdReporte. It stays 0 until
    ''' that prompt is answered with "2".
    ''' </summary>
    Dim tipo As Byte   'variable para determinar el tipo de reporte sobre los tecnicos 'ALFA///NUM

#Region " Código generado por el Diseñador de Windows Forms "

    Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        'Agregar cualquier inicialización después de la llamada a InitializeComponent()
    End Sub


#End Region
    ''' <summary>
    ''' Any change to either gradient endpoint repaints the whole form and records the colour names
    ''' for _Closing to save.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    'Asegura que el fondo sea pintado con el degradado
    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Declared outside the Try so Finally can dispose it. It stays Nothing if the constructor
        ' throws, hence the Nothing check.
        Dim lineargradientbrush As Brush
        Try
            ' ForwardDiagonal runs the blend from the top-left colour to the bottom-right colour
            ' across the whole client area. The empty Catch swallows constructor failures such as
            ' a zero-sized client area while minimized, leaving the background unpainted.
            lineargradientbrush = New LinearGradientBrush( _
                            Me.ClientRectangle, _
                            Me.TopLeftColor.Color, Me.BottomRightColor.Color, _
                            LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lineargradientbrush, Me.ClientRectangle)
        Catch
        Finally
            If Not lineargradientbrush Is Nothing Then
                lineargradientbrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is computed over the full client rectangle, so a resize must repaint
    ''' everything. Otherwise the old blend would stay in the areas that were not invalidated.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Applies the saved window state and colours. With a form named X, it looks for the keys X,
    ''' XColor1 and XColor2 among the add entries.
    ''' </summary>
    Private Sub Configuraciones()
        Dim thisAssembly As System.Reflection.Assembly
        thisAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim thisPath As String = thisAssembly.Location
        Dim carpeta As String = thisPath
        carpeta = Path.GetDirectoryName(thisPath)
        ' Settings are read from ElriVo.xml next to the executing assembly. A missing file or a
        ' missing configuration/Usuario element throws here and stops the form from loading.
        Dim arch As FileInfo = New FileInfo(carpeta + "\ElriVo.xml")
        Dim document As New XmlDocument
        document.Load(arch.FullName)

        Dim nodo As XmlNode
        For Each nodo In document("configuration")("Usuario")
            ' Non-add children such as XML comments are skipped. An add entry lacking a key or
            ' value attribute makes GetNamedItem return Nothing, and reading .Value then throws.
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact string "1" maximizes; any other value, including an empty
                    ' one, gives a normal window.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' The stored text is the colour name saved by _Closing, turned back into a
                    ' Color by ColorDesdeNombre.
                    Me.TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones. It rewrites only entries that already exist in the file and adds
    ''' none, so a key missing from the XML is never persisted.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim thisAssembly As System.Reflection.Assembly
        thisAssembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim thisPath As String = thisAssembly.Location
        Dim carpeta As String = thisPath
        carpeta = Path.GetDirectoryName(thisPath)
        Dim arch As FileInfo = New FileInfo(carpeta + "\ElriVo.xml")
        Dim document As New XmlDocument
        document.Load(arch.FullName)

        Dim nodo As XmlNode
        For Each nodo In document("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimized window is saved as "0" and reopens in the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The file is overwritten on every close, even when nothing changed.
        document.Save(arch.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Escape (27) closes the form, which triggers
    ''' _Closing and saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Browse mode. Every command except Grabar and Cancelar is enabled, which is the exact
    ''' opposite of DeshabilitarBotones.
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
    ''' Edit mode. Only Grabar and Cancelar stay enabled, so navigation, search, delete and report
    ''' cannot run while a record is half-edited.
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

    ''' <summary>
    ''' Reloads the key list only when flagged stale. Because BindingContext is keyed by the table
    ''' object, the new table gets a fresh CurrencyManager at position 0. After a reload, Siguiente
    ''' therefore shows the second row, whatever row was displayed before.
    ''' </summary>
    Private Sub VerificarDatos()
        If CargarDatos = True Then
            ' Rows.Clear needs an existing table, which is why Texto must create dtCodigo before
            ' the first call.
            dtCodigo.Rows.Clear()
            dtCodigo = Me.SentTecnico.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Tags hold internal keys and are reset to 0. Eliminar treats a 0 key in TextBox1.Tag as no
    ''' record selected, and a new insert sends "0" for a depósito or zona that was never chosen.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Tag = 0
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox8.Tag = 0
        TextBox8.Text = ""
        TextBox12.Tag = 0
        TextBox12.Text = ""
        Label11.Text = ""
        Label19.Text = ""
        ' The Recepción check box is hidden and unchecked, so a new record is inserted with
        ' Recepción False unless other code makes the box visible again.
        FlatCheckBox1.Visible = False
        FlatCheckBox1.Checked = False
    End Sub

    Private Sub Texto()
        ' Creates empty tables so the later Rows.Clear calls in VerificarDatos and
        ' AsignarDataBinds never hit Nothing. This must run before VerificarDatos.
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")

        Label1.Text = "Código"
        Label2.Text = "Descripción"
        FlatCheckBox1.Text = "Recepción"
        Label8.Text = "Deposito*"
        Label20.Text = "Zona*"

        cmdNuevo.Text = "&Nuevo"
        cmdModificar.Text = "&Modificar"
        ' Grabar and Cancelar compare the button caption with this exact text to tell insert from
        ' modify, so changing it breaks the mode check.
        cmdGrabar.Text = "&Grabar"
        cmdCancelar.Text = "&Cancelar"
        cmdEliminar.Text = "&Eliminar"
        cmdBuscar.Text = "&Buscar"

        cmdPrimero.Text = "&Primero"
        cmdAnterior.Text = "&Anterior"
        cmdSiguiente.Text = "&Siguiente"
        cmdUltimo.Text = "&Ultimo"

        ' The zona field stays read-only until the user accepts the "generar una Zona" prompt
        ' after pressing Enter in TextBox8.
        TextBox12.ReadOnly = True

        Tool1.SetToolTip(Me.cmdNuevo, "Crea un registro nuevo")
        Tool1.SetToolTip(Me.cmdModificar, "Modifica un registro")
        Tool1.SetToolTip(Me.cmdGrabar, "Graba los datos introducidos")
        Tool1.SetToolTip(Me.cmdCancelar, "Cancela la acción actual")
        Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")

        Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")

        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters. Texto creates the tables that VerificarDatos clears, and Configuraciones
    ''' needs the colour pickers present before it sets them.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Limpiar()
        Principal.AsignarEventos(Me)
        Texto()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Buscar()
    End Sub

    Private Sub cmdReporte_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdReporte.Click
        infTecnico()
    End Sub

    ''' <summary>
    ''' A right-click only chooses the report order; the report is produced by a normal click.
    ''' Typing "2" selects order 1, and anything else, including cancelling the box (empty string),
    ''' selects 0.
    ''' </summary>
    Private Sub cmdReporte_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles cmdReporte.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim msg As String = InputBox("Ingrese el orden del reporte" & vbNewLine & "1 Orden Alfabético" & vbNewLine & "2 Orden Numerico")
            If msg = CStr(2) Then
                tipo = 1
            Else
                tipo = 0
            End If
        End If
    End Sub
#Region " Comandos "

    ''' <summary>
    ''' Tags are reset to 0 by Limpiar, so the insert in Grabar sends "0" for depósito and zona
    ''' unless a search or validation fills them.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        TextBox12.ReadOnly = True
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' The code field is locked so the modify keeps the same key, and the caption change is what
    ''' makes Grabar call Modificar instead of Insertar.
    ''' </summary>
    Private Sub Modificar()
        TextBox1.ReadOnly = True
        TextBox12.ReadOnly = True
        DeshabilitarBotones()
        cmdGrabar.Text = "&Grabar Mod."
        TextBox2.Focus()
    End Sub

    ''' <summary>
    ''' Both code and description must be non-blank. A failed insert or modify exits early, leaving
    ''' the form in edit mode so the user can correct and retry.
    ''' </summary>
    Private Sub Grabar()
        If TextBox1.Text.Trim = "" Then
            Principal.Mensaje("Ingrese un código")
            TextBox1.Focus()
        ElseIf TextBox2.Text.Trim = "" Then
            Principal.Mensaje("Ingrese una Descripción")
            TextBox2.Focus()
        Else

            If cmdGrabar.Text = "&Grabar" Then
                If Me.SentTecnico.Insertar(TextBox1.Text, TextBox2.Text, FlatCheckBox1.Checked, UsuCodigo, EmpCodigo, CStr(TextBox8.Tag), CStr(TextBox12.Tag)) = True Then
                    Principal.Mensaje("Registro guardado correctamente")
                Else
                    Principal.Mensaje("El registro no se ha guardado")
                    Exit Sub
                End If
            Else
                ' Modify identifies the record by the internal key held in TextBox1.Tag, while the
                ' visible code is sent as data.
                If Me.SentTecnico.Modificar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, FlatCheckBox1.Checked, UsuCodigo, EmpCodigo, CStr(TextBox8.Tag), CStr(TextBox12.Tag)) = True Then
                    Principal.Mensaje("Registro Modificado")
                Else
                    Principal.Mensaje("Registro No se Modifico")
                    Exit Sub
                End If
            End If

            TextBox1.ReadOnly = False
            HabilitarBotones()
            cmdNuevo.Focus()
            ' Marks the list stale so the next navigation or the reload below picks up the saved
            ' change.
            CargarDatos = True

            ' After a modify, the edited values stay on screen and only the caption is restored.
            ' After an insert, the list is reloaded and the last row is shown. For example, with 8
            ' rows after the insert, the position is set to 7.
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
            Else
                Limpiar()
                VerificarDatos()
                Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
                AsignarDataBinds()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns to browse mode like a successful Grabar, but without calling the data-access object.
    ''' </summary>
    Private Sub Cancelar()
        TextBox1.ReadOnly = False
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True

        ' In modify mode the caption is restored and the record is read again, so what was typed
        ' is dropped. In new mode the form is cleared and the list reloaded.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
            AsignarDataBindsBuscar(Val(TextBox1.Tag))
        Else
            Limpiar()
            VerificarDatos()
        End If

    End Sub

    Private Sub Eliminar()
        ' A 0 key means nothing is shown, for example after Nuevo or a delete, and the prompt is
        ' skipped. Focus goes back to cmdNuevo in every case.
        If Val(TextBox1.Tag) <> 0 Then 'verificar que hay un registro seleccionado
            If MsgBox("¿Está seguro de eliminar este registro?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Técnicos") = MsgBoxResult.Yes Then
                If Me.SentTecnico.Eliminar(Val(TextBox1.Tag), TextBox1.Text, TextBox2.Text, UsuCodigo, EmpCodigo) = True Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Principal.Mensaje("Registro Eliminado")
                Else
                    Principal.Mensaje("Registro no fue Eliminado")
                End If
            End If
        End If
        cmdNuevo.Focus()

    End Sub

    ''' <summary>
    ''' Each navigation first reloads the list if it is stale, then rebinds for the new position.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub Anterior()
        VerificarDatos()
        ' CurrencyManager clamps the position to the valid range, so Anterior on the first row and
        ' Siguiente on the last leave the position unchanged. With 5 rows, Siguiente at position 4
        ' stays at 4.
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

    ''' <summary>
    ''' Campo_clave_tablas is read after the search returns, and 0 is treated as nothing chosen. The
    ''' list position is not moved, so later navigation continues from the previous row rather than
    ''' from the found record.
    ''' </summary>
    Private Sub Buscar()
        MdBuscador.Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Técnico - Recepción", "", "", "", "CASE RECEPCION WHEN 1 THEN 'Si' ELSE 'No' END", "Recepción")
        If Campo_clave_tablas <> 0 Then
            TextBox1.Tag = Campo_clave_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Removes every binding on the form and on each bound control so that new bindings are not
    ''' added on top of old ones.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox8.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        Label11.DataBindings.Clear()
        Label19.DataBindings.Clear()
        FlatCheckBox1.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' The bindings are used only to copy values into the controls. Binding TextBox1.Tag to
    ''' dtCodigo pulls the key at the current position. That key selects the detail row, whose
    ''' fields are then copied in. The final LimpiarDatabinds detaches everything, so the values
    ''' stay on screen but edits never write back into either table.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        TextBox1.DataBindings.Add(New Binding("Tag", dtCodigo, "CODTECNICO"))
        dtDescripcion.Rows.Clear()
        dtDescripcion = Me.SentTecnico.DsRecorrerDescripcion(Val(TextBox1.Tag))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
        FlatCheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "RECEPCION"))
        TextBox12.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODZONA"))
        TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMZONA"))
        Label19.DataBindings.Add(New Binding("Text", dtDescripcion, "DESZONA"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSALPERTENECE"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSALPERTENECE"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSALPERTENECE"))
        LimpiarDatabinds()
    End Sub
    ''' <summary>
    ''' Same as AsignarDataBinds but for a key supplied by the caller, with no link to the list
    ''' position. TextBox1.Tag is not bound here, so callers must already hold the matching key in
    ''' it, as Buscar and Cancelar do.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro As Long)
        LimpiarDatabinds()
        dtDescripcion.Clear()
        dtDescripcion = Me.SentTecnico.DsRecorrerDescripcion(parametro)
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
        FlatCheckBox1.DataBindings.Add(New Binding("Checked", dtDescripcion, "RECEPCION"))
        TextBox12.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODZONA"))
        TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMZONA"))
        Label19.DataBindings.Add(New Binding("Text", dtDescripcion, "DESZONA"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSALPERTENECE"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSALPERTENECE"))
        Label11.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSALPERTENECE"))
        LimpiarDatabinds()
    End Sub
    'PARA DARLE EL ENTER CLICK ENTER Y VALIDAR
    Private Sub TextBox1_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Characters missing from StringCadena are rejected by zeroing KeyAscii. Enter moves focus
        ' only if StringCadena contains the carriage return; otherwise it is discarded like any
        ' other rejected key.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()

            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    'PARA DARLE EL ENTER CLICK ENTER Y VALIDAR
    Private Sub TextBox2_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                TextBox8.Focus()
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Besides the usual filter, Enter asks whether to fill a zona, and '*' (42) opens the depósito
    ''' search. Both act only when StringCadena contains the character.
    ''' </summary>
    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                If MsgBox("¿Desea generar una Zona?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Depósitos") = MsgBoxResult.Yes Then
                    TextBox12.ReadOnly = False
                    TextBox12.Focus()
                Else
                    cmdGrabar.Focus()
                End If
            End If
            If KeyAscii = 42 Then
                ' The key and number come from the module-level search results, while the
                ' description is fetched separately for the current company.
                MdBuscador.Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "RTRIM(NUMSUCURSAL)", "Buscar Deposito")

                If Campo_clave_tablas <> 0 Then
                    TextBox8.Tag = Campo_clave_tablas
                    TextBox8.Text = Campo_numero_tablas
                    Label11.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", Campo_clave_tablas, EmpCodigo)
                End If
                ' Zeroed so the '*' that opened the search is not typed into the box.
                KeyAscii = CShort(0)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter jumps to Grabar. '*' opens the zona search, which fills key, number and description
    ''' directly from the search results.
    ''' </summary>
    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = CShort(0)
        Else
            If KeyAscii = 13 Then
                cmdGrabar.Focus()
            End If
            If KeyAscii = 42 Then
                MdBuscador.Buscar_Tabla("ZONA", "DESZONA", "CODZONA", "NUMZONA", "Buscar Cobrador")

                If Campo_clave_tablas <> 0 Then
                    TextBox12.Tag = Campo_clave_tablas
                    TextBox12.Text = Campo_numero_tablas
                    Label19.Text = Campo_descripcion_tablas
                End If
                KeyAscii = CShort(0)
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' The Up and Down arrows move focus around the four fields. In order: TextBox1 and TextBox2
    ''' toggle between each other, TextBox8 goes up to TextBox2 and down to TextBox12, and TextBox12
    ''' goes up to TextBox8 and down to TextBox1.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As _
    System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox2.Focus()
                e.Handled = True
            Case Keys.Down : TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As _
    System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox1.Focus()
                e.Handled = True
            Case Keys.Down : TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As _
        System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox2.Focus()
                e.Handled = True
            Case Keys.Down : TextBox12.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As _
        System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox8.Focus()
                e.Handled = True
            Case Keys.Down : TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Each Validated handler passes the text returned by its validation helper to
    ''' Principal.Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Principal.Mensaje(funcion.crear_validated_codigo(Me.cmdGrabar, Me.TextBox1, Me.TextBox2, "CODTECNICO", "OTTECNICO", "NUMTECNICO", EmpCodigo))
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Principal.Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox8, Me.Label11, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        Principal.Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox12, Me.Label19, "CODZONA", "ZONA", "DESZONA", "NUMZONA", EmpCodigo))

    End Sub
    ''' <summary>
    ''' A new viewer and report object are created on every click, filled from informe.infTecnico
    ''' using the order chosen by the right-click prompt.
    ''' </summary>
    Private Sub infTecnico()
        Ver = New VerInformes()
        Reporte = New Reportes.infTecnico
        Reporte.SetDataSource(informe.infTecnico(tipo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = Reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub
End Class
