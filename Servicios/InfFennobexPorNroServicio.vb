' Collects a range of service numbers for a Fennobex report, builds an SQL filter fragment from
' that range and shows the result in a report viewer window. When the form loads, it reads its
' window state and two gradient colours from ElriVo.xml, which sits beside the executing assembly.
' When it closes, it writes them back to the same file. Four text boxes share one keyboard scheme:
' a character filter, Enter to move on, '*' to open a lookup, and Up/Down to cycle focus. The
' Mostrar button runs Validaciones, then ArmarCondicion, then infPorNroServicioFennobex, and the
' last step reads the condicion field that ArmarCondicion fills.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports Reportes
Public Class InfFennobexPorNroServicio : Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' SQL fragment appended to the report query; Limpiar resets it and ArmarCondicion rebuilds it
    ''' from TextBox5 and TextBox6 on each Mostrar click.
    ''' </summary>
    Dim condicion As String
    ''' <summary>
    ''' Colour names that _Closing saves under the keys formed from Me.Name plus "Color1" and
    ''' "Color2".
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String
#Region " Código generado por el Diseñador de Windows Forms "

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        Me.Refresh()
        ' Only this handler sets Color1 and Color2, and _Closing writes them back as they stand.
        ' Saving by Name round-trips through ColorDesdeNombre in Configuraciones.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Paints the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of the plain background.
    ''' </summary>
    Protected Overloads Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim b As Brush = Nothing
        ' The empty Catch lets painting carry on when the brush cannot be built, for example when
        ' the client rectangle has zero width or height while the form is minimised.
        Try
            b = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        Catch
        Finally
            ' Disposing in Finally releases the GDI+ brush even when FillRectangle throws.
            If Not b Is Nothing Then b.Dispose()
        End Try
    End Sub

#End Region

    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' A full refresh is needed because the gradient is stretched over the whole client
        ' rectangle, so a new size changes every pixel, not just the newly exposed strip.
        Me.Refresh()
    End Sub
    ''Configuraciones de los colores de los Formularios
    Private Sub Configuraciones()
        Dim i As Assembly = System.Reflection.Assembly.GetExecutingAssembly
        Dim Nombre As String = i.Location
        Dim Ubicacion As String
        Dim Archivo As FileInfo
        Dim Lector As XmlDocument
        Ubicacion = Nombre
        Ubicacion = System.IO.Path.GetDirectoryName(Nombre)
        ' The settings file is looked up in the folder of the running assembly, not the current
        ' working directory.
        Archivo = New System.IO.FileInfo(Ubicacion & "\ElriVo.xml")
        Lector = New XmlDocument
        Lector.Load(Archivo.FullName)
        Dim Nodo As XmlNode
        ' Only "add" children of configuration/Usuario are examined; for a form named X, key X
        ' holds "1" for maximised (any other value gives Normal), and keys XColor1 and XColor2
        ' hold colour names.
        For Each Nodo In Lector.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
                    Else
                        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(Nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Mirrors Configuraciones: it loads the same file, rewrites only the entries whose keys
        ' already exist, and then saves the whole document. A key missing from the file is not
        ' created.
        Dim Archivo As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim Nombre As String = Archivo.Location
        Dim Ubicacion As String
        Dim Lector As Xml.XmlDocument
        Dim ArchivoXml As FileInfo
        Ubicacion = Nombre
        Ubicacion = System.IO.Path.GetDirectoryName(Nombre)
        ArchivoXml = New System.IO.FileInfo(Ubicacion & "\ElriVo.xml")
        Lector = New Xml.XmlDocument
        Lector.Load(ArchivoXml.FullName)
        Dim Nodo As XmlNode
        For Each Nodo In Lector.Item("configuration").Item("Usuario")
            If Nodo.Name = "add" Then
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only Maximized is stored as "1"; both Minimized and Normal are stored as "0"
                    ' and come back as Normal on the next load.
                    If Me.WindowState = FormWindowState.Maximized Then
                        Nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        Nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If Nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        Lector.Save(ArchivoXml.FullName)
    End Sub
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Registered on the form's KeyPress in Texto; Asc of the Escape character is 27, which
        ' equals Keys.Escape.
        Dim key As Short = Asc(e.KeyChar)
        If key = Keys.Escape Then Me.Close()
    End Sub
    ''' <summary>
    ''' Restores the empty criteria state and ticks the titles box again; Tag values that earlier
    ''' lookups stored on the text boxes are not cleared here.
    ''' </summary>
    Private Sub Limpiar()
        condicion = ""
        Me.TextBox3.Text = ""
        Me.TextBox4.Text = ""
        Me.TextBox5.Text = ""
        Me.TextBox6.Text = ""
        Me.Label6.Text = ""
        Me.Label8.Text = ""
        Me.FlatCheckBox1.Checked = True
    End Sub
    ''' <summary>
    ''' Sets captions and tooltips in code, and hooks Salir so Escape closes the form.
    ''' </summary>
    Private Sub Texto()
        Me.Label5.Text = "Desde Comprobante"
        Me.Label7.Text = "Hasta Comprobante"
        Me.Label9.Text = "Desde Número"
        Me.Label10.Text = "Hasta Número"
        Me.FlatCheckBox1.Text = "Título en Todas las Páginas"

        Me.cmdMostrar.Text = "&Mostrar"
        Me.cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia los criterios del informe")
        AddHandler KeyPress, AddressOf Salir
    End Sub


    ''' <summary>
    ''' Configuraciones runs last, so the saved window state and colours are applied after the
    ''' captions and cleared fields are set up.
    ''' </summary>
    Private Sub InfFennobexPorNroServicio_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Principal.AsignarEventos(Me)
        Call Limpiar()
        Call Me.Texto()
        Call Configuraciones()
    End Sub

    ''' <summary>
    ''' The filter is built only after validation passes, so a reversed range never reaches the
    ''' report.
    ''' </summary>
    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        If Me.Validaciones Then
            Call Me.ArmarCondicion()
            Call Me.infPorNroServicioFennobex()
        End If
    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Call Limpiar()
    End Sub

    ''' <summary>
    ''' Characters missing from StringCadena are swallowed by setting Tecla to 0 and marking the
    ''' event handled. Enter (13) and '*' (42) only reach their branches if StringCadena contains
    ''' them.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tecla)) = 0 Then
            Tecla = 0
        Else
            If Tecla = 13 Then
                TextBox4.Focus()
            End If
            ' '*' opens a comprobante-type lookup. A nonzero Campo_clave_tablas is taken as a
            ' selection: its key goes into Tag, its number into the box, and its description into
            ' Label6. Tecla is then zeroed so the '*' itself is not typed.
            If Tecla = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox3.Tag = Campo_clave_tablas
                    Me.TextBox3.Text = Campo_numero_tablas
                    Me.Label6.Text = Campo_descripcion_tablas
                End If
                Tecla = 0
            End If
        End If
        If Tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tecla)) = 0 Then
            Tecla = 0
        Else
            If Tecla = 13 Then
                TextBox5.Focus()
            End If
            ' Same lookup as TextBox3, but the description goes to Label8 and Enter moves on to
            ' TextBox5.
            If Tecla = 42 Then
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox4.Tag = Campo_clave_tablas
                    Me.TextBox4.Text = Campo_numero_tablas
                    Me.Label8.Text = Campo_descripcion_tablas
                End If
                Tecla = 0
            End If
        End If
        If Tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tecla)) = 0 Then
            Tecla = 0
        Else
            If Tecla = 13 Then
                TextBox6.Focus()
            End If
            ' The service lookup filters ST.CODEMPRESA and shows account number, closing date
            ' (format 103, dd/mm/yyyy) and the person responsible. The box is then filled with the
            ' NUMSERVICIO read back by key through Descripcion_Tabla, not with the lookup's
            ' display column.
            If Tecla = 42 Then
                Buscar_Tabla("SERVICIOFENNOBEX ST ", "RTRIM(ST.TIPOSOLICITUD)", "CODSERVICIOFENNOBEX", "ST.NUMSERVICIO", "Buscar Servicios de Fennobex", "ST.CODEMPRESA = ", , , "ST.NROCUENTA", "Cuenta Nro.", "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", "ST.RESPONSABLE", "Responsable")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox5.Tag = Campo_clave_tablas
                    Me.TextBox5.Text = Principal.funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX", Campo_clave_tablas, EmpCodigo)
                End If
                Tecla = 0
            End If
        End If
        If Tecla = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim Tecla As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(Tecla)) = 0 Then
            Tecla = 0
        Else
            ' Enter in the last box moves focus to Mostrar, so Enter can walk the whole form down
            ' to the button.
            If Tecla = 13 Then
                cmdMostrar.Focus()
            End If
            If Tecla = 42 Then
                ' Unlike TextBox5's lookup, this one names the key column with its ST alias and
                ' casts NUMSERVICIO to VARCHAR for the number column.
                Buscar_Tabla("SERVICIOFENNOBEX ST ", "RTRIM(ST.TIPOSOLICITUD)", "ST.CODSERVICIOFENNOBEX", "CAST(ST.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Fennobex", "ST.CODEMPRESA = ", , , "ST.NROCUENTA", "Cuenta Nro.", "CONVERT(VARCHAR(10), ST.FECHACIERRE, 103)", "Fecha cierre", "ST.RESPONSABLE", "Responsable")
                If Campo_clave_tablas <> 0 Then
                    Me.TextBox6.Tag = Campo_clave_tablas
                    Me.TextBox6.Text = Principal.funcion.Descripcion_Tabla("NUMSERVICIO", "SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX", Campo_clave_tablas, EmpCodigo)
                End If
                Tecla = 0
            End If
        End If
        If Tecla = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Up and Down cycle focus among the four boxes and wrap around: Down goes 3 to 4 to 5 to 6 and
    ''' back to 3, and Up from 3 goes to 6.
    ''' </summary>
    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Me.TextBox6.Focus() : e.Handled = True
            Case Keys.Down : Me.TextBox4.Focus() : e.Handled = True
        End Select
    End Sub
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Me.TextBox3.Focus() : e.Handled = True
            Case Keys.Down : Me.TextBox5.Focus() : e.Handled = True
        End Select
    End Sub
    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Me.TextBox4.Focus() : e.Handled = True
            Case Keys.Down : Me.TextBox6.Focus() : e.Handled = True
        End Select
    End Sub
    Private Sub TextBox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Me.TextBox5.Focus() : e.Handled = True
            Case Keys.Down : Me.TextBox3.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Runs after focus leaves the box; whatever message descripcion_rango returns is passed to
    ''' Principal.Mensaje, with Label6 as the label that receives the description.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Call Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox3, Label6, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub

    Private Sub TextBox4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox4.Validated
        Call Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox4, Label8, "NUMTIPOCOMPRO", "TIPOCOMPROBANTE", "DESCOMPROBANTE", EmpCodigo))
    End Sub

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' There is no description label for the service boxes, so a new Label that is not placed
        ' on the form is passed in, and whatever descripcion_rango writes to it is never shown.
        Dim label As New Windows.Forms.Label()
        Call Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox5, label, "NUMSERVICIO", "SERVICIOFENNOBEX", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim label As New Windows.Forms.Label()
        Call Principal.Mensaje(Principal.funcion.descripcion_rango(TextBox6, label, "NUMSERVICIO", "SERVICIOFENNOBEX", "NUMSERVICIO", EmpCodigo))
    End Sub

    Private Sub infPorNroServicioFennobex()

        ' The two empresa bounds are fixed at 1, and titulos becomes 1 or 0 from the "Título en
        ' Todas las Páginas" check box.
        Dim empInicio, empFin, titulos As Byte

        empInicio = 1
        empFin = 1

        If Me.FlatCheckBox1.Checked Then titulos = 1 Else titulos = 0

        Ver = New VerInformes
        reporte = New Reportes.InfServicioFennobex
        ' Passes the raw TextBox5 and TextBox6 text together with the condicion built by
        ' ArmarCondicion, so that step must run first.
        reporte.SetDataSource(informe.InfPorNroServicioFennobex(Me.TextBox5.Text, Me.TextBox6.Text, empInicio, empFin, condicion, titulos))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()
    End Sub

    ''' <summary>
    ''' Rejects only a reversed range when both ends are filled; an empty end, or two empty ends,
    ''' always passes. Val reads leading digits, so "50" and "20" give Desde 50 and Hasta 20, which
    ''' shows the message, focuses TextBox6 and returns False.
    ''' </summary>
    Public Function Validaciones() As Boolean
        Dim Desde As Double
        Dim Hasta As Double

        If Me.TextBox5.Text.Length <> 0 And Me.TextBox6.Text.Length <> 0 Then
            Desde = Val(Me.TextBox5.Text)
            Hasta = Val(Me.TextBox6.Text)

            If Hasta < Desde Then
                Call Principal.Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....")
                Me.TextBox6.Focus()
                Validaciones = False
                Return Validaciones
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Exactly one of the three branches can match, which gives a two-sided, lower-only or
    ''' upper-only bound; with both boxes empty, condicion stays empty. For example, "100" and "250"
    ''' give "AND ST.NUMSERVICIO &gt;= 100 AND ST.NUMSERVICIO &lt;= 250 ".
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""
        If Me.TextBox5.Text.Length <> 0 And Me.TextBox6.Text.Length <> 0 Then
            ' Each value passes through Val, and the resulting Double is formatted with
            ' InvariantCulture, so the SQL always gets a plain number with '.' as the decimal
            ' separator whatever the regional settings. Text such as "12abc" becomes 12.
            condicion = condicion & "AND ST.NUMSERVICIO >= " & Val(Me.TextBox5.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND ST.NUMSERVICIO <= " & Val(Me.TextBox6.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & " "
        End If
        If Me.TextBox5.Text.Length <> 0 And Me.TextBox6.Text.Length = 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO >= " & Val(Me.TextBox5.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & ""
        End If
        If Me.TextBox5.Text.Length = 0 And Me.TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND ST.NUMSERVICIO <= " & Val(Me.TextBox6.Text).ToString(System.Globalization.CultureInfo.InvariantCulture) & " "
        End If
    End Sub
End Class
