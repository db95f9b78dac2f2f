' Collects range filters for branch, voucher type, service number and date, plus a choice of which
' data set to compare, then turns them into an SQL condition and join fragment and opens a report
' with them. On load the form fills default values and captions, then restores its saved window
' state and gradient colours from an XML file kept beside the executable. Keyboard handlers filter
' input, move focus and open lookup searches. The Mostrar button runs Validaciones, ArmarCondicion
' and MostrarInforme in that order, and these share condicion, Tipo_datos and TIPO_INFORME through
' fields. Closing writes the window state and colours back to the same file.
Imports Reportes
Imports System.Xml
Public Class CostoFennobexVsTorvelix
    ''' <summary>
    ''' SQL join fragment set by ArmarCondicion from the data-set radio buttons; it uses the aliases
    ''' SA and ST.
    ''' </summary>
    Dim Tipo_datos As String
    ''' <summary>
    ''' Accumulated filter text built by ArmarCondicion; each piece begins with AND, so the whole
    ''' string only fits after some earlier condition.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Set to 0, 1 or 2 by ArmarCondicion; MostrarInforme uses it to pick the report class and also
    ''' passes it on to the data query.
    ''' </summary>
    Dim TIPO_INFORME As Integer
    ''' <summary>
    ''' Colour names captured when a picker changes; _Closing writes them to the settings file under
    ''' the keys form name plus "Color1" and "Color2".
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Both pickers share this handler, so both names are re-read whatever changed. Color.Name
    ''' gives a known colour's name (for example "Red") or the ARGB hex text of a custom colour,
    ''' which Configuraciones can turn back into a colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints the whole client area as a diagonal gradient from the top-left picker colour to the
    ''' bottom-right one instead of a flat background.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim myLinearGradientBrush As System.Drawing.Drawing2D.LinearGradientBrush = Nothing
        Dim myColor1, myColor2 As Color

        Try
            myColor1 = TopLeftColor.Color
            myColor2 = BottomRightColor.Color
            ' A minimised form can have a zero-size client rectangle, which the brush constructor
            ' rejects; the empty Catch then leaves the background unpainted for that pass.
            myLinearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, myColor1, myColor2, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myLinearGradientBrush, Me.ClientRectangle)
        Catch ex As Exception

        Finally
            ' The brush holds a GDI+ handle, so it is disposed on every paint, including when
            ' filling failed partway.
            If Not myLinearGradientBrush Is Nothing Then myLinearGradientBrush.Dispose()

        End Try
    End Sub
    ''' <summary>
    ''' Forces a full repaint so the gradient is stretched over the new size rather than only over
    ''' the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml from the executable's folder and applies the entries whose key starts with
    ''' this form's Name. It only reads existing "add" nodes; nothing is created here.
    ''' </summary>
    Private Sub Configuraciones()
        Dim oAsm As Reflection.Assembly
        oAsm = System.Reflection.Assembly.GetExecutingAssembly
        Dim path As String = oAsm.Location
        Dim s As String = path
        s = System.IO.Path.GetDirectoryName(path)
        Dim ruta As New IO.FileInfo(s & "\ElriVo.xml")
        Dim documento As New XmlDocument
        documento.Load(ruta.FullName)
        ' Walks the child nodes of configuration/Usuario. Nodes other than "add" (comments, for
        ' example) are skipped by the Name test.
        For Each nodo As XmlNode In documento("configuration")("Usuario")
            If nodo.Name = "add" Then
                ' The plain form-name key holds the window state: "1" means maximised, and any
                ' other value means normal.
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    ' Colours are stored by name and rebuilt from the name or its ARGB hex form.
                    TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones: it loads the same file, overwrites the values of existing matching
    ''' "add" nodes and saves. A key missing from the file is not added, so that setting is not
    ''' kept.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim oAsm As Reflection.Assembly
        oAsm = System.Reflection.Assembly.GetExecutingAssembly
        Dim path As String = oAsm.Location
        Dim s As String = path
        s = System.IO.Path.GetDirectoryName(path)
        Dim ruta As New IO.FileInfo(s & "\ElriVo.xml")
        Dim documento As New XmlDocument
        documento.Load(ruta.FullName)
        For Each nodo As XmlNode In documento("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        ' Stored as "1"/"0" so Configuraciones can compare against "1" on the next
                        ' load; a minimised form is saved as "0".
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If

                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Saves over the loaded file at its original path, so every other entry in the file is
        ' written back unchanged.
        documento.Save(ruta.FullName)
    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; character code 27 is Escape, which closes the
    ''' form.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resets every filter to its default: both branch boxes set to the current SucCodigo, so the
    ''' default range is that single branch; both dates set to today; service date and the "both"
    ''' data set selected. It also clears condicion.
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
        RadioButton1.Checked = True
        RadioButton3.Checked = True

        ' Tag holds the branch key and Text shows its number, both looked up by key with
        ' Descripcion_Tabla; the description goes to the label beside the box.
        TextBox1.Tag = SucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        ' Checked by default, which MostrarInforme turns into conColor = 1.
        FlatCheckBox1.Checked = True
        TextBox1.Focus()
    End Sub
    ''' <summary>
    ''' Sets every caption and tooltip in code, then hooks Salir so Escape closes the form.
    ''' </summary>
    Private Sub Texto()
        Label1.Text = "Desde Sucursal"
        Label3.Text = "Hasta Sucursal"

        Label5.Text = "Desde Comprobante"
        Label7.Text = "Hasta Comprobante"

        Label9.Text = "Desde Número"
        Label10.Text = "Hasta Número"

        Label19.Text = "Desde Fecha"
        Label20.Text = "Hasta Fecha"

        GroupBox1.Text = "Fecha"
        RadioButton1.Text = "Servicio"
        RadioButton2.Text = "Conformidad"

        GroupBox2.Text = "Datos"
        RadioButton3.Text = "En TORVELIX y FENNOBEX"
        RadioButton4.Text = "Solo en TORVELIX"
        RadioButton5.Text = "Solo en FENNOBEX"

        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia los criterios del informe")
        AddHandler Me.KeyPress, New System.Windows.Forms.KeyPressEventHandler(AddressOf Salir)
    End Sub

    ''' <summary>
    ''' Order matters: Limpiar fills the defaults before Texto sets captions, and Configuraciones
    ''' runs last, so saved window state and colours override whatever the designer set.
    ''' </summary>
    Private Sub CostoFennobexVsTorvelix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call Principal.AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()
    End Sub
    ''' <summary>
    ''' Nothing is built or shown unless every range passes Validaciones; ArmarCondicion must run
    ''' before MostrarInforme because it fills the fields the report query reads.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() = True Then
            ArmarCondicion()
            Call MostrarInforme()
        End If


    End Sub
    ''' <summary>
    ''' The branch boxes, voucher-type boxes and service boxes share this pattern. A character not
    ''' found in StringCadena is swallowed. Enter (13) moves on to the next box. An asterisk (42)
    ''' opens a search and is then swallowed. Enter and asterisk only reach their branches if
    ''' StringCadena contains them.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                ' Buscar_Tabla returns its result through Campo_clave_tablas, Campo_numero_tablas
                ' and Campo_descripcion_tablas. A key of 0 means nothing was chosen, and the box
                ' is then left as it was.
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
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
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
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
            If KeyAscii = 42 Then
                ' Voucher-type search; the chosen key, number and description fill TextBox3 and
                ' Label6 just as the branch search does.
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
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
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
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
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
            If KeyAscii = 42 Then
                ' The service search runs over SERVICIOANTELL joined to voucher type, branch and
                ' technician, filtered by company and showing branch, service date and certifier
                ' as extra columns. The aliases SA, TC, S and T used here are the same ones
                ' ArmarCondicion relies on.
                Call Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", _
         "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", _
               "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    ' The box shows NUMSERVICIO, fetched again by the chosen key, and the key goes
                    ' to Tag; no description label exists for service numbers.
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)

        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
            If KeyAscii = 42 Then
                Call Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", _
         "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", _
               "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")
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
    ''' On the date boxes Enter moves focus forward and an asterisk fills in today's date. The
    ''' keystroke is not marked handled.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Fecha1.Text = Now.ToShortDateString
        End If
    End Sub
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress

        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub
    ''' <summary>
    ''' Up and Down arrows step through the filters in the order TextBox1 to TextBox6, then Fecha1
    ''' and Fecha2. Setting Handled stops the arrow from also acting inside the control.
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
                ' Down from the last date wraps round to the first branch box.
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Once a box passes validation, descripcion_rango refreshes its description label from the
    ''' typed number, and whatever it returns is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Call Mensaje(funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Call Mensaje(funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Call Mensaje(funcion.descripcion_rango(TextBox3, Label6, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub
    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Call Mensaje(funcion.descripcion_rango(TextBox4, Label8, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' descripcion_rango needs a label argument, so a throwaway Label that is never added to
        ' the form is passed; anything written to it is not displayed.
        Dim l As New System.Windows.Forms.Label
        Call Mensaje(funcion.descripcion_rango(TextBox5, l, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim l As New System.Windows.Forms.Label
        Call Mensaje(funcion.descripcion_rango(TextBox6, l, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub
    ''' <summary>
    ''' The date controls expose their own message text, which is shown through the same Mensaje
    ''' path as the text boxes.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Call Mensaje(Fecha1.Mensaje)
    End Sub
    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Call Mensaje(Fecha2.Mensaje)
    End Sub

    ''' <summary>
    ''' Builds the report chosen by TIPO_INFORME, fills it from informe.CostoFennobexVsTorvelix and
    ''' shows it maximised in a new VerInformes window. The branch and voucher ranges reach the
    ''' query as description label texts, and the service range as the raw box text.
    ''' </summary>
    Private Sub MostrarInforme()
        Dim conformidad, servicio As Byte
        'Fecha segun

        conformidad = 1
        ' Both flags are always sent as 1 here; the radio choice of date column reaches the query
        ' only through condicion.
        servicio = 1
        Dim conColor As Byte
        ' The "title on every page" checkbox is passed as a 0/1 byte.
        If FlatCheckBox1.Checked Then
            conColor = 1
        Else
            conColor = 0
        End If

        Ver = New VerInformes
        ' 0 selects the comparison layout and 1 selects the Torvelix-only layout, so TIPO_INFORME
        ' must already hold the value ArmarCondicion set on this click.
        If TIPO_INFORME = 0 Then
            reporte = New infCostoFennobexvssTorvelix
        ElseIf TIPO_INFORME = 1 Then
            reporte = New InfCostoTorvelix
        End If
        reporte.SetDataSource(informe.CostoFennobexVsTorvelix(Label2.Text, Label4.Text, Label6.Text, Label8.Text, TextBox5.Text, TextBox6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, conformidad, servicio, condicion, conColor, Tipo_datos, TIPO_INFORME))

        ' The group tree is hidden, so the report opens as a plain page view.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Checks each from/to pair only when both ends are filled; an open-ended range always passes.
    ''' On the first failure it shows a message, moves focus to the "to" field and returns False.
    ''' </summary>
    Public Function Validaciones() As Boolean
        '!-Sucursales
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Branch numbers are compared as text, one character at a time: from "9" to "10" is
            ' rejected because "1" sorts before "9", while from "2" to "10" fails the same way.
            If TextBox2.Text < TextBox1.Text Then
                Call Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If
        '!-Sucursales
        '!- Tipo de Comprobante
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            If TextBox4.Text < TextBox3.Text Then
                Call Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox4.Focus()
                Return False
            End If
        End If
        '!- Tipo de Comprobante
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Service numbers go through Val, so they are compared as numbers: from "9" to "10"
            ' passes because 10 is at least 9. Non-numeric text counts as 0.
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Call Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If
        '!-Fecha
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Compares the parsed dates rather than their strings, so the result does not depend
            ' on the date format.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Call Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        '!-Fecha

        Return True
    End Function
    ''' <summary>
    ''' Rebuilds condicion from scratch on every click. Each filled bound adds an AND clause, and
    ''' single quotes are doubled so typed text stays inside the SQL string literal. Then the
    ''' data-set radio sets the join fragment and TIPO_INFORME.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        TIPO_INFORME = 0
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' With branch from "3" and to "7" this adds: AND S.NUMSUCURSAL >= '3' AND
            ' S.NUMSUCURSAL <= '7'. Only this two-ended branch case trims spaces first.
            condicion = condicion & ("AND S.NUMSUCURSAL >= '" & TextBox1.Text.Trim.Replace("'", "''") & "' AND S.NUMSUCURSAL <= '" & TextBox2.Text.Trim.Replace("'", "''") & "' ")
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            ' The bound is quoted, so the database compares it as text, matching the
            ' character-by-character check in Validaciones.
            condicion = condicion & ("AND S.NUMSUCURSAL >= " & "'" & TextBox1.Text.Replace("'", "''") & "'")
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & ("AND S.NUMSUCURSAL <= " & "'" & TextBox2.Text.Replace("'", "''") & "' ")
        End If

        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion & ("AND TC.NUMTIPOCOMPRO >= '" & TextBox3.Text.Replace("'", "''") & "' AND TC.NUMTIPOCOMPRO <= '" & TextBox4.Text.Replace("'", "''") & "' ")
        End If
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0 Then
            condicion = condicion & ("AND TC.NUMTIPOCOMPRO >= " & "'" & TextBox3.Text.Replace("'", "''") & "'")
        End If
        If TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion & ("AND TC.NUMTIPOCOMPRO <= " & "'" & TextBox4.Text.Replace("'", "''") & "' ")
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Service bounds are quoted too, although Validaciones compared them numerically.
            condicion = condicion + ("AND SA.NUMSERVICIO >= '" & TextBox5.Text.Replace("'", "''") & "' AND SA.NUMSERVICIO <= '" & TextBox6.Text.Replace("'", "''") & "' ")
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion = condicion & ("AND SA.NUMSERVICIO >= " & "'" & TextBox5.Text.Replace("'", "''") & "' ")
        End If
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & ("AND SA.NUMSERVICIO <= " & "'" & TextBox6.Text.Replace("'", "''") & "' ")
        End If

        Dim Fecha As String
        ' The date filter applies to the service date or the conformity date, following the radio
        ' buttons in the "Fecha" group.
        If RadioButton1.Checked Then Fecha = "SA.FECHASERVICIO" Else Fecha = "SA.FECHACONFORMIDAD"
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Widening each bound to the start and end of its day keeps every time on both end
            ' dates; from 01/03 to 01/03 still covers that whole day.
            condicion = condicion & ("AND " & Fecha & " >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND " & Fecha & " <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) ")
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & ("AND " & Fecha & " >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) ")
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & ("AND " & Fecha & " <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) ")
        End If

        ' The radio choice decides both the join and the report layout. RadioButton3 keeps only
        ' services present in both tables, and RadioButton4 keeps every SERVICIOANTELL row whether
        ' or not a SERVICIOFENNOBEX row matches. Tipo_datos is a join fragment, so its aliases SA
        ' and ST must match the query it is spliced into.
        If RadioButton3.Checked Then
            Tipo_datos = "INNER JOIN SERVICIOFENNOBEX ST ON SA.CODSERVICIO = ST.CODSERVICIO"
            TIPO_INFORME = 0
        End If
        If RadioButton4.Checked Then
            Tipo_datos = " LEFT OUTER JOIN SERVICIOFENNOBEX ST ON ST.NUMSERVICIO = SA.NUMSERVICIO "
            TIPO_INFORME = 1
        End If
        ' RIGHT JOIN keeps every SERVICIOFENNOBEX row, with or without a matching SERVICIOANTELL
        ' service, and marks the choice with TIPO_INFORME 2.
        If RadioButton5.Checked Then
            Tipo_datos = "RIGHT JOIN SERVICIOFENNOBEX ST ON SA.CODSERVICIO = ST.CODSERVICIO"
            TIPO_INFORME = 2
        End If

    End Sub
End Class
