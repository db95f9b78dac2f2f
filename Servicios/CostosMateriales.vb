''' <summary>
''' Report screen for material costs. Staff enter optional from/to ranges of branch, voucher type,
''' service number and date, and the screen opens the report. Window state and gradient colours are
''' kept in ElriVo.xml between sessions.
''' </summary>
Public Class CostosMateriales
    ''' <summary>
    ''' Filter text that ArmarCondicion rebuilds from scratch on each valid Mostrar click and that
    ''' MostrarInforme passes on to the report data. Limpiar empties it. Every clause in it begins
    ''' with "AND ", and it never holds a WHERE keyword of its own.
    ''' </summary>
    Private condicion As String
    Private Tipo_Datos As String
    ''' <summary>
    ''' Colour names written back to ElriVo.xml on closing. They are set only when a ColorChanged
    ''' event fires, including the one raised when Configuraciones restores a saved colour.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' The colour is stored by Color.Name so that Configuraciones can rebuild it with
    ''' ColorDesdeNombre. Refresh repaints the gradient straight away.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        BottomRightColor.ColorChanged, TopLeftColor.ColorChanged

        Refresh()
        ' Color.Name gives the known colour name for a named colour, and the ARGB hex digits for a
        ' custom one. Either form is what ColorDesdeNombre gets back from ElriVo.xml on the next
        ' load.
        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a gradient that runs from TopLeftColor to
    ''' BottomRightColor. The base OnPaintBackground is not called, so the gradient takes the place
    ''' of the normal background fill.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim LinearBrush As Brush
        Try
            ' ForwardDiagonal puts TopLeftColor at the upper-left corner and BottomRightColor at
            ' the lower-right corner of ClientRectangle. The brush is rebuilt on every paint, so
            ' it always matches the current size of the form.
            LinearBrush = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(LinearBrush, ClientRectangle)
        Catch
            'Expresión generada al estilo del Asistente para código
            'Para cada excepción que quiera tratar, agregue una clausula Catch.
        Finally
            ' The Finally disposes the brush whether or not painting threw. Any exception from
            ' creating the brush or filling the rectangle is swallowed by the empty Catch above.
            If Not (LinearBrush Is Nothing) Then
                LinearBrush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Without a full Refresh on resize, only the newly exposed strip would be repainted, and the
    ''' gradient would not stretch across the new size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml in the executable's folder. In configuration/Usuario, an add entry whose
    ''' key equals the form Name sets the window state: "1" means maximized, anything else means
    ''' normal. Keys Name &amp; "Color1" and Name &amp; "Color2" hold the gradient colours. A
    ''' missing file, section or key attribute raises an exception here, and Load stops.
    ''' </summary>
    Private Sub Configuraciones()
        ' ElriVo.xml is read from the folder of the running assembly, not from the current working
        ' directory.
        Dim oExe As System.Reflection.Assembly
        oExe = System.Reflection.Assembly.GetExecutingAssembly
        Dim strPath As String = oExe.Location
        Dim strDirect As String = strPath
        strDirect = System.IO.Path.GetDirectoryName(strPath)
        Dim fic As New System.IO.FileInfo(strDirect + "\ElriVo.xml")

        Dim xmlDocument As New System.Xml.XmlDocument
        ' With no resolver, XmlDocument does not fetch external resources such as a DTD while
        ' loading the file.
        xmlDocument.XmlResolver = Nothing
        xmlDocument.Load(fic.FullName)
        Dim xmlNode As System.Xml.XmlNode
        ' Only direct children of configuration/Usuario are visited. Nodes named anything other
        ' than "add" are ignored, and every matching entry is applied, so with duplicate keys the
        ' last one wins.
        For Each xmlNode In xmlDocument("configuration")("Usuario")
            If xmlNode.Name = "add" Then
                If xmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If xmlNode.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' The three key tests are separate Ifs, not ElseIf. Each "add" node is checked
                ' against the window-state key and both colour keys.
                If xmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(xmlNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If xmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(xmlNode.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: it walks the same Usuario entries and overwrites their value
    ''' attributes, then saves the file. Only existing "add" entries are updated, so a key missing
    ''' from the file is never created here. The window state is written as "1" for Maximized and
    ''' "0" for any other state, including Minimized.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim oExe As System.Reflection.Assembly
        oExe = System.Reflection.Assembly.GetExecutingAssembly
        Dim strPath As String = oExe.Location
        Dim strDirect As String = strPath
        strDirect = System.IO.Path.GetDirectoryName(strPath)
        Dim fic As New System.IO.FileInfo(strDirect + "\ElriVo.xml")

        Dim xmlDocument As New System.Xml.XmlDocument
        xmlDocument.XmlResolver = Nothing
        xmlDocument.Load(fic.FullName)
        Dim xmlNode As System.Xml.XmlNode
        For Each xmlNode In xmlDocument("configuration")("Usuario")
            If xmlNode.Name = "add" Then
                If xmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        xmlNode.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        xmlNode.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If xmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    xmlNode.Attributes.GetNamedItem("value").Value = Color1
                End If
                If xmlNode.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    xmlNode.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole ElriVo.xml at the same path, so entries belonging to other forms
        ' are written back unchanged.
        xmlDocument.Save(fic.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form when Esc (character code 27) arrives. It has no Handles clause and is
    ''' attached in Texto with AddHandler.
    ''' </summary>
    Private Sub Salir(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then
            Me.Close()
        End If

    End Sub
    ''' <summary>
    ''' Puts every criterion back to its default. Both branch ends are set to the current branch
    ''' SucCodigo, both dates are set to today, the voucher and service fields are left empty, and
    ''' focus goes to the first box.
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

        ''''''''''''''''''''''''''''''''''''''''' Sucursales '''''''''''''''''''''''''''''''''''''''''
        TextBox1.Tag = SucCodigo
        ' Each range box keeps two things: the table key in Tag, and the number the user sees in
        ' Text. The matching label shows the description. Here all three come from the same
        ' SucCodigo row for both the from and the to box.
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        ' Both dates are set to today's short date, so a freshly cleared screen filters on the
        ' current day only.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets the captions and tooltips in code rather than in the designer, and wires the Esc
    ''' handler.
    ''' </summary>
    Private Sub Texto()
        'COLOCA LOS TEXTOS A LOS CONTROLES ENGLOBANDOLOS EN LA FUNCION 
        Label1.Text = "Desde Sucursal"
        Label3.Text = "Hasta Sucursal"
        Label5.Text = "Desde Comprobante"
        Label7.Text = "Hasta Comprobante"
        Label9.Text = "Desde Número"
        Label10.Text = "Hasta Número"
        Label19.Text = "Desde Fecha"
        Label20.Text = "Hasta Fecha"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")

        ' Texto runs only from Load, so the Salir handler is added once. Calling Texto again would
        ' add it again, and Salir would then run twice per key press.
        AddHandler Me.KeyPress, AddressOf Me.Salir

    End Sub

    ''' <summary>
    ''' Order matters here. Limpiar fills in the defaults first, and Configuraciones then applies
    ''' the saved window state and colours. If Configuraciones throws, the steps before it have
    ''' already run.
    ''' </summary>
    Private Sub CostosMateriales_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AsignarEventos(Me)
        Limpiar()
        Me.Texto()
        Me.Configuraciones()
    End Sub

    ''' <summary>
    ''' ArmarCondicion must run after Validaciones passes and before MostrarInforme, because
    ''' MostrarInforme reads condicion. If validation fails, the old condicion is left as it was and
    ''' no report opens.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click

        If Validaciones() Then
            ArmarCondicion()
            MostrarInforme()
        End If

    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click

        Me.Limpiar()

    End Sub

    ''' <summary>
    ''' Key filter for the "from branch" box. Characters not found in StringCadena are swallowed.
    ''' Enter moves on to the next field, and '*' opens a branch lookup. Enter and '*' are acted on
    ''' only if they are also in StringCadena.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        ' InStr returns 0 when the character is absent, so the character is dropped. Setting
        ' keyAscii to 0 is what later marks the event Handled.
        If InStr(StringCadena, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox2.Focus()
            End If
            If keyAscii = 42 Then
                ' The lookup reports its pick through Campo_clave_tablas, Campo_numero_tablas and
                ' Campo_descripcion_tablas. A key of 0 means nothing was chosen, so the box and
                ' its label keep their earlier values. The '*' itself is always suppressed.
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                keyAscii = 0
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Same filter and branch lookup as TextBox1, but for the "to branch" box. Enter moves to
    ''' TextBox3, and a pick fills Label4.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox3.Focus()
            End If
            If keyAscii = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                keyAscii = 0
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Voucher-type version of the same pattern. The lookup reads TIPOCOMPROBANTE, and a pick fills
    ''' TextBox3.Tag, TextBox3.Text and Label6.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox4.Focus()
            End If
            If keyAscii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                keyAscii = 0
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' "To" end of the voucher-type range. Enter moves to TextBox5, and a pick fills Label8.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox5.Focus()
            End If
            If keyAscii = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                keyAscii = 0
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Service-number box. It has no description label, so a pick only fills Tag and Text.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress

        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else
            If keyAscii = 13 Then
                Me.TextBox6.Focus()
            End If
            If keyAscii = 42 Then
                ' The lookup runs over services joined to voucher type, branch and technician. It
                ' uses the aliases SA, TC and S, which ArmarCondicion also uses in its clauses.
                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    ' The visible number is not taken from Campo_numero_tablas. It is read again
                    ' as NUMSERVICIO, using the chosen key and EmpCodigo.
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                keyAscii = 0
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' "To service" box, identical to TextBox5 except that Enter moves on to Fecha1.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress

        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(keyAscii)) = 0 Then
            keyAscii = 0
        Else

            If keyAscii = 13 Then
                Me.Fecha1.Focus()
            End If
            If keyAscii = 42 Then
                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                keyAscii = 0
            End If
        End If
        If keyAscii = 0 Then
            e.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Date boxes have no StringCadena filter. Enter moves on, and '*' fills in today's short date
    ''' and shows whatever Fecha1.Mensaje returns. The '*' key is not marked Handled here.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        If keyAscii = 13 Then
            Me.Fecha2.Focus()
        End If
        If keyAscii = 42 Then
            Me.Fecha1.Text = Now.ToShortDateString
            Mensaje(Fecha1.Mensaje)

        End If
    End Sub

    ''' <summary>
    ''' Same as Fecha1_KeyPress, except that Enter moves focus to the Mostrar button.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim keyAscii As Short = CShort(Asc(e.KeyChar))
        If keyAscii = 13 Then
            Me.cmdMostrar.Focus()
        End If
        If keyAscii = 42 Then
            Me.Fecha2.Text = Now.ToShortDateString
            Mensaje(Fecha2.Mensaje)
        End If
    End Sub

    ''' <summary>
    ''' Up and Down move focus around a ring: TextBox1 to TextBox6, then Fecha1, then Fecha2, and
    ''' back to TextBox1. Up from TextBox1 wraps to Fecha2. Handled stops the arrow from also acting
    ''' inside the control.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                Me.Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down from Fecha2 wraps back to TextBox1, which closes the ring started in TextBox1_KeyDown.
    ''' </summary>
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Me.Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                Me.TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' After the user leaves the box, the message from descripcion_rango is shown, and Tag is
    ''' looked up again from the typed NUMSUCURSAL. This keeps the key in step with hand-typed
    ''' numbers as well as lookup picks.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
        TextBox1.Tag = funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox1.Text, EmpCodigo)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

        Mensaje(funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
        TextBox2.Tag = funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox2.Text, EmpCodigo)

    End Sub

    ''' <summary>
    ''' Unlike the branch boxes, the voucher boxes do not refresh Tag on leaving. Tag keeps whatever
    ''' the last '*' lookup stored.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated

        Mensaje(funcion.descripcion_rango(TextBox3, Label6, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))


    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated

        Mensaje(funcion.descripcion_rango(TextBox4, Label8, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))

    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' A throwaway Label is passed because descripcion_rango needs a label, and the service
        ' boxes have none on the form.
        Dim Label As New Label
        Mensaje(funcion.descripcion_rango(TextBox5, Label, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))

    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim Label As New Label
        Mensaje(funcion.descripcion_rango(TextBox6, Label, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))

    End Sub

    ''' <summary>
    ''' Shows whatever Fecha1.Mensaje returns after the user leaves the date box.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    ''' <summary>
    ''' Builds the report data from the current criteria and shows it in a new maximized viewer.
    ''' Show is non-modal, so this screen stays usable and each click opens another viewer.
    ''' </summary>
    Private Sub MostrarInforme()

        ' Inicial, FInal and SubO are fixed values passed straight to
        ' informe.InfCostoMaterialesUtilizados. Nothing on this screen changes them.
        Dim Inicial As Byte = 0
        Dim FInal As Byte = 0
        Dim SubO As Byte = 1

        Ver = New VerInformes
        reporte = New Reportes.InfCostoMaterialesUtilizados
        ' Branch and voucher criteria are passed as their label descriptions, service numbers as
        ' typed text, and dates as FechaCadena strings. condicion goes in alongside them.
        reporte.SetDataSource(informe.InfCostoMaterialesUtilizados(Label2.Text, Label4.Text, Label6.Text, Label8.Text, TextBox5.Text, TextBox6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Inicial, FInal, condicion, SubO))
        ' Hiding the group tree gives the report the full width of the viewer.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Checks each from/to pair only when both ends are filled, so a one-sided range always passes.
    ''' The first pair in the wrong order shows a message, focuses the "to" field and returns False,
    ''' and later pairs are not checked.
    ''' </summary>
    Function Validaciones() As Boolean

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Branch numbers here, and voucher numbers in the next block, are compared as text,
            ' not as numbers.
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
            ' Service numbers go through Val and are compared as numbers. For example, from "9" to
            ' "12" gives 12 < 9, which is False, so the pair passes.
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Dates are compared through FechaDate, but only when both FechaCadena strings are
            ' non-empty.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Each criterion has three cases: both ends give a &gt;= and &lt;= pair, only "from" gives
    ''' &gt;=, and only "to" gives &lt;=. With both ends empty, that criterion adds nothing.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Single quotes in the typed text are doubled, so O'X becomes O''X inside the SQL
            ' literal. For example, branches 2 to 5 give "AND S.NUMSUCURSAL >= '2' AND
            ' S.NUMSUCURSAL <= '5' ".
            condicion &= "AND S.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "' AND S.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion &= "AND S.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion &= "AND S.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If

        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            condicion &= "AND TC.NUMTIPOCOMPRO >= '" & Replace(TextBox3.Text, "'", "''") & "' AND TC.NUMTIPOCOMPRO <= '" & Replace(TextBox4.Text, "'", "''") & "' "
        End If

        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0 Then
            condicion &= "AND TC.NUMTIPOCOMPRO >= '" & Replace(TextBox3.Text, "'", "''") & "'"
        End If
        If TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0 Then
            condicion &= "AND TC.NUMTIPOCOMPRO <= '" & Replace(TextBox4.Text, "'", "''") & "' "
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            condicion &= "AND SA.NUMSERVICIO >= '" & Replace(TextBox5.Text, "'", "''") & "' AND SA.NUMSERVICIO <= '" & Replace(TextBox6.Text, "'", "''") & "' "
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion &= "AND SA.NUMSERVICIO >= '" & Replace(TextBox5.Text, "'", "''") & "' "
        End If
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion &= "AND SA.NUMSERVICIO <= '" & Replace(TextBox6.Text, "'", "''") & "' "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The from date starts at 00:00:00 and the to date ends at 23:59:59, so a service late
            ' on the to date still matches. FechaCadena is placed into the CAST as it is.
            condicion &= "AND SA.FECHASERVICIO  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND SA.FECHASERVICIO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion &= "AND SA.FECHASERVICIO >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion &= "AND SA.FECHASERVICIO <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

    End Sub

End Class
