' Loads one service record into the form through SentServicio and drives keyboard entry and
' printing for it. AsignarDataBinds takes the service code from dtCodigo, while
' AsignarDataBindsBuscar takes whatever code TextBox13 already holds. Both fetch dtDescripcion,
' bind the controls to it between two LimpiarDatabinds calls, and resolve nomImpresora, which
' ImprimirComprobante later uses or asks for again. Most KeyPress handlers share one pattern:
' characters absent from StringCadena are swallowed, Enter moves focus along a fixed chain of
' fields, and an asterisk opens Buscar_Tabla. The picked key, number and description come back
' through the Campo_*_tablas fields, and a zero key means nothing was picked.
Imports System.Drawing.Printing

Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Each control is bound to a column of the freshly fetched dtDescripcion. Several controls get
    ''' two bindings: Tag takes the CODxxx column and Text the NUMxxx column, while the neighbouring
    ''' label shows the description column.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        ' Binding TextBox13 first lets its Text pick up CODSERVICIO from dtCodigo's current row,
        ' and that text is the key passed to DsRecorrerDescripcion below, so the fetch must come
        ' after this line.
        TextBox13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtCodigo, "CODSERVICIO"))

        dtDescripcion.Rows.Clear()
        ' CLng(Val(...)) turns blank or non-numeric text into a number instead of throwing: ""
        ' gives 0 and "125abc" gives 125.
        dtDescripcion = SentServicio.DsRecorrerDescripcion(CLng(Val(TextBox13.Text)), EmpCodigo)

        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESSUCURSAL"))

        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMTIPOCOMPROBANTE"))
        Label25.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))

        TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODORDENTRABAJO"))
        TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMORDENTRABAJO"))
        TxtMoneda10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "VIATICO"))

        TextBox16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "OBSERVACION"))

        ' Tag is an Object, so the comparison is late-bound; a zero branch key falls back to
        ' SucCodigo so that the printer lookup below always has a branch to filter on.
        If TextBox1.Tag = 0 Then TextBox1.Tag = SucCodigo
        ' The printer row in DETPC is chosen by branch, voucher type and machine IP. The condition
        ' text ends at the IP column and IpMaquina is passed as the value. This line reads
        ' TextBox2.Tag, so it must stay after the CODCOMPROBANTE binding and the branch fallback
        ' above. An empty result makes ImprimirComprobante prompt later.
        nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)

        TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMERO"))

        TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CONFORME"))
        TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CERTIFICADOR"))
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "INSTALADORA"))
        Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECSERVICIO"))

        Fecha2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHACONFORMIDAD"))
        DateTimePicker1.DataBindings.Add(New System.Windows.Forms.Binding("Value", dtDescripcion, "HORASERVICIO"))
        DateTimePicker2.DataBindings.Add(New System.Windows.Forms.Binding("Value", dtDescripcion, "HORACONFORMIDAD"))

        TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODTECNICO"))
        TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMTECNICO"))
        Label15.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESTECNICO"))

        Label18.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NOMBRECLIENTE"))
        Label19.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DIRECCION"))
        Label20.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "TELEFONO"))
        Label21.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NROCUENTA"))

        TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))
        ' DecimalMoneda runs after the currency key in TextBox6.Tag is bound and before the two
        ' rate boxes are bound.
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION2"))

        ' Each money box is handed its own freshly bound text through TextoSQL once all three are
        ' bound.
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)

        ' The detail, material and indoor loads run only when actualizaDetalle is True; otherwise
        ' only the header fields above are refreshed.
        If actualizaDetalle = True Then
            CargarDetalle()
            Cargarmaterial()
            CargarIndoorBinds()
            CargarIndoorRetiradosBinds()
            CargarDetalleRetirados()
        End If
        Panel2.Visible = True
        ' The technician's depot branch is read from OTTECNICO using TextBox7.Tag, so this must
        ' follow the CODTECNICO binding. Label2 then shows that branch's number and description,
        ' each trimmed and joined by two spaces: "3" and "Centro" give "3  Centro".
        CodTecnicoDeposito = funcion.Descripcion_Tabla("CODSUCURSALPERTENECE", "OTTECNICO", "CODTECNICO", TextBox7.Tag, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("(RTRIM(NUMSUCURSAL)+'  ' + RTRIM(DESSUCURSAL))", "SUCURSAL", "CODSUCURSAL", CodTecnicoDeposito, EmpCodigo)
        ' The closing LimpiarDatabinds pairs with the call at the start of the method.
        LimpiarDatabinds()

    End Sub
    ''' <summary>
    ''' Follows the same sequence as AsignarDataBinds, except that TextBox13 is not bound to
    ''' dtCodigo. The service code must already be in TextBox13.Text, and a blank box fetches with
    ''' code 0.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal parametro_busqueda As Long)
        LimpiarDatabinds()

        dtDescripcion.Rows.Clear()
        dtDescripcion = SentServicio.DsRecorrerDescripcion(CLng(Val(TextBox13.Text)), EmpCodigo)

        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        TextBox1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label13.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESSUCURSAL"))

        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMTIPOCOMPROBANTE"))
        Label25.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))

        TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODORDENTRABAJO"))
        TextBox10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMORDENTRABAJO"))
        TxtMoneda10.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "VIATICO"))

        TextBox16.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "OBSERVACION"))

        If TextBox1.Tag = 0 Then TextBox1.Tag = SucCodigo
        ' Here the branch key goes through Val before being concatenated into the condition;
        ' otherwise the printer lookup matches AsignarDataBinds.
        nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & Val(TextBox1.Tag) & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP ", IpMaquina, EmpCodigo)

        TextBox14.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMERO"))

        TextBox3.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CONFORME"))
        TextBox4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "CERTIFICADOR"))
        TextBox5.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "INSTALADORA"))
        Fecha1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECSERVICIO"))

        Fecha2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "FECHACONFORMIDAD"))
        DateTimePicker1.DataBindings.Add(New System.Windows.Forms.Binding("Value", dtDescripcion, "HORASERVICIO"))
        DateTimePicker2.DataBindings.Add(New System.Windows.Forms.Binding("Value", dtDescripcion, "HORACONFORMIDAD"))

        TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODTECNICO"))
        TextBox7.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMTECNICO"))
        Label15.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESTECNICO"))

        Label18.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NOMBRECLIENTE"))
        Label19.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DIRECCION"))
        Label20.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "TELEFONO"))
        Label21.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NROCUENTA"))

        TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Tag", dtDescripcion, "CODMONEDA"))
        TextBox6.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "NUMMONEDA"))
        Label4.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "DESMONEDA"))
        DecimalMoneda()
        TxtMoneda1.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION1"))
        TxtMoneda2.DataBindings.Add(New System.Windows.Forms.Binding("Text", dtDescripcion, "COTIZACION2"))

        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        TxtMoneda2.TextoSQL(TxtMoneda2.Text)
        TxtMoneda10.TextoSQL(TxtMoneda10.Text)

        If actualizaDetalle = True Then
            CargarDetalle()
            Cargarmaterial()
            CargarIndoorBinds()
            CargarIndoorRetiradosBinds()
            CargarDetalleRetirados()
        End If
        Panel2.Visible = True
        ' Depends on TextBox7.Tag having been set by the CODTECNICO binding above.
        CodTecnicoDeposito = funcion.Descripcion_Tabla("CODSUCURSALPERTENECE", "OTTECNICO", "CODTECNICO", TextBox7.Tag, EmpCodigo)
        Label2.Text = funcion.Descripcion_Tabla("(RTRIM(NUMSUCURSAL)+'  ' + RTRIM(DESSUCURSAL))", "SUCURSAL", "CODSUCURSAL", CodTecnicoDeposito, EmpCodigo)
        LimpiarDatabinds()

    End Sub


    ''' <summary>
    ''' Asks for confirmation with frmMensaje and prints only on Yes. It first ensures nomImpresora
    ''' holds a printer name, then sends the work order report straight to that printer.
    ''' </summary>
    Private Sub ImprimirComprobante()
        Dim f As New frmMensaje
        f.lblMensaje.Text = "Desea imprimir este Comprobante"
        f.ShowDialog()
        If f.DialogResult = Windows.Forms.DialogResult.Yes Then
            ' The loop runs only while no printer name is known. Each OK re-runs the same DETPC
            ' lookup with the current branch and voucher keys and tests the name with
            ' PrinterSettings.IsValid. An invalid name is reset to "" so the loop asks again, and
            ' Cancel leaves the loop. A name already found at load time skips this validity test.
            While nomImpresora = ""
                Mensaje("No ha seleccionado una impresora", Nothing)
                If MsgBox("Ingrese un nombre de impresora... Seleccione OK para imprimir", MsgBoxStyle.Critical + MsgBoxStyle.OkCancel, "Impresión de Comprobante") = MsgBoxResult.Ok Then
                    nomImpresora = funcion.Descripcion_Tabla("IMPRESORA", "DETPC", "CODSUCURSAL = " & TextBox1.Tag & " AND CODCOMPROBANTE = " & TextBox2.Tag & " AND IP", IpMaquina, EmpCodigo)
                    Dim pruebaImpresora As New PrintDocument()
                    pruebaImpresora.PrinterSettings.PrinterName = nomImpresora
                    If Not pruebaImpresora.PrinterSettings.IsValid Then
                        Mensaje("La impresora especificada no es válida", Nothing)
                        nomImpresora = ""
                    End If
                    ' The test PrintDocument is disposed on each pass, whether the name was valid
                    ' or not.
                    pruebaImpresora.Dispose()
                Else
                    Exit While
                End If
            End While
            ' An empty name here means the user cancelled the loop.
            If nomImpresora = "" Then
                Mensaje("Comprobante no impreso", Nothing)
            Else
                Mensaje("Imprimiendo Comprobante", Nothing)
                Ver = New VerInformes
                reporte = New Reportes.impOrdenTrabajo()
                ' The report data is keyed on TextBox13.Tag, not on its Text.
                reporte.SetDataSource(informe.ImpOrdenTrabajo(CLng(Val(TextBox13.Tag))))
                reporte.PrintOptions.PrinterName = nomImpresora
                ' Prints one copy, not collated; a start and end page of 0 prints all pages.
                reporte.PrintToPrinter(1, False, 0, 0)
            End If
        Else
            Mensaje("Comprobante no impreso", Nothing)
        End If
        ' The dialog is disposed on every path, after its DialogResult has been read.
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Keys the branch field: filters characters, moves on with Enter and opens the branch search
    ''' with an asterisk.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' KeyAscii is set to 0 to mark a key for discarding; the last line turns that into
        ' e.Handled.
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Enter moves to TextBox2 but is not zeroed, so the key still reaches TextBox1.
            If KeyAscii = 13 Then
                TextBox2.Focus()
            End If
            ' The search opens only when the box is editable; on a read-only box the asterisk
            ' passes through to the control.
            If KeyAscii = 42 And TextBox1.ReadOnly = False Then
                ' The filter offers only branches whose CODSUCURSALPERTENECE is above 1.
                Buscar_Tabla("SUCURSAL", "DESSUCURSAL", "CODSUCURSAL", "NUMSUCURSAL", "Buscar Sucursal", "CODSUCURSALPERTENECE > 1 AND CODEMPRESA = ", "", "", "", "", "", "", "", "", "", "", "")
                ' A zero key means the search was closed without a choice, and the current values
                ' stay.
                If Not Campo_clave_tablas = 0 Then
                    TextBox1.Tag = Campo_clave_tablas
                    TextBox1.Text = Campo_numero_tablas
                    Label13.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Unlike TextBox1, Enter is zeroed here, so it never reaches the control.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox10.Focus()
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                ' Voucher type search; the choice fills the key, number and Label25 description.
                Buscar_Tabla("TIPOCOMPROBANTE", "DESCOMPROBANTE", "CODCOMPROBANTE", "NUMTIPOCOMPRO", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                    Label25.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter copies a non-blank order number into TextBox14; text of only spaces leaves
                ' TextBox14 unchanged.
                If TextBox10.Text.Trim <> "" Then TextBox14.Text = TextBox10.Text
                Fecha1.Focus()
            End If
            If KeyAscii = 42 And TextBox10.ReadOnly = False Then
                ' The search excludes orders with ESTADO 2 and adds FECHACONTACTO as a column
                ' titled "Fecha de Contacto". Only the Tag and Text of TextBox10 are filled.
                Buscar_Tabla("ORDENTRABAJO", "NOMBRECLIENTE", "CODORDENTRABAJO", "NUMORDENTRABAJO", "Buscar Orden de Trabajo", " ESTADO <> 2 AND CODEMPRESA = ", "", "", "FECHACONTACTO", "Fecha de Contacto", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox10.Tag = Campo_clave_tablas
                    TextBox10.Text = Campo_numero_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The date handlers do not filter through StringCadena and never set Handled, so every key
    ''' reaches the control. An asterisk shows the control's Mensaje text.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            Fecha2.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TxtMoneda10.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Enter moves on to the technician field. The asterisk shows Fecha2's Mensaje text.
    ''' </summary>
    Private Sub TXTMONEDA10_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda10.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If KeyAscii = 13 Then
            TextBox7.Focus()
        End If
        If KeyAscii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Enter moves to TextBox4 and is discarded.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox4.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub


    ''' <summary>
    ''' Enter moves to TextBox5 but is not zeroed, so it reaches TextBox4.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox5.Focus()
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox5.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox6.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Currency search; the choice fills TextBox6 and Label4 only. DecimalMoneda is not called from
    ''' this handler.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda1.Focus()
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("MONEDA", "DESMONEDA", "CODMONEDA", "NUMMONEDA", "Buscar Moneda", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    Label4.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Technician search over OTTECNICO; Enter moves on to TextBox3.
    ''' </summary>
    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TextBox3.Focus()
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("OTTECNICO", "DESTECNICO", "CODTECNICO", "NUMTECNICO", "Buscar Recepción", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox7.Tag = Campo_clave_tablas
                    TextBox7.Text = Campo_numero_tablas
                    Label15.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Product search matched by CODIGOBARRA, with the description written to TextBox8; Enter moves
    ''' to TxtMoneda3.
    ''' </summary>
    Private Sub TextBox11_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox11.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                TxtMoneda3.Focus()
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox11.Tag = Campo_clave_tablas
                    TextBox11.Text = Campo_numero_tablas
                    TextBox8.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    Private Sub TextBox12_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox12.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                ' Enter on an empty TextBox12 ends entry: focus goes to cmdGrabar if it is
                ' enabled, otherwise to cmdNuevo. Enter on a filled box moves to TxtMoneda5.
                If TextBox12.Text = "" Then
                    If cmdGrabar.Enabled = True Then
                        cmdGrabar.Focus()
                    Else
                        cmdNuevo.Focus()
                    End If
                Else
                    TxtMoneda5.Focus()
                End If
                KeyAscii = 0
            End If
            If KeyAscii = 42 Then
                ' Same product search as TextBox11, but the description goes to TextBox9.
                Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")
                If Not Campo_clave_tablas = 0 Then
                    TextBox12.Tag = Campo_clave_tablas
                    TextBox12.Text = Campo_numero_tablas
                    TextBox9.Text = Campo_descripcion_tablas
                End If
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter leads to Fecha1, the same target TextBox10 uses after copying its number here.
    ''' </summary>
    Private Sub TextBox14_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox14.KeyPress
        Dim KeyAscii As Short = CShort(Asc(e.KeyChar))
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then
                Fecha1.Focus()
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub
End Class
