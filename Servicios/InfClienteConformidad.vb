' Shows a report on customer conformity for services, filtered by branch range, voucher type
' range, service number range, conformity date range, and whether a customer conformity name is
' present. On load the form wires shared events, fills in defaults and captions, and then applies
' the window state and gradient colours saved in an XML settings file beside the assembly. Closing
' the form writes those settings back. Each filter field moves focus on Enter and on the arrow
' keys, opens a lookup on '*', and reports range messages when validated. Clicking Mostrar runs
' Validaciones, then ArmarCondicion builds the SQL filter text in condicion, and MostrarInforme
' hands it, with the field values, to the report data source.
Imports Reportes
Imports WinPopup
Imports System.Reflection
Imports System.IO
Imports System.Xml
Imports System.ComponentModel

Public Class InfClienteConformidad
    ''' <summary>
    ''' SQL filter fragment rebuilt from scratch by ArmarCondicion on every Mostrar click and
    ''' cleared by Limpiar; MostrarInforme passes it to the report query.
    ''' </summary>
    Dim condicion As String
    Dim Tipo_Datos As String
    Dim Color1 As String
    Dim Color2 As String

    ''' <summary>
    ''' Color1 and Color2 are only set here, and _Closing writes them back to the settings file. The
    ''' colour name, such as "Moccasin", is read back through ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Repaints first so the gradient in OnPaintBackground picks up the new colours at once.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient running from TopLeftColor at the
    ''' top-left corner to BottomRightColor at the bottom-right corner. Painting errors are caught,
    ''' and the brush is disposed in Finally whether or not the fill succeeded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Drawing.Brush
        Try
            brush = New Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch ex As Exception

        Finally
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The gradient is stretched over ClientRectangle, so a size change needs a full repaint,
        ' or stale bands would stay where the old edges were.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads the settings file that sits in the same folder as the executing assembly and applies
    ''' this form's saved values. Each "add" element under configuration/Usuario is matched on its
    ''' key against three names built from Me.Name. For a form named InfClienteConformidad, the keys
    ''' are "InfClienteConformidad" for the window state and "InfClienteConformidadColor1" and
    ''' "InfClienteConformidadColor2" for the two gradient colours. It runs last in Load, so these
    ''' saved values override the defaults set before it.
    ''' </summary>
    Private Sub Configuraciones()
        Dim Asem As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim Resultado As String = Asem.Location
        Dim R2 = Resultado
        R2 = Path.GetDirectoryName(Resultado)
        Dim Ruta As System.IO.FileInfo = New FileInfo(R2 & "\ElriVo.xml")
        Dim XmlDoc As XmlDocument = New XmlDocument()
        XmlDoc.Load(Ruta.FullName())

        ' Children of Usuario other than "add" elements are skipped by the name check, so comments
        ' or other nodes in that section are ignored.
        For Each Nodo As XmlNode In XmlDoc("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' "1" means maximized; any other stored value, including "0", restores the
                    ' normal window state.
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then

                    TopLeftColor.Color = ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then

                    BottomRightColor.Color = ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirror of Configuraciones: it walks the same "add" elements and overwrites the values for
    ''' this form's three keys, then saves the whole document. Only keys that already exist in the
    ''' file are updated; no new elements are created. The state is stored as "1" when maximized and
    ''' "0" otherwise, and the colours are stored as the names kept in Color1 and Color2.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim Asem As [Assembly] = [Assembly].GetExecutingAssembly()
        Dim Resultado As String = Asem.Location
        Dim R2 = Resultado
        R2 = Path.GetDirectoryName(Resultado)
        Dim Ruta As System.IO.FileInfo = New FileInfo(R2 & "\ElriVo.xml")
        Dim XmlDoc As XmlDocument = New XmlDocument()
        XmlDoc.Load(Ruta.FullName())

        For Each Nodo As XmlNode In XmlDoc("configuration")("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        XmlDoc.Save(Ruta.FullName())

    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto; character 27 is Escape, which closes the form and
    ''' so triggers _Closing to save the settings.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If clave = 27 Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Resets every filter to its default. Both branch fields start on the current branch
    ''' SucCodigo: the Tag holds the branch code, the Text its number, and the label its
    ''' description, read through Descripcion_Tabla for company EmpCodigo. Both dates are set to
    ''' today, and RadioButton3 is selected, which ArmarCondicion treats as no filter on the
    ''' conformity name.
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
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Fecha1.Text = Now.ToShortDateString()
        Fecha2.Text = Now.ToShortDateString()
        RadioButton3.Checked = True
        TextBox1.Focus()
    End Sub

    ''' <summary>
    ''' Sets the captions, mnemonics and tooltips, and attaches Salir to the form's KeyPress so
    ''' Escape closes the form.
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
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Order matters: shared event wiring comes first, then defaults and captions, and
    ''' Configuraciones comes last so the saved window state and colours are not overwritten by the
    ''' defaults.
    ''' </summary>
    Private Sub InfClienteConformidad_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call AsignarEventos(Me)
        Call Limpiar()
        Call Texto()
        Call Configuraciones()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' The filter is only built and the report only opened when every range check passes;
        ' Validaciones has already shown the message and moved focus otherwise.
        If Validaciones() = True Then
            ArmarCondicion()
            MostrarInforme()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Same pattern in every filter box: any character not found in StringCadena is swallowed by
    ''' setting e.Handled. Enter (13) moves to the next field and '*' (42) opens a lookup, so both
    ''' branches are only reached if StringCadena contains those characters. The '*' itself is
    ''' always swallowed. A lookup that returns key 0 leaves the field unchanged.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(clave)) = 0 Then
            clave = 0
        Else
            If clave = 13 Then
                TextBox2.Focus()
            End If
            If clave = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                ' The lookup returns its choice through Campo_clave_tablas, Campo_numero_tablas
                ' and Campo_descripcion_tablas; the code goes into Tag, the visible number into
                ' Text, and the name into the label.
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                clave = 0
            End If
        End If
        If clave = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(clave)) = 0 Then
            clave = 0
        Else
            If clave = 13 Then
                TextBox3.Focus()
            End If
            If clave = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                clave = 0
            End If
        End If
        If clave = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(clave)) = 0 Then
            clave = 0
        Else
            If clave = 13 Then
                TextBox4.Focus()
            End If
            If clave = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas
                End If
                clave = 0
            End If
        End If
        If clave = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(clave)) = 0 Then
            clave = 0
        Else
            If clave = 13 Then
                TextBox5.Focus()
            End If
            If clave = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas
                End If
                clave = 0
            End If
        End If
        If clave = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(clave)) = 0 Then
            clave = 0
        Else
            If clave = 13 Then
                TextBox6.Focus()
            End If
            If clave = 42 Then
                ' Service lookup over services joined with voucher type, branch and technician; it
                ' lists the trimmed conformity name, the service number, the branch, the service
                ' date and the certifier.
                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    ' The service field has no description label, so only the service number is
                    ' shown, read again from SERVICIOANTELL by the chosen CODSERVICIO.
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                clave = 0
            End If
        End If
        If clave = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(clave)) = 0 Then
            clave = 0
        Else
            If clave = 13 Then
                Fecha1.Focus()
            End If
            If clave = 42 Then
                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOANTELL", "CODSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                clave = 0
            End If
        End If
        If clave = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If clave = 13 Then
            Fecha2.Focus()
        End If
        ' For the date fields, '*' refills the date with today, and Enter moves on; there is no
        ' character filtering here.
        If clave = 42 Then
            Fecha1.Text = Now.ToShortDateString()
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim clave As Short
        clave = Asc(e.KeyChar)
        If clave = 13 Then
            cmdMostrar.Focus()
        End If
        If clave = 42 Then
            Fecha2.Text = Now.ToShortDateString()
        End If
    End Sub

    ''' <summary>
    ''' Up and Down arrows move through the filters as a ring: TextBox1 through TextBox6, then
    ''' Fecha1 and Fecha2, and back to TextBox1. Up from TextBox1 wraps to Fecha2. Handled stops the
    ''' control from also processing the arrow.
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

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' descripcion_rango checks the typed number against the table for company EmpCodigo and
        ' fills the label. The string it returns is passed to Mensaje.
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

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' A throwaway Label receives the description because the service fields show none; only
        ' the returned message is used.
        Dim Etiqueta As New Label
        Mensaje(funcion.descripcion_rango(TextBox5, Etiqueta, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim Etiqueta As New Label
        Mensaje(funcion.descripcion_rango(TextBox6, Etiqueta, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' The date control builds its own message, which is passed on to Mensaje.
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub


    ''' <summary>
    ''' Every call creates a new viewer form and a new report, so each click opens another window.
    ''' The data source gets the branch and voucher description labels, the service number texts,
    ''' the date strings, the two zero Byte arguments, the filter in condicion, and operador 1.
    ''' ArmarCondicion must run first, otherwise the previous click's filter is used.
    ''' </summary>
    Private Sub MostrarInforme()
        Dim Sucod As Byte = 0
        Dim Sucdo As Byte = 0
        Dim operador As Byte = 1

        Ver = New VerInformes
        reporte = New Reportes.InfConformidadCliente
        reporte.SetDataSource(informe.infConformidadCliente(Label2.Text, Label4.Text, Label6.Text, Label8.Text, TextBox5.Text, TextBox6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Sucod, Sucdo, condicion, operador))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Each range is checked only when both its ends are filled, in the order branch, voucher type,
    ''' service number, then date. The first inverted range shows a message, moves focus to its "to"
    ''' field, and returns False. Branch and voucher numbers are compared as strings, so "15" sorts
    ''' before "9". Service numbers go through Val and compare as numbers, so "15" against "9"
    ''' passes.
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
        ' An empty FechaCadena means that end of the range is open; only when both are set are
        ' their date values compared.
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
    ''' Builds the filter as a chain of clauses that each begin with AND, so any combination can be
    ''' joined in any order. Each range gives a between clause when both ends are set, a single
    ''' bound when one end is set, and nothing when both are empty. One name clause is always
    ''' appended, chosen by the radio buttons.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Branch and voucher numbers go in as quoted text with single quotes doubled, so a
            ' quote typed in the box cannot end the SQL literal.
            condicion = condicion + "AND S.NUMSUCURSAL >= '" + TextBox1.Text.Replace("'", "''") + "' AND S.NUMSUCURSAL <= '" + TextBox2.Text.Replace("'", "''") + "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion + "AND S.NUMSUCURSAL >= '" + TextBox1.Text.Replace("'", "''") + "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion + "AND S.NUMSUCURSAL <= '" + TextBox2.Text.Replace("'", "''") + "' "
        End If
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion + "AND TC.NUMTIPOCOMPRO >= '" + TextBox3.Text.Replace("'", "''") + "' AND TC.NUMTIPOCOMPRO <= '" + TextBox4.Text.Replace("'", "''") + "' "
        End If
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0 Then
            condicion = condicion + "AND TC.NUMTIPOCOMPRO >= '" + TextBox3.Text.Replace("'", "''") + "'"
        End If
        If TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion + "AND TC.NUMTIPOCOMPRO <= '" + TextBox4.Text.Replace("'", "''") + "' "
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Service numbers go in unquoted through Str(Val(...)): text that does not start with
            ' a number becomes 0, and Str puts a leading space before positive values, so "12"
            ' gives "AND SA.NUMSERVICIO >=  12".
            condicion = condicion + "AND SA.NUMSERVICIO >= " + Str(Val(TextBox5.Text)) + " AND SA.NUMSERVICIO <= " + Str(Val(TextBox6.Text)) + " "
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion = condicion + "AND SA.NUMSERVICIO >= " + Str(Val(TextBox5.Text)) & ""
        End If
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion + "AND SA.NUMSERVICIO <= " + Str(Val(TextBox6.Text)) + " "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' The "from" date starts at 00:00:00 and the "to" date ends at 23:59:59, so the whole
            ' last day is included. With both dates on the same day, the filter covers that full
            ' day.
            condicion = condicion + "AND SA.FECHACONFORMIDAD  >= CAST('" + Fecha1.FechaCadena + " 00:00:00 ' AS DATETIME) AND SA.FECHACONFORMIDAD <= CAST('" + Fecha2.FechaCadena + " 23:59:59 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion + "AND SA.FECHACONFORMIDAD >= CAST('" + Fecha1.FechaCadena + " 00:00:00 ' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion + "AND SA.FECHACONFORMIDAD <= CAST('" + Fecha2.FechaCadena + " 23:59:59 ' AS DATETIME) "
        End If
        ' RadioButton1 keeps services whose trimmed conformity name is not blank.
        If RadioButton1.Checked = True Then
            condicion += " AND (LTRIM(RTRIM(SA.NOMBRECONFORMIDADCLIE))) <> ' ' "
        End If

        ' RadioButton2 keeps services whose trimmed conformity name is blank.
        If RadioButton2.Checked = True Then
            condicion += " AND (LTRIM(RTRIM(SA.NOMBRECONFORMIDADCLIE))) = ' ' "
        End If

        If RadioButton3.Checked = True Then
            ' RadioButton3 accepts blank, non-blank and NULL names. The IS NULL test is needed
            ' because trimming NULL yields NULL, which fails both comparisons.
            condicion += " AND ( (LTRIM(RTRIM(SA.NOMBRECONFORMIDADCLIE))) = ' ' OR (LTRIM(RTRIM(SA.NOMBRECONFORMIDADCLIE))) <> ' ' OR SA.NOMBRECONFORMIDADCLIE IS NULL ) "
        End If

    End Sub
End Class
