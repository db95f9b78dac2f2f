Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms

''' <summary>
''' The Torvelix services form driven through its own code: a service entered and saved, shown
''' again by browsing, modified and deleted. Company 4409, codes 440901.., the OT number 4409001.
''' </summary>
Public Class ServicioTorvelixTests
    Implements IClassFixture(Of ServicioTorvelixTests.Datos)

    Private Const EMPRESA As Long = 4409

    ''' <summary>
    ''' The technician's depot (branch SV9), voucher type OT with its default material (the cable),
    ''' currency with today's rate, technician, work order, products with stock in the depot (440902
    ''' is a decoder of the serial line 440902) and two decoders in stock.
    ''' </summary>
    Public Class Datos
        Public Sub New()
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODSUCURSALPERTENECE,CODEMPRESA", 440901, "SV9", "Cuadrilla Sur", 440901, EMPRESA)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,INSTALACION,CODEMPRESA", 440901, "OT", "Orden de Trabajo", 0, EMPRESA)
            Insertar("MONEDA", "CODMONEDA,NUMMONEDA,DESMONEDA,DECIMALES,PRIORIDAD,CODEMPRESA", 440901, "GS9", "Guaranies", 0, 1, EMPRESA)
            Insertar("COTIZACION", "CODCOTIZACION,CODMONEDA,FECHA,COTIZACION1VENTA,COTIZACION2VENTA,CODEMPRESA", 440901, 440901, Date.Today, 1, 1, EMPRESA)
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,CODSUCURSALPERTENECE,CODEMPRESA", 440901, "T9", "Tecnico Sur", 440901, EMPRESA)
            Insertar("ORDENTRABAJO", "CODORDENTRABAJO,NUMORDENTRABAJO,NOMBRECLIENTE,NROCUENTA,ESTADO,CODEMPRESA", 440901, "4409001", "Ana Rojas", "CTA-4409", 0, EMPRESA)
            Insertar("IVA", "CODIVA,NUMIVA,DESIVA,CODEMPRESA", 440901, "10", "IVA", EMPRESA)
            Insertar("MATERIALESSERVICIOS", "CODMATERIAL,CODCOMPROBANTE,VERIFICAPRODUCTOS,CODEMPRESA", 440901, 440901, 1, EMPRESA)
            Insertar("MATERIALESSERVICIOSDETALLE", "CODMATERIAL,CODPRODUCTO", 440901, 440901)
            Dim producto As Object() = New Object() {440901, "CABLE9", "Cable", 440901, 3500D, 440902, "DECO9", "Decodificador", 440902, 250000D, 440903, "GRAMPA9", "Grampa", 440901, 300D}
            Dim i As Integer
            For i = 0 To 14 Step 5
                Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODLINEA,ULTIMOCOSTO,COSTOPP,CODIVA,CODMONEDA,PRODUCTOACTIVO,CODEMPRESA", producto(i), producto(i + 1), producto(i + 2), producto(i + 3), producto(i + 4), producto(i + 4), 440901, 440901, 1, EMPRESA)
                Insertar("PRODUCTOSUCURSAL", "CODPRODUCTO,CODSUCURSAL,CANTIDAD,CODEMPRESA", producto(i), 440901, 50, EMPRESA)
            Next
            Insertar("EQUIPOSSTOCK", "CODEQUIPO,ESN,CODSUCURSAL,CODPRODUCTO,ESTADO", 440901, "T9-A", 440901, 440902, 0)
            Insertar("EQUIPOSSTOCK", "CODEQUIPO,ESN,CODSUCURSAL,CODPRODUCTO,ESTADO", 440902, "T9-B", 440901, 440902, 0)
        End Sub
    End Class

    ''' <summary>
    ''' As a user runs it: Nuevo (today's rate comes with the default currency), the header,
    ''' the voucher type's default material (the cable), a decoder with its serial, extra material
    ''' (a product typed but not added is not deleted for it) and a withdrawn decoder; Grabar; the
    ''' service shown again by browsing, its grids usable; modified and shown again; deleted, its
    ''' serial back in stock.
    ''' </summary>
    <Fact>
    Public Sub Servicio_SeGrabaSeMuestraSeModificaYSeElimina()
        Using p As New Pantallas(EMPRESA)
            p.Respuesta = Sub(f As Form)
                              If Pantallas.Texto(f).EndsWith("?") Then f.DialogResult = DialogResult.Yes
                          End Sub
            Servicios.Principal.INDOOR = 440902
            Dim form As New Servicios.ServicioTorvelix
            form.Show()
            form.cmdNuevo.PerformClick()
            Assert.Equal("GS9 1", form.TextBox6.Text & " " & form.TxtMoneda1.Text)
            Campo(form, form.TextBox1, "SV9")
            Campo(form, form.TextBox2, "OT")
            Assert.Equal("CABLE9", Lineas(Pantallas.Miembro(form, "dtDetalle")))
            Campo(form, form.TextBox10, "4409001")
            form.TextBox14.Text = "4409001"
            Campo(form, form.TextBox7, "T9")
            form.DateTimePicker1.Value = Date.Today.AddHours(9.5)
            form.TxtMoneda10.Text = "15000"
            form.TextBox3.Text = "ANA ROJAS"
            form.TextBox4.Text = "CERTIFICA"
            form.TextBox5.Text = "INSTALA"
            form.TextBox16.Text = "SIN NOVEDAD"

            Campo(form, form.TextBox11, "DECO9")
            Pantallas.Llamar(form, "AgregarDetalle")
            Campo(form, form.TextBox19, "T9-A")
            Campo(form, form.TextBox12, "GRAMPA9")
            form.TxtMoneda5.Text = "4"
            Pantallas.Llamar(form, "AgregarMaterial")
            Campo(form, form.TextBox12, "CABLE9")
            Pantallas.Llamar(form, "borrar4_Click", form.borrar4, EventArgs.Empty)
            Campo(form, form.TextBox17, "DECO9")
            form.TxtMoneda11.Text = "1"
            Pantallas.Llamar(form, "AgregarDetalleRetirados")
            form.TextBox18.Text = "T9-VIEJO"
            Pantallas.Llamar(form, "CargarIndoorRetirado")
            form.cmdGrabar.PerformClick()
            Assert.Equal("Registro guardado correctamente", form.WinPopup1.WinPopupMensaje)
            Assert.Equal("1", CStr(Valor("SELECT ESTADO FROM EQUIPOSSTOCK WHERE ESN = 'T9-A'")))

            form.cmdUltimo.PerformClick()
            Assert.Equal("4409001|SV9|T9|ANA ROJAS|CERTIFICA|INSTALA|GS9|1|15.000|SIN NOVEDAD|Ana Rojas|CTA-4409|09:30", Cabecera(form))
            Assert.Equal("CABLE9,DECO9 T9-A|GRAMPA9 4|DECO9 T9-VIEJO", Detalle(form))
            form.DgMaterial.Select(0)
            form.DGEquiposRetirados.Select(0)
            form.dgIndoor.Select(0)
            form.DgIndoorRetirado.Select(0)

            form.cmdModificar.PerformClick()
            form.TextBox3.Text = "LUIS ROJAS"
            Campo(form, form.TextBox12, "CABLE9")
            form.TxtMoneda5.Text = "2"
            Pantallas.Llamar(form, "AgregarMaterial")
            form.cmdGrabar.PerformClick()
            Assert.Equal("Registro Modificado", form.WinPopup1.WinPopupMensaje)
            form.cmdPrimero.PerformClick()
            Assert.Equal("4409001|SV9|T9|LUIS ROJAS|CERTIFICA|INSTALA|GS9|1|15.000|SIN NOVEDAD|Ana Rojas|CTA-4409|09:30", Cabecera(form))
            Assert.Equal("CABLE9,DECO9 T9-A|GRAMPA9 4,CABLE9 2|DECO9 T9-VIEJO", Detalle(form))

            form.cmdEliminar.PerformClick()
            Assert.Null(Valor("SELECT CODSERVICIO FROM SERVICIOANTELL WHERE NUMSERVICIO = 4409001"))
            Assert.Equal("0", CStr(Valor("SELECT ESTADO FROM EQUIPOSSTOCK WHERE ESN = 'T9-A'")))
            Assert.Equal(New String() {"Registro Eliminado"}, p.Mensajes)
        End Using
    End Sub

    ''' <summary>
    ''' A service without technician is refused with the form's message and nothing is saved.
    ''' </summary>
    <Fact>
    Public Sub Grabar_SinTecnicoNoGraba()
        Using p As New Pantallas(EMPRESA)
            Dim form As New Servicios.ServicioTorvelix
            form.Show()
            form.cmdNuevo.PerformClick()
            Campo(form, form.TextBox1, "SV9")
            form.TextBox14.Text = "4409002"
            form.TextBox4.Text = "CERTIFICA"
            form.cmdGrabar.PerformClick()
            Assert.Equal("Ingrese un tecnico encargado", form.WinPopup1.WinPopupMensaje)
            Assert.Null(Valor("SELECT CODSERVICIO FROM SERVICIOANTELL WHERE NUMSERVICIO = 4409002"))
        End Using
    End Sub

    ''' <summary>
    ''' Letters typed into the equipment quantity (an amount box) are refused, so leaving it checks
    ''' the quantity that stays; and after Nuevo a click in each emptied grid (detail,
    ''' material, withdrawn equipment) leaves the form working.
    ''' </summary>
    <Fact>
    Public Sub CantidadConLetrasYClicEnLasGrillasVacias_NoTerminanElPrograma()
        Using p As New Pantallas(EMPRESA)
            Dim form As New Servicios.ServicioTorvelix
            form.Show()
            form.cmdNuevo.PerformClick()
            Campo(form, form.TextBox1, "SV9")
            Campo(form, form.TextBox11, "GRAMPA9")
            Pantallas.Teclear(form.TxtMoneda3, "abc")
            Assert.Equal("1", form.TxtMoneda3.Text)
            Pantallas.Llamar(form, "TxtMoneda3_Validated", form.TxtMoneda3, EventArgs.Empty)
            Assert.Empty(p.Mensajes)

            form.cmdNuevo.PerformClick()
            For Each grilla As DataGrid In New DataGrid() {form.dgDetalle, form.DgMaterial, form.DGEquiposRetirados}
                form.TextBox1.Focus()
                Pantallas.Clic(grilla)
            Next
            Assert.Empty(p.Mensajes)
        End Using
    End Sub

    ''' <summary>
    ''' Browsing from a service with a withdrawn decoder (441001) to one without (441002), of
    ''' company 4410, empties the withdrawn grid; a click in it, then in a field, leaves the form
    ''' working, and so does Ctrl+N (Nuevo) with the focus in that grid, then a field.
    ''' </summary>
    <Fact>
    Public Sub ClicEnLaGrillaVaciadaAlRecorrer_NoTerminaElPrograma()
        Dim servicio As Long
        For servicio = 441001 To 441002
            Insertar("SERVICIOANTELL", "CODSERVICIO,NUMSERVICIO,CODEMPRESA,CODSUCURSAL,CODCOMPROBANTE,CODTECNICO,CODMONEDA,FECHASERVICIO,FECHACONFORMIDAD", servicio, servicio, 4410, 440901, 440901, 440901, 440901, Date.Today, Date.Today)
        Next
        Insertar("RETIROMATERIALES", "CODSERVICIO,LINEANUMERO,CODPRODUCTO,CANTIDAD,COSTO", 441001, 1, 440902, 1, 250000D)
        Using p As New Pantallas(4410)
            Dim form As New Servicios.ServicioTorvelix
            form.Show()
            form.cmdPrimero.PerformClick()
            form.Button1.PerformClick()
            Assert.Equal(1, form.BindingContext(form.DGEquiposRetirados.DataSource).Count)
            form.cmdSiguiente.PerformClick()
            Assert.Equal("441002", form.TextBox14.Text)
            Pantallas.Clic(form.DGEquiposRetirados)
            form.TextBox16.Focus()
            Assert.Empty(p.Mensajes)
            form.DGEquiposRetirados.Focus()
            Pantallas.Llamar(form, "_KeyDown", form, New KeyEventArgs(Keys.Control Or Keys.N))
            form.TextBox16.Focus()
        End Using
    End Sub

    ''' <summary>
    ''' F9 searches the services of the company by the client's name; the one chosen (441102, of
    ''' company 4411, while 441101 is shown) is loaded.
    ''' </summary>
    <Fact>
    Public Sub F9_BuscaElServicioYLoMuestra()
        Dim servicio As Long
        For servicio = 441101 To 441102
            Insertar("SERVICIOANTELL", "CODSERVICIO,NUMSERVICIO,CODEMPRESA,CODSUCURSAL,CODCOMPROBANTE,CODTECNICO,CODMONEDA,NOMBRECONFORMIDADCLIE,FECHASERVICIO,FECHACONFORMIDAD", servicio, servicio, 4411, 440901, 440901, 440901, 440901, "Cliente " & servicio, Date.Today, Date.Today)
        Next
        Using p As New Pantallas(4411)
            p.Respuesta = Sub(f As Form)
                              If TypeOf f Is Servicios.BuscadoresGrilla Then
                                  CType(f, Servicios.BuscadoresGrilla).TextBox1.Text = "Cliente 441102"
                                  CType(f, Servicios.BuscadoresGrilla).cmdAceptar.PerformClick()
                              End If
                          End Sub
            Dim form As New Servicios.ServicioTorvelix
            form.Show()
            form.cmdPrimero.PerformClick()
            Pantallas.Llamar(form, "_KeyDown", form, New KeyEventArgs(Keys.F9))
            Assert.Equal("441102 Cliente 441102", form.TextBox14.Text & " " & form.TextBox3.Text)
        End Using
    End Sub

    ''' <summary>
    ''' After Nuevo and an equipment line the form closes (its close box, and Esc in browse mode).
    ''' </summary>
    <Fact>
    Public Sub ConUnaLinea_SeCierra()
        Using p As New Pantallas(EMPRESA)
            Dim form As New Servicios.ServicioTorvelix
            form.Show()
            form.cmdNuevo.PerformClick()
            Campo(form, form.TextBox1, "SV9")
            Campo(form, form.TextBox11, "GRAMPA9")
            Pantallas.Llamar(form, "AgregarDetalle")
            form.Close()
            Assert.True(form.IsDisposed)
        End Using
    End Sub

    ''' <summary>
    ''' Shown and closed at once: no dialog, although the blank form has no date for the exchange
    ''' rate. In edit mode Esc asks once, and No keeps the edit.
    ''' </summary>
    <Fact>
    Public Sub CerrarAlAbrirYEscEnEdicion_PreguntanUnaVez()
        Using p As New Pantallas(EMPRESA)
            Dim form As New Servicios.ServicioTorvelix
            form.Show()
            form.Close()
            Assert.Empty(p.Mensajes)

            p.Respuesta = Sub(f As Form)
                              If Pantallas.Texto(f).EndsWith("?") Then p.Mensajes.Add(Pantallas.Texto(f)) : f.DialogResult = DialogResult.No
                          End Sub
            form = New Servicios.ServicioTorvelix
            form.Show()
            form.cmdNuevo.PerformClick()
            Pantallas.Teclear(form.TextBox1, ChrW(27))
            Assert.Equal(New String() {"¿Desea cancelar la operación?"}, p.Mensajes)
            Assert.True(form.cmdCancelar.Enabled)
        End Using
    End Sub

    ''' <summary>Types a value into a field and leaves it, as Enter or a click does.</summary>
    Private Shared Sub Campo(ByVal form As Form, ByVal caja As TextBox, ByVal texto As String)
        caja.Text = texto
        Pantallas.Llamar(form, caja.Name & "_Validated", caja, EventArgs.Empty)
    End Sub

    Private Shared Function Cabecera(ByVal f As Servicios.ServicioTorvelix) As String
        Return String.Join("|", f.TextBox14.Text, f.TextBox1.Text, f.TextBox7.Text, f.TextBox3.Text, f.TextBox4.Text, f.TextBox5.Text, f.TextBox6.Text, f.TxtMoneda1.Text, f.TxtMoneda10.Text, f.TextBox16.Text, f.Label18.Text, f.Label21.Text, f.DateTimePicker1.Value.ToString("HH:mm"))
    End Function

    ''' <summary>Equipment lines and installed serials | extra material | withdrawn lines and serials.</summary>
    Private Shared Function Detalle(ByVal f As Servicios.ServicioTorvelix) As String
        Return Lineas(Pantallas.Miembro(f, "dtDetalle")) & " " & Series(Pantallas.Miembro(f, "detIndoor")) & "|" & Lineas(Pantallas.Miembro(f, "dtMaterial")) & "|" & Lineas(Pantallas.Miembro(f, "dtEquiposRetirados")) & " " & Series(Pantallas.Miembro(f, "detIndoorRetirados"))
    End Function

    Private Shared Function Lineas(ByVal dt As DataTable) As String
        Return String.Join(",", (From r As DataRow In dt.Rows Where r.RowState <> DataRowState.Deleted Select CStr(r("CODIGOBARRA")) & If(CDec(r("CANTIDAD")) = 1, "", " " & CDec(r("CANTIDAD")).ToString("0"))).ToArray())
    End Function

    Private Shared Function Series(ByVal dt As DataTable) As String
        Return String.Join(",", (From r As DataRow In dt.Rows Select CStr(r("NUMSERIEINDOOR"))).ToArray())
    End Function
End Class
