''' <summary>
''' Report-criteria form: it collects a service-number range, a date range and display options, then
''' hands them to informe.CostoFennobexoTorvelix and shows the result as a Crystal report in a new
''' VerInformes window. On Load it resets the inputs, sets captions and today's dates, and then
''' applies the window state and gradient colours stored in ElriVo.xml beside the assembly. On
''' Closing it reloads that file, overwrites the same entries and saves it. The field condicion
''' passes the number and date filter from ArmarCondicion to MostrarInforme. The keyboard handlers
''' move focus between TextBox5, TextBox6, Fecha1, Fecha2 and cmdMostrar, and the asterisk key opens
''' a lookup or fills in today's date.
''' </summary>
Public Class InfServicioCostoFennobexEnTorvelix
    ''' <summary>
    ''' Holds the AND-joined number and date filter. Limpiar empties it, ArmarCondicion rebuilds it,
    ''' and MostrarInforme passes it on as is.
    ''' </summary>
    Dim condicion As String
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' The colour names are kept so _Closing can store them and Configuraciones can rebuild them
    ''' with ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, _
      TopLeftColor.ColorChanged
        ' Forces an immediate repaint so OnPaintBackground redraws the gradient with the newly
        ' chosen colour.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub
    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient instead of a flat background colour.
    ''' The base class background painting is not called.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As System.Drawing.Brush = Nothing
        Try
            ' The inner Try swallows drawing errors. LinearGradientBrush throws on a zero-width or
            ' zero-height rectangle, as when the form is minimised, and in that case painting is
            ' simply skipped. The outer Finally still releases the brush.
            Try
                ' ForwardDiagonal puts TopLeftColor at the upper-left corner and blends to
                ' BottomRightColor at the lower-right.
                brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                Me.TopLeftColor.Color, Me.BottomRightColor.Color, _
                System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(brush, Me.ClientRectangle)
            Catch
            End Try
        Finally
            ' The brush stays Nothing if its constructor threw, so it is disposed only when it was
            ' actually created.
            If brush IsNot Nothing Then brush.Dispose()
        End Try
    End Sub
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Without this repaint, a resize would stretch or leave stale parts of the old gradient
        ' instead of recomputing it for the new ClientRectangle.
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml beside the assembly. Entries under configuration/Usuario are keyed by the
    ''' form Name: "1" means maximized, and Name+"Color1"/"Color2" hold colour names. Missing keys
    ''' leave the designer defaults. A missing or malformed file throws from Load.
    ''' </summary>
    Private Sub Configuraciones()
        Dim ensamblado As Reflection.Assembly                    'Ensamblado actual
        Dim cadena As String                                                'Nuestro string para generar cadena de conexion
        Dim camino_acceso As String                                     'Camino a guardad codigo XML
        ensamblado = Reflection.Assembly.GetExecutingAssembly        'Capturamos objeto ensamblado
        camino_acceso = ensamblado.Location         'generamos camino de capeta
        cadena = camino_acceso
        ' GetDirectoryName drops the assembly file name, so ElriVo.xml is looked up in the folder
        ' the program runs from.
        cadena = System.IO.Path.GetDirectoryName(camino_acceso) 'acortamos camino
        Dim Ficheroconfig As New System.IO.FileInfo(cadena & "\ElriVo.xml")
        Dim hijo As Xml.XmlNode                               'Tomamos el nodo del archivo del fichero config de XML
        Dim ArchivoConfiguracion As New Xml.XmlDocument
        ArchivoConfiguracion.Load(Ficheroconfig.FullName)
        ' Walks every child of the Usuario element. Only "add" nodes are examined and each one is
        ' compared against all three keys.
        For Each hijo In ArchivoConfiguracion("configuration")("Usuario")
            If hijo.Name = "add" Then
                If hijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact value "1" maximises. "0" and any other text give Normal.
                    If hijo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If hijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' The stored text is turned back into a Color by ColorDesdeNombre. Assigning
                    ' it raises ColorChanged, which also refreshes Color1 and Color2.
                    TopLeftColor.Color = ColorDesdeNombre(hijo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If hijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(hijo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim cadena As String
        Dim ensamblado As Reflection.Assembly
        Dim camino_acceso As String
        ensamblado = Reflection.Assembly.GetExecutingAssembly        'Capturamos objeto ensamblado
        camino_acceso = ensamblado.Location
        cadena = camino_acceso
        cadena = System.IO.Path.GetDirectoryName(camino_acceso) 'Extraemos la carpeta donde se esta ejecutando la aplicacion
        Dim Ficheroconfig As New System.IO.FileInfo(cadena & "\ElriVo.xml")
        Dim hijo As Xml.XmlNode                               'Tomamos el nodo del archivo del fichero config de XML
        Dim ArchivoConfiguracion As New Xml.XmlDocument
        ' The file is read again here instead of reusing the document from Configuraciones. Only
        ' existing "add" entries whose key matches are changed; a key missing from the file is not
        ' added.
        ArchivoConfiguracion.Load(Ficheroconfig.FullName)
        For Each hijo In ArchivoConfiguracion("configuration")("Usuario")
            If hijo.Name = "add" Then
                If hijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Uses the same encoding Configuraciones reads: "1" for maximised, "0" for any
                    ' other state, including minimised.
                    If WindowState = FormWindowState.Maximized Then
                        hijo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        hijo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If hijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    hijo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If hijo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    hijo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Writes the whole document back over the same path, keeping all other entries.
        ArchivoConfiguracion.Save(Ficheroconfig.FullName)
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim CerrarConEscape As Short
        ' Asc gives the character code, and Keys.Escape equals 27, the code of the Esc character,
        ' so the Select matches Esc.
        CerrarConEscape = Asc(e.KeyChar)
        Select Case CerrarConEscape
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub
    Private Sub Limpiar()
        ' Clearing condicion here means a stale filter can't reach a report until ArmarCondicion
        ' runs again.
        condicion = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        ' The radio buttons are not reset here, so Limpiar keeps the chosen registration and
        ' detail options.
        FlatCheckBox1.Checked = True
    End Sub
    Private Sub Texto()
        Label9.Text = "Desde Número"
        Label10.Text = "Hasta Número"
        Label19.Text = "Desde Fecha"
        Label20.Text = "Hasta Fecha"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        GroupBox1.Text = "Registrados en:"
        GroupBox2.Text = "Mostrar"
        RadioButton1.Text = "Todos"
        RadioButton1.Checked = True
        RadioButton2.Text = "Solo Fennobex"
        RadioButton3.Text = "En Fennobex y en Torvelix"
        RadioButton4.Text = "Detallado"
        RadioButton5.Text = "Resumido"
        RadioButton5.Checked = True

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")

        ' Texto runs after Limpiar on Load, so these lines replace the cleared dates with today's
        ' date.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        ' Salir is attached at run time instead of through Handles. Calling Texto a second time
        ' would attach it again.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    Private Sub InfServicioCostoFennobexEnTorvelix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: AsignarEventos first, then clearing, captions and default dates, and
        ' Configuraciones last so the saved window state and colours win over designer values.
        Call AsignarEventos(Me)
        Call Limpiar()
        Call Texto()
        Call Configuraciones()
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' InStr returns 0 when the typed character is not in StringCadena, and such keys are
        ' dropped.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter only moves focus to TextBox6. It is not marked handled.
            If KeyAscii = Keys.Enter Then
                TextBox6.Focus()
            End If
            ' Code 42 is the asterisk, which opens a lookup over SERVICIOFENNOBEX rows filtered by
            ' ST.CODEMPRESA.
            If KeyAscii = 42 Then
                Buscar_Tabla("SERVICIOFENNOBEX ST ", _
           "RTRIM(ST.RESPONSABLE)", _
           "CODSERVICIOFENNOBEX", _
           "ST.NUMSERVICIO", _
           "Buscar Servicios de Fennobex", _
           "ST.CODEMPRESA = ", _
           "", "", _
           "ST.NROCUENTA", "Cuenta Nro.", _
           "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", _
           "ST.TIPOSOLICITUD", "Tipo de Solicitud", _
           "", "", "")
                ' Campo_clave_tablas is read after the search. A nonzero value is kept in Tag, and
                ' the box text is replaced by that row's NUMSERVICIO.
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX", Campo_clave_tablas, EmpCodigo)
                End If
                ' The asterisk itself is suppressed whether or not a row was picked.
                KeyAscii = 0
            End If
        End If
        ' Zeroing the local copy does not change e.KeyChar. Only e.Handled stops the character
        ' from reaching the box.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                Fecha1.Focus()
            End If
            If KeyAscii = 42 Then
                ' Same lookup as TextBox5, but it shows the request type and responsible person,
                ' and the row's key comes from ST.CODSERVICIOFENNOBEX.
                Buscar_Tabla("SERVICIOFENNOBEX ST ", _
           "RTRIM(ST.TIPOSOLICITUD)", _
           "ST.CODSERVICIOFENNOBEX", _
           "CAST(ST.NUMSERVICIO AS VARCHAR)", _
           "Buscar Servicios de Fennobex", _
           "ST.CODEMPRESA = ", _
           "", "", _
           "ST.NROCUENTA", "Cuenta Nro.", _
           "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", _
           "ST.RESPONSABLE", "Responsable", _
           "", "", "")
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
    ''' Up and Down move through the chain TextBox5, TextBox6, Fecha1, Fecha2, cmdMostrar. Up from
    ''' TextBox5 wraps to Fecha2.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        'ASIGNA EL FOCO A LOS DISTINTOS CONTROLES
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        'ASIGNA EL FOCO A LOS DISTINTOS CONTROLES
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' The text returned by descripcion_rango for the number in TextBox5 is passed to Mensaje.
        Mensaje(funcion.descripcion_rango(TextBox5, Label9, "NUMSERVICIO", "SERVICIOFENNOBEX", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.descripcion_rango(TextBox6, Label10, "NUMSERVICIO", "SERVICIOFENNOBEX", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub MostrarInforme()
        Dim imprimetitulo As Byte
        ' vertodas is never changed, so the report always receives 1 for it.
        Dim vertodas As Byte = 1
        Dim verresumen As Byte
        Dim condicionRegistro As String

        ' The check box becomes the 1/0 title flag passed to the report source.
        If FlatCheckBox1.Checked Then
            imprimetitulo = 1
        Else
            imprimetitulo = 0
        End If
        If RadioButton1.Checked Then
            condicionRegistro = " (ST.CODSERVICIO IS NULL OR ST.CODSERVICIO IS NOT NULL)  "
            verresumen = 0
        ElseIf RadioButton2.Checked Then
            ' "Solo Fennobex" means no CODSERVICIO link. The third option below asks for the link
            ' to be present.
            condicionRegistro = " ST.CODSERVICIO IS NULL "
            verresumen = 1
        ElseIf RadioButton3.Checked Then
            condicionRegistro = " ST.CODSERVICIO IS NOT NULL "
        End If

        Ver = New VerInformes
        ' The report class depends only on Detallado or Resumido, not on the registration option
        ' chosen above.
        If RadioButton4.Checked Then
            reporte = New Reportes.InfCostosDetallado
        ElseIf RadioButton5.Checked Then
            reporte = New Reportes.InfCostosSoloFennobex
        End If
        ' Arguments go in the order CostoFennobexoTorvelix expects: number range, date range,
        ' flags, condicion, title flag, then registration filter.
        reporte.SetDataSource(informe.CostoFennobexoTorvelix( _
                                  TextBox5.Text, _
                                  TextBox6.Text, _
                                  Fecha1.FechaCadena, _
                                  Fecha2.FechaCadena, _
                                  verresumen, _
                                  vertodas, _
                                  condicion, _
                                  imprimetitulo, condicionRegistro))
        ' Hides the group tree, and maximises the viewer before showing it.
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Public Function Validaciones() As Boolean
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Val compares the values as numbers. For example, Desde "10" and Hasta "9" give 9 <
            ' 10, so the range is rejected. If either box is empty, no check is made.
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub ArmarCondicion()
        condicion = ""
        'CONDICION TEXTBOX
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Single quotes are doubled before the values are placed inside the quoted literals.
            ' Each fragment starts with "AND " so fragments can be appended one after another.
            condicion = condicion & "AND ST.NUMSERVICIO >= '" & TextBox5.Text.Replace("'", "''") & "' AND ST.NUMSERVICIO <= '" & TextBox6.Text.Replace("'", "''") & "' "
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO >= '" & TextBox5.Text.Replace("'", "''") & "' "
        End If
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO <= '" & TextBox6.Text.Replace("'", "''") & "' "
        End If
        'CONDICION FECHA
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The start date gets 00:00:00 and the end date 23:59:59, so a range of one day covers
            ' that entire day.
            condicion = condicion & "AND FECHAGESTION >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND FECHAGESTION <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND FECHAGESTION >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND FECHAGESTION <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' condicion must be rebuilt after validation and before the report, because
        ' MostrarInforme reads the field, not fresh control values.
        If Validaciones() Then
            Call ArmarCondicion()
            Call MostrarInforme()
        End If
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        ' Enter moves to Fecha2 without marking the key handled.
        If KeyAscii = Keys.Enter Then
            Fecha2.Focus()
        End If
        ' The asterisk fills in today's date. The key is not marked handled.
        If KeyAscii = 42 Then
            Fecha1.Text = Now.ToShortDateString
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = Keys.Enter Then
            ' From the last date, Enter goes straight to the Mostrar button.
            cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Up returns to TextBox6 and Down continues to Fecha2, matching the chain used by the text
    ''' boxes.
    ''' </summary>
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

    ''' <summary>
    ''' Down from Fecha2 leads to cmdMostrar, and Up goes back to Fecha1.
    ''' </summary>
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                cmdMostrar.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' This handler and the other TextChanged and Enter handlers below have no body. The inputs are
    ''' read only when Mostrar is clicked.
    ''' </summary>
    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
