''' <summary>
''' Saving, changing and deleting Torvelix services (SentServicioTorvelix.Servicio) and storing
''' an imported sheet of them, read back by the class's own readers. Company 4405, codes
''' 440501.., service numbers 4405... The tables have the columns the form and the dialog build; amounts are the
''' text the form shows.
''' </summary>
Public Class ServicioTests
    Implements IClassFixture(Of ServicioTests.Datos)

    Private Const EMPRESA As Long = 4405
    Private Const DEPOSITO As Long = 440501

    ''' <summary>
    ''' Branch (the technician's depot), voucher types, technician, currency, products (440502 is
    ''' a decoder with serials) and the serials in stock of the depot (ESTADO 0).
    ''' </summary>
    Public Class Datos
        Public Sub New()
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", DEPOSITO, "SV1", "Deposito Servicios", EMPRESA)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,INSTALACION,CODEMPRESA", 440501, "SVI", "Instalacion", 1, EMPRESA)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,INSTALACION,CODEMPRESA", 440502, "OT", "Orden de Trabajo", 0, EMPRESA)
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,CODSUCURSALPERTENECE,CODEMPRESA", 440501, "SVT", "Tecnico Servicios", DEPOSITO, EMPRESA)
            Insertar("MONEDA", "CODMONEDA,NUMMONEDA,DESMONEDA,CODEMPRESA", 440501, "SVM", "Moneda Servicios", EMPRESA)
            Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODLINEA,ULTIMOCOSTO,CODEMPRESA", 440501, "SVCABLE", "Cable", 1, 3.5D, EMPRESA)
            Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODLINEA,ULTIMOCOSTO,CODEMPRESA", 440502, "SVDECO", "Decodificador", 2, 250D, EMPRESA)
            Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODLINEA,ULTIMOCOSTO,CODEMPRESA", 440503, "SVGRAMPA", "Grampa", 1, 0.5D, EMPRESA)
            Dim i As Integer
            For i = 1 To 5
                Insertar("EQUIPOSSTOCK", "CODEQUIPO,ESN,CODSUCURSAL,CODPRODUCTO,ESTADO", 440500 + i, "SV-" & "ABCDE".Substring(i - 1, 1), DEPOSITO, 440502, 0)
            Next
            Insertar("DETPC", "CODEMPRESA,CODSUCURSAL,CODCOMPROBANTE,IP,ULTIMO", EMPRESA, DEPOSITO, 440501, "10.44.5.1", 7)
        End Sub
    End Class

    ''' <summary>
    ''' Save: header, two equipment lines, the decoder's serial, extra material and a withdrawn
    ''' decoder whose serial the depot never had. Each reader gives back what the form passed; the
    ''' installed serial leaves the stock (ESTADO 1), the withdrawn one enters the depot (ESTADO 0).
    ''' </summary>
    <Fact>
    Public Sub Insertar_GrabaElServicioYLoLeenSusLectores()
        Dim sent As New SentServicioTorvelix.Servicio
        Assert.True(Grabar(sent, "440511", "", "SV-A", "SV-VIEJO"))
        Dim codigo As Long = Codigo_("440511")

        Dim cabecera As DataRow = sent.DsRecorrerDescripcion(codigo, EMPRESA).Rows(0)
        Assert.Equal("440511|SVT|SVI|SV1|SVM|7300|14/05/2032|10:30|15/05/2032|Juan Perez|Certifica|Instala|25000.00|Sin novedad", String.Join("|", cabecera("NUMERO"), cabecera("NUMTECNICO"), cabecera("NUMTIPOCOMPROBANTE"), cabecera("NUMSUCURSAL"), cabecera("NUMMONEDA"), CDec(cabecera("COTIZACION1")).ToString("0"), cabecera("FECSERVICIO"), CDate(cabecera("HORASERVICIO")).ToString("HH:mm"), cabecera("FECHACONFORMIDAD"), cabecera("CONFORME"), cabecera("CERTIFICADOR"), cabecera("INSTALADORA"), cabecera("VIATICO"), cabecera("OBSERVACION")))
        Assert.Equal("SVDECO 1 250,00|SVCABLE 20 1250,50", Lineas(sent.DsRecorrerDetalle(codigo)))
        Assert.Equal("SVGRAMPA 12 0,50", Lineas(sent.DsRecorrerMaterial(codigo)))
        Assert.Equal("SVDECO 1 0,00", Lineas(sent.DsRecorrerDetalleRetirados(codigo)))
        Assert.Equal("SV-A", Serie(sent.CargarIndoor(codigo)))
        Assert.Equal("SV-VIEJO", Serie(sent.CargarIndoorRetirados(codigo)))
        Assert.Equal("1 0", Estados("SV-A", "SV-VIEJO"))
        Assert.Equal(DEPOSITO, CLng(Valor("SELECT CODSUCURSAL FROM EQUIPOSSTOCK WHERE ESN = 'SV-VIEJO'")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM AUDITORIAMOVIMIENTO WHERE MODULO = 'Servicio Torvelix' AND NUMERO = '440511' AND ALTA = 1")))
    End Sub

    ''' <summary>
    ''' Modify and delete. The form reloads the serials, deletes one row and adds another: the
    ''' serial taken out goes back to stock and the new one leaves it. Deleting the service removes
    ''' every line and gives all its serials back (the withdrawn one returns to the client, ESTADO 1).
    ''' </summary>
    <Fact>
    Public Sub Modificar_Y_Eliminar_DevuelvenLasSeries()
        Dim sent As New SentServicioTorvelix.Servicio
        Assert.True(Grabar(sent, "440521", "", "SV-B", "SV-RETIRO"))
        Dim codigo As Long = Codigo_("440521")

        Dim indoor As DataTable = sent.CargarIndoor(codigo)
        indoor.Rows(0).Delete()
        Dim nueva As DataRow = indoor.NewRow
        nueva("LIN") = 2
        nueva("CODSERIEINDOOR") = 440504
        nueva("NUMSERIEINDOOR") = "SV-D"
        nueva("CODPRODUCTO") = "440502"
        indoor.Rows.Add(nueva)
        Dim seriesRetiradas As DataTable = sent.CargarIndoorRetirados(codigo)
        Assert.True(sent.Modificar(codigo, 440501, 0, 1, EMPRESA, DEPOSITO, 440501, 440501, "440521", New Date(2032, 5, 14, 10, 30, 0), 440502, "Ana Gomez", New Date(2032, 5, 15, 11, 0, 0), "Certifica", "Instala", "7300", "1", Material(), "0", "CTA-9", DEPOSITO, Detalle(), Retirados(), indoor, seriesRetiradas, "440502", "", "", 440501))
        Assert.Equal("Ana Gomez", sent.DsRecorrerDescripcion(codigo, EMPRESA).Rows(0)("CONFORME"))
        Assert.Equal("SV-D", Serie(sent.CargarIndoor(codigo)))
        Assert.Equal("SV-RETIRO", Serie(sent.CargarIndoorRetirados(codigo)))
        Assert.Equal("0 1 0", Estados("SV-B", "SV-D", "SV-RETIRO"))

        Assert.True(sent.Eliminar(codigo, "440521", "14/05/2032", "15/05/2032", 440501, Detalle(), DEPOSITO, 1, EMPRESA))
        Assert.DoesNotContain(codigo, From r As DataRow In sent.DsRecorrerCodigo(EMPRESA).Rows Select CLng(r("codservicio")))
        For Each tabla As String In New String() {"DETALLESERVICIO", "MATERIALADICIONAL", "RETIROMATERIALES", "SERVICIOANTELLSUBDETALLE", "RETIROMATERIALESSUBDETALLE"}
            Assert.Equal(0, CInt(Valor("SELECT COUNT(*) FROM " & tabla & " WHERE CODSERVICIO = " & codigo)))
        Next
        Assert.Equal("0 0 1", Estados("SV-B", "SV-D", "SV-RETIRO"))
        Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM AUDITORIAMOVIMIENTO WHERE MODULO = 'Servicio Torvelix' AND NUMERO = '440521'")))
    End Sub

    ''' <summary>
    ''' A number that is no number is taken from DETPC (last 7) for the terminal, skipping 8, which
    ''' a service already has, and DETPC keeps 9. A save that fails after its header was written
    ''' (an amount that is no number) leaves no service, no serial out of stock and DETPC as it was.
    ''' </summary>
    <Fact>
    Public Sub Insertar_NumeraPorTerminalYDeshaceLoQueFalla()
        Insertar("SERVICIOANTELL", "CODSERVICIO,CODEMPRESA,NUMSERVICIO", 440590, EMPRESA, 8)
        Dim sent As New SentServicioTorvelix.Servicio
        Assert.False(Grabar(sent, "", "x", "SV-C", "SV-FALLA"))
        Assert.Equal(7, CInt(Valor("SELECT ULTIMO FROM DETPC WHERE IP = '10.44.5.1'")))
        Assert.Equal(1, CInt(Valor("SELECT COUNT(*) FROM SERVICIOANTELL WHERE CODEMPRESA = 4405 AND NUMSERVICIO >= 8 AND NUMSERVICIO < 100")))
        Assert.Equal("0", Estados("SV-C"))
        Assert.Null(Valor("SELECT CODEQUIPO FROM EQUIPOSSTOCK WHERE ESN = 'SV-FALLA'"))

        Assert.True(Grabar(sent, "", "", "SV-C", "SV-OTRO"))
        Assert.Equal(9, CInt(Valor("SELECT ULTIMO FROM DETPC WHERE IP = '10.44.5.1'")))
        Assert.Equal("9", sent.DsRecorrerDescripcion(Codigo_("9"), EMPRESA).Rows(0)("NUMERO"))
    End Sub

    ''' <summary>
    ''' The tables the import dialog fills from a sheet (two services, the first with a
    ''' decoder and its serial) are stored as services of voucher type OT numbered by their OT,
    ''' in the technician's depot, lines at the product's last cost, the serial out of stock.
    ''' </summary>
    <Fact>
    Public Sub InsertarPlanilla_GrabaLosServiciosDeLaHoja()
        Dim cabecera As DataTable = Tabla("Lin,CodServicio,CodTecnico,CodSucursal,CodOT,OT,FechaServicio,Conforme,FechaConforme,Certificacion,Contrato,EmpInstaladora", _
            New Object() {1, "77", "440501", "440501", "0", "440561", CStr(New Date(2032, 6, 1)), DBNull.Value, CStr(New Date(2032, 6, 1)), "Cert 1", "CTA-61", DBNull.Value}, _
            New Object() {2, "78", "440501", "440501", "0", "440562", CStr(New Date(2032, 6, 2)), DBNull.Value, CStr(New Date(2032, 6, 2)), DBNull.Value, "CTA-62", DBNull.Value})
        Dim detalle As DataTable = Tabla("Lin,CodServicio,CodProducto,Cantidad", New Object() {1, "77", "440501", "30"}, New Object() {2, "77", "440502", "1"}, New Object() {3, "78", "440503", "4"})
        Dim indoor As DataTable = Tabla("Lin,CodServicio,CodProducto,ESN,CodEquipo", New Object() {1, "77", "440502", "SV-E", "440505"})
        Dim sent As New SentServicioTorvelix.Servicio

        Assert.Equal("Fueron insertados 2 servicios", sent.InsertarPlanilla(cabecera, detalle, indoor, 440501, 1, "7.300", "1", EMPRESA, "01/06/2032"))
        Dim primero As Long = Codigo_("440561")
        Dim fila As DataRow = sent.DsRecorrerDescripcion(primero, EMPRESA).Rows(0)
        Assert.Equal("OT|SVT|SV1|01/06/2032|Cert 1|7300", String.Join("|", fila("NUMTIPOCOMPROBANTE"), fila("NUMTECNICO"), fila("NUMSUCURSAL"), fila("FECSERVICIO"), fila("CERTIFICADOR"), CDec(fila("COTIZACION1")).ToString("0")))
        Assert.Equal("SVCABLE 30 3,50|SVDECO 1 250,00", Lineas(sent.DsRecorrerDetalle(primero)))
        Assert.Equal("SV-E", Serie(sent.CargarIndoor(primero)))
        Assert.Equal("1", Estados("SV-E"))
        Assert.Equal("SVGRAMPA 4 0,50", Lineas(sent.DsRecorrerDetalle(Codigo_("440562"))))
    End Sub

    ''' <summary>
    ''' Saves service numero as the form's Grabar does; cantidadMaterial "x" makes it fail after the
    ''' header. serie is installed, retirada withdrawn.
    ''' </summary>
    Private Function Grabar(ByVal sent As SentServicioTorvelix.Servicio, ByVal numero As String, ByVal cantidadMaterial As String, ByVal serie As String, ByVal retirada As String) As Boolean
        Dim adicional As DataTable = Material()
        If cantidadMaterial <> "" Then adicional.Rows(0)("CANTIDAD") = cantidadMaterial
        Dim codEquipo As Object = Valor("SELECT CODEQUIPO FROM EQUIPOSSTOCK WHERE ESN = '" & serie & "'")
        Dim indoor As DataTable = Tabla("LIN,CODSERIEINDOOR,NUMSERIEINDOOR,CODPRODUCTO,DESPRODUCTO,CANTIDAD", New Object() {1, CStr(codEquipo), serie, "440502", "Decodificador", "1"})
        Dim indoorRetirados As DataTable = Tabla("LIN,CODSERIEINDOOR,NUMSERIEINDOOR,CODPRODUCTO,DESPRODUCTO,CANTIDAD", New Object() {1, "0", retirada, "440502", "Decodificador", "1"})
        Return sent.Insertar(440501, 0, 1, EMPRESA, DEPOSITO, 440501, 440501, New Date(2032, 5, 14, 10, 30, 0), 440502, "Juan Perez", New Date(2032, 5, 15, 11, 0, 0), "Certifica", "Instala", "7300", "1", Detalle(), adicional, Retirados(), "10.44.5.1", indoor, indoorRetirados, "25000", "CTA-9", numero, DEPOSITO, "Sin novedad")
    End Function

    Private Shared Function Detalle() As DataTable
        Return Tabla("LIN,CODPRODUCTO,CodLinea,CODIGOBARRA,DESPRODUCTO,CODMONEDA,COSTO,CANTIDAD", New Object() {1, "440502", "2", "SVDECO", "Decodificador", 440501, "250,00", "1"}, New Object() {2, "440501", "1", "SVCABLE", "Cable", 440501, "1.250,50", "20"})
    End Function

    Private Shared Function Material() As DataTable
        Return Tabla("LIN,CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODMONEDA,COSTO,CANTIDAD", New Object() {1, 440503, "SVGRAMPA", "Grampa", 440501, "0,50", "12"})
    End Function

    Private Shared Function Retirados() As DataTable
        Return Tabla("LIN,CODPRODUCTO,CodLinea,CODIGOBARRA,DESPRODUCTO,CODMONEDA,COSTO,CANTIDAD", New Object() {1, "440502", "2", "SVDECO", "Decodificador", 440501, "", "1"})
    End Function

    Private Shared Function Tabla(ByVal columnas As String, ByVal ParamArray filas As Object()()) As DataTable
        Dim dt As New DataTable
        For Each columna As String In columnas.Split(","c)
            dt.Columns.Add(columna)
        Next
        For Each fila As Object() In filas
            dt.Rows.Add(fila)
        Next
        dt.AcceptChanges()
        Return dt
    End Function

    Private Shared Function Codigo_(ByVal numero As String) As Long
        Return CLng(Valor("SELECT CODSERVICIO FROM SERVICIOANTELL WHERE CODEMPRESA = 4405 AND NUMSERVICIO = " & numero))
    End Function

    Private Shared Function Lineas(ByVal dt As DataTable) As String
        Return String.Join("|", (From r As DataRow In dt.Rows Select r("CODIGOBARRA") & " " & CDec(r("CANTIDAD")).ToString("0") & " " & CDec(r("COSTO")).ToString("0.00")).ToArray())
    End Function

    Private Shared Function Serie(ByVal dt As DataTable) As String
        Return String.Join(",", (From r As DataRow In dt.Rows Select CStr(r("NUMSERIEINDOOR"))).ToArray())
    End Function

    Private Shared Function Estados(ByVal ParamArray series() As String) As String
        Return String.Join(" ", (From s In series Select CStr(Valor("SELECT ESTADO FROM EQUIPOSSTOCK WHERE ESN = '" & s & "'"))).ToArray())
    End Function
End Class
