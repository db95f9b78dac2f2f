' Collects from/to filter ranges for a report on client conformity of services: branch, voucher
' type, service number and conformity date. On load the fields are reset to defaults and captions
' are set, then the saved window state and gradient colors are read from ElriVo.xml. On closing,
' the same settings entries are written back to that file. Each text field accepts only keys found
' in StringCadena, opens a lookup on "*" and moves on with Enter or the arrow keys. Mostrar runs
' Validaciones first, then ArmarCondicion fills condicion, and MostrarInforme passes that text
' with the field values to the report's data source and shows it.
Imports System.IO
Imports System.Xml
Imports System.Reflection


Public Class InfControlConformidad
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the SQL filter that ArmarCondicion builds. Every clause starts with "AND ", so the
    ''' text continues an existing condition rather than forming a whole WHERE clause. It is empty
    ''' when no field is filled, and Limpiar and ArmarCondicion both reset it.
    ''' </summary>
    Private condicion As String
    Private Tipo_Datos As String
    Private Color1 As String
    Private Color2 As String

    ''' <summary>
    ''' Color1 and Color2 are filled only here, and _Closing writes them back. The stored Name is
    ''' what Configuraciones later hands to ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Refresh repaints the whole form, so OnPaintBackground redraws the gradient with the new
        ' pair of colors.
        Me.Refresh()
        ' A known color gives its name, such as "Red"; a color built from ARGB values gives its
        ' hexadecimal ARGB text instead.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a gradient instead of a flat background. The empty Catch
    ''' lets painting go on when no brush can be built, for example when the form is minimized and
    ''' ClientRectangle has zero width or height, which LinearGradientBrush rejects. Finally
    ''' disposes the brush whether or not drawing succeeded.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim br As Brush = Nothing
        Try
            Try
                ' ForwardDiagonal blends from TopLeftColor at the top-left corner to
                ' BottomRightColor at the bottom-right corner of the current client rectangle.
                br = New Drawing2D.LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
                e.Graphics.FillRectangle(br, ClientRectangle)
            Catch
            End Try
        Finally
            If br IsNot Nothing Then br.Dispose()
        End Try
    End Sub

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The gradient depends on the client size, so the whole form is repainted on resize rather
        ' than only the newly exposed strip.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' This reads ElriVo.xml from the folder of the running assembly. XmlDocument.Load raises an
    ''' error if the file is missing.
    ''' </summary>
    Private Sub Configuraciones()
        Dim asm As Assembly
        Dim filepath As String = ""
        ' The settings file is found next to the executing assembly's file (Assembly.Location),
        ' not in the current working directory.
        asm = Assembly.GetExecutingAssembly()
        filepath = asm.Location
        Dim direccion As String = filepath
        direccion = Path.GetDirectoryName(filepath)
        Dim miArchivo As New FileInfo(direccion & "\ElriVo.xml")
        Dim m_Documento As New XmlDocument
        m_Documento.Load(miArchivo.FullName)
        Dim m_Configuraciones As XmlNode
        ' Walks the children of configuration/Usuario and acts only on "add" elements. Each such
        ' element must carry both key and value attributes, because GetNamedItem returns Nothing
        ' for a missing one and reading .Value then throws.
        For Each m_Configuraciones In m_Documento("configuration")("Usuario")
            If m_Configuraciones.Name = "add" Then
                ' The key is matched against the form's Name property. If the Name is "X", the
                ' keys "X", "XColor1" and "XColor2" are read. A value of "1" maximizes the form,
                ' and any other value restores it to normal.
                If m_Configuraciones.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If m_Configuraciones.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                ' The stored text goes through ColorDesdeNombre, so it must be in the form
                ' Color.Name produced when ColorChanged saved it.
                If m_Configuraciones.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(m_Configuraciones.Attributes.GetNamedItem("value").Value.ToString)
                End If

                If m_Configuraciones.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(m_Configuraciones.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones: it reloads the file, rewrites the value attributes for this form's
    ''' three keys, and saves. Window state is stored as "1" when maximized and "0" otherwise. Load
    ''' or Save errors propagate out of the Closing handler.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim asm As Assembly
        Dim filepath As String = ""
        asm = Assembly.GetExecutingAssembly()
        filepath = asm.Location
        Dim direccion As String = filepath
        direccion = Path.GetDirectoryName(filepath)
        Dim miArchivo As New FileInfo(direccion & "\ElriVo.xml")
        Dim m_Documento As New XmlDocument
        m_Documento.Load(miArchivo.FullName)
        Dim m_Configuraciones As XmlNode
        ' Only add elements already present are updated; a key missing from the file is not
        ' created, so that setting is neither saved nor restored.
        For Each m_Configuraciones In m_Documento("configuration")("Usuario")
            If m_Configuraciones.Name = "add" Then
                If m_Configuraciones.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        m_Configuraciones.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        m_Configuraciones.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If m_Configuraciones.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    m_Configuraciones.Attributes.GetNamedItem("value").Value = Color1
                End If

                If m_Configuraciones.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    m_Configuraciones.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole document in place, so other forms' entries in Usuario are kept
        ' as they were loaded.
        m_Documento.Save(miArchivo.FullName)
    End Sub

    ''' <summary>
    ''' Hooked through AddHandler in Texto rather than Handles. Character code 27 is Esc, which
    ''' closes the form and so triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 27 Then Me.Close()
    End Sub

    Private Sub Limpiar()
        ' Clearing condicion here keeps a stale filter from surviving a reset, although
        ' ArmarCondicion rebuilds it anyway before each report.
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

        ' Both branch bounds are preset to the branch whose key is in SucCodigo. Its key goes into
        ' Tag, and its number and description are shown, so the default range covers that single
        ' branch.
        TextBox1.Tag = SucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(SucCodigo), EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(SucCodigo), EmpCodigo)

        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(SucCodigo), EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(SucCodigo), EmpCodigo)

        ' Both dates default to today, so the initial filter covers only conformities dated today.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        TextBox1.Focus()
    End Sub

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
        ' Texto runs once, from Load. Calling it again would attach Salir a second time.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub

    Private Sub InfControlConformidad_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Configuraciones runs last, so the saved window state and colors are applied after the
        ' fields and captions are set.
        Call AsignarEventos(Me)
        Limpiar()
        Texto()
        Call Configuraciones()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' Validaciones focuses the offending field and returns False, so no report opens.
        ' ArmarCondicion must run before MostrarInforme, which reads condicion.
        If Validaciones() Then
            ArmarCondicion()
            MostrarInforme()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Any character absent from StringCadena is swallowed by marking the key handled. Enter
        ' and "*" act only if StringCadena contains them. Enter moves focus to the next field and
        ' still reaches the box, while "*" opens a lookup and is always swallowed.
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            If KeyAscii = 42 Then
                ' After the lookup, a nonzero Campo_clave_tablas is taken as a selection. Its key
                ' goes into Tag, its number into the box and its description into Label2; a zero
                ' key leaves the field unchanged.
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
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
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        ' Same key filter and branch lookup as TextBox1, for the upper branch bound; Enter
        ' continues to the first voucher-type field.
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
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
            End If
            If KeyAscii = 42 Then
                ' Looks up voucher types instead of branches. The chosen key, number and
                ' description fill TextBox3.Tag, TextBox3 and Label6.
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
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
            If KeyAscii = 42 Then
                ' Upper voucher-type bound; same lookup as TextBox3, filling Label8, with Enter
                ' moving on to the first service field.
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
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
            End If
            If KeyAscii = 42 Then
                ' The lookup runs over service rows joined to voucher type, branch and technician.
                ' CONVERT style 103 renders the service date as dd/mm/yyyy for display.
                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", _
                             "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    ' The lookup returns only the service key, so the service number shown in the
                    ' box is fetched again by that key. No description label is filled.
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
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
            End If
            If KeyAscii = 42 Then
                ' Same service lookup as TextBox5, for the upper bound; Enter moves on to the
                ' first date field.
                Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", _
                             "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", "")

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
    ''' Enter moves to the next date and "*" fills in today's date. Unlike the text boxes, no key is
    ''' swallowed here, so the character still reaches the date control.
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

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            cmdMostrar.Focus()
        End If
        If KeyAscii = 42 Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Up and Down cycle focus through all eight fields in a ring: TextBox1 to TextBox6, then
    ''' Fecha1 and Fecha2. Up from TextBox1 wraps around to Fecha2.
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
        ' Down from the last field wraps back to TextBox1, which closes the ring.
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
        Mensaje(funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
        ' The branch key in Tag is refreshed from whatever number was typed, not only from the
        ' lookup.
        TextBox1.Tag = funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox1.Text, EmpCodigo)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
        TextBox2.Tag = funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox2.Text, EmpCodigo)
    End Sub

    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        ' Only the description is refreshed for voucher-type bounds; their Tag keeps whatever the
        ' lookup last stored.
        Mensaje(funcion.descripcion_rango(TextBox3, Label6, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Mensaje(funcion.descripcion_rango(TextBox4, Label8, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' Services have no description label on the form, so a throwaway Label receives the
        ' description.
        Mensaje(funcion.descripcion_rango(TextBox5, New Label, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.descripcion_rango(TextBox6, New Label, "NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' The date control supplies its own message text, which Mensaje shows.
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
    End Sub

    Private Sub MostrarInforme()
        ' The document state, service state and sort order passed to the report are fixed at 0, 0
        ' and 1.
        Dim EstadoDocto As Byte = 0
        Dim EstadoServi As Byte = 0
        Dim Orden As Byte = 1
        Ver = New VerInformes
        reporte = New Reportes.InfControlConformidades
        ' Branch and voucher bounds are passed as their label descriptions, services as the typed
        ' numbers, and dates as FechaCadena text. The ranges themselves also reach the query
        ' through condicion.
        reporte.SetDataSource(informe.infControlConformidades(Label2.Text, Label4.Text, Label6.Text, Label8.Text, TextBox5.Text, TextBox6.Text, _
        Fecha1.FechaCadena, Fecha2.FechaCadena, EstadoDocto, EstadoServi, condicion, Orden))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        ' Ver and reporte are replaced on every click, and Show is modeless, so each click opens
        ' another viewer while this form stays usable.
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Checks each from/to pair only when both sides are filled. The first pair found reversed
    ''' shows a message, gets focus and makes the function return False; otherwise it returns True.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Branch numbers, and voucher numbers below, are compared as strings.
            If TextBox2.Text < TextBox1.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox2.Focus()
                Return False
            End If
        End If

        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            If TextBox4.Text < TextBox3.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox4.Focus()
                Return False
            End If
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Service numbers go through Val, so they are compared as numbers rather than text.
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox6.Focus()
                Return False
            End If
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Dates are compared through FechaDate, and only when both FechaCadena values are
            ' non-empty.
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If
        Return True
    End Function

    Private Sub ArmarCondicion()
        ' Each pair adds a closed range when both sides are filled, a lower bound when only "from"
        ' is filled, an upper bound when only "to" is filled, and nothing when both are empty.
        condicion = ""
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Single quotes are doubled so a typed value stays inside its SQL literal. For
            ' example, branch 3 to 7 yields "AND S.NUMSUCURSAL >= '3' AND S.NUMSUCURSAL <= '7' ".
            condicion += "AND S.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "' " & _
            "AND S.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion += "AND S.NUMSUCURSAL >= '" & Replace(TextBox1.Text, "'", "''") & "'"
        End If

        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion += "AND S.NUMSUCURSAL <= '" & Replace(TextBox2.Text, "'", "''") & "' "
        End If

        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            condicion += "AND TC.NUMTIPOCOMPRO >= '" & Replace(TextBox3.Text, "'", "''") & "' " & _
            "AND TC.NUMTIPOCOMPRO <= '" & Replace(TextBox4.Text, "'", "''") & "' "
        End If

        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0 Then
            condicion += "AND TC.NUMTIPOCOMPRO >= '" & Replace(TextBox3.Text, "'", "''") & "'"
        End If

        If TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0 Then
            condicion += "AND TC.NUMTIPOCOMPRO <= '" & Replace(TextBox4.Text, "'", "''") & "' "
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            condicion += "AND SA.NUMSERVICIO >= '" & Replace(TextBox5.Text, "'", "''") & "' " & _
            "AND SA.NUMSERVICIO <= '" & Replace(TextBox6.Text, "'", "''") & "' "
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion += "AND SA.NUMSERVICIO >= '" & Replace(TextBox5.Text, "'", "''") & "' "
        End If

        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion += "AND SA.NUMSERVICIO <= '" & Replace(TextBox6.Text, "'", "''") & "' "
        End If

        ' The filter uses the conformity date, not the service date shown in the lookup. The lower
        ' day starts at 00:00:00 and the upper day ends at 23:59:59, so the whole end day is
        ' included.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion += "AND SA.FECHACONFORMIDAD  >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) AND SA.FECHACONFORMIDAD <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion += "AND SA.FECHACONFORMIDAD >= CAST('" & Fecha1.FechaCadena & " 00:00:00 ' AS DATETIME) "
        End If

        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion += "AND SA.FECHACONFORMIDAD <= CAST('" & Fecha2.FechaCadena & " 23:59:59 ' AS DATETIME) "
        End If
    End Sub
End Class
