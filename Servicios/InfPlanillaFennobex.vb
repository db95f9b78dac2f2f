' Collects the criteria for the Fennobex sheet report and shows the result in a report viewer. The
' criteria are a branch range, a sheet-number range and a closing-date range. Cancelling the
' Mostrar click does nothing; otherwise the click validates the ranges, has ArmarCondicion rebuild
' the shared condicion text, and passes that text and the raw criteria to
' informe.infPlanillaFennobex, whose data feeds a new report. Load wires events, fills defaults
' and captions, then restores window state and gradient colours from ElriVo.xml, which closing
' writes back. The key handlers give Enter and arrow navigation around a fixed cycle of fields and
' open '*' lookups.
Imports System.Xml
Imports System.IO
Imports System.Reflection
Public Class InfPlanillaFennobex
    ''' <summary>
    ''' Filter text that begins with "AND ". It is rebuilt by ArmarCondicion just before each
    ''' report, emptied by Limpiar, and read only by infPlanillaFennobex.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Colour names that _Closing saves. They get values only in ColorChanged, so what gets saved
    ''' depends on that event having run.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    ''' <summary>
    ''' Refresh repaints the gradient in OnPaintBackground. Color.Name gives a known name such as
    ''' "Red", or a hex ARGB string for a custom colour.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Replaces the normal background with a diagonal gradient from the top-left colour to the
    ''' bottom-right colour across the client area. A zero-sized client area, as when minimized,
    ''' makes the brush constructor throw. The empty Catch then leaves the background unpainted, and
    ''' Finally disposes any brush that was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Brush = Nothing
        Try
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not (brush Is Nothing) Then
                brush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient is sized to ClientRectangle, so a full repaint on every resize stretches it to
    ''' the new area instead of leaving parts painted at the old size.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the assembly folder. Under configuration/Usuario, the key equal to
    ''' the form name holds "1" for maximized and anything else for normal. The keys with "Color1"
    ''' and "Color2" added hold colour names, for example "InfPlanillaFennobexColor1".
    ''' </summary>
    Private Sub Configuraciones()
        Dim _assembly As _
            System.Reflection.Assembly = _
            System.Reflection.Assembly.GetExecutingAssembly()
        Dim My_location As String = _assembly.Location
        Dim location As String = My_location
        ' The settings file is looked up next to the running assembly, not in the current working
        ' directory.
        location = Path.GetDirectoryName(My_location)
        Dim file As FileInfo = New FileInfo(location + "\ElriVo.xml")
        Dim doc As XmlDocument = New XmlDocument
        doc.Load(file.FullName)
        ' Item returns the first child element with that name. Both configuration and Usuario must
        ' exist, or the loop has nothing to iterate and fails.
        For Each node As XmlNode In doc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                ' Each add element must have key and value attributes, because GetNamedItem
                ' returns Nothing for a missing one and the .Value access then fails.
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If node.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(node.Attributes.GetNamedItem("value").Value.ToString)
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' This writes the window state and colour names back to ElriVo.xml. It only updates add
    ''' entries that already exist and never creates missing ones.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Uses the same file location and key scheme as Configuraciones, so the two must agree on
        ' the path and on the key suffixes.
        Dim _assembly As _
            System.Reflection.Assembly = _
            System.Reflection.Assembly.GetExecutingAssembly()
        Dim My_location As String = _assembly.Location
        Dim location As String = My_location
        location = Path.GetDirectoryName(My_location)
        Dim file As FileInfo = New FileInfo(location + "\ElriVo.xml")
        Dim doc As XmlDocument = New XmlDocument
        doc.Load(file.FullName)
        For Each node As XmlNode In doc.Item("configuration").Item("Usuario")
            If node.Name = "add" Then
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Normal and Minimized are both saved as "0", so a form closed while minimized
                    ' reopens in the normal state.
                    If Me.WindowState = FormWindowState.Maximized Then
                        node.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        node.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    node.Attributes.GetNamedItem("value").Value = Color1
                End If
                If node.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    node.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Writes the whole loaded document back to the same file, so entries for other forms are
        ' kept as they were read.
        doc.Save(file.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Character code 27 is Escape, which closes the form
    ''' and so triggers _Closing.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 27 Then
            Me.Close()
        End If

    End Sub


    Private Sub Limpiar()
        ' Clearing condicion here means a stale filter is never reused; ArmarCondicion rebuilds it
        ' anyway before each report.
        condicion = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox5.Text = ""
        TextBox6.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()
        Label2.Text = ""
        Label4.Text = ""
        CheckBox1.Checked = True
        ' For each branch box, Tag holds the branch code, Text shows its number and the label
        ' shows its name. Both ends default to the current branch SucCodigo, so the default report
        ' covers one branch.
        TextBox1.Tag = SucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        ' Both dates default to today, which makes the default closing-date range a single day.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString
        FlatCheckBox1.Checked = True
        TextBox1.Focus()
    End Sub


    Private Sub Texto()
        Me.Label1.Text = "Desde Sucursal"
        Me.Label3.Text = "Hasta Sucursal"
        Me.Label9.Text = "Desde Número"
        Me.Label10.Text = "Hasta Número"
        Me.Label19.Text = "Desde Fecha"
        Me.Label20.Text = "Hasta Fecha"
        Me.TextBox5.Focus()
        CheckBox1.Text = "Detalle"
        FlatCheckBox1.Text = "Título en Todas las Páginas"
        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"
        Tool1.SetToolTip(cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(cmdLimpiar, "Limpia los criterios del informe")
        ' Texto runs once, from Load. Each further call would add another Salir handler.
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub


    ''' <summary>
    ''' Order matters here. Limpiar fills the defaults before Texto sets captions, and
    ''' Configuraciones runs last so that the saved window state and colours override the designer
    ''' values.
    ''' </summary>
    Private Sub InfPlanillaFennobex_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        Texto()
        Configuraciones()
    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' ArmarCondicion must run before infPlanillaFennobex, because the report reads the
        ' condicion field it fills. Nothing happens when validation fails.
        If Validaciones() = True Then
            ArmarCondicion()
            infPlanillaFennobex()
        End If
    End Sub
    Private Sub cmdLimpiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub


    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        ' A tecla of 0 means the key is rejected or consumed, and it is marked Handled at the end.
        ' Characters not found in StringCadena are rejected first, so the Enter and '*' branches
        ' run only if those characters are in StringCadena.
        If InStr(StringCadena, Chr(tecla)) = 0 Then 'Valida los caracteres q se pueden ingresar
            tecla = 0
        Else
            ' Enter (13) moves on to the next criterion but is not marked Handled.
            If tecla = 13 Then
                TextBox2.Focus()
            End If
            ' '*' (42) opens the branch lookup. A Campo_clave_tablas of 0 is taken as no
            ' selection, so the box keeps its previous code, number and name.
            If tecla = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled() = True
        End If
    End Sub

    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        ' Same filtering and lookup as TextBox1, for the upper branch bound shown in Label4; Enter
        ' moves on to TextBox5.
        If InStr(StringCadena, Chr(tecla)) = 0 Then 'Valida los caracteres q se pueden ingresar
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox5.Focus()
            End If
            If tecla = 42 Then
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled() = True
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then 'Valida los caracteres q se pueden ingresar
            tecla = 0
        Else
            If tecla = 13 Then
                TextBox6.Focus()
            End If
            If tecla = 42 Then
                ' The service lookup also lists the account number, the closing date formatted by
                ' SQL Server style 103 as dd/mm/yyyy, and the person responsible.
                Buscar_Tabla("SERVICIOFENNOBEX ST ", "RTRIM(ST.TIPOSOLICITUD)", "NUMSERVICIO", "ST.CODPLANILLAFENNOBEX", "Buscar Servicios de Fennobex", "ST.CODEMPRESA = ", "", "", "ST.NROCUENTA", "Cuenta Nro.", "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", "ST.RESPONSABLE", "Responsable", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    ' The lookup key is NUMSERVICIO, but the box shows that service's
                    ' CODPLANILLAFENNOBEX. This is the sheet number that ArmarCondicion filters
                    ' on.
                    TextBox5.Text = funcion.Descripcion_Tabla("CODPLANILLAFENNOBEX", "SERVICIOFENNOBEX", "NUMSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled() = True
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then 'Valida los caracteres q se pueden ingresar
            tecla = 0
        Else
            If tecla = 13 Then
                Fecha1.Focus()
            End If
            If tecla = 42 Then
                ' Same lookup as TextBox5. The selected service's CODPLANILLAFENNOBEX becomes the
                ' upper sheet bound.
                Buscar_Tabla("SERVICIOFENNOBEX ST ", "RTRIM(ST.TIPOSOLICITUD)", "NUMSERVICIO", "ST.CODPLANILLAFENNOBEX", "Buscar Servicios de Fennobex", "ST.CODEMPRESA = ", "", "", "ST.NROCUENTA", "Cuenta Nro.", "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", "ST.RESPONSABLE", "Responsable", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = funcion.Descripcion_Tabla("CODPLANILLAFENNOBEX", "SERVICIOFENNOBEX", "NUMSERVICIO", Campo_clave_tablas, EmpCodigo)
                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled() = True
        End If
    End Sub

    ''' <summary>
    ''' The date boxes skip the StringCadena filter. Enter moves on, and '*' resets the box to
    ''' today's date.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            Fecha2.Focus()
        End If
        If tecla = 42 Then
            Fecha1.Text = Now.ToShortDateString
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = 13 Then
            ' Enter on the last date jumps to the Mostrar button instead of another field.
            cmdMostrar.Focus()
        End If
        If tecla = 42 Then
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' Up and Down move through a cycle: TextBox1, TextBox2, TextBox5, TextBox6, Fecha1, Fecha2,
    ''' then back to TextBox1. Each handler must name its neighbours in this order, and Handled
    ''' stops the arrow reaching the control.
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
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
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

    ''' <summary>
    ''' Down from the last field wraps to TextBox1, and Up from TextBox1 wraps to Fecha2, closing
    ''' the cycle.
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

    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        ' descripcion_rango receives the label to update with the branch name, and its result goes
        ' to Mensaje.
        Mensaje(funcion.descripcion_rango(TextBox1, Label2, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.descripcion_rango(TextBox2, Label4, "NUMSUCURSAL", "SUCURSAL", "DESSUCURSAL", EmpCodigo))
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' Sheet numbers have no description label on the form, so a throwaway Label is passed in
        ' and then discarded.
        Dim num As New Label
        Mensaje(funcion.descripcion_rango(TextBox5, num, "CODPLANILLAFENNOBEX", "SERVICIOFENNOBEX", "CODPLANILLAFENNOBEX", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim num As New Label
        Mensaje(funcion.descripcion_rango(TextBox6, num, "CODPLANILLAFENNOBEX", "SERVICIOFENNOBEX", "CODPLANILLAFENNOBEX", EmpCodigo))
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Fecha1 provides its own message text for Mensaje.
        Mensaje(Fecha1.Mensaje)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje)
    End Sub

    ''' <summary>
    ''' The order is fixed at 1. The title flag follows FlatCheckBox1 and detalle CheckBox1 (Detalle).
    ''' </summary>
    Private Sub infPlanillaFennobex()
        Dim mTit As Byte
        ' mTit stays at the Byte default of 0 unless the title checkbox is ticked.
        If FlatCheckBox1.Checked Then mTit = 1
        Dim mOrden As Byte
        mOrden = 1
        Dim detalle As Byte
        'Detalle
        If CheckBox1.Checked Then
            detalle = 1
        Else
            detalle = 0
        End If

        'cargamos el dataset
        Ver = New VerInformes
        reporte = New Reportes.InfPlanillaFennobex
        ' Passes the raw sheet and date texts alongside condicion, which already holds the same
        ' ranges as SQL text.
        reporte.SetDataSource(informe.infPlanillaFennobex(TextBox5.Text, TextBox6.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, mTit, mOrden, condicion, detalle))
        'Ahora pasamos el reporte al visor
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    Public Function Validaciones() As Boolean
        ' The branch bounds are compared as strings, and only when both are filled in.
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            If TextBox2.Text < TextBox1.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox2.Focus()
                Return False
            End If
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Val turns the texts into numbers, so "3" against "12" compares 3 with 12 and is
            ' rejected as a range ending below its start. Non-numeric text counts as 0.
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                TextBox6.Focus()
                Return False
            End If
        End If

        ' As with the other ranges, the dates are checked only when both ends are set. A one-sided
        ' range always passes.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor")
                Fecha2.Focus()
                Return False
            End If
        End If
        ' Every range is optional, so empty criteria also pass and produce an unfiltered report.
        Return True
    End Function

    ''' <summary>
    ''' Builds the extra filter text passed to the report. Every clause starts with "AND ". A
    ''' one-sided range gives an open-ended bound. For example, "10" and "25" give "AND
    ''' ST.CODPLANILLAFENNOBEX &gt;= 10 AND ST.CODPLANILLAFENNOBEX &lt;= 25 ".
    ''' </summary>
    Private Sub ArmarCondicion()
        Dim aux As String
        condicion = ""
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Val reads only the leading number, and CLng rounds it to a whole number. For
            ' example, "12abc" gives 12, and "7.6" gives 8.
            condicion = condicion + "AND ST.CODPLANILLAFENNOBEX >= " & CLng(Val(TextBox5.Text)) & " AND ST.CODPLANILLAFENNOBEX <= " & CLng(Val(TextBox6.Text)) & " "
        End If

        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            ' With only a lower bound, the filter has no upper limit on the sheet number.
            condicion = condicion + "AND ST.CODPLANILLAFENNOBEX >= " & CLng(Val(TextBox5.Text)) & ""
        End If

        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            ' With only an upper bound, the filter has no lower limit on the sheet number.
            condicion = condicion + "AND ST.CODPLANILLAFENNOBEX <= " & CLng(Val(TextBox6.Text)) & " "
        End If

        ' All three date cases filter on the service's closing date.
        aux = "ST.FECHACIERRE"
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            ' Both date ends are inclusive, and each is passed as FechaCadena text for SQL Server
            ' to CAST to DATETIME.
            condicion = condicion + "AND " & aux & " >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) AND " & aux & " <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion + "AND " & aux & " >= CAST('" & Fecha1.FechaCadena & "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion + "AND " & aux & " <= CAST('" & Fecha2.FechaCadena & "' AS DATETIME) "
        End If
    End Sub


    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub
End Class
