' Report-criteria form where the user picks ranges of branch, comprobante type, service number,
' recepción technician and date, then sees a report of services in a viewer window. On load it
' fills default criteria and captions. It then restores the window state and gradient colors from
' an XML settings file beside the executing assembly, and it writes them back to that file on
' closing. Each range box filters typed characters, moves focus on Enter, opens a lookup on '*',
' and reports its lookup through its Validated handler. The Mostrar button runs Validaciones, then
' ArmarCondicion, then infServicioPorFecha, which reads the condicion field built in between.
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports WinPopup
Imports Funcion
Public Class ServicioPorFecha
    ''' <summary>
    ''' SQL filter fragment built by ArmarCondicion from the current criteria, cleared by Limpiar
    ''' and handed to the report query by infServicioPorFecha; every clause added to it begins with
    ''' AND.
    ''' </summary>
    Dim condicion As String
    Dim Tipo_Datos As String
    ''' <summary>
    ''' Color names recorded by ColorChanged; _Closing writes these strings into the Color1 and
    ''' Color2 entries of the settings file.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    ''' <summary>
    ''' Runs when either gradient picker changes: it repaints with the new colors and records their
    ''' names. Color.Name gives a known color's name, such as Red, or an eight-digit ARGB hex string
    ''' for a custom color.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from the top-left picker's color to the
    ''' bottom-right picker's color.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Brush As Brush
        Try
            ' LinearGradientBrush throws for a zero-width or zero-height rectangle, as when the
            ' form is minimized; the empty Catch then skips painting, and Finally disposes the
            ' brush only if it was created.
            Brush = New System.Drawing.Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Brush, ClientRectangle)
        Catch
        Finally : If Not Brush Is Nothing Then Brush.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' A full Refresh on resize redraws the gradient across the new size; without it only the newly
    ''' exposed strip would be painted, leaving bands of the old gradient.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Restores window state and gradient colors from the settings file. It expects
    ''' configuration/Usuario/add elements with key and value attributes, and it matches keys
    ''' against the form's Name. For a form named ServicioPorFecha the keys read are
    ''' ServicioPorFecha, ServicioPorFechaColor1 and ServicioPorFechaColor2. A missing file, a
    ''' missing configuration or Usuario element, or an add element without key or value makes this
    ''' throw, since nothing is caught.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ass As [Assembly] = System.Reflection.Assembly.GetExecutingAssembly()
        Dim assLocation As String = ass.Location
        Dim fInfo As FileInfo
        Dim fInfo1 As String = assLocation
        Dim fInfo2 As String = ""
        ' The settings file is found in the executing assembly's folder, not in the current
        ' working directory.
        fInfo2 = fInfo2 + Path.GetDirectoryName(assLocation)
        fInfo = New FileInfo(fInfo2 & "\" & "OndaNet.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(fInfo.FullName)
        ' Only add elements are used; comments and other child nodes are skipped by the Name
        ' check.
        For Each cfgNode As XmlNode In xmlDoc("configuration")("Usuario")
            If cfgNode.Name = "add" Then
                If cfgNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Value 1 means maximized; any other value, including 0, gives the normal
                    ' state.
                    If cfgNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If cfgNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' ColorDesdeNombre turns the stored name back into the picker's color.
                    Me.TopLeftColor.Color = ColorDesdeNombre(cfgNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If cfgNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(cfgNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Saves window state and colors into the same settings file when the form closes, locating the
    ''' file and matching keys exactly as Configuraciones does. Only add entries already in the file
    ''' are updated; no entry is created for a missing key, so that setting is not saved.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim ass As [Assembly] = System.Reflection.Assembly.GetExecutingAssembly()
        Dim assLocation As String = ass.Location
        Dim fInfo As FileInfo
        Dim fInfo1 As String = assLocation
        Dim fInfo2 As String = ""
        fInfo2 = fInfo2 + Path.GetDirectoryName(assLocation)
        fInfo = New FileInfo(fInfo2 & "\" & "OndaNet.xml")
        Dim xmlDoc As New XmlDocument
        xmlDoc.Load(fInfo.FullName)
        For Each cfgNode As XmlNode In xmlDoc("configuration")("Usuario")
            If cfgNode.Name = "add" Then
                If cfgNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' 1 is written for maximized and 0 for anything else, so a minimized form is
                    ' saved as normal.
                    If Me.WindowState = FormWindowState.Maximized Then
                        cfgNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        cfgNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If cfgNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    cfgNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If cfgNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    cfgNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' The whole document is rewritten to the same path, so the file must be writable when the
        ' form closes.
        xmlDoc.Save(fInfo.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Esc (character 27); Texto attaches this to the form's KeyPress event.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Resets every criterion to its default: boxes and description labels emptied, both branch
    ''' bounds set to the current branch, both dates set to today, the Servicio date mode chosen,
    ''' and Detalle and the title option checked. Each range box keeps its lookup key in Tag, its
    ''' visible number in Text and its description in the paired label.
    ''' </summary>
    Private Sub Limpiar()
        condicion = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        TextBox9.Text = ""
        TextBox10.Text = ""

        Fecha1.ResetText()
        Fecha2.ResetText()
        Label2.Text = ""
        Label4.Text = ""
        Label6.Text = ""
        Label8.Text = ""
        Label16.Text = ""
        Label18.Text = ""
        RadioButton1.Checked = True
        CheckBox1.Checked = True

        ' Both branch bounds start at SucCodigo, so by default the report covers only the current
        ' branch; the number and description are read from SUCURSAL for that key and EmpCodigo.
        TextBox1.Tag = SucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        FlatCheckBox1.Checked = True
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets the Spanish captions, the button access keys (the &amp; marks the Alt letter) and the
    ''' tooltips, then attaches the Esc handler.
    ''' </summary>
    Private Sub Texto()
        Me.Label1.Text = "Desde Sucursal"
        Me.Label3.Text = "Hasta Sucursal"
        Me.Label5.Text = "Desde Comprobante"
        Me.Label7.Text = "Hasta Comprobante"
        Me.Label9.Text = "Desde Número"
        Me.Label10.Text = "Hasta Número"
        Me.Label15.Text = "Desde Recepción"
        Me.Label17.Text = "Hasta Recepción"
        Me.Label19.Text = "Desde Fecha"
        Me.Label20.Text = "Hasta Fecha"
        Me.GroupBox1.Text = "Fecha"
        Me.RadioButton1.Text = "Servicio"
        Me.RadioButton2.Text = "Proceso"
        Me.CheckBox1.Text = "Detalle"
        Me.FlatCheckBox1.Text = "Título en Todas las Páginas"

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")

        ' Attached with AddHandler rather than Handles; Load calls Texto once, so Salir is
        ' attached once, and each further call to Texto would attach it again.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Load order matters: Limpiar fills the defaults, Texto sets captions, and Configuraciones
    ''' runs last so the saved window state and colors override the designer values.
    ''' </summary>
    Private Sub ServicioPorFecha_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()

    End Sub

    ''' <summary>
    ''' The condition is rebuilt after validation and before the report is created, because
    ''' infServicioPorFecha reads condicion; if Validaciones fails, nothing is shown.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            infServicioPorFecha()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' All range boxes share this key filter. Any character not found in StringCadena is swallowed,
    ''' and Enter moves to the next box. '*' (42) opens a branch lookup; if a row was picked
    ''' (Campo_clave_tablas not 0), its key goes to Tag, its number to Text and its description to
    ''' Label2. The '*' itself is always swallowed.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then TextBox2.Focus()
            If keyascii = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        ' keyascii 0 marks a rejected or consumed key; setting Handled keeps it out of the box.
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Upper branch bound: lookup results go to TextBox2 and Label4, and Enter moves to TextBox3.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then TextBox3.Focus()
            If keyascii = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower comprobante-type bound: the lookup runs over TIPOCOMPROBANTE, results go to TextBox3
    ''' and Label6, and Enter moves to TextBox4.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then TextBox4.Focus()
            If keyascii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Upper comprobante-type bound: results go to TextBox4 and Label8, and Enter moves to
    ''' TextBox5.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then TextBox5.Focus()
            If keyascii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower service-number bound. The lookup runs over the joined service, comprobante, branch and
    ''' technician rows of the company, with extra column and caption pairs for service date, branch
    ''' and certifier. Only the picked key is used: the number shown is then read from
    ''' SERVICIOANTELL by that key, and no description label is filled.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then TextBox6.Focus()
            If keyascii = 42 Then
                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "NUMSUCURSAL", "Sucursal", "SA.CERTIFICADOR", "Certificador", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Upper service-number bound, with the same lookup; Enter moves to TextBox9.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then TextBox9.Focus()
            If keyascii = 42 Then
                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "NUMSUCURSAL", "Sucursal", "SA.CERTIFICADOR", "Certificador", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Lower recepción bound: the lookup runs over OTTECNICO rows with RECEPCION = 1 for the
    ''' company, results go to TextBox9 and Label16, and Enter moves to TextBox10.
    ''' </summary>
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then TextBox10.Focus()
            If keyascii = 42 Then
                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Recepción", "RECEPCION = 1 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Campo_numero_tablas
                    Label16.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True

    End Sub

    ''' <summary>
    ''' Upper recepción bound: results go to TextBox10 and Label18, and Enter moves to the first
    ''' date.
    ''' </summary>
    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else
            If keyascii = 13 Then Fecha1.Focus()
            If keyascii = 42 Then
                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Recepción", "RECEPCION = 1 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                    Label18.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Date boxes accept every key; Enter moves on and '*' fills in today's date.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then Fecha2.Focus()
        If keyascii = 42 Then Fecha1.Text = Now.ToShortDateString
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim keyascii As Short = CShort(Asc(e.KeyChar))
        If keyascii = 13 Then cmdMostrar.Focus()
        If keyascii = 42 Then Fecha2.Text = Now.ToShortDateString
    End Sub

    ''' <summary>
    ''' Up and Down arrows move focus around a ring: TextBox1 to TextBox6, TextBox9, TextBox10,
    ''' Fecha1, Fecha2, then back to TextBox1. Up from this first box therefore wraps to Fecha2, and
    ''' each KeyDown handler below follows the same ring.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown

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
                TextBox9.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True

            Case Keys.Down
                TextBox10.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox9.Focus()
                e.Handled = True

            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox10.Focus()
                e.Handled = True

            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' Down from the last date wraps to the first branch box, closing the ring.
    ''' </summary>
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

    ''' <summary>
    ''' After focus leaves a box, descripcion_rango receives the box, its label, the number column,
    ''' the table and the description column; the text it returns goes to Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Mensaje(funcion.descripcion_rango(TextBox3, Label6, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.descripcion_rango(TextBox4, Label8, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub

    ''' <summary>
    ''' Service numbers have no description label, so a throwaway Label is passed and then
    ''' discarded; NUMSERVICIO serves as both the match column and the description column.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Mensaje(funcion.descripcion_rango(TextBox5, New Label, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.descripcion_rango(TextBox6, New Label, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub

    ''' <summary>
    ''' The number-column argument carries the extra condition RECEPCION = 1, the same filter the
    ''' '*' lookup uses.
    ''' </summary>
    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.descripcion_rango(TextBox9, Label16, "RECEPCION = 1 AND NUMTECNICO", "OTTECNICO", "DESTECNICO", EmpCodigo))
    End Sub

    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.descripcion_rango(TextBox10, Label18, "RECEPCION = 1 AND NUMTECNICO", "OTTECNICO", "DESTECNICO", EmpCodigo))
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    ''' <summary>
    ''' Computes three report flags, creates a fresh report and viewer, and loads the data returned
    ''' by informe.infServicioPorFecha. Branch, comprobante and recepción are passed as their label
    ''' descriptions, service numbers as typed, and both dates as FechaCadena strings, followed by
    ''' the flags and condicion.
    ''' </summary>
    Private Sub infServicioPorFecha()
        Dim flgServicio As Byte
        Dim flgDetalle As Byte
        Dim flgTitulo As Byte

        ' flgServicio is 0 for the Servicio option and 1 for Proceso; ArmarCondicion makes the
        ' same choice of date column.
        If RadioButton1.Checked = True Then
            flgServicio = 0
        Else
            flgServicio = 1
        End If

        ' The two check flags map in opposite ways: a checked Detalle gives flgDetalle 0, while a
        ' checked FlatCheckBox1 gives flgTitulo 1.
        If CheckBox1.Checked = True Then
            flgDetalle = 0
        Else
            flgDetalle = 1
        End If

        If FlatCheckBox1.Checked = True Then
            flgTitulo = 1
        Else
            flgTitulo = 0
        End If

        ' A new viewer and report are created on every click, so several report windows can be
        ' open at once; the group tree is hidden and the viewer opens maximized.
        Ver = New VerInformes
        reporte = New Reportes.InfServicioPorFecha
        reporte.SetDataSource(informe.infServicioPorFecha(Label2.Text, Label4.Text, Label6.Text, Label8.Text, TextBox5.Text, TextBox6.Text, Label16.Text, Label18.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, flgServicio, flgDetalle, condicion, flgTitulo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Checks each range pair and stops at the first inverted one, showing a message and focusing
    ''' its upper bound. A pair with either side empty is skipped. Branch, comprobante and recepción
    ''' numbers are compared as text, character by character. Service numbers go through Val and
    ''' compare as numbers, so a range of 95 to 120 passes because Val("120") &lt; Val("95") is
    ''' False.
    ''' </summary>
    Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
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
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If

        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length <> 0 Then
            If TextBox10.Text < TextBox9.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox10.Focus()
                Return False
            End If
        End If

        ' Dates are compared as FechaDate values only when both FechaCadena strings are non-empty;
        ' an empty date leaves that side of the range open.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds condicion as AND clauses over the aliases S, TC, SA and T, the same aliases the
    ''' service lookup's join uses. Each range adds both bounds, a single bound or nothing,
    ''' depending on which boxes are filled. Branches 1 to 3 give AND S.NUMSUCURSAL &gt;= '1' AND
    ''' S.NUMSUCURSAL &lt;= '3'. Single quotes in typed text are doubled, so O'Neil becomes
    ''' 'O''Neil' inside the literal.
    ''' </summary>
    Private Sub ArmarCondicion()
        'desde hasta SUCURSAL
        condicion = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND S.NUMSUCURSAL >= '" & Replace(Me.TextBox1.Text, "'", "''") & "' AND S.NUMSUCURSAL <= '" & Replace(Me.TextBox2.Text, "'", "''") & "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion & "AND S.NUMSUCURSAL >= '" & Replace(Me.TextBox1.Text, "'", "''") & "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND S.NUMSUCURSAL <= '" & Replace(Me.TextBox2.Text, "'", "''") & "' "
        End If

        'desde hasta COMPROBANTE
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion & "AND TC.NUMTIPOCOMPRO >= '" & Replace(Me.TextBox3.Text, "'", "''") & "' AND TC.NUMTIPOCOMPRO <= '" & Replace(Me.TextBox4.Text, "'", "''") & "' "
        End If
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0 Then
            condicion = condicion & "AND TC.NUMTIPOCOMPRO >= '" & Replace(Me.TextBox3.Text, "'", "''") & "'"
        End If
        If TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion & "AND TC.NUMTIPOCOMPRO <= '" & Replace(Me.TextBox4.Text, "'", "''") & "' "
        End If

        'desde hasta NUMSERVICIO
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND SA.NUMSERVICIO >= '" & Replace(Me.TextBox5.Text, "'", "''") & "' AND SA.NUMSERVICIO <= '" & Replace(Me.TextBox6.Text, "'", "''") & "'  "
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion = condicion & "AND SA.NUMSERVICIO >= '" & Replace(Me.TextBox5.Text, "'", "''") & "' "
        End If
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND SA.NUMSERVICIO <= '" & Replace(Me.TextBox6.Text, "'", "''") & "' "
        End If

        'desde hasta RECEPCION
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length <> 0 Then
            condicion = condicion & "AND T.NUMTECNICO >= '" & Replace(Me.TextBox9.Text, "'", "''") & "' AND T.NUMTECNICO <= '" & Replace(Me.TextBox10.Text, "'", "''") & "' "
        End If
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length = 0 Then
            condicion = condicion & "AND T.NUMTECNICO >= '" & Replace(Me.TextBox9.Text, "'", "''") & "'"
        End If
        If TextBox9.Text.Length = 0 And TextBox10.Text.Length <> 0 Then
            condicion = condicion & "AND T.NUMTECNICO <= '" & Replace(Me.TextBox10.Text, "'", "''") & "' "
        End If

        ' The Servicio option filters SA.FECHASERVICIO. The bounds cover whole days, from 00:00:00
        ' on the first date to 23:59:59 on the last, so equal dates keep that whole day.
        If Me.RadioButton1.Checked = True Then
            Dim campo As String
            campo = "SA.FECHASERVICIO"
            If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
                ' The date text is cast inside SQL, so FechaCadena must be in a form the server's
                ' date settings read as the intended day.
                condicion = condicion & "AND SA.FECHASERVICIO  >= CAST('" & Me.Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND SA.FECHASERVICIO <= CAST('" & Me.Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            End If
            If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena = "" Then
                condicion = condicion & "AND SA.FECHASERVICIO >= CAST('" & Me.Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
            End If
            If Me.Fecha1.FechaCadena = "" And Me.Fecha2.FechaCadena <> "" Then
                condicion = condicion & "AND SA.FECHASERVICIO <= CAST('" & Me.Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            End If
        End If
        ' The Proceso option applies the same whole-day bounds to SA.FECHACONFORMIDAD; if neither
        ' radio button is checked, no date clause is added.
        If Me.RadioButton2.Checked = True Then
            If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena <> "" Then
                condicion = condicion & "AND SA.FECHACONFORMIDAD  >= CAST('" & Me.Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND SA.FECHACONFORMIDAD <= CAST('" & Me.Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            End If
            If Me.Fecha1.FechaCadena <> "" And Me.Fecha2.FechaCadena = "" Then
                condicion = condicion & "AND SA.FECHACONFORMIDAD >= CAST('" & Me.Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
            End If
            If Me.Fecha1.FechaCadena = "" And Me.Fecha2.FechaCadena <> "" Then
                condicion = condicion & "AND SA.FECHACONFORMIDAD <= CAST('" & Me.Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
            End If
        End If
    End Sub

End Class
