''' <summary>
''' Work orders of Fennobex: Nuevo imports a sheet through the PlanillaOrdenTrabajo dialog into
''' dtDetalle, Grabar stores its lines with the header codes typed above the grid, and the
''' navigation and search buttons show the stored orders one by one (dtCodigo holds their keys);
''' Modificar and Eliminar act on the order shown.
''' </summary>
Partial Public Class PlanillaOrdenTrabajoExcel
    Private OTFennobex As New SentOTFennobex.Orden
    Dim dtDescripcion As DataTable

    Private Sub PlanillaOrdenTrabajoExcel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Limpiar()
        ' The rights were given to the buttons before ShowDialog, so their state is left as it is.
        CargarDatos = True
        VerificarDatos()
        cmdNuevo.Focus()
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' 27 is Esc. KeyPreview is on, so this sees keys typed in any control.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then
            Me.Close()
        End If
    End Sub

    Private Sub Limpiar()
        ' The Tags hold the keys found by the Validated checks; 0 means none.
        TextBox1.Tag = 0 : TextBox1.Text = "" : Label13.Text = ""
        TextBox2.Tag = 0 : TextBox2.Text = "" : Label2.Text = ""
        TextBox3.Tag = 0 : TextBox3.Text = "" : Label36.Text = ""
        TextBox7.Tag = 0 : TextBox7.Text = "" : Label15.Text = ""
        TextBox8.Tag = 0 : TextBox8.Text = "" : Label23.Text = ""
        TextBox9.Tag = 0 : TextBox9.Text = "" : Label35.Text = ""
        TextBox10.Tag = 0 : TextBox10.Text = "" : Label24.Text = ""
        TextBox16.Tag = 0 : TextBox16.Text = "" : Label29.Text = ""
        TextBox18.Tag = 0 : TextBox18.Text = "" : Label32.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""
        TextBox11.Text = ""
        TextBox12.Text = ""
        TextBox13.Text = ""
        TextBox14.Text = ""
        TextBox15.Text = ""
        TextBox17.Text = ""
        TextBox19.Text = ""
        TextBox20.Text = ""
        TextBox21.Text = ""
        Fecha1.ResetText()
        Fecha2.ResetText()

        linea = 0
        estadoDetalle = 0
        MakeTableServicioFennobex()
        dgdetalle.TableStyles.Clear()
        dgdetalle.DataSource = Nothing
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Modificar()
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        BuscarXNumero()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        VerificarDatos()
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Position - 1
        AsignarDataBinds()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        VerificarDatos()
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Position + 1
        AsignarDataBinds()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        VerificarDatos()
        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub

    ''' <summary>
    ''' The dialog reads the sheet into its dtFennobex; its lines are copied into dtDetalle, which
    ''' has the same columns plus FechaContacto.
    ''' </summary>
    Private Sub Nuevo()
        Dim frmPlanilla As New PlanillaOrdenTrabajo
        Dim dRow As DataRow

        Limpiar()
        cmdGrabar.Enabled = True
        cmdGrabar.Text = "&Grabar"
        frmPlanilla.ShowDialog()

        For Each fila As DataRow In frmPlanilla.dtFennobex.Rows
            dRow = dtDetalle.NewRow
            For Each columna As DataColumn In frmPlanilla.dtFennobex.Columns
                dRow(columna.ColumnName) = fila(columna.ColumnName)
            Next
            dRow("FechaContacto") = ""
            dtDetalle.Rows.Add(dRow)
        Next

        MakeStyleDetalle()
        If dtDetalle.Rows.Count > 0 Then
            dgdetalle.DataSource = dtDetalle
            Mensaje("Se ingresaron correctamente " & dtDetalle.Rows.Count & " ordenes de trabajo", WinPopup1)
        Else
            dgdetalle.TableStyles.Clear()
            dgdetalle.DataSource = Nothing
        End If
        TextBox1.Focus()
    End Sub

    ' A grid with no data source gets an empty table when it gets or loses the focus, because Mono's
    ' DataGrid fails there unbound.
    Private Sub GrillaSinDatos(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgdetalle.Enter, dgdetalle.Leave
        If CType(sender, DataGrid).DataSource Is Nothing Then CType(sender, DataGrid).DataSource = New DataTable
    End Sub

    ''' <summary>
    ''' Branch and voucher type are required: the browse query joins the order to both.
    ''' </summary>
    Private Sub Grabar()
        If Val(TextBox1.Tag) = 0 Then
            Mensaje("Ingrese la sucursal", WinPopup1)
            TextBox1.Focus()
            Exit Sub
        End If
        If Val(TextBox2.Tag) = 0 Then
            Mensaje("Ingrese el tipo de comprobante", WinPopup1)
            TextBox2.Focus()
            Exit Sub
        End If
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Ingrese el detalle de las ordenes de trabajo", WinPopup1)
            cmdNuevo.Focus()
            Exit Sub
        End If

        ' The caption carries the mode, as in the other forms: Modificar sets "&Grabar Mod.".
        If cmdGrabar.Text = "&Grabar" Then
            If OTFennobex.Insertar(UsuCodigo, EmpCodigo, Val(TextBox1.Tag), Val(TextBox20.Text), dtDetalle, Val(TextBox2.Tag), Val(TextBox7.Tag), _
                                   Val(TextBox16.Tag), Val(TextBox10.Tag), Val(TextBox9.Tag), Val(TextBox8.Tag), Val(TextBox18.Tag), Fecha2.FechaDate) Then
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Exit Sub
            End If
        Else
            If OTFennobex.Modificar(Val(TextBox3.Tag), EmpCodigo, TextBox5.Text, TextBox20.Text, Fecha2.FechaCadena, dtDetalle) Then
                Mensaje("Registro Modificado", WinPopup1)
            Else
                Mensaje("Registro No se Modifico", WinPopup1)
                Exit Sub
            End If
        End If

        cmdGrabar.Enabled = False
        If cmdGrabar.Text = "&Grabar Mod." Then
            ' The order stays on screen, read again as stored.
            cmdGrabar.Text = "&Grabar"
            AsignarDataBindsBuscar()
        Else
            Limpiar()
            CargarDatos = True
            VerificarDatos()
        End If
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' Orden.Modificar stores the state, the contact date and the observation of the order on
    ''' screen, so those are the fields to change before Grabar. While a sheet is being entered
    ''' (Grabar enabled) TextBox3.Tag holds a code of the sheet, not of a stored order, so neither
    ''' Modificar nor Eliminar acts then.
    ''' </summary>
    Private Sub Modificar()
        If Val(TextBox3.Tag) <> 0 And Not cmdGrabar.Enabled Then
            cmdGrabar.Enabled = True
            cmdGrabar.Text = "&Grabar Mod."
            TextBox20.Focus()
        End If
    End Sub

    Private Sub Eliminar()
        If Val(TextBox3.Tag) <> 0 And Not cmdGrabar.Enabled Then
            Dim frmM As New frmMensaje
            frmM.lblMensaje.Text = "¿Está seguro de eliminar este registro?"
            frmM.ShowDialog()
            If frmM.DialogResult = Windows.Forms.DialogResult.Yes Then
                If OTFennobex.Eliminar(Val(TextBox3.Tag), dtDetalle, UsuCodigo, EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado", WinPopup1)
                Else
                    Mensaje("Registro no fue Eliminado", WinPopup1)
                End If
            End If
        End If
        cmdNuevo.Focus()
    End Sub

    Private Sub VerificarDatos()
        ' The order keys are read again only after a save or a search.
        If CargarDatos Then
            dtCodigo = OTFennobex.DsRecorrerCodigo(EmpCodigo)
            AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear() : Label13.DataBindings.Clear()
        TextBox2.DataBindings.Clear() : Label2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox7.DataBindings.Clear() : Label15.DataBindings.Clear()
        TextBox8.DataBindings.Clear() : Label23.DataBindings.Clear()
        TextBox9.DataBindings.Clear() : Label35.DataBindings.Clear()
        TextBox10.DataBindings.Clear() : Label24.DataBindings.Clear()
        TextBox16.DataBindings.Clear() : Label29.DataBindings.Clear()
        TextBox18.DataBindings.Clear() : Label32.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox14.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        TextBox19.DataBindings.Clear()
        TextBox20.DataBindings.Clear()
        TextBox21.DataBindings.Clear()
        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
    End Sub

    ''' <summary>
    ''' TextBox3.Tag takes the key of the order at the current position of dtCodigo.
    ''' </summary>
    Private Sub AsignarDataBinds()
        LimpiarDatabinds()
        TextBox3.DataBindings.Add(New Binding("Tag", dtCodigo, "CODORDENTRABAJO"))
        LimpiarDatabinds()
        AsignarDataBindsBuscar()
    End Sub

    ''' <summary>
    ''' Shows the order whose key is in TextBox3.Tag. The bindings are removed once they have
    ''' pushed their values, so the fields keep them; the grid then shows the order's line.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar()
        LimpiarDatabinds()

        dtDescripcion = OTFennobex.DsRecorrerDescripcion(Val(TextBox3.Tag))
        TextBox1.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSUCURSAL"))
        TextBox1.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSUCURSAL"))
        Label13.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSUCURSAL"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCOMPROBANTE"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOCOMPRO"))
        Label2.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOCOMPROBANTE"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMORDENTRABAJO"))
        TextBox20.DataBindings.Add(New Binding("Text", dtDescripcion, "ESTADO"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHARECLAMO"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHACONTACTO"))
        TextBox7.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTECNICO"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTECNICO"))
        Label15.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTECNICO"))
        TextBox21.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCUENTA"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NOMBRECLIENTE"))
        TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCLIENTE"))
        TextBox19.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCONTRATO"))
        TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "TELEFONO"))
        TextBox14.DataBindings.Add(New Binding("Text", dtDescripcion, "DIRECCION"))
        TextBox15.DataBindings.Add(New Binding("Text", dtDescripcion, "CIUDAD"))
        TextBox18.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPORECLAMO"))
        TextBox18.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPORECLAMO"))
        Label32.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPORECLAMO"))
        TextBox8.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODCELDA"))
        TextBox8.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMCELDA"))
        Label23.DataBindings.Add(New Binding("Text", dtDescripcion, "CELDA"))
        TextBox12.DataBindings.Add(New Binding("Text", dtDescripcion, "IPCLIENTE"))
        TextBox11.DataBindings.Add(New Binding("Text", dtDescripcion, "VLAN"))
        TextBox10.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSEGMENTO"))
        TextBox10.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSEGMENTO"))
        Label24.DataBindings.Add(New Binding("Text", dtDescripcion, "DESSEGMENTO"))
        TextBox9.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODPLANCLIENTE"))
        TextBox9.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMPLANCLIENTE"))
        Label35.DataBindings.Add(New Binding("Text", dtDescripcion, "PLANCLIENTE"))
        TextBox16.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODTIPOSERV"))
        TextBox16.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMTIPOSERV"))
        Label29.DataBindings.Add(New Binding("Text", dtDescripcion, "DESTIPOSERV"))
        TextBox5.DataBindings.Add(New Binding("Text", dtDescripcion, "OBSERVACION"))

        LimpiarDatabinds()
        CargarDetalle()
    End Sub
End Class
