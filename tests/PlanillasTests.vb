Imports System.Windows.Forms

''' <summary>
''' The two sheet imports driven through the forms (company 4427, codes 442701, numbers PL..):
''' the import dialog is answered as if the sheet had been read (Mono has no OleDb), then the
''' form's own save and browse run.
''' </summary>
Public Class PlanillasTests

    Private Const EMPRESA As Long = 4427

    Public Sub New()
        If Valor("SELECT COUNT(*) FROM SUCURSAL WHERE CODSUCURSAL = 442701") = 0 Then
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", 442701, "PL1", "Sucursal Planillas", EMPRESA)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,CODEMPRESA", 442701, "PLC", "Orden Planillas", EMPRESA)
            Insertar("TIPOSERVICIO", "CODTIPOSERV,NUMTIPOSERV,DESTIPOSERV,CODEMPRESA", 442701, "PLS", "Instalacion Planillas", EMPRESA)
        End If
    End Sub

    ''' <summary>
    ''' The rows of the sheet go from the import dialog into the form's detail (a trailing
    ''' empty row is dropped, empty cells come as "" and 0), Grabar, also after a click on a line,
    ''' stores them as one sheet and the form shows it back from the database; Buscar finds a
    ''' service of it by its number, and
    ''' Eliminar, confirmed, deletes the whole sheet.
    ''' </summary>
    <Fact>
    Public Sub ServiciosFennobex_GrabaBuscaYEliminaLaPlanillaImportada()
        Dim hoja As New DataTable
        For Each columna As String In New String() {"NumServicio", "TipoSolicitud", "RESPONSABLE", "NroCuenta", "ESTADO", "Conformidad"}
            hoja.Columns.Add(columna, GetType(String))
        Next
        hoja.Columns.Add("COSTOFIJO", GetType(Double))
        hoja.Columns.Add("FechaGestion", GetType(Date))
        hoja.Rows.Add("442711", "Instalacion", "Perez", "CTA-PL1", "Cerrado", "Conforme", 1500.5, New Date(2031, 3, 15))
        hoja.Rows.Add("442712", "Reparacion", "Gomez", Nothing, "Cerrado", Nothing, Nothing, New Date(2031, 3, 16))
        hoja.Rows.Add(Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

        Using p As New Pantallas(EMPRESA)
            p.Respuesta = Sub(f As Form)
                              If TypeOf f Is Servicios.PlanillaServicioFennobex Then
                                  Pantallas.Llamar(f, "CargarPlanilla", hoja)
                                  f.DialogResult = DialogResult.OK
                              End If
                          End Sub
            Dim form As New Servicios.ServiciosFENNOBEX
            form.Show()
            form.cmdNuevo.PerformClick()
            Pantallas.Llamar(form, "LinkLabel1_LinkClicked", form.LinkLabel1, New LinkLabelLinkClickedEventArgs(Nothing))
            Assert.Equal(2, form.dtDetalle.Rows.Count)
            Pantallas.Clic(form.dgDetalle)
            form.Fecha3.Text = "01/03/2031"
            form.Fecha2.Text = "31/03/2031"
            form.cmdGrabar.PerformClick()

            Assert.Empty(p.Mensajes)
            Dim lineas As DataRow() = form.dtDetalle.Select("", "NUMSERVICIO")
            Assert.Equal("442711|Instalacion|CTA-PL1|1500,50|Conforme|15/03/2031|01/03/2031|31/03/2031", Linea(lineas(0)))
            Assert.Equal("442712|Reparacion|0|0,00||16/03/2031|01/03/2031|31/03/2031", Linea(lineas(1)))

            p.Respuesta = Sub(f As Form) Elegir(f, "442712")
            form.cmdBuscar.PerformClick()
            Assert.Equal("442712|Reparacion|2", String.Join("|", form.TextBox2.Text, form.TextBox7.Text, form.dtDetalle.Rows.Count))
            p.Respuesta = Sub(f As Form) f.DialogResult = DialogResult.Yes
            ' A click takes the focus to the button first (Mono's grid fails on leaving when unbound).
            form.cmdEliminar.Select()
            form.cmdEliminar.PerformClick()
            Assert.Empty(p.Mensajes)
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM SERVICIOFENNOBEX WHERE CODEMPRESA = " & EMPRESA)))
        End Using
    End Sub

    ''' <summary>
    ''' A workbook path in the import dialog that cannot be opened shows the error and lists no
    ''' sheet; the dialog stays usable.
    ''' </summary>
    <Fact>
    Public Sub PlanillaOrdenTrabajo_LibroQueNoSeAbre_AvisaSinListarHojas()
        Using p As New Pantallas(EMPRESA)
            Dim form As New Servicios.PlanillaOrdenTrabajo
            form.Show()
            form.TextBox1.Text = IO.Path.Combine(IO.Path.GetTempPath, "no-existe.xlsx")
            Pantallas.Llamar(form, "TextBox1_Validated", form, EventArgs.Empty)
            Assert.Equal(1, p.Mensajes.Count)
            Assert.Equal(0, form.FlatComboBox1.Items.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Nuevo takes the orders of the sheet from the import dialog, the header codes are
    ''' checked as typed, Grabar stores each order and the form then browses them; Buscar finds one
    ''' by its number, Modificar changes its state and observation, and Eliminar, confirmed,
    ''' deletes it and shows the other.
    ''' </summary>
    <Fact>
    Public Sub OrdenTrabajoExcel_GrabaRecorreBuscaModificaYEliminaLasOrdenes()
        Using p As New Pantallas(EMPRESA)
            p.Respuesta = Sub(f As Form)
                              If TypeOf f Is Servicios.PlanillaOrdenTrabajo Then
                                  Dim planilla As DataTable = CType(f, Servicios.PlanillaOrdenTrabajo).dtFennobex
                                  planilla.Rows.Add(1, "", "PL-OT-1", "15/03/2031", "Sin senal", "Instalacion Planillas", "021 555", "Asuncion", "Celda 4", "Calle 1", "CTA-9", "Ana Planillas", "Plan 10", "Hogar")
                                  planilla.Rows.Add(2, "", "PL-OT-2", "16/03/2031", "Lento", "Instalacion Planillas", "021 556", "Luque", "Celda 5", "Calle 2", "CTA-8", "Luis Planillas", "Plan 20", "Empresa")
                                  f.DialogResult = DialogResult.OK
                              End If
                          End Sub
            Dim form As New Servicios.PlanillaOrdenTrabajoExcel
            form.Show()
            form.cmdNuevo.PerformClick()
            Assert.Equal(2, CType(Pantallas.Miembro(form, "dtDetalle"), DataTable).Rows.Count)
            form.TextBox1.Text = "PL1"
            Pantallas.Llamar(form, "TextBox1_Validated", form, EventArgs.Empty)
            form.TextBox2.Text = "PLC"
            Pantallas.Llamar(form, "TextBox2_Validated", form, EventArgs.Empty)
            form.cmdGrabar.PerformClick()

            Dim vistas As New List(Of String)
            vistas.Add(Orden(form))
            form.cmdSiguiente.PerformClick()
            vistas.Add(Orden(form))
            Assert.Empty(p.Mensajes)
            Assert.Equal("PL-OT-1|Sucursal Planillas|Orden Planillas|PLS|Ana Planillas|15/03/2031|PL-OT-1", vistas(0))
            Assert.Equal("PL-OT-2|Sucursal Planillas|Orden Planillas|PLS|Luis Planillas|16/03/2031|PL-OT-2", vistas(1))

            p.Respuesta = Sub(f As Form) Elegir(f, "PL-OT-1")
            form.cmdBuscar.PerformClick()
            Assert.Equal("PL-OT-1|Sucursal Planillas|Orden Planillas|PLS|Ana Planillas|15/03/2031|PL-OT-1", Orden(form))
            ' The user's rights enable these two (MDIBanda gives them before showing the form).
            form.cmdModificar.Enabled = True
            form.cmdEliminar.Enabled = True
            form.cmdModificar.PerformClick()
            form.TextBox20.Text = "1"
            form.TextBox5.Text = "REVISADO"
            form.cmdGrabar.PerformClick()
            Assert.Equal("PL-OT-1|1|REVISADO|REVISADO", String.Join("|", form.TextBox3.Text, form.TextBox20.Text, form.TextBox5.Text, Valor("SELECT OBSERVACION FROM ORDENTRABAJO WHERE NUMORDENTRABAJO = 'PL-OT-1'")))
            p.Respuesta = Sub(f As Form) f.DialogResult = DialogResult.Yes
            form.cmdEliminar.PerformClick()
            Assert.Empty(p.Mensajes)
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM ORDENTRABAJO WHERE NUMORDENTRABAJO = 'PL-OT-1'")))
            Assert.Equal("PL-OT-2", form.TextBox3.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The Fennobex form opens on the stored sheet (company 4428); after Nuevo a click in the emptied grid, and
    ''' one back in a field, leave the form working.
    ''' </summary>
    <Fact>
    Public Sub ServiciosFennobex_ClicEnLaGrillaVaciadaPorNuevo()
        Insertar("SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX,CODPLANILLAFENNOBEX,NUMSERVICIO,TIPOSOLICITUD,FECHAINICIO,FECHACIERRE,CODEMPRESA", 442801, 442801, 442811, "Instalacion", New Date(2031, 4, 1), New Date(2031, 4, 30), 4428)
        Insertar("SERVICIOFENNOBEX", "CODSERVICIOFENNOBEX,CODPLANILLAFENNOBEX,NUMSERVICIO,TIPOSOLICITUD,FECHAINICIO,FECHACIERRE,CODEMPRESA", 442802, 442801, 442812, "Reparacion", New Date(2031, 4, 1), New Date(2031, 4, 30), 4428)
        Using p As New Pantallas(4428)
            Dim form As New Servicios.ServiciosFENNOBEX
            form.Show()
            Assert.Equal(2, form.dtDetalle.Rows.Count)
            form.cmdNuevo.Select()
            form.cmdNuevo.PerformClick()
            Pantallas.Clic(form.dgDetalle)
            form.Fecha3.Focus()
            Assert.Equal(0, form.dtDetalle.Rows.Count)
            Assert.Empty(p.Mensajes)
        End Using
    End Sub

    ''' <summary>
    ''' After orders were imported, Nuevo with the import dialog cancelled empties the grid; a
    ''' click in it, and one back in a field, leave the form working.
    ''' </summary>
    <Fact>
    Public Sub OrdenTrabajoExcel_ClicEnLaGrillaVaciadaPorNuevoCancelado()
        Using p As New Pantallas(EMPRESA)
            Dim importar As Boolean = True
            p.Respuesta = Sub(f As Form)
                              If importar AndAlso TypeOf f Is Servicios.PlanillaOrdenTrabajo Then
                                  CType(f, Servicios.PlanillaOrdenTrabajo).dtFennobex.Rows.Add(1, "", "PL-OT-9", "15/03/2031", "Sin senal", "Instalacion Planillas", "021 555", "Asuncion", "Celda 4", "Calle 1", "CTA-9", "Ana Planillas", "Plan 10", "Hogar")
                                  f.DialogResult = DialogResult.OK
                              End If
                          End Sub
            Dim form As New Servicios.PlanillaOrdenTrabajoExcel
            form.Show()
            form.cmdNuevo.PerformClick()
            importar = False
            form.cmdNuevo.PerformClick()
            Pantallas.Clic(form.dgdetalle)
            form.TextBox1.Focus()
            Assert.Equal(0, CType(Pantallas.Miembro(form, "dtDetalle"), DataTable).Rows.Count)
            Assert.Equal(1, p.Mensajes.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Answers the lookup dialog as a user does: picks the row with the given number, Aceptar.
    ''' </summary>
    Private Sub Elegir(ByVal f As Form, ByVal numero As String)
        If Not TypeOf f Is Servicios.BuscadoresGrilla Then Exit Sub
        Dim buscador As Servicios.BuscadoresGrilla = f
        Dim filas As DataTable = buscador.DataGrid1.DataSource
        For i As Integer = 0 To filas.Rows.Count - 1
            If filas.Rows(i)("NUMERO").ToString = numero Then buscador.DataGrid1.CurrentRowIndex = i
        Next
        buscador.cmdAceptar.PerformClick()
    End Sub

    Private Function Linea(ByVal fila As DataRow) As String
        Return String.Join("|", fila("NUMSERVICIO"), fila("TipoSolicitud"), fila("NroCuenta"), CDec(fila("COSTOFIJO")).ToString("0.00"), fila("Conformidad"), fila("FechaGestion"), fila("FechaInicio"), fila("FechaCierre"))
    End Function

    ''' <summary>
    ''' The order on screen: number, branch, voucher type, service type, client, claim date, and
    ''' the order number of the grid's line.
    ''' </summary>
    Private Function Orden(ByVal form As Servicios.PlanillaOrdenTrabajoExcel) As String
        Dim detalle As DataTable = Pantallas.Miembro(form, "dtDetalle")
        Return String.Join("|", form.TextBox3.Text, form.Label13.Text, form.Label2.Text, form.TextBox16.Text, form.TextBox4.Text, form.Fecha1.Text, detalle.Rows(0)("NumOrdenTrabajo"))
    End Function
End Class
