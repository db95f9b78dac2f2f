' Windows Forms filter screen for a service report. The user enters from/to ranges for branch,
' voucher type, service number and closing date. cmdMostrar checks the ranges with Validaciones,
' turns the number and date ranges into an SQL fragment held in condicion through ArmarCondicion,
' and opens the report in a new viewer window. Each text box supports a '*' lookup, while Enter
' and the arrow keys move focus along a fixed ring of fields. On Load the form reads its window
' state and two gradient colours from ElriVo.xml, and on Closing it writes the current values back
' to the same entries.
Option Explicit On
Imports Reportes
Imports System.Xml
Imports System.Reflection

Public Class InfServicioFennobex

    'Descripción: Formato base para todos los informes, formularios, catálogos, etc.
    'Version: 3.7
    'Fecha de última modificación: 07/03/2009

    Private condicion As String
    ''' <summary>
    ''' Color1 and Color2 hold the colour names last recorded by ColorChanged, and _Closing writes
    ''' them to the Color1/Color2 keys. They stay Nothing until a picker raises ColorChanged.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' InitializeComponent must run before anything touches the controls. Load then fills them with
    ''' values.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier inicialización después de la llamada a InitializeComponent()

    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        ' Refresh repaints the whole form, so OnPaintBackground redraws the gradient with the new
        ' picker colour.
        Refresh()
        ' Color.Name of a custom colour is its hex ARGB text, which Configuraciones reads back
        ' as ARGB when Color.FromName does not resolve it.
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()

    End Sub

    ''' <summary>
    ''' Fills the entire client area with a forward-diagonal gradient from TopLeftColor to
    ''' BottomRightColor instead of the plain back colour. A new brush is built on each paint and
    ''' disposed in Finally.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim linGrBrush As Brush
        ' Any exception while painting is swallowed. For example, LinearGradientBrush rejects an
        ' empty rectangle, which ClientRectangle can be when the form has no client size, and the
        ' background is then simply not drawn.
        Try
            linGrBrush = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(linGrBrush, ClientRectangle)

        Catch
        Finally
            If Not linGrBrush Is Nothing Then
                linGrBrush.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' The gradient is stretched over the whole ClientRectangle, so a resize repaints everything;
    ''' otherwise the old area would keep the gradient drawn for the previous size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        Refresh()

    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. Only "add" entries under
    ''' configuration/Usuario are used. The key equal to the form Name holds the window state, and
    ''' Name &amp; "Color1"/"Color2" hold colour names. A missing file or element raises an
    ''' exception out of Load.
    ''' </summary>
    Private Sub Configuraciones()

        Dim Source As Reflection.Assembly
        Dim filename As String
        Dim fileinfo As IO.FileInfo
        Dim xmldoc As New Xml.XmlDocument
        Dim xmlnode As Xml.XmlNode

        'OBTENER EL PATH
        Source = [Assembly].GetExecutingAssembly
        ' The path is built from the folder of the executing assembly, not the working directory,
        ' so the same file is found wherever the program is started from.
        filename = Source.Location
        filename = System.IO.Path.GetDirectoryName(filename)
        fileinfo = New IO.FileInfo(filename + "\ElriVo.xml")

        'CARGAR ARCHIVO XML
        xmldoc.XmlResolver = Nothing
        ' XmlResolver is set to Nothing first, so loading does not fetch external resources the
        ' document might reference.
        xmldoc.Load(fileinfo.FullName)

        ' Children of Usuario are visited in document order, so when two entries share a key, the
        ' later one decides the final value.
        For Each xmlnode In xmldoc.Item("configuration").Item("Usuario")

            ' The Name test skips comments and text nodes. An add element lacking a key or value
            ' attribute makes GetNamedItem return Nothing, and reading Value then throws. Keys are
            ' prefixed with Me.Name, so a form named X uses X, XColor1 and XColor2, and several
            ' forms can share one file.
            If xmlnode.Name = "add" Then
                'MAXIMIZADO Y NORMAL
                If xmlnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then

                    ' Only the exact text "1" maximises the form. "0", an empty value or anything
                    ' else gives Normal.
                    If xmlnode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If

                End If
                'MATIZ1
                If xmlnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    ' The stored name is turned back into a Color by ColorDesdeNombre. The value
                    ' is what _Closing saved from Color1.
                    TopLeftColor.Color = ColorDesdeNombre(xmlnode.Attributes.GetNamedItem("value").Value.ToString())
                End If
                'MATIZ 2

                If xmlnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(xmlnode.Attributes.GetNamedItem("value").Value.ToString())
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it reloads ElriVo.xml, overwrites the value of the same three keys
    ''' and saves the file. Only existing add entries are changed; a missing key is not added, so
    ''' that setting is not kept. Nothing here catches exceptions, so a missing or locked file
    ''' escapes the Closing handler.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Dim Source As Reflection.Assembly
        Dim filename As String
        Dim fileinfo As IO.FileInfo
        Dim xmldoc As New Xml.XmlDocument
        Dim xmlnode As Xml.XmlNode

        'OBTENER EL PATH
        Source = [Assembly].GetExecutingAssembly
        filename = Source.Location
        filename = System.IO.Path.GetDirectoryName(filename)
        fileinfo = New IO.FileInfo(filename + "\ElriVo.xml")

        'CARGAR ARCHIVO XML
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(fileinfo.FullName)

        For Each xmlnode In xmldoc.Item("configuration").Item("Usuario")

            If xmlnode.Name = "add" Then
                'MAXIMIZADO Y NORMAL
                If xmlnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() Then

                    ' Minimized is stored as "0", so a form closed while minimised reopens as
                    ' Normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        xmlnode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xmlnode.Attributes.GetNamedItem("value").Value = "0"
                    End If

                End If
                'MATIZ1
                If xmlnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color1" Then
                    ' Color1 is the name captured by ColorChanged, not read from the picker at
                    ' closing time.
                    xmlnode.Attributes.GetNamedItem("value").Value = Color1
                End If
                'MATIZ 2

                If xmlnode.Attributes.GetNamedItem("key").Value = Me.Name.ToString() & "Color2" Then
                    xmlnode.Attributes.GetNamedItem("value").Value = Color2
                End If

            End If

        Next

        ' Save rewrites the whole file in the assembly's folder, so that folder must be writable
        ' when the form closes.
        xmldoc.Save(fileinfo.FullName)

    End Sub

    ''' <summary>
    ''' Hooked to the form's KeyPress in Texto. Escape (27) closes the form, which in turn runs
    ''' _Closing and saves the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short
        KeyAscii = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets every criterion and empties condicion, then fills the defaults. Both branch boxes get
    ''' the current branch: Tag holds the key code SucCodigo, Text the branch number and the label
    ''' its description. Both dates become today, and the title option is checked.
    ''' </summary>
    Private Sub Limpiar()

        condicion = ""

        TextBox1.Text = ""

        TextBox2.Text = ""

        TextBox3.Text = ""

        TextBox4.Text = ""

        TextBox5.Text = ""

        TextBox6.Text = ""

        Fecha1.ResetText()

        Fecha2.ResetText()

        Label2.Text = ""
        Label4.Text = ""
        Label6.Text = ""
        Label8.Text = ""

        TextBox1.Tag = SucCodigo

        ' Descripcion_Tabla is called with the column to read, the table, the key column, the key
        ' and the company. The first call reads the number and the second reads the description of
        ' the same row.
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        TextBox2.Tag = SucCodigo

        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        ' ToShortDateString follows the current culture, so the date text format depends on the
        ' machine settings.
        Fecha1.Text = Now.ToShortDateString

        Fecha2.Text = Now.ToShortDateString

        FlatCheckBox1.Checked = True
        TextBox1.Focus()

    End Sub

    ''' <summary>
    ''' Sets all captions and tooltips in code. The &amp; before a letter makes Alt+M and Alt+L
    ''' trigger the two buttons.
    ''' </summary>
    Private Sub Texto()

        Label1.Text = "Desde Sucursal"

        Label3.Text = "Hasta Sucursal"

        Label5.Text = "Desde Comprobante"

        Label7.Text = "Hasta Comprobante"

        Label9.Text = "Desde Número"

        Label10.Text = "Hasta Número"

        Label19.Text = "Desde Fecha de cierre"

        Label20.Text = "Hasta Fecha de cierre"

        FlatCheckBox1.Text = "Título en Todas las Páginas"

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")
        ' AddHandler adds a new subscription on every call, so Texto must run once per form
        ' instance; a second call would make Salir run twice per key.
        AddHandler Me.KeyPress, AddressOf Salir

    End Sub

    ''' <summary>
    ''' Order matters here. AsignarEventos runs first, Limpiar fills the default values, Texto sets
    ''' the captions and the Escape handler, and Configuraciones runs last so the stored window
    ''' state and colours are the ones that stay.
    ''' </summary>
    Private Sub InfServicioFennobex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call Principal.AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()

    End Sub

    ''' <summary>
    ''' The report opens only when Validaciones returns True. ArmarCondicion must run before the
    ''' report call because the report reads condicion.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            Call ArmarCondicion()
            Call infServicioFennobexPorFecha()
        End If

    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click

        Call Limpiar()

    End Sub

    ''' <summary>
    ''' A character not found in StringCadena is dropped by setting e.Handled. Enter and '*' are
    ''' acted on only when StringCadena contains them, since that filter runs first. Enter (13)
    ''' moves to TextBox2 and '*' (42) opens the branch lookup.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        'Descripción: Evento Key Press - desde sucursal.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If

            If KeyAscii = 42 Then
                Call Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                ' Buscar_Tabla reports its choice through Campo_clave_tablas and the related
                ' fields. Zero means nothing was chosen, so the box keeps its previous value.
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                ' Zeroing KeyAscii swallows the '*' itself, so it never appears in the box.
                KeyAscii = 0
            End If
        End If

        ' KeyAscii 0 is the shared signal, for both rejected and consumed keys, to mark the event
        ' handled.
        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same filter and keys as TextBox1_KeyPress. Enter goes to TextBox3, and a lookup fills
    ''' TextBox2, its Tag and Label4.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        'Descripción: Evento Key Press - hasta sucursal.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
            End If

            If KeyAscii = 42 Then
                Call Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same pattern as the branch boxes, but '*' searches voucher types and fills TextBox3, its Tag
    ''' and Label6.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        'Descripción: Evento Key Press - desde Comprobante.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If

            If KeyAscii = 42 Then
                Call Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same voucher-type lookup as TextBox3, filling TextBox4 and Label8. Enter continues to
    ''' TextBox5.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        'Descripción: Evento Key Press - hasta Comprobante.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If

            If KeyAscii = 42 Then
                Call Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        'Descripción: Evento Key Press - desde Número.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If

            If KeyAscii = 42 Then
                ' The lookup lists service records with extra columns for account, closing date
                ' and responsible, restricted by the company condition. The chosen key goes to
                ' Tag, and the box shows the service number fetched again with Descripcion_Tabla
                ' for EmpCodigo, since no description label exists for these boxes.
                Call Buscar_Tabla("SERVICIOFENNOBEX ST ", "RTRIM(ST.TIPOSOLICITUD)", "CODSERVICIOFENNOBEX", "ST.NUMSERVICIO", "Buscar Servicios de Fennobex",
                                  "ST.CODEMPRESA = ", "", "", "ST.NROCUENTA", "Cuenta Nro.", "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", "ST.RESPONSABLE", "Responsable", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        'Descripción: Evento Key Press - hasta Número.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If

            If KeyAscii = 42 Then
                ' Unlike TextBox5, this lookup uses a table-qualified key column and casts the
                ' number to VARCHAR for display. The chosen row is handled the same way.
                Call Buscar_Tabla("SERVICIOFENNOBEX ST ", "RTRIM(ST.TIPOSOLICITUD)", "ST.CODSERVICIOFENNOBEX", "CAST(ST.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Fennobex",
                                "ST.CODEMPRESA = ", "", "", "ST.NROCUENTA", "Cuenta Nro.", "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", "ST.RESPONSABLE", "Responsable", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Date fields skip the StringCadena filter. Enter goes to Fecha2, and '*' sets today's date in
    ''' the current culture's short format.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        'Descripción: Evento Key Press - desde Fecha.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If

        If KeyAscii = 42 Then
            Fecha1.Text = Now.ToShortDateString
        End If

    End Sub

    ''' <summary>
    ''' Enter from the last field moves focus to cmdMostrar, so a further Enter presses that button.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        'Descripción: Evento Key Press - hasta Fecha.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Dim KeyAscii As Short = Asc(e.KeyChar)

        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If

        If KeyAscii = 42 Then
            Fecha2.Text = Now.ToShortDateString
        End If

    End Sub

    ''' <summary>
    ''' Up and Down walk a closed ring of eight fields: TextBox1 to TextBox6, Fecha1, Fecha2 and
    ''' back. Up from TextBox1 wraps to Fecha2. Handled stops the focused control from also acting
    ''' on the arrow key.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        'Descripción: Evento Key Down - desde sucursal.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        'Descripción: Evento Key Down - hasta sucursal.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        'Descripción: Evento Key Down - desde Comprobante.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        'Descripción: Evento Key Down - hasta Comprobante.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        'Descripción: Evento Key Down - desde Número.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Down leaves the text boxes for Fecha1, keeping the ring order used by Enter.
    ''' </summary>
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        'Descripción: Evento Key Down - hasta Número.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        'Descripción: Evento Key Down - desde Fecha.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Down from the last field wraps to TextBox1, closing the ring.
    ''' </summary>
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        'Descripción: Evento Key Down - hasta Fecha.
        'Fecha de creación : 01/02/2009
        'Fecha de ultima modificacion: 15/02/2011

        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Validated runs after focus has left the box. descripcion_rango receives the box, its label,
    ''' and the number and description columns of SUCURSAL for EmpCodigo. Its returned text is
    ''' passed to Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        Mensaje(funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))

    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

        Mensaje(funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))

    End Sub

    ''' <summary>
    ''' The voucher-type boxes use the same call against TIPOCOMPROBANTE, writing into Label6 here
    ''' and Label8 for TextBox4.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Mensaje(funcion.descripcion_rango(TextBox3, Label6, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))

    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        Mensaje(funcion.descripcion_rango(TextBox4, Label8, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))

    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated

        ' No description label exists for service numbers, so descripcion_rango writes into a new
        ' Label that is never added to the form. NUMSERVICIO serves as both the number and the
        ' description column.
        Dim lblscollnro As New Label

        Mensaje(funcion.descripcion_rango(TextBox5, lblscollnro, "NUMSERVICIO", "SERVICIOFENNOBEX", "NUMSERVICIO", EmpCodigo))

    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated

        Dim lblscollnro As New Label

        Mensaje(funcion.descripcion_rango(TextBox6, lblscollnro, "NUMSERVICIO", "SERVICIOFENNOBEX", "NUMSERVICIO", EmpCodigo))

    End Sub

    ''' <summary>
    ''' Each date control keeps its own validation text in its Mensaje property, and that text is
    ''' forwarded to the form's Mensaje.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated

        Mensaje(Fecha1.Mensaje)

    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated

        Mensaje(Fecha2.Mensaje)

    End Sub

#Region "Proceso y Funciones"
    ''' <summary>
    ''' Fetches the data through informe with the raw texts of TextBox5 and TextBox6, both date
    ''' strings, a branch range set to 1 to 1, condicion and the title flag. It then binds the data
    ''' to a new report and shows it maximised in a new VerInformes, so each click opens another
    ''' window.
    ''' </summary>
    Private Sub infServicioFennobexPorFecha()
        'DESCRIPCION: Emite informe.
        'FECHA: 02/09/2007. /Modificado:22/02/2011

        Dim Sucursal_Desde As Byte
        Dim Sucursal_Hasta As Byte
        Dim Titulo As Byte

        Sucursal_Desde = 1
        Sucursal_Hasta = 1

        ' Titulo is 1 when the "title on every page" option is checked, otherwise 0.
        If FlatCheckBox1.Checked Then
            Titulo = 1
        Else
            Titulo = 0
        End If

        Ver = New VerInformes
        reporte = New Reportes.InfServicioFennobex
        reporte.SetDataSource(informe.InfServicioFennobex(TextBox5.Text, TextBox6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Sucursal_Desde, Sucursal_Hasta, condicion, Titulo))
        ' Hides the viewer's group tree before the report is attached.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub

    ''' <summary>
    ''' Checks each from/to pair only when both sides are filled. The first reversed pair shows a
    ''' message, focuses its "to" box and returns False. Branch and voucher boxes are compared as
    ''' strings, while service numbers go through Val. For example, service numbers from "9" to "10"
    ''' pass because 9 and 10 are compared as numbers.
    ''' </summary>
    Public Function Validaciones() As Boolean

        '//Desde sucursal////
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If (TextBox2.Text < TextBox1.Text) = True Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If
        '//Desde tipo de comprobante/////
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            If (TextBox4.Text < TextBox3.Text) = True Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox4.Focus()
                Return False
            End If
        End If
        '//Desde Número/////
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Val reads leading digits, so "12a" counts as 12, and a text that does not start with
            ' a digit counts as 0.
            If (Val(TextBox6.Text) < Val(TextBox5.Text)) = True Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If
        '//Desde Fecha//////////
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If (Fecha2.FechaDate < Fecha1.FechaDate) = True Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds condicion from scratch, using only the service-number and closing-date ranges. Each
    ''' piece starts with "AND " and ends with a space, so pieces chain together and can follow an
    ''' existing WHERE clause. A range with one side filled gives a single bound, and two empty
    ''' sides add nothing.
    ''' </summary>
    Private Sub ArmarCondicion()

        Dim condicionfechas1 As String

        condicion = ""

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' CLng(Val(...)) turns the text into a whole number before it enters the SQL, and a
            ' number too large for Long throws OverflowException. From "15" to "20" yields "AND
            ' ST.NUMSERVICIO >= 15 AND ST.NUMSERVICIO <= 20 ".
            condicion = condicion & "AND ST.NUMSERVICIO >= " & CLng(Val(TextBox5.Text)) & " AND ST.NUMSERVICIO <= " & CLng(Val(TextBox6.Text)) & " "
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO >= " & CLng(Val(TextBox5.Text)) & " "
        End If

        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO <= " & CLng(Val(TextBox6.Text)) & " "
        End If

        condicionfechas1 = "ST.FECHACIERRE"
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Single quotes in the date text are doubled so the value stays inside the SQL string
            ' literal. CAST then converts it to DATETIME according to the server's date settings.
            condicion = condicion & "AND " & condicionfechas1 & " >= CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & "' AS DATETIME) AND " & condicionfechas1 & " <= CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & _
            "' AS DATETIME) "
        End If

        ' With only Fecha1 filled, rows closed on or after that date are kept.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND " & condicionfechas1 & " >= CAST('" & Replace(Fecha1.FechaCadena, "'", "''") & "' AS DATETIME) "
        End If

        ' With only Fecha2 filled, rows closed on or before that date are kept.
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND " & condicionfechas1 & " <= CAST('" & Replace(Fecha2.FechaCadena, "'", "''") & "' AS DATETIME) "
        End If

    End Sub

#End Region

    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub
End Class
