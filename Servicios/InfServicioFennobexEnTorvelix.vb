''' <summary>
''' Report screen for Fennobex service orders. The user filters by a service number range and a date
''' range, then opens the report. Window state and gradient colours are kept in ElriVo.xml, next to
''' the executing assembly.
''' </summary>
Public Class InfServicioFennobexEnTorvelix
    ''' <summary>
    ''' SQL fragment that ArmarCondicion rebuilds from the filters and MostrarInforme passes to the
    ''' report query. Each clause starts with "AND ", so it can be appended straight after an
    ''' existing WHERE condition. Limpiar empties it.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Colour names that ColorChanged records and _Closing writes back into ElriVo.xml. They are
    ''' set only from the pickers' ColorChanged events.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
    ''' <summary>
    ''' Refresh repaints the gradient at once. The colour name is stored so that ColorDesdeNombre in
    ''' Configuraciones can read it back, e.g. Moccasin is saved as "Moccasin".
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Refresh()
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub
    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient, from TopLeftColor at the top-left
    ''' corner to BottomRightColor at the bottom-right. Any drawing error is swallowed by the empty
    ''' Catch, and the brush is disposed in Finally whether or not painting succeeded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim lg As Drawing.Brush
        Try
            lg = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(lg, ClientRectangle)
        Catch
        Finally
            If Not lg Is Nothing Then lg.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is computed from ClientRectangle, so the form must be repainted after every
    ''' resize or the old gradient would stay stretched to the previous size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads the "add" entries under configuration/Usuario. Key = form Name holds "1" for
    ''' maximized. Keys Name+"Color1" and Name+"Color2" hold colour names, e.g.
    ''' "InfServicioFennobexEnTorvelixColor1". Renaming the form changes every key. A missing file or
    ''' Usuario element raises an exception.
    ''' </summary>
    Private Sub Configuraciones()
        Dim A As System.Reflection.Assembly
        ' GetExecutingAssembly is a Shared method, so calling it through the unset variable still
        ' works. The settings file is looked up in the folder of this assembly's Location.
        A = A.GetExecutingAssembly
        Dim filegac As String = A.Location
        Dim fileIniac As String = filegac
        fileIniac = System.IO.Path.GetDirectoryName(filegac)
        Dim Fichier As New System.IO.FileInfo(fileIniac & "\ElriVo.xml")
        Dim Doc As New Xml.XmlDocument
        Doc.Load(Fichier.FullName)

        Dim Maitre As Xml.XmlNode
        ' Every "add" child of Usuario is tested against all three keys in turn. The keys differ,
        ' so one entry can match at most one of them, and the entries may appear in any order.
        For Each Maitre In Doc.Item("configuration").Item("Usuario")
            If Maitre.Name = "add" Then
                If Maitre.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Maitre.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Maitre.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(Maitre.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Maitre.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(Maitre.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next

    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones on the same file and keys, but writes instead of reads: 1 or 0 for
    ''' the window state, and the Color1 and Color2 names. Only "add" entries already in the file
    ''' are updated; a missing key is not created. A missing file or Usuario element raises an
    ''' exception while the form is closing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim A As System.Reflection.Assembly
        A = A.GetExecutingAssembly
        Dim filegac As String = A.Location
        Dim fileIniac As String = filegac
        fileIniac = System.IO.Path.GetDirectoryName(filegac)
        Dim Fichier As New System.IO.FileInfo(fileIniac & "\ElriVo.xml")
        Dim Doc As New Xml.XmlDocument
        Doc.Load(Fichier.FullName)

        Dim Maitre As Xml.XmlNode
        For Each Maitre In Doc.Item("configuration").Item("Usuario")
            If Maitre.Name = "add" Then
                If Maitre.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Maitre.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Maitre.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Maitre.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color1" Then
                    Maitre.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Maitre.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color2" Then
                    Maitre.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        Doc.Save(Fichier.FullName) ' guarda el contenido del Buffer en el disco

    End Sub
    ''' <summary>
    ''' Attached to the form's KeyPress by Texto. Character code 27 is Escape, which closes the
    ''' form.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim cascii As Short
        cascii = Asc(e.KeyChar)
        If cascii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Puts the filters back to their defaults, with the title checkbox on, so MostrarInforme sends
    ''' b = 1. cmdLimpiar calls only this method, so unlike on load the date fields are not set to
    ''' today by Texto afterwards.
    ''' </summary>
    Private Sub Limpiar()
        condicion = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        FlatCheckBox1.Checked = True
    End Sub
    Private Sub Texto()
        Label9.Text = "Desde Número"
        Label10.Text = "Hasta Número"
        Label19.Text = "Desde Fecha"
        Label20.Text = "Hasta Fecha"

        FlatCheckBox1.Text = "Título en Todas las Páginas"

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")

        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        ' Texto runs only from Load, so the Escape handler is attached exactly once.
        AddHandler KeyPress, AddressOf Salir
    End Sub
    ''' <summary>
    ''' The order matters. Limpiar resets the fields, Texto then sets both dates to today, and
    ''' Configuraciones runs last so the saved window state and colours win over the designer
    ''' values.
    ''' </summary>
    Private Sub InfServicioFennobexEnTorvelix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Principal.AsignarEventos(Me)
        Call Limpiar()
        Call Texto()
        Me.Configuraciones()
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub
    ''' <summary>
    ''' Any character not found in Principal.StringCadena is swallowed by setting cascii to 0, which
    ''' marks the key as handled. Enter moves to TextBox6, and "*" opens a lookup. Buscar_Tabla
    ''' reports the chosen row through Campo_clave_tablas, where 0 means nothing was chosen. The
    ''' row's key goes into Tag and its NUMSERVICIO into Text. The "*" itself is never typed.
    ''' </summary>
    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim cascii As Short
        cascii = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(cascii)) = 0 Then
            cascii = 0
        Else
            If cascii = 13 Then
                TextBox6.Focus()
            End If
            If cascii = 42 Then
                ' Both lookups list Cuenta Nro. and Fecha cierre. This one also shows Tipo de
                ' Solicitud, while TextBox6's lookup shows Responsable.
                Buscar_Tabla("SERVICIOFENNOBEX ST ", "RTRIM(ST.RESPONSABLE)", "CODSERVICIOFENNOBEX", "ST.NUMSERVICIO", "Buscar Servicios de Fennobex", "ST.CODEMPRESA = ", "", "", "ST.NROCUENTA", "Cuenta Nro.", "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", "ST.TIPOSOLICITUD", "Tipo de Solicitud", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX", Campo_clave_tablas, Principal.EmpCodigo)
                End If
                cascii = 0
            End If
        End If
        If cascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same filtering and "*" lookup as TextBox5_KeyPress, but Enter moves on to cmdMostrar and the
    ''' result fills TextBox6.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim cascii As Short
        cascii = Asc(e.KeyChar)
        If InStr(Principal.StringCadena, Chr(cascii)) = 0 Then
            cascii = 0
        Else
            If cascii = 13 Then
                cmdMostrar.Focus()
            End If

            If cascii = 42 Then
                Buscar_Tabla("SERVICIOFENNOBEX ST ", "RTRIM(ST.TIPOSOLICITUD)", "ST.CODSERVICIOFENNOBEX", "CAST(ST.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Fennobex", "ST.CODEMPRESA = ", "", "", "ST.NROCUENTA", "Cuenta Nro.", "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", "ST.RESPONSABLE", "Responsable", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX", Campo_clave_tablas, Principal.EmpCodigo)
                End If
                cascii = 0
            End If
        End If
        If cascii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Both arrows jump to TextBox6, so Up and Down simply toggle between the two number fields.
    ''' Handled stops the textbox from acting on the key itself.
    ''' </summary>
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        '
        ' Tratamiento de las Flechas para el control de Numeros
        '
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True

            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True

        End Select
    End Sub

    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        '
        ' Tratamiento de las Flechas para el control de Numeros
        '
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True

            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True

        End Select
    End Sub

    ''' <summary>
    ''' The new Label exists only to fill descripcion_rango's parameter and is never added to the
    ''' form. Whatever text the call returns is passed to Mensaje.
    ''' </summary>
    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        Dim label_descripcion As New Label
        Mensaje(funcion.descripcion_rango(TextBox5, label_descripcion, "NUMSERVICIO", "SERVICIOFENNOBEX", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim label_descripcion As New Label
        Mensaje(funcion.descripcion_rango(TextBox6, label_descripcion, "NUMSERVICIO", "SERVICIOFENNOBEX", "NUMSERVICIO", EmpCodigo))
    End Sub
    ''' <summary>
    ''' Expects ArmarCondicion to have filled condicion already, which cmdMostrar_Click guarantees.
    ''' tipoDesde and tipoHasta are always 1. b is 1 when the title should repeat on every page.
    ''' Each call creates a fresh viewer and shows it without blocking this form.
    ''' </summary>
    Private Sub MostrarInforme()
        Dim tipoDesde As Byte = 1
        Dim tipoHasta As Byte = 1

        Dim b As Byte

        If FlatCheckBox1.Checked = True Then
            b = 1
        Else
            b = 0
        End If

        Ver = New VerInformes
        reporte = New Reportes.InfListadoServicioFennobexEnTorvelix
        reporte.SetDataSource(informe.InfServicioFennobexEnTorvelix(TextBox5.Text, TextBox6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, tipoDesde, tipoHasta, condicion, b))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Ver.Show()
    End Sub
    ''' <summary>
    ''' The range is checked only when both numbers are filled. Val reads the leading digits, so
    ''' "12" to "5" fails because 5 &lt; 12, while "abc" counts as 0.
    ''' </summary>
    Public Function Validaciones() As Boolean
        '
        '  Validación para verificar si el numero desde es mayor que el numero hasta,
        '  Debe ser menor el hasta para emitir el informe
        '
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If

        '
        '  Fin la Validación
        '
        Return True
    End Function
    ''' <summary>
    ''' The number filters form three exclusive cases: both ends, only from, or only to. The dates
    ''' follow the same pattern. For example, 100 and 250 give "AND ST.NUMSERVICIO &gt;= 100 AND
    ''' ST.NUMSERVICIO &lt;= 250 ". The numbers pass through CLng(Val(...)), so only digits ever
    ''' reach the SQL text.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO >= " & CLng(Val(TextBox5.Text)) & " AND ST.NUMSERVICIO <= " & CLng(Val(TextBox6.Text)) & " "
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO >= " & CLng(Val(TextBox5.Text)) & ""
        End If

        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO <= " & CLng(Val(TextBox6.Text)) & " "
        End If

        ' The range covers whole days: from 00:00:00 on Fecha1 through 23:59:59 on Fecha2.
        ' FechaCadena is embedded as typed, after LiteralFecha doubles any quotes in it.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND ST.FECHAGESTION >= CAST('" & LiteralFecha(Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) AND ST.FECHAGESTION <= CAST('" & LiteralFecha(Fecha2.FechaCadena) & " 23:59:59 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND ST.FECHAGESTION >= CAST('" & LiteralFecha(Fecha1.FechaCadena) & " 00:00:00 ' AS DATETIME) "

        End If

        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND ST.FECHAGESTION <= CAST('" & LiteralFecha(Fecha2.FechaCadena) & " 23:59:59 ' AS DATETIME) "
        End If
    End Sub
    ''' <summary>
    ''' Doubling each single quote keeps the value inside its SQL string literal, so a'b becomes
    ''' a''b.
    ''' </summary>
    Private Function LiteralFecha(ByVal fecha As String) As String
        Return fecha.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Validation must pass before the condition is built and the report opened. If it fails, the
    ''' focus is left on TextBox6.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Validaciones() Then
            ArmarCondicion()
            Call MostrarInforme()
        End If
    End Sub
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    ''' <summary>
    ''' Enter moves to Fecha2, and "*" fills in today's date. e.Handled is not set here, so the key
    ''' is still passed on to the date control.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim cascii As Short

        cascii = Asc(e.KeyChar)

        If cascii = 13 Then ' Para el tratamiento de la tecla ENTER
            Fecha2.Focus()
        End If

        If cascii = 42 Then ' para poner el dia de hoy
            Fecha1.Text = Now.ToShortDateString
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim cascii As Short

        cascii = Asc(e.KeyChar)

        If cascii = 13 Then ' Para el tratamiento de la tecla ENTER intro
            cmdMostrar.Focus()
        End If

        If cascii = 42 Then ' para poner el dia de hoy
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' The arrow keys walk a fixed chain of fields: TextBox6, Fecha1, Fecha2, cmdMostrar. From
    ''' Fecha1, Up goes back to TextBox6 and Down goes on to Fecha2.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        '
        ' Tratamiento de las Flechas para el control de Numeros
        '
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
    ''' At the end of the chain, Up returns to Fecha1 and Down reaches cmdMostrar.
    ''' </summary>
    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        '
        ' Tratamiento de las Flechas para el control de Numeros
        '
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                cmdMostrar.Focus()
                e.Handled = True

        End Select
    End Sub
End Class
