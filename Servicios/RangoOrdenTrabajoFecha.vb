' Collects range filters for a work-order report and hands them to the report layer, while keeping
' the form's gradient colours and window state in ElriVo.xml. _Load runs AsignarEventos, Limpiar,
' Texto and then Configuraciones, which restores the saved state. _Closing writes that state back.
' Pressing Mostrar runs Validaciones, then ArmarCondicion, then infOrdenTrabajoFecha.
' ArmarCondicion resets the shared condicion text and fills it from the input ranges.
' infOrdenTrabajoFecha appends a state clause to it and passes it to informe.infOrdenTrabajoFecha.
' The resulting report opens in a new maximized VerInformes window.
Imports Reportes
Imports System.IO

Public Class RangoOrdenTrabajoFecha
    ''' <summary>
    ''' SQL filter text built from the form's inputs, where each clause begins with "AND ". Limpiar
    ''' and ArmarCondicion reset it to empty. infOrdenTrabajoFecha appends to it, so ArmarCondicion
    ''' has to run before that call.
    ''' </summary>
    Private condicion As String
    ''' <summary>
    ''' Colour names written back to ElriVo.xml when the form closes.
    ''' </summary>
    Private Color1 As String
    Private Color2 As String


    ''' <summary>
    ''' Color.Name gives a known colour's name or its hex ARGB text. That name is what gets saved,
    ''' and Configuraciones reads it back by name, or as hex ARGB text when it is not a known name.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Repaints at once so OnPaintBackground redraws the gradient with the newly picked
        ' colours.
        Me.Refresh()
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
    End Sub

    ''' <summary>
    ''' Replaces the default background with a diagonal gradient running from TopLeftColor at the
    ''' top-left corner to BottomRightColor at the bottom-right, stretched over the whole client
    ''' area. The base method is not called, so only the gradient is drawn.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim linBrush As Drawing.Brush = Nothing
        ' If the brush cannot be built or the fill fails, the empty Catch skips painting for that
        ' pass. This happens, for example, when the client area has zero width or height.
        Try
            linBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, _
                                                     TopLeftColor.Color, _
                                                     BottomRightColor.Color, _
                                                     Drawing2D.LinearGradientMode.ForwardDiagonal)

            e.Graphics.FillRectangle(linBrush, Me.ClientRectangle)
        Catch

        Finally
            ' The brush is disposed in Finally so its GDI+ resources are released on every paint,
            ' including one that failed inside the Try.
            If Not (linBrush Is Nothing) Then
                linBrush.Dispose()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' A resize alone would not redraw the whole gradient for the new size, so the form is
    ''' refreshed to recompute it across the full client rectangle.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the folder of the executing assembly. The file must exist and contain
    ''' configuration/Usuario, or Load throws and this method does not catch it. Entries are keyed
    ''' by form name: the bare name holds "1" for maximized, and Name+"Color1"/"Color2" hold colour
    ''' names.
    ''' </summary>
    Private Sub Configuraciones()
        ' Resolves ElriVo.xml in the same folder as the executing assembly's file, whatever the
        ' current working directory is.
        Dim mixAss As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim strPath As String = mixAss.Location
        Dim appPath As String = strPath
        appPath = System.IO.Path.GetDirectoryName(strPath)
        Dim fi As New IO.FileInfo(appPath + "\ElriVo.xml")
        Dim docXML As System.Xml.XmlDocument = New System.Xml.XmlDocument

        ' Cargamos el documento con el método Load.
        docXML.Load(fi.FullName)
        Dim nodo As System.Xml.XmlNode
        ' Goes through every child of configuration/Usuario. A later entry with the same key
        ' overrides an earlier one, because every node is checked.
        For Each nodo In docXML("configuration")("Usuario")
            If nodo.Name = "add" Then
                ' An add element without a key or value attribute makes GetNamedItem return
                ' Nothing, and the .Value access then throws.
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact text "1" restores Maximized. Any other value, such as "0" or
                    ' "", gives Normal.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                ' The colour keys are the form's Name with "Color1" or "Color2" added. For a form
                ' named RangoOrdenTrabajoFecha the key is RangoOrdenTrabajoFechaColor1, which
                ' feeds TopLeftColor.
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mirrors Configuraciones, but writes instead of reads. The file must already exist and
    ''' contain configuration/Usuario, or Load throws while the form is closing.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim mixAss As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim strPath As String = mixAss.Location
        Dim appPath As String = strPath
        appPath = System.IO.Path.GetDirectoryName(strPath)
        Dim fi As New IO.FileInfo(appPath + "\ElriVo.xml")
        Dim docXML As System.Xml.XmlDocument = New System.Xml.XmlDocument
        docXML.Load(fi.FullName)
        Dim nodo As System.Xml.XmlNode
        ' Only add entries already in the file are updated. A key that is missing is not created,
        ' so that setting is simply not saved.
        For Each nodo In docXML("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color1" Then
                    ' Color1 and Color2 hold whatever ColorChanged last stored, the colour names
                    ' taken from the pickers.
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString() + "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole file, including entries that belong to other forms, exactly as
        ' they were loaded.
        docXML.Save(fi.FullName)
    End Sub

    ''' <summary>
    ''' Attached to the form's KeyPress in Texto. Escape is character 27, which equals the numeric
    ''' value of Keys.Escape, so the comparison matches it and the form closes.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If tecla = System.Windows.Forms.Keys.Escape Then 'Presiono Escape
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to its defaults. Both branch boxes are prefilled with the current branch:
    ''' Tag gets the SucCodigo key, Text gets its number and the label gets its description, each
    ''' looked up for EmpCodigo. Both dates are set to today. The state radio buttons are not
    ''' touched, so the state filter chosen earlier survives a Limpiar.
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
        ' Selects Proceso, so by default ArmarCondicion filters on OT.FECHACONTACTO and
        ' infOrdenTrabajoFecha sends Tipo = 1.
        RadioButton2.Checked = True
        ' CheckBox1 is hidden in Texto, and this is the only place it is set, so Acuse stays 0
        ' through this form's own code.
        CheckBox1.Checked = True

        TextBox1.Tag = SucCodigo
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        TextBox2.Tag = SucCodigo
        TextBox2.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)
        Label4.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        ' ResetText above clears the date controls first, and then today's short date string is
        ' written into both.
        Fecha1.Text = Now.ToShortDateString
        Fecha2.Text = Now.ToShortDateString

        ' A checked FlatCheckBox1 becomes Titulo = 1 in infOrdenTrabajoFecha.
        FlatCheckBox1.Checked = True

        TextBox1.Focus()


    End Sub
    Private Sub Texto()
        Label1.Text = "Desde Sucursal"
        Label3.Text = "Hasta Sucursal"
        Label5.Text = "Desde Comprobante"
        Label7.Text = "Hasta Comprobante"
        Label9.Text = "Desde Número"
        Label10.Text = "Hasta Número"
        Label15.Text = "Desde Recepción por Técnico"
        Label17.Text = "Hasta Recepción por Técnico"
        Label19.Text = "Desde Fecha"
        Label20.Text = "Hasta Fecha"

        GroupBox1.Text = "Fecha"

        RadioButton1.Text = "Reclamo"
        RadioButton2.Text = "Proceso"

        FlatRadioButton1.Text = "Cancelados"
        FlatRadioButton3.Text = "Pendientes"
        FlatRadioButton4.Text = "Realizados"
        FlatRadioButton5.Text = "Todos"

        FlatRadioButton5.Checked = True

        CheckBox1.Text = "Detalle"
        CheckBox1.Visible = False

        FlatCheckBox1.Text = "Título en Todas las Páginas"

        cmdMostrar.Text = "&Mostrar"
        cmdLimpiar.Text = "&Limpiar"

        Tool1.SetToolTip(Me.cmdMostrar, "Muestra el informe")
        Tool1.SetToolTip(Me.cmdLimpiar, "Limpia los criterios del informe")

        AddHandler Me.KeyPress, AddressOf Salir

    End Sub
    ''' <summary>
    ''' Limpiar runs before Configuraciones, so the saved colours and window state are applied after
    ''' the fields have their defaults.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)

        Limpiar()


        Me.Texto()
        Configuraciones()


    End Sub

    Private Sub cmdMostrar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMostrar.Click
        ' ArmarCondicion is called only when every range passes, and it must run before
        ' infOrdenTrabajoFecha because it resets condicion before the state clause is appended.
        If Validaciones() = True Then
            ArmarCondicion()
            infOrdenTrabajoFecha()
        End If

    End Sub

    Private Sub cmdLimpiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLimpiar.Click
        Limpiar()
    End Sub

    ''' <summary>
    ''' Each range text box follows the same key rules. A character not found in StringCadena is
    ''' swallowed. Enter moves focus to the next field. "*" (code 42) runs a Buscar_Tabla lookup and
    ''' is itself swallowed. The Enter and "*" branches are only reached when those characters
    ''' appear in StringCadena.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)

        ' InStr returns 0 when the typed character is absent from StringCadena. Setting tecla to 0
        ' marks the key to be discarded further down.
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = System.Windows.Forms.Keys.Enter Then
                TextBox2.Focus()
            End If
            If tecla = 42 Then 'Presiono *
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "", "", "", "", "", "", "", "", "", "", "", "")
                ' A nonzero Campo_clave_tablas after the lookup is taken as a selection. The key
                ' goes into Tag, the number into Text and the description into the label. A zero
                ' leaves the box unchanged.
                If Campo_clave_tablas <> 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label2.Text = Campo_descripcion_tablas

                End If
                tecla = 0
            End If
        End If

        ' Setting Handled stops the text box from inserting the filtered character or the "*".
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as TextBox1: it is the upper branch bound, Enter moves on to the voucher type,
    ''' and its description goes into Label4.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = System.Windows.Forms.Keys.Enter Then
                TextBox3.Focus()
            End If
            If tecla = 42 Then 'Presiono *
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
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Lower voucher-type bound. The lookup runs over TIPOCOMPROBANTE, and NUMTIPOCOMPRO is the
    ''' number written into the box.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = System.Windows.Forms.Keys.Enter Then
                TextBox4.Focus()
            End If
            If tecla = 42 Then 'Presiono *
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox3.Tag = Campo_clave_tablas
                    TextBox3.Text = Campo_numero_tablas
                    Label6.Text = Campo_descripcion_tablas

                End If
                tecla = 0
            End If
        End If


        If tecla = 0 Then
            e.Handled = True
        End If

    End Sub

    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = System.Windows.Forms.Keys.Enter Then
                TextBox5.Focus()
            End If
            If tecla = 42 Then 'Presiono *
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Tipo de Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox4.Tag = Campo_clave_tablas
                    TextBox4.Text = Campo_numero_tablas
                    Label8.Text = Campo_descripcion_tablas

                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else

            If tecla = System.Windows.Forms.Keys.Enter Then
                TextBox6.Focus()
            End If
            If tecla = 42 Then 'Presiono *
                ' The lookup lists work orders joined to their voucher type and branch. Each row
                ' is shown as "number / voucher type PLAN = plan", with ISNULL turning a missing
                ' plan into "". The fourth argument, which other lookups use for the number
                ' column, is here the claim date formatted dd/mm/yyyy (SQL Server style 103). The
                ' later pairs are extra columns with their captions.
                Buscar_Tabla("ORDENTRABAJO OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL ", "CAST(OT.NUMORDENTRABAJO AS VARCHAR)+' / '+TC.NUMTIPOCOMPRO +' PLAN = ' + ISNULL(OT.PLANCLIENTE, '')", "CODORDENTRABAJO", "CONVERT(VARCHAR(10), OT.FECHARECLAMO, 103)", "Buscar Orden de Trabajo", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "RTRIM(OT.NOMBRECLIENTE)", "Cliente", "OT.NROCUENTA", "Nro. Cuenta", "RTRIM(OT.DIRECCION)", "Punto de Conexión", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox5.Tag = Campo_clave_tablas
                    ' Because the lookup's number slot holds a date here, the work-order number is
                    ' fetched again by key with Descripcion_Tabla instead of being read from
                    ' Campo_numero_tablas.
                    TextBox5.Text = funcion.Descripcion_Tabla("NUMORDENTRABAJO", "ORDENTRABAJO", "CODORDENTRABAJO", Campo_clave_tablas, EmpCodigo)

                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else

            ' Enter jumps straight to Fecha1, skipping the technician boxes, while the Down arrow
            ' in TextBox6_KeyDown goes to TextBox9.
            If tecla = System.Windows.Forms.Keys.Enter Then
                Fecha1.Focus()
            End If
            If tecla = 42 Then 'Presiono *
                ' Same join as TextBox5, but each row shows only the bare OT.NUMORDENTRABAJO.
                Buscar_Tabla("ORDENTRABAJO OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL ", "OT.NUMORDENTRABAJO ", "CODORDENTRABAJO", "CONVERT(VARCHAR(10), OT.FECHARECLAMO, 103)", "Buscar Orden de Trabajo", "OT.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "RTRIM(OT.NOMBRECLIENTE)", "Cliente", "OT.NROCUENTA", "Nro. Cuenta", "RTRIM(OT.DIRECCION)", "Punto de Conexión", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = funcion.Descripcion_Tabla("NUMORDENTRABAJO", "ORDENTRABAJO", "CODORDENTRABAJO", Campo_clave_tablas, EmpCodigo)

                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    Private Sub TextBox9_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox9.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else

            ' Lower technician bound. The lookup runs over OTTECNICO, with NUMTECNICO as the
            ' number and DESTECNICO as the description.
            If tecla = System.Windows.Forms.Keys.Enter Then
                TextBox10.Focus()
            End If
            If tecla = 42 Then 'Presiono *
                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Tecnico", "", "", "", "", "", "", "", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox9.Tag = Campo_clave_tablas
                    TextBox9.Text = Campo_numero_tablas
                    Label16.Text = Campo_descripcion_tablas

                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(tecla)) = 0 Then
            tecla = 0
        Else
            If tecla = System.Windows.Forms.Keys.Enter Then
                Fecha1.Focus()
            End If
            If tecla = 42 Then 'Presiono *
                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Tecnico", "", "", "", "", "", "", "", "", "", "", "", "")
                If Campo_clave_tablas <> 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                    Label18.Text = Campo_descripcion_tablas

                End If
                tecla = 0
            End If
        End If
        If tecla = 0 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Date boxes do no character filtering. Enter moves focus on, and "*" writes today's short
    ''' date. The "*" key is not marked Handled here.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)

        If tecla = System.Windows.Forms.Keys.Enter Then
            Fecha2.Focus()
        End If

        If tecla = 42 Then 'Presiono *
            Fecha1.Text = Now.ToShortDateString
        End If


    End Sub

    ''' <summary>
    ''' Enter from the last date sends focus to cmdMostrar, so one more Enter can trigger the
    ''' report.
    ''' </summary>
    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim tecla As Short
        tecla = Asc(e.KeyChar)

        If tecla = System.Windows.Forms.Keys.Enter Then
            Me.cmdMostrar.Focus()
        End If

        If tecla = 42 Then 'Presiono *
            Fecha2.Text = Now.ToShortDateString
        End If
    End Sub

    ''' <summary>
    ''' The Up and Down arrows move through a ring of fields: TextBox1 to TextBox6, then TextBox9,
    ''' TextBox10, Fecha1, Fecha2 and back to TextBox1. Handled stops the control's own arrow
    ''' behaviour.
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

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                ' Down from the last date wraps back to the first field.
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' When focus leaves a box, descripcion_rango resolves the typed number for EmpCodigo and fills
    ''' the paired label. Whatever text it returns is passed to Mensaje.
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

    Private Sub TextBox5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.Validated
        ' Work-order boxes have no description label on the form, so a throwaway Label is created
        ' to satisfy descripcion_rango.
        Dim etiqueta As New Label
        Mensaje(funcion.descripcion_rango(TextBox5, etiqueta, "NUMORDENTRABAJO", "ORDENTRABAJO", "NUMORDENTRABAJO", EmpCodigo))
    End Sub

    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Dim etiqueta As New Label
        Mensaje(funcion.descripcion_rango(TextBox6, etiqueta, "NUMORDENTRABAJO", "ORDENTRABAJO", "NUMORDENTRABAJO", EmpCodigo))
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        ' The column argument carries an extra RECEPCION = 1 condition ahead of NUMTECNICO. The
        ' same argument is used for both technician bounds.
        Mensaje(funcion.descripcion_rango(TextBox9, Label16, "RECEPCION = 1 AND NUMTECNICO", "OTTECNICO", "DESTECNICO", EmpCodigo))
    End Sub

    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.descripcion_rango(TextBox10, Label18, "RECEPCION = 1 AND NUMTECNICO", "OTTECNICO", "DESTECNICO", EmpCodigo))
    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' The date control supplies its own message text, which is passed to Mensaje.
        Mensaje(Fecha1.Mensaje, Nothing)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, Nothing)
    End Sub
    ''' <summary>
    ''' Maps the form's controls to report parameters, appends the state clause to condicion and
    ''' opens the report. It assumes ArmarCondicion has just rebuilt condicion, otherwise state
    ''' clauses would pile up across calls.
    ''' </summary>
    Private Sub infOrdenTrabajoFecha()

        Dim Tipo As Byte
        Dim Acuse As Byte
        Dim Titulo As Byte
        Dim Estado As String = Nothing

        ' Tipo 0 means Reclamo and 1 means Proceso, the same choice ArmarCondicion uses between
        ' FECHARECLAMO and FECHACONTACTO.
        If RadioButton1.Checked = True Then
            Tipo = 0
        Else
            Tipo = 1
        End If

        ' The flags are inverted relative to each other: a checked CheckBox1 gives Acuse 0, while
        ' a checked FlatCheckBox1 gives Titulo 1.
        If CheckBox1.Checked = True Then
            Acuse = 0
        Else
            Acuse = 1
        End If
        If FlatCheckBox1.Checked = True Then
            Titulo = 1
        Else
            Titulo = 0
        End If


        If FlatRadioButton3.Checked = True Then
            condicion = condicion & "AND OT.ESTADO = 0 "
            Estado = "P"
        End If

        If FlatRadioButton4.Checked = True Then
            condicion = condicion & "AND OT.ESTADO = 1 "
            Estado = "R"
        End If

        If FlatRadioButton5.Checked = True Then
            condicion = condicion & "AND OT.ESTADO >= 0 "
            Estado = "T"
        End If

        If FlatRadioButton1.Checked = True Then
            condicion = condicion & "AND OT.ESTADO = 2 "
            Estado = "C"
        End If


        ' A new viewer and a new report object are created on every call, so each Mostrar opens
        ' its own window.
        Ver = New VerInformes
        reporte = New Reportes.infOrdenTrabajoFecha
        ' The report data receives the branch and voucher-type descriptions from the labels. For
        ' technicians it gets both the typed numbers and their descriptions, plus both date
        ' strings and the flags, alongside the filter text.
        reporte.SetDataSource(informe.infOrdenTrabajoFecha(Label2.Text, Label4.Text, Label6.Text, Label8.Text, TextBox9.Text, TextBox10.Text, Label16.Text, Label18.Text, Fecha1.FechaCadena, Fecha2.FechaCadena, Tipo, Acuse, condicion, Estado, Titulo))
        Ver.MyCrystalReportViewer1.DisplayGroupTree = False
        Ver.MyCrystalReportViewer1.ReportSource = reporte
        Ver.WindowState = FormWindowState.Maximized
        Ver.Show()

    End Sub

    ''' <summary>
    ''' Checks each From/To pair only when both ends are filled. On the first reversed pair it shows
    ''' a message, focuses the To field and returns False. Branch, voucher type and technician are
    ''' compared as text. Work orders are compared numerically with Val, so 9 to 40 passes because
    ''' 40 &gt;= 9.
    ''' </summary>
    Public Function Validaciones() As Boolean
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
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
            If Val(TextBox6.Text) < Val(TextBox5.Text) Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox6.Focus()
                Return False
            End If
        End If
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length <> 0 Then
            If TextBox10.Text < TextBox9.Text Then
                Mensaje("El Hasta no puede ser menor al desde. Favor Verifique....", Nothing)
                TextBox10.Focus()
                Return False
            End If
        End If

        ' An empty FechaCadena is treated as no date, and the FechaDate values are compared only
        ' when both are present.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            If Fecha2.FechaDate < Fecha1.FechaDate Then
                Mensaje("La fecha desde debe ser Menor", Nothing)
                Fecha2.Focus()
                Return False
            End If
        End If


        Return True
    End Function

    ''' <summary>
    ''' For each pair: with both ends filled it adds a between-style pair of clauses, with only the
    ''' From filled a &gt;= clause, with only the To filled a &lt;= clause, and with neither it adds
    ''' nothing. The aliases S, TC, OT and OTT mean the text only fits a query that defines them.
    ''' </summary>
    Private Sub ArmarCondicion()
        condicion = ""

        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length <> 0 Then
            ' Single quotes in typed text are doubled so they stay inside the SQL literal. For
            ' example, TextBox1 "001" and TextBox2 "005" give AND S.NUMSUCURSAL >= '001' AND
            ' S.NUMSUCURSAL <= '005'.
            condicion = condicion & "AND S.NUMSUCURSAL >= '" + Replace(TextBox1.Text, "'", "''") + "' AND S.NUMSUCURSAL <= '" + Replace(TextBox2.Text, "'", "''") & "' "
        End If
        If TextBox1.Text.Length <> 0 And TextBox2.Text.Length = 0 Then
            condicion = condicion & "AND S.NUMSUCURSAL >= '" + Replace(TextBox1.Text, "'", "''") & "'"
        End If
        If TextBox1.Text.Length = 0 And TextBox2.Text.Length <> 0 Then
            condicion = condicion & "AND S.NUMSUCURSAL <= '" + Replace(TextBox2.Text, "'", "''") & "' "
        End If
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion & "AND TC.NUMTIPOCOMPRO >= '" + Replace(TextBox3.Text, "'", "''") + "' AND TC.NUMTIPOCOMPRO <= '" + Replace(TextBox4.Text, "'", "''") & "' "
        End If
        If TextBox3.Text.Length <> 0 And TextBox4.Text.Length = 0 Then
            condicion = condicion & "AND TC.NUMTIPOCOMPRO >= '" + Replace(TextBox3.Text, "'", "''") & "'"
        End If
        If TextBox3.Text.Length = 0 And TextBox4.Text.Length <> 0 Then
            condicion = condicion & "AND TC.NUMTIPOCOMPRO <= '" + Replace(TextBox4.Text, "'", "''") & "' "
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length <> 0 Then
            ' Work-order numbers go in unquoted, through Val, which reads the leading number and
            ' ignores what follows. For example, "12abc" to "40" gives AND OT.NUMORDENTRABAJO >=
            ' 12 AND OT.NUMORDENTRABAJO <= 40.
            condicion = condicion & "AND OT.NUMORDENTRABAJO >= " & Val(TextBox5.Text) & " AND OT.NUMORDENTRABAJO <= " & Val(TextBox6.Text) & " "
        End If
        If TextBox5.Text.Length <> 0 And TextBox6.Text.Length = 0 Then
            condicion = condicion & "AND OT.NUMORDENTRABAJO >= " & Val(TextBox5.Text) & ""
        End If
        If TextBox5.Text.Length = 0 And TextBox6.Text.Length <> 0 Then
            condicion = condicion & "AND OT.NUMORDENTRABAJO <= " & Val(TextBox6.Text) & " "
        End If
        ' Technician bounds filter on OTT.NUMTECNICO as quoted text, in the same way as branches.
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length <> 0 Then
            condicion = condicion & "AND OTT.NUMTECNICO >= '" + Replace(TextBox9.Text, "'", "''") + "' AND OTT.NUMTECNICO <= '" + Replace(TextBox10.Text, "'", "''") & "' "
        End If
        If TextBox9.Text.Length <> 0 And TextBox10.Text.Length = 0 Then
            condicion = condicion & "AND OTT.NUMTECNICO >= '" + Replace(TextBox9.Text, "'", "''") & "'"
        End If
        If TextBox9.Text.Length = 0 And TextBox10.Text.Length <> 0 Then
            condicion = condicion & "AND OTT.NUMTECNICO <= '" + Replace(TextBox10.Text, "'", "''") & "' "
        End If

        Dim fecha As String
        ' The date column follows the Reclamo/Proceso choice: claim date for Reclamo, contact date
        ' otherwise.
        If RadioButton1.Checked = True Then
            fecha = "OT.FECHARECLAMO"
        Else : fecha = "OT.FECHACONTACTO"
        End If

        ' Date strings are cast to DATETIME in SQL, so the server interprets the text that
        ' FechaCadena produces. Both bounds are inclusive.
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND " + fecha + " >= CAST('" + Replace(Fecha1.FechaCadena, "'", "''") & "' AS DATETIME) AND " + fecha + " <= CAST('" + Replace(Fecha2.FechaCadena, "'", "''") & "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena <> "" And Fecha2.FechaCadena = "" Then
            condicion = condicion & "AND " + fecha + " >= CAST('" + Replace(Fecha1.FechaCadena, "'", "''") & "' AS DATETIME) "
        End If
        If Fecha1.FechaCadena = "" And Fecha2.FechaCadena <> "" Then
            condicion = condicion & "AND " + fecha + " <= CAST('" + Replace(Fecha2.FechaCadena, "'", "''") & "' AS DATETIME) "
        End If
    End Sub


    Private Sub TextBox9_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.TextChanged

    End Sub

    Private Sub TextBox6_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.TextChanged

    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub

    Private Sub Fecha2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.TextChanged

    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub
End Class
