' Collects the criteria for a report of services grouped by service type: branch, service type and
' service number ranges, a date range, and a detailed or summary layout. On Load, defaults are
' filled in first and then the saved window state and gradient colours are read from ElriVo.xml;
' on Closing they are written back to the same file. The arrow keys, Enter and an asterisk lookup
' move between and fill the eight fields. When Mostrar is pressed, Validaciones checks every
' from/to pair, ArmarCondicion turns the filled fields into a SQL filter, and
' InfServicioPorTipoServicio binds the matching Crystal report and shows it in a maximised viewer.
Imports Funcion
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.IO

''' <summary>
''' Criteria form for the report of services done by service type. It also stores the window state
''' and gradient colours in ElriVo.xml.
''' </summary>
Public Class RealizadosPorTipoServicio
    ''' <summary>
    ''' Filter text built by ArmarCondicion and handed to the report query; Limpiar empties it, and
    ''' ArmarCondicion rebuilds it from scratch on each Mostrar click.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Colour names written back to ElriVo.xml by _Closing; ColorChanged is the only place that
    ''' sets them.
    ''' </summary>
    Dim Color1, Color2 As String

    ''' <summary>
    ''' Refreshing redraws the background at once, so a new colour from either picker shows without
    ''' waiting for a resize.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()

        ' _Closing saves these names, and Configuraciones turns them back into colours with
        ' ColorDesdeNombre. They change only when a picker raises ColorChanged.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString

    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from the top-left picker's colour to
    ''' the bottom-right picker's colour, instead of the default background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim br As Brush

        ' Any exception while creating or using the brush is swallowed, so a failed paint leaves
        ' the background undrawn rather than raising an error.
        Try

            br = New LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, Me.ClientRectangle)

        Catch
        Finally
            ' The brush is disposed only when the constructor got far enough to assign it.
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try

    End Sub
    ''' <summary>
    ''' The gradient is stretched over ClientRectangle, so a full repaint is needed after every size
    ''' change or the old gradient would stay in the newly exposed area.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder. Only "add" nodes under configuration/Usuario
    ''' are used. The key equal to the form's Name sets the window state ("1" means maximised). The
    ''' keys Name &amp; "Color1" and Name &amp; "Color2" set the two gradient colours. A missing key
    ''' leaves that setting as the designer set it. A missing file makes Load throw.
    ''' </summary>
    Private Sub Configuraciones()
        ' The file path is the folder of the running assembly plus ElriVo.xml, the same path
        ' _Closing saves to.
        Dim assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim appPath As String = assembly.Location
        Dim dir As String = appPath
        dir = System.IO.Path.GetDirectoryName(appPath)
        Dim appXMl As New System.IO.FileInfo(dir & "\ElriVo.xml")
        Dim config As New XmlDocument

        config.Load(appXMl.FullName)
        Dim nodoCfg As XmlNode
        ' Each node under the Usuario element is tested against all three keys, so the order of
        ' the entries in the file does not matter.
        For Each nodoCfg In config("configuration")("Usuario")
            If nodoCfg.Name = "add" Then
                If nodoCfg.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Any value other than "1", including an empty one, restores the normal window
                    ' state.
                    If nodoCfg.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodoCfg.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(nodoCfg.Attributes.GetNamedItem("value").Value.ToString)

                End If
                If nodoCfg.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(nodoCfg.Attributes.GetNamedItem("value").Value.ToString)

                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes the current window state ("1" maximised, "0" otherwise) and the two colour names back
    ''' into ElriVo.xml. Only existing "add" entries with matching keys are updated; no entry is
    ''' created, so a key missing from the file stays missing and its setting is not kept.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim appPath As String = assembly.Location
        Dim dir As String = appPath
        dir = System.IO.Path.GetDirectoryName(appPath)
        Dim appXMl As New System.IO.FileInfo(dir & "\ElriVo.xml")
        Dim config As New XmlDocument

        config.Load(appXMl.FullName)
        Dim nodoCfg As XmlNode
        For Each nodoCfg In config("configuration")("Usuario")
            If nodoCfg.Name = "add" Then
                If nodoCfg.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodoCfg.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodoCfg.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodoCfg.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodoCfg.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodoCfg.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodoCfg.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is saved over the file it was read from, so entries for other forms
        ' are kept unchanged.
        config.Save(appXMl.FullName)

    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto rather than through Handles; an Escape character
    ''' (27, the same number as Keys.Escape) closes the form and so also runs _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = System.Windows.Forms.Keys.Escape Then

            Me.Close()

        End If

    End Sub
    ''' <summary>
    ''' Restores every criterion to its default: both branch fields show the current branch
    ''' (SucCodigo), both dates show today, the detailed layout is selected, titles on every page
    ''' are on, and focus goes to the first branch field. The Tag keeps the branch key, while the
    ''' text box holds the branch number and the label its description.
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
        RadioButton3.Checked = True

        ' The branch number and description are both looked up by the same key, SucCodigo, for
        ' company EmpCodigo.
        TextBox1.Tag = SucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)


        ' Today's date in the short date format is put into both date fields, so by default the
        ' report covers one day.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        FlatCheckBox1.Checked = True

        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Sets the Spanish captions and tooltips and attaches the Escape handler. It runs once per
    ''' Load, so Salir is attached only once.
    ''' </summary>
    Private Sub Texto()

        Label1.Text = "Desde Sucursal"
        Label3.Text = "Hasta Sucursal"
        Label5.Text = "Desde Tipo Servicio"
        Label7.Text = "Hasta Tipo Servicio"
        Label9.Text = "Desde Número"
        Label10.Text = "Hasta Número"
        Label19.Text = "Desde Fecha"
        Label20.Text = "Hasta Fecha"

        GroupBox2.Text = "Datos"
        RadioButton3.Text = "Detallado"
        RadioButton4.Text = "Resumido"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")

        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' Order matters. Limpiar fills in defaults before Texto sets the captions, and Configuraciones
    ''' runs last so the saved window state and colours replace the designer's values.
    ''' </summary>
    Private Sub RealizadosPorTipoServicio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()
    End Sub
    ''' <summary>
    ''' The filter is built only after validation passes, so the report never receives a reversed
    ''' range.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            InfServicioPorTipoServicio()
        End If

    End Sub
    ''' <summary>
    ''' Keys not found in StringCadena are swallowed; Enter and the asterisk reach their branches
    ''' only if that string contains them. Enter moves on to the next field. An asterisk (42) opens
    ''' the branch lookup and is never typed into the box.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                TextBox2.Focus()
            End If

            If KeyAscii = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                ' A key of 0 from the lookup means nothing was picked, so the field and label keep
                ' their previous values.
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Same filtering as TextBox1_KeyPress, for the upper branch bound; Enter moves to the first
    ''' service type field.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                TextBox3.Focus()
            End If

            If KeyAscii = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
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
    ''' Same key handling for the lower service type bound. The asterisk lookup searches
    ''' TIPOSERVICIO and fills the number, the key (Tag) and the description label.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                TextBox4.Focus()
            End If

            If KeyAscii = 42 Then
                Buscar_Tabla("TIPOSERVICIO", "DESTIPOSERV", "CODTIPOSERV", "NUMTIPOSERV", "Buscar Tipo de Servicios", "", "", "", "", "", "", "", "", "", "", "", "")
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
    ''' Upper service type bound; Enter continues to the first service number field.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                TextBox5.Focus()
            End If

            If KeyAscii = 42 Then
                Buscar_Tabla("TIPOSERVICIO", "DESTIPOSERV", "CODTIPOSERV", "NUMTIPOSERV", "Buscar Tipo de Servicios", "", "", "", "", "", "", "", "", "", "", "", "")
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
    ''' <summary>
    ''' Lower service number bound. The asterisk lookup searches services joined with their voucher
    ''' type, branch and technician, and shows extra columns for branch, service date and certifier.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                TextBox6.Focus()
            End If

            If KeyAscii = 42 Then

                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                             "INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL " & _
                             "INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")

                ' The lookup's key is turned back into the service number with a second query, and
                ' that number is what goes into the box; service numbers have no description
                ' label.
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Upper service number bound; same lookup as TextBox5, and Enter moves on to the first date.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = System.Windows.Forms.Keys.Enter Then
                Fecha1.Focus()
            End If

            If KeyAscii = 42 Then

                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                             "INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL " & _
                             "INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If

        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Date fields take any key: Enter (13) moves to the next field and an asterisk resets the
    ''' field to today.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If

        If KeyAscii = 42 Then
            Fecha1.Text = Now.ToShortDateString
        End If

    End Sub
    ''' <summary>
    ''' Enter on the last field moves focus to the Mostrar button, so Enter can be pressed through
    ''' the whole form and then used to run the report.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If

        If KeyAscii = 42 Then
            Fecha2.Text = Now.ToShortDateString
        End If

    End Sub
#Region "Keys"
    ''' <summary>
    ''' Up and Down step through the fields in the same order as Enter. Down from Fecha2 wraps to
    ''' TextBox1, and Up from TextBox1 goes to TextBox6. Handled stops the key from reaching the
    ''' control.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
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
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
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
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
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
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
#End Region
#Region "Validaciones"
    ''' <summary>
    ''' After each field loses focus, descripcion_rango fills the matching label from the typed
    ''' number, and Mensaje shows whatever text it returns.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(TextBox3, Label6, "NUMTIPOSERV", "TIPOSERVICIO", "DESTIPOSERV", EmpCodigo))
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.descripcion_rango(TextBox4, Label8, "NUMTIPOSERV", "TIPOSERVICIO", "DESTIPOSERV", EmpCodigo))
    End Sub
    ''' <summary>
    ''' Service numbers have no label on the form, so a throwaway Label is passed only to satisfy
    ''' the call; the description lookup uses NUMSERVICIO as both the number and the description
    ''' column.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Dim label As New Label
        Mensaje(funcion.descripcion_rango(TextBox5, label, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim label As New Label
        Mensaje(funcion.descripcion_rango(TextBox6, label, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub
    ''' <summary>
    ''' The date control supplies its own message text, which Mensaje then shows.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub
#End Region
    ''' <summary>
    ''' Fixed values tipo = 1 and orden = 1 go to the report query. titulo is 1 when titles should
    ''' print on every page and 0 otherwise.
    ''' </summary>
    Private Sub InfServicioPorTipoServicio()
        Dim tipo As Byte = 1
        Dim orden As Byte = 1
        Dim titulo As Byte
        If FlatCheckBox1.Checked Then
            titulo = 1
        Else
            titulo = 0
        End If

        Ver = New VerInformes()

        ' The detailed option uses InfResumenServiciosPorTipo1 and the summary option uses
        ' InfResumenServiciosPorTipo. Limpiar always leaves one of the two selected.
        If RadioButton3.Checked Then
            reporte = New Reportes.InfResumenServiciosPorTipo1
        ElseIf RadioButton4.Checked Then
            reporte = New Reportes.InfResumenServiciosPorTipo
        End If

        ' The branch and service type bounds are passed as the label descriptions, and the service
        ' numbers and dates as typed. The actual row filter is condicion, which ArmarCondicion
        ' must have built just before.
        reporte.SetDataSource(informe.InfServiciosSegunTipo(Label2.Text, Label4.Text, Label6.Text, Label8.Text, TextBox5.Text, TextBox6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, tipo, orden, condicion, titulo))

        ' The group tree is hidden and the viewer opens maximised and modeless, so this form stays
        ' open to run another report.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte

        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub
    ''' <summary>
    ''' Checks every from/to pair only when both ends are filled; a single bound is always accepted.
    ''' It stops at the first reversed pair, shows a message and returns False with focus on that
    ''' pair's upper field.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Branch and service type numbers are compared as text, matching the quoted literals
            ' ArmarCondicion puts into the SQL. For example, "B" against "A" is rejected as
            ' reversed.
            If TextBox2.Text < TextBox1.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If

        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            If TextBox4.Text < TextBox3.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox4.Focus()
                Return False
            End If
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Service numbers are compared with Val, so the check is numeric: "9" to "12" passes
            ' because 12 is not less than 9.
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Compares the parsed dates rather than the date strings, so the day/month order in
            ' the text does not affect the check.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If

        Return True
    End Function
    ''' <summary>
    ''' Builds the filter by appending one "AND ..." clause per filled bound. Each clause starts
    ''' with AND, so the text is meant to follow an existing WHERE condition, and it is empty when
    ''' every field is blank. Single quotes in the typed text are doubled before being put inside
    ''' SQL literals. Example: branch from "001" with no upper bound gives "AND S.NUMSUCURSAL &gt;=
    ''' '001'".
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        ' Each pair takes exactly one of three cases: both bounds give a closed range, and only
        ' one bound gives a one-sided comparison.
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND S.NUMSUCURSAL >= '" & Replace(TextBox1.Text.Trim, "'", "''") & "' AND S.NUMSUCURSAL <= '" & Replace(TextBox2.Text.Trim, "'", "''") & "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion & "AND S.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND S.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If

        ' The aliases S, TS and SA are written directly into the text, so this filter only fits a
        ' query that defines those aliases.
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion & "AND TS.NUMTIPOSERV >= '" & Replace(TextBox3.Text, "'", "''") & "' AND TS.NUMTIPOSERV <= '" & Replace(TextBox4.Text, "'", "''") & "' "
        End If
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0 Then
            condicion = condicion & "AND TS.NUMTIPOSERV >= '" & Replace(TextBox3.Text, "'", "''") & "'"
        End If
        If TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion & "AND TS.NUMTIPOSERV <= '" & Replace(TextBox4.Text, "'", "''") & "' "
        End If
        ' Service numbers are written as quoted literals, as the other bounds are; how they
        ' compare depends on the column type in the database.
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND SA.NUMSERVICIO >= '" & Replace(TextBox5.Text, "'", "''") & "' AND SA.NUMSERVICIO <= '" & Replace(TextBox6.Text, "'", "''") & "' "
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion = condicion & "AND SA.NUMSERVICIO >= '" & Replace(TextBox5.Text, "'", "''") & "' "
        End If
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND SA.NUMSERVICIO <= '" & Replace(TextBox6.Text, "'", "''") & "' "
        End If
        ' Dates are widened to whole days: the lower bound starts at 00:00:00 and the upper bound
        ' ends at 23:59:59, so services on both end dates are included. FechaCadena is put in
        ' unescaped, and the database parses it when casting to DATETIME.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND SA.FECHASERVICIO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND SA.FECHASERVICIO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND SA.FECHASERVICIO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND SA.FECHASERVICIO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub
End Class
