''' <summary>
''' Report data (Reportes.ReportesTorvelix): each function is called with condicion built the way
''' its screen builds it, over a few rows of its own (codes 7301..7303, services 873001..873010,
''' March 2031), and must list exactly the rows the criteria pick, in the report's order.
''' </summary>
Public Class ReportesTests
    Implements IClassFixture(Of ReportesTests.Datos)

    ''' <summary>
    ''' xUnit creates a new ReportesTests for each test, so each test gets its own ReportesTorvelix.
    ''' The rows come from Datos, which is built once before the first test and shared by all of
    ''' them.
    ''' </summary>
    Private informe As New Reportes.ReportesTorvelix

    ''' <summary>
    ''' A date criterion in the form the screens append it, with dd/MM/yyyy text running from the
    ''' first second of 1 March to the last second of 31 March 2031. It keeps 873001 (5 March) and
    ''' 873002 (10 March) and drops 873003 (2 April).
    ''' </summary>
    Private Const MARZO_SA As String = "AND SA.FECHASERVICIO >= CAST('01/03/2031 00:00:00 ' AS DATETIME) AND SA.FECHASERVICIO <= CAST('31/03/2031 23:59:59 ' AS DATETIME) "

    ''' <summary>
    ''' Branches RP1/RP2, vouchers RPA/RPB, technicians, types, plans, claims; three services
    ''' (873001 RP1 05/03, 873002 RP2 10/03 blank conformity, 873003 RP1 April) with material lines,
    ''' and three Fennobex services (873001 and 873003 linked, 873010 only in Fennobex).
    ''' </summary>
    Public Class Datos
        ''' <summary>
        ''' Each Insertar call names the table and its columns, comma separated, followed by one
        ''' value for each column in that order.
        ''' </summary>
        Public Sub New()
            ' Every date below is an offset from this one. AddDays(n) is day n+1 of March, and
            ' AddMonths(1) moves into April, which is outside every March range used.
            Dim marzo As New Date(2031, 3, 1)
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", 7301, "RP1", "Reportes Norte", 1)
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", 7302, "RP2", "Reportes Sur", 1)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,CODEMPRESA", 7301, "RPA", "Servicio A", 1)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,CODEMPRESA", 7302, "RPB", "Servicio B", 1)
            Insertar("ZONA", "CODZONA,NUMZONA,DESZONA,CODEMPRESA", 7301, "RPZ", "Zona Reportes", 1)
            ' The descriptions run opposite to the codes: Zamora for RPT1, Alvarez for RPT2. The
            ' plans and claim types below do the same with Zeta and Alfa, so alphabetical and
            ' numeric order give reversed lists.
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,RECEPCION,CODSUCURSALPERTENECE,CODZONA,CODEMPRESA", 7301, "RPT1", "Zamora Rep", 0, 7301, 7301, 1)
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,RECEPCION,CODSUCURSALPERTENECE,CODZONA,CODEMPRESA", 7302, "RPT2", "Alvarez Rep", 1, 7302, 7301, 1)
            Insertar("TIPOSERVICIO", "CODTIPOSERV,NUMTIPOSERV,DESTIPOSERV,CODEMPRESA", 7301, "RPS1", "Instalacion Rep", 1)
            Insertar("TIPOSERVICIO", "CODTIPOSERV,NUMTIPOSERV,DESTIPOSERV,CODEMPRESA", 7302, "RPS2", "Reparacion Rep", 1)
            Insertar("PLANCLIENTES", "CODPLANCLIENTE,NUMPLANCLIENTE,DESPLANCLIENTE,CODEMPRESA", 7301, "RPP1", "Zeta plan Rep", 1)
            Insertar("PLANCLIENTES", "CODPLANCLIENTE,NUMPLANCLIENTE,DESPLANCLIENTE,CODEMPRESA", 7302, "RPP2", "Alfa plan Rep", 1)
            Insertar("TIPORECLAMO", "CODTIPORECLAMO,NUMTIPORECLAMO,DESTIPORECLAMO,CODEMPRESA", 7301, "RPR1", "Zeta reclamo Rep", 1)
            Insertar("TIPORECLAMO", "CODTIPORECLAMO,NUMTIPORECLAMO,DESTIPORECLAMO,CODEMPRESA", 7302, "RPR2", "Alfa reclamo Rep", 1)
            Const OT As String = "CODORDENTRABAJO,NUMORDENTRABAJO,CODTIPOSERV,CODSUCURSAL,CODCOMPROBANTE,CODTECNICO,NOMBRECLIENTE,ESTADO,FECHARECLAMO,FECHACONTACTO,CODEMPRESA"
            ' Order 7301 is pending (ESTADO 0) and was claimed 5 March 10:00. Order 7302 has
            ' ESTADO 1 and was claimed 2 March. Order 7303 is pending but was claimed 10 April.
            ' Sorting the March claims by date therefore puts 7302 before 7301.
            Insertar("ORDENTRABAJO", OT, 7301, "7301", 7301, 7301, 7301, 7301, "Cliente Uno", 0, marzo.AddDays(4).AddHours(10), marzo.AddDays(5), 1)
            Insertar("ORDENTRABAJO", OT, 7302, "7302", 7302, 7302, 7302, 7302, "Cliente Dos", 1, marzo.AddDays(1), marzo.AddMonths(1), 1)
            Insertar("ORDENTRABAJO", OT, 7303, "7303", 7301, 7301, 7301, 7301, "Cliente Tres", 0, marzo.AddMonths(1).AddDays(9), marzo.AddMonths(1).AddDays(10), 1)
            ' This is the only order detail line, for order 7301, and it is what the Pendientes
            ' call returns as Detalle.
            Insertar("ORDENTRABAJODETALLE", "CODORDENTRABAJO,DESORDENDETALLE,CODEMPRESA", 7301, "Sin senal", 1)
            Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODEMPRESA", 7301, "RPX1", "Cable Rep", 1)
            Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODEMPRESA", 7302, "RPX2", "Modem Rep", 1)
            Const SA As String = "CODSERVICIO,CODEMPRESA,CODSUCURSAL,CODCOMPROBANTE,NUMSERVICIO,CODTECNICO,CODORDENTRABAJO,VIATICO,NOMBRECONFORMIDADCLIE,FECHASERVICIO,FECHACONFORMIDAD"
            ' Service 873001 uses branch, voucher, technician and order 7301, with VIATICO 10. It
            ' was done 5 March 18:30 and signed by Ana Rep on 6 March 09:00.
            Insertar("SERVICIOANTELL", SA, 7301, 1, 7301, 7301, 873001, 7301, 7301, 10D, "Ana Rep", marzo.AddDays(4).AddHours(18.5), marzo.AddDays(5).AddHours(9))
            ' Service 873002 has branch RP2, voucher RPB, technician RPT2 and order 7302. Its
            ' conformity name is a single space, which is the blank case, and its conformity date
            ' is 11 March 08:00.
            Insertar("SERVICIOANTELL", SA, 7302, 1, 7302, 7302, 873002, 7302, 7302, 0D, " ", marzo.AddDays(9).AddHours(8), marzo.AddDays(10).AddHours(8))
            ' Service 873003 repeats the RP1 codes of 873001 but falls in April (service 2 April,
            ' conformity 3 April), so only criteria without dates reach it.
            Insertar("SERVICIOANTELL", SA, 7303, 1, 7301, 7301, 873003, 7301, 7301, 0D, "Luis Rep", marzo.AddMonths(1).AddDays(1), marzo.AddMonths(1).AddDays(2))
            Const DS As String = "CODSERVICIO,LINEANUMERO,CODPRODUCTO,CANTIDAD,COSTO"
            ' Service 873001 gets two lines, 2 × 5 = 10 and 1 × 100 = 100. Together with the 1 × 5
            ' of additional material and its VIATICO of 10, they add up to 125, the COSTOTORVELIX
            ' the cost tests expect.
            Insertar("DETALLESERVICIO", DS, 7301, 1, 7301, 2D, 5D)
            Insertar("DETALLESERVICIO", DS, 7301, 2, 7302, 1D, 100D)
            ' Service 7302 (873002) gets one line of 3 × 5, and service 7303 (873003) gets one
            ' line of 1 × 100.
            Insertar("DETALLESERVICIO", DS, 7302, 1, 7301, 3D, 5D)
            Insertar("DETALLESERVICIO", DS, 7303, 1, 7302, 1D, 100D)
            Insertar("MATERIALADICIONAL", "CODSERVICIO,CODPRODUCTO,CANTIDAD,COSTO", 7301, 7301, 1D, 5D)
            Const ST As String = "CODSERVICIOFENNOBEX,CODPLANILLAFENNOBEX,CODSERVICIO,NUMSERVICIO,FECHAGESTION,FECHACIERRE,COSTOFIJO,CODEMPRESA"
            ' Sheet 7301 holds this row, linked to service 7301 (873001), managed 4 March, closed
            ' 5 March, with fixed cost 150.
            Insertar("SERVICIOFENNOBEX", ST, 7301, 7301, 7301, 873001, marzo.AddDays(3), marzo.AddDays(4), 150D, 1)
            ' This row has no linked Torvelix service; it is the case that ST.CODSERVICIO IS NULL
            ' selects. It is also on sheet 7301, managed 8 March and closed 9 March.
            Insertar("SERVICIOFENNOBEX", ST, 7302, 7301, Nothing, 873010, marzo.AddDays(7), marzo.AddDays(8), 80D, 1)
            ' This row is linked to 873003 on sheet 7302, but it is managed 1 April and closed 2
            ' April, so every March range on FECHAGESTION or FECHACIERRE drops it.
            Insertar("SERVICIOFENNOBEX", ST, 7303, 7302, 7303, 873003, marzo.AddMonths(1), marzo.AddMonths(1).AddDays(1), 90D, 1)
        End Sub
    End Class

    ''' <summary>
    ''' The join text and the last argument choose the crossing: an inner join on the service code,
    ''' or a left outer join on the service number.
    ''' </summary>
    <Fact>
    Public Sub CostoFennobexVsTorvelix_SigueElCruceElegido()
        ' The range covers branches RP1 to RP2 and numbers 873001 to 873003, and the March range
        ' then drops 873003.
        Dim condicion As String = "AND S.NUMSUCURSAL >= 'RP1' AND S.NUMSUCURSAL <= 'RP2' AND SA.NUMSERVICIO >= '873001' AND SA.NUMSERVICIO <= '873003' " & MARZO_SA
        ' En TORVELIX y FENNOBEX: only the March service linked to Fennobex, with both costs.
        Dim ds As DataSet = informe.CostoFennobexVsTorvelix("Norte", "Sur", "", "", "873001", "873003", "01/03/2031", "31/03/2031", 1, 1, condicion, 0, "INNER JOIN SERVICIOFENNOBEX ST ON SA.CODSERVICIO = ST.CODSERVICIO", 0)
        ' Only 873001 survives the inner join, because 873002 has no Fennobex row and 873003 is
        ' outside March.
        Assert.Equal("873001", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Equal("125", Lista(ds.Tables("Servicios"), "COSTOTORVELIX"))
        Assert.Equal("150", Lista(ds.Tables("Servicios"), "COSTOFENNOBEX"))
        ' The header echoes the first argument, the "from" branch description.
        Assert.Equal("Norte", CStr(ds.Tables("Encabezado").Rows(0)("SUCURSALDESDE")))
        ' Solo en TORVELIX: every March service, Fennobex side empty where there is none.
        ds = informe.CostoFennobexVsTorvelix("Norte", "Sur", "", "", "873001", "873003", "01/03/2031", "31/03/2031", 1, 1, condicion, 0, " LEFT OUTER JOIN SERVICIOFENNOBEX ST ON ST.NUMSERVICIO = SA.NUMSERVICIO ", 1)
        ' The left outer join keeps 873002 with no match. Its NUMSERVICIOFENNOBEX is null, and
        ' Lista renders that as an empty value after the comma.
        Assert.Equal("873001,873002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Equal("873001,", Lista(ds.Tables("Servicios"), "NUMSERVICIOFENNOBEX"))
        Assert.Equal(1, CInt(ds.Tables("Encabezado").Rows(0)("TIPOINFORME")))
    End Sub

    <Fact>
    Public Sub CostoFennobexoTorvelix_FiltraPorRegistro()
        ' This time the range is on the Fennobex number and FECHAGESTION: 873001 (4 March) and
        ' 873010 (8 March) pass, while 873003 (1 April) does not.
        Dim condicion As String = "AND ST.NUMSERVICIO >= '873001' AND ST.NUMSERVICIO <= '873010' " & _
            "AND FECHAGESTION >= CAST('01/03/2031 00:00:00 ' AS DATETIME) AND FECHAGESTION <= CAST('31/03/2031 23:59:59 ' AS DATETIME) "
        ' The last argument is true for every row, so linked and unlinked services are both
        ' listed. 873010, which has no Torvelix service, comes back with a Torvelix cost of 0.
        Dim ds As DataSet = informe.CostoFennobexoTorvelix("873001", "873010", "01/03/2031", "31/03/2031", 0, 1, condicion, 0, " (ST.CODSERVICIO IS NULL OR ST.CODSERVICIO IS NOT NULL)  ")
        Assert.Equal("873001,873010", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Equal("125,0", Lista(ds.Tables("Servicios"), "COSTOTORVELIX"))
        ds = informe.CostoFennobexoTorvelix("873001", "873010", "01/03/2031", "31/03/2031", 1, 1, condicion, 0, " ST.CODSERVICIO IS NULL ")
        Assert.Equal("873010", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
    End Sub

    <Fact>
    Public Sub ImpOrdenTrabajo_TraeCabeceraYLineas()
        ' 7301 is both the code of service 873001 and the code of its order, so the header pairs
        ' 873001 with that order's client.
        Dim ds As DataSet = informe.ImpOrdenTrabajo(7301)
        Assert.Equal("873001", Lista(ds.Tables("Servicio"), "NUMSERVICIO"))
        Assert.Equal("Cliente Uno", Lista(ds.Tables("Servicio"), "NOMBRECLIENTE"))
        ' The lines come in line-number order, with IMPORTE 2 × 5 = 10 and 1 × 100 = 100.
        Assert.Equal("RPX1,RPX2", Lista(ds.Tables("Detalle"), "CODIGOBARRA"))
        Assert.Equal("10,100", Lista(ds.Tables("Detalle"), "IMPORTE"))
    End Sub

    <Fact>
    Public Sub InfConformidadCliente_ConYSinConformidad()
        ' InfClienteConformidad builds the number range with Str(Val()).
        Dim condicion As String = "AND SA.NUMSERVICIO >= " & Str(Val("873001")) & " AND SA.NUMSERVICIO <= " & Str(Val("873003")) & " " & _
            "AND SA.FECHACONFORMIDAD  >= CAST('01/03/2031 00:00:00 ' AS DATETIME) AND SA.FECHACONFORMIDAD <= CAST('31/03/2031 23:59:59 ' AS DATETIME) "
        ' Str puts a leading space before a non-negative number, and the range compares unquoted
        ' numbers. March conformity keeps 873001 and 873002, and the non-blank name criterion then
        ' leaves only 873001.
        Dim ds As DataSet = informe.infConformidadCliente("", "", "", "", "873001", "873003", "01/03/2031", "31/03/2031", 0, 0, condicion & " AND (LTRIM(RTRIM(SA.NOMBRECONFORMIDADCLIE))) <> ' ' ", 1)
        Assert.Equal("873001", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Equal("Ana Rep", Lista(ds.Tables("Servicios"), "CONFORME"))
        ' The blank-name criterion picks 873002, whose conformity name is a single space.
        ds = informe.infConformidadCliente("", "", "", "", "873001", "873003", "01/03/2031", "31/03/2031", 0, 0, condicion & " AND (LTRIM(RTRIM(SA.NOMBRECONFORMIDADCLIE))) = ' ' ", 1)
        Assert.Equal("873002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
    End Sub

    <Fact>
    Public Sub InfControlConformidades_PorComprobanteYFecha()
        ' 873001 (signed 6 March 09:00) and 873002 (11 March 08:00) both fall inside this range,
        ' because the upper bound ends at 23:59:59.
        Dim resto As String = "AND SA.NUMSERVICIO >= '873001' AND SA.NUMSERVICIO <= '873003' " & _
            "AND SA.FECHACONFORMIDAD  >= CAST('06/03/2031 00:00:00 ' AS DATETIME) AND SA.FECHACONFORMIDAD <= CAST('11/03/2031 23:59:59 ' AS DATETIME) "
        Dim ds As DataSet = informe.infControlConformidades("", "", "A", "B", "873001", "873003", "06/03/2031", "11/03/2031", 0, 0, "AND TC.NUMTIPOCOMPRO >= 'RPA' AND TC.NUMTIPOCOMPRO <= 'RPB' " & resto, 1)
        Assert.Equal("873001,873002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Equal("06/03/2031,11/03/2031", Lista(ds.Tables("Servicios"), "FECCONFORMIDAD"))
        ' With only RPA as the upper voucher bound, 873002 (voucher RPB) drops out.
        ds = informe.infControlConformidades("", "", "", "A", "873001", "873003", "06/03/2031", "11/03/2031", 0, 0, "AND TC.NUMTIPOCOMPRO <= 'RPA' " & resto, 1)
        Assert.Equal("873001", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
    End Sub

    <Fact>
    Public Sub InfCostoMaterialesUtilizados_LineasDeLaSucursal()
        ' RP1 is both bounds. 873003 is also RP1, but the March range drops it.
        Dim condicion As String = "AND S.NUMSUCURSAL >= 'RP1' AND S.NUMSUCURSAL <= 'RP1' AND SA.NUMSERVICIO >= '873001' AND SA.NUMSERVICIO <= '873003' " & MARZO_SA
        Dim ds As DataSet = informe.InfCostoMaterialesUtilizados("Norte", "Norte", "", "", "873001", "873003", "01/03/2031", "31/03/2031", 0, 0, condicion, 1)
        ' There is one row for each detail line of 873001, so its number repeats. The additional
        ' material line is not among them.
        Assert.Equal("873001,873001", Lista(ds.Tables("Materiales"), "NUMSERVICIO"))
        Assert.Equal("Cable Rep,Modem Rep", Lista(ds.Tables("Materiales"), "DESPRODUCTO"))
        Assert.Equal("10,100", Lista(ds.Tables("Materiales"), "IMPORTE"))
    End Sub

    <Fact>
    Public Sub InfOrdenTrabajoFecha_EstadoFechaYDetalle()
        Dim numeros As String = "AND OT.NUMORDENTRABAJO >= 7301 AND OT.NUMORDENTRABAJO <= 7303 "
        ' Without a time part, the upper bound is midnight at the start of 31 March, and every
        ' March claim in the data is earlier.
        Dim fechas As String = "AND OT.FECHARECLAMO >= CAST('01/03/2031' AS DATETIME) AND OT.FECHARECLAMO <= CAST('31/03/2031' AS DATETIME) "
        ' Todos, without detail: both March orders by claim date.
        Dim ds As DataSet = informe.infOrdenTrabajoFecha("", "", "", "", "", "", "", "", "01/03/2031", "31/03/2031", 0, 1, numeros & fechas & "AND OT.ESTADO >= 0 ", "T", 0)
        ' ESTADO >= 0 admits both states, but 7303 is out because it was claimed in April.
        Assert.Equal("7302,7301", Lista(ds.Tables("Ordenes"), "NUMORDENTRABAJO"))
        ' With 1 as the twelfth argument no Detalle table is built, while 0 in the next call
        ' builds one. infServicioPorFecha follows the same rule.
        Assert.Null(ds.Tables("Detalle"))
        ' Pendientes of technician RPT1, with detail.
        ds = informe.infOrdenTrabajoFecha("", "", "", "", "RPT1", "", "Zamora Rep", "", "01/03/2031", "31/03/2031", 0, 0, numeros & "AND OTT.NUMTECNICO >= 'RPT1'" & fechas & "AND OT.ESTADO = 0 ", "P", 0)
        ' NUMTECNICO >= 'RPT1' also admits RPT2, but ESTADO = 0 excludes 7302 and the dates
        ' exclude 7303, leaving 7301.
        Assert.Equal("7301", Lista(ds.Tables("Ordenes"), "NUMORDENTRABAJO"))
        ' An ESTADO of 0 comes back as the text Pendiente.
        Assert.Equal("Pendiente", Lista(ds.Tables("Ordenes"), "ESTADO"))
        Assert.Equal("Sin senal", Lista(ds.Tables("Detalle"), "DESORDENDETALLE"))
        Assert.Equal("P", CStr(ds.Tables("Encabezado").Rows(0)("ESTADO")))
    End Sub

    <Fact>
    Public Sub InfServicioPorFecha_TecnicoFechaYDetalle()
        Dim numeros As String = "AND SA.NUMSERVICIO >= '873001' AND SA.NUMSERVICIO <= '873003'  "
        Dim ds As DataSet = informe.infServicioPorFecha("", "", "", "", "873001", "873003", "Zamora Rep", "Alvarez Rep", "01/03/2031", "31/03/2031", 0, 0, numeros & "AND T.NUMTECNICO >= 'RPT1' AND T.NUMTECNICO <= 'RPT2' " & MARZO_SA, 1)
        Assert.Equal("873001,873002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        ' The detail lines come grouped by service: the two of 7301, then the one of 7302.
        Assert.Equal("7301,7301,7302", Lista(ds.Tables("Detalle"), "CODSERVICIO"))
        ds = informe.infServicioPorFecha("", "", "", "", "873001", "873003", "Alvarez Rep", "", "01/03/2031", "31/03/2031", 0, 1, numeros & "AND T.NUMTECNICO >= 'RPT2'" & MARZO_SA, 1)
        ' A lower bound of RPT2 drops RPT1's 873001.
        Assert.Equal("873002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Null(ds.Tables("Detalle"))
    End Sub

    <Fact>
    Public Sub InfServiciosSegunTipo_ListaYResumen()
        ' There is no date criterion here, so 873003 (April) is listed too. Both 873001 and 873003
        ' point to order 7301, whose type is RPS1, while 873002 points to order 7302, of type
        ' RPS2.
        Dim condicion As String = "AND TS.NUMTIPOSERV >= 'RPS1' AND TS.NUMTIPOSERV <= 'RPS1' AND SA.NUMSERVICIO >= '873001' AND SA.NUMSERVICIO <= '873003' "
        Dim ds As DataSet = informe.InfServiciosSegunTipo("", "", "Instalacion Rep", "Instalacion Rep", "873001", "873003", "", "", 1, 1, condicion, 0)
        Assert.Equal("873001,873003", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Equal("RPS1", Lista(ds.Tables("Resumen"), "NUMTIPOSERV"))
        ' Resumen has one row for each type with its count, here the two services.
        Assert.Equal("2", Lista(ds.Tables("Resumen"), "CANTIDAD"))
    End Sub

    <Fact>
    Public Sub InfPlanillaFennobex_DetalleOResumen()
        ' Of the sheets closed in March, both rows of sheet 7301 pass (closed 5 and 9 March). The
        ' row of sheet 7302 closes on 2 April and is dropped.
        Dim condicion As String = "AND ST.CODPLANILLAFENNOBEX >= 7301 AND ST.CODPLANILLAFENNOBEX <= 7302 " & _
            "AND ST.FECHACIERRE >= CAST('01/03/2031' AS DATETIME) AND ST.FECHACIERRE <= CAST('31/03/2031' AS DATETIME) "
        Dim ds As DataSet = informe.infPlanillaFennobex("7301", "7302", "01/03/2031", "31/03/2031", 0, 1, condicion, 1)
        Assert.Equal("873001,873010", Lista(ds.Tables("Planillas"), "NUMSERVICIO"))
        ' With 0 as the last argument the rows are grouped by sheet, giving one row for 7301 with
        ' CANTIDAD 2 and COSTOFIJO 150 + 80 = 230.
        ds = informe.infPlanillaFennobex("7301", "7302", "01/03/2031", "31/03/2031", 0, 1, condicion, 0)
        Assert.Equal("7301", Lista(ds.Tables("Planillas"), "CODPLANILLAFENNOBEX"))
        Assert.Equal("2", Lista(ds.Tables("Planillas"), "CANTIDAD"))
        Assert.Equal("230", Lista(ds.Tables("Planillas"), "COSTOFIJO"))
    End Sub

    <Fact>
    Public Sub InfServicioFennobex_PorNumeroYPorFechaDeCierre()
        ' This selects by number only, so 873010 is above the range. 873001 and 873003 come back,
        ' each with its linked Torvelix number.
        Dim ds As DataSet = informe.InfPorNroServicioFennobex("873001", "873003", 1, 1, "AND ST.NUMSERVICIO >= 873001 AND ST.NUMSERVICIO <= 873003 ", 0)
        Assert.Equal("873001,873003", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Equal("873001,873003", Lista(ds.Tables("Servicios"), "NUMSERVICIOANTELL"))
        ds = informe.InfServicioFennobex("873001", "873010", "01/03/2031", "31/03/2031", 1, 1, "AND ST.NUMSERVICIO >= 873001 AND ST.NUMSERVICIO <= 873010 " & _
            "AND ST.FECHACIERRE >= CAST('01/03/2031' AS DATETIME) AND ST.FECHACIERRE <= CAST('31/03/2031' AS DATETIME) ", 1)
        Assert.Equal("873001,873010", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        ' 873010 has no link, and its Torvelix number comes back as the number 0 rather than as
        ' null.
        Assert.Equal("873001,0", Lista(ds.Tables("Servicios"), "NUMSERVICIOANTELL"))
    End Sub

    <Fact>
    Public Sub InfServicioFennobexEnTorvelix_SoloLosRegistradosEnTorvelix()
        Dim condicion As String = "AND ST.NUMSERVICIO >= 873001 AND ST.NUMSERVICIO <= 873010 " & _
            "AND ST.FECHAGESTION >= CAST('01/03/2031 00:00:00 ' AS DATETIME) AND ST.FECHAGESTION <= CAST('31/03/2031 23:59:59 ' AS DATETIME) "
        ' FECHAGESTION in March admits 873001 and 873010, and only 873001 has a Torvelix service.
        ' Its technician and cost therefore come from service 7301.
        Dim ds As DataSet = informe.InfServicioFennobexEnTorvelix("873001", "873010", "01/03/2031", "31/03/2031", 1, 1, condicion, 0)
        Assert.Equal("873001", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        Assert.Equal("Zamora Rep", Lista(ds.Tables("Servicios"), "DESTECNICO"))
        Assert.Equal("125", Lista(ds.Tables("Servicios"), "COSTOTORVELIX"))
    End Sub

    <Fact>
    Public Sub Listados_OrdenAlfabeticoONumerico()
        ' These listings take no criteria, so the prefix keeps only the rows added here. Argument
        ' 0 orders by description, and Alfa before Zeta puts RPP2 first; argument 1 orders by
        ' number.
        Assert.Equal("RPP2,RPP1", Lista(informe.infPlanes(0).Tables("Planes"), "NUMPLANCLIENTE", "RPP"))
        Assert.Equal("RPP1,RPP2", Lista(informe.infPlanes(1).Tables("Planes"), "NUMPLANCLIENTE", "RPP"))
        Assert.Equal("RPT2,RPT1", Lista(informe.infTecnico(0).Tables("Tecnicos"), "NUMTECNICO", "RPT"))
        Assert.Equal("RPT1,RPT2", Lista(informe.infTecnico(1).Tables("Tecnicos"), "NUMTECNICO", "RPT"))
        Assert.Equal("RPR2,RPR1", Lista(informe.infTipoReclamo(0).Tables("Reclamos"), "NUMTIPORECLAMO", "RPR"))
        Assert.Equal("RPR1,RPR2", Lista(informe.infTipoReclamo(1).Tables("Reclamos"), "NUMTIPORECLAMO", "RPR"))
    End Sub

    ''' <summary>
    ''' The column's values in row order, comma separated; numbers without trailing zeros. With
    ''' prefijo, only the values that start with it.
    ''' </summary>
    Private Shared Function Lista(ByVal dt As DataTable, ByVal columna As String, Optional ByVal prefijo As String = "") As String
        Dim valores As New List(Of String)
        For Each r As DataRow In dt.Rows
            Dim v As String
            ' A null also goes through ToString, and DBNull gives an empty string, so a missing
            ' value shows as nothing between commas.
            If r.IsNull(columna) OrElse TypeOf r(columna) Is String Then
                v = r(columna).ToString()
            Else
                ' Any other value must convert to Decimal. The "0.##" format with the invariant
                ' culture drops trailing zeros and always uses a point, so 125.00 prints as 125
                ' and 2.50 as 2.5.
                v = CDec(r(columna)).ToString("0.##", Globalization.CultureInfo.InvariantCulture)
            End If
            ' Every value starts with the default empty prefix, so without a prefix all values are
            ' kept.
            If v.StartsWith(prefijo) Then valores.Add(v)
        Next
        ' An empty table gives an empty string.
        Return String.Join(",", valores)
    End Function
End Class
