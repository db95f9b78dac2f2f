''' <summary>
''' The data classes (SentReclamos, SentCeldas, SentPlan, SentServicioFennobex, SentOTFennobex,
''' SentOrdenTrabajo, SentServicioTorvelix, SentTecnico) through the stand-in: each job of each class
''' once, on rows of company 4419 (codes 441901.., numbers DT..).
''' </summary>
Public Class DatosTests
    Implements IClassFixture(Of DatosTests.Datos)

    ''' <summary>
    ''' Every row and call uses company 4419, so reads filtered by company see only what this class
    ''' writes.
    ''' </summary>
    Private Const EMPRESA As Long = 4419

    ''' <summary>
    ''' Branch, voucher type, technician, client, currency, service type and this terminal's
    ''' numbering rows of two terminals (the first at order 7), shared by the work-order tests.
    ''' </summary>
    Public Class Datos
        ''' <summary>
        ''' xUnit builds this class once, before the first test of DatosTests, and shares it. Its
        ''' inserts therefore run once. Several tables reuse code 441901 because each table keeps
        ''' its own keys.
        ''' </summary>
        Public Sub New()
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", 441901, "DT1", "Sucursal Datos", EMPRESA)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,CODEMPRESA", 441901, "DTC", "Orden Datos", EMPRESA)
            Insertar("ZONA", "CODZONA,NUMZONA,DESZONA,CODEMPRESA", 441901, "DTZ", "Zona Datos", EMPRESA)
            ' The technician points at branch 441901 and zone 441901, so those two rows have to be
            ' inserted before it.
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,RECEPCION,CODSUCURSALPERTENECE,CODZONA,CODEMPRESA", 441901, "DTT", "Tecnico Datos", True, 441901, 441901, EMPRESA)
            Insertar("CLIENTES", "CODCLIENTE,NUMCLIENTE,NOMBRE,APELLIDO,CODEMPRESA", 441901, "DTCL1", "Ana", "Datos", EMPRESA)
            Insertar("CLIENTES", "CODCLIENTE,NUMCLIENTE,NOMBRE,APELLIDO,CODEMPRESA", 441902, "DTCL2", "Luis", "Datos", EMPRESA)
            Insertar("MONEDA", "CODMONEDA,NUMMONEDA,DESMONEDA,DECIMALES,PRIORIDAD,CODEMPRESA", 441901, "DTM", "Moneda Datos", 2, 1, EMPRESA)
            Insertar("TIPOSERVICIO", "CODTIPOSERV,NUMTIPOSERV,DESTIPOSERV,CODEMPRESA", 441901, "DTS", "Instalacion Datos", EMPRESA)
            Insertar("DETPC", "CODEMPRESA,CODSUCURSAL,CODCOMPROBANTE,IP,ULTIMO", EMPRESA, 441901, 441901, "10.44.19.1", 7)
            Insertar("DETPC", "CODEMPRESA,CODSUCURSAL,CODCOMPROBANTE,IP,ULTIMO", EMPRESA, 441901, 441901, "10.44.19.2", 0)
        End Sub
    End Class

    ''' <summary>
    ''' Insert, modify and delete of a catalogue, each audited in AUDITORIATABLA inside its own
    ''' transaction.
    ''' </summary>
    <Fact>
    Public Sub TipoReclamos_GrabaModificaYElimina()
        Dim sent As New SentReclamos.TipoReclamos
        Assert.True(sent.Insertar("DTR1", "Sin conexion", 1, EMPRESA))
        ' Company 4419 has a single reclaim type, so row 0 is the one just inserted.
        Dim codigo As Long = sent.DsRecorrerCodigo(EMPRESA).Rows(0)("CODTIPORECLAMO")
        Assert.True(sent.Modificar(codigo, "DTR1", "Sin senal", 1, EMPRESA))
        Dim fila As DataRow = sent.DsRecorrerDescripcion(codigo).Rows(0)
        Assert.Equal("DTR1 Sin senal", fila("NUMTIPORECLAMO") & " " & fila("DESTIPORECLAMO"))
        Assert.True(sent.Eliminar(codigo, "DTR1", "Sin senal", 1, EMPRESA))
        Assert.Equal(0, sent.DsRecorrerCodigo(EMPRESA).Rows.Count)
        ' One audit row each for the insert, the modification and the delete gives 3.
        Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM AUDITORIATABLA WHERE TABLA = 'TipoReclamo' AND NUMCODIGO = 'DTR1'")))
    End Sub

    <Fact>
    Public Sub Celdas_GrabaModificaYElimina()
        ' This runs the same insert, modify and delete sequence as for reclaim types, without the
        ' audit count.
        Dim sent As New SentCeldas.Celdas
        Assert.True(sent.Insertar("DTC1", "Celda norte", 1, EMPRESA))
        Dim codigo As Long = sent.DsRecorrerCodigo(EMPRESA).Rows(0)("CODCELDA")
        Assert.True(sent.Modificar(codigo, "DTC1", "Celda sur", 1, EMPRESA))
        Dim fila As DataRow = sent.DsRecorrerDescripcion(codigo).Rows(0)
        Assert.Equal("DTC1 Celda sur", fila("NUMCELDA") & " " & fila("DESCELDA"))
        Assert.True(sent.Eliminar(codigo, "DTC1", "Celda sur", 1, EMPRESA))
        Assert.Equal(0, sent.DsRecorrerCodigo(EMPRESA).Rows.Count)
    End Sub

    <Fact>
    Public Sub Plan_GrabaModificaYElimina()
        Dim sent As New SentPlan.Plan
        Assert.True(sent.Insertar("DTP1", "Plan 10 megas", 1, EMPRESA))
        Dim codigo As Long = sent.DsRecorrerCodigo(EMPRESA).Rows(0)("CODPLANCLIENTE")
        Assert.True(sent.Modificar(codigo, "DTP1", "Plan 20 megas", 1, EMPRESA))
        Dim fila As DataRow = sent.DsRecorrerDescripcion(codigo).Rows(0)
        Assert.Equal("DTP1 Plan 20 megas", fila("NUMPLANCLIENTE") & " " & fila("DESPLANCLIENTE"))
        Assert.True(sent.Eliminar(codigo, "DTP1", "Plan 20 megas", 1, EMPRESA))
        Assert.Equal(0, sent.DsRecorrerCodigo(EMPRESA).Rows.Count)
    End Sub

    ''' <summary>
    ''' The technician form's save, read back under the columns it binds (zone and depot with their
    ''' numbers and descriptions), change and delete.
    ''' </summary>
    <Fact>
    Public Sub Tecnico_GrabaModificaYElimina()
        Dim sent As New SentTecnico.Tecnico
        ' The shared setup already added technician DTT, so the test compares against the count
        ' taken before it rather than zero.
        Dim antes As Integer = sent.DsRecorrerCodigo(EMPRESA).Rows.Count
        ' Zone "0" has no ZONA row. The read below returns CODZONA 0 with an empty DESZONA, while
        ' the depot 441901 resolves to DT1 and "Sucursal Datos".
        Assert.True(sent.Insertar("DTT9", "Tecnico nuevo", False, 1, EMPRESA, "441901", "0"))
        Dim codigo As Long = Valor("SELECT CODTECNICO FROM OTTECNICO WHERE NUMTECNICO = 'DTT9' AND CODEMPRESA = 4419")
        Assert.Equal(antes + 1, sent.DsRecorrerCodigo(EMPRESA).Rows.Count)
        Dim fila As DataRow = sent.DsRecorrerDescripcion(codigo).Rows(0)
        Assert.Equal("DTT9|Tecnico nuevo|False|0||441901|DT1|Sucursal Datos", String.Join("|", fila("NUMTECNICO"), fila("DESTECNICO"), fila("RECEPCION"), fila("CODZONA"), fila("DESZONA"), fila("CODSUCURSALPERTENECE"), fila("NUMSUCURSALPERTENECE"), fila("DESSUCURSALPERTENECE")))
        ' Changing the zone to 441901 makes the read return DTZ and "Zona Datos" from the setup
        ' row.
        Assert.True(sent.Modificar(codigo, "DTT9", "Tecnico cambiado", True, 1, EMPRESA, "441901", "441901"))
        fila = sent.DsRecorrerDescripcion(codigo).Rows(0)
        Assert.Equal("Tecnico cambiado|True|DTZ|Zona Datos", String.Join("|", fila("DESTECNICO"), fila("RECEPCION"), fila("NUMZONA"), fila("DESZONA")))
        Assert.True(sent.Eliminar(codigo, "DTT9", "Tecnico cambiado", 1, EMPRESA))
        Assert.Equal(antes, sent.DsRecorrerCodigo(EMPRESA).Rows.Count)
        Assert.Equal(3, CInt(Valor("SELECT COUNT(*) FROM AUDITORIATABLA WHERE TABLA = 'Tecnico' AND NUMCODIGO = 'DTT9'")))
    End Sub

    ''' <summary>
    ''' A Fennobex sheet as the form builds it: its rows get one sheet number; a service number
    ''' already in Torvelix is linked to it, a blank or null account is stored as "0". Deleting the
    ''' sheet removes every row. A client culture that writes the month first keeps the same dates.
    ''' </summary>
    <Fact>
    Public Sub ServicioFennobex_GrabaLeeYEliminaUnaPlanilla()
        ' Only service number 441901 has a matching row here. It is linked, while 441999 and
        ' 442000 read back with NUMSERVICIOANTELL 0.
        Insertar("SERVICIOANTELL", "CODSERVICIO,CODEMPRESA,CODSUCURSAL,NUMSERVICIO", 441901, EMPRESA, 441901, 441901)
        Dim detalle As New DataTable
        ' Every column is a string, as the form builds it, except COSTOFIJO, which is added as
        ' Double.
        For Each columna As String In New String() {"CODSERVICIOFENNOBEX", "NUMSERVICIO", "TipoSolicitud", "NroCuenta", "ESTADO", "RESPONSABLE", "Conformidad", "FechaGestion", "FechaInicio", "FechaCierre"}
            detalle.Columns.Add(columna, GetType(String))
        Next
        detalle.Columns.Add("COSTOFIJO", GetType(Double))
        detalle.Rows.Add("", "441901", "Instalacion", "CTA-1", "Cerrado", "Perez", "Conforme", "15/03/2031", "01/03/2031", "31/03/2031", 1500.5)
        detalle.Rows.Add("", "441999", "Reparacion", " ", "Cerrado", "Perez", "Conforme", "16/03/2031 10:30:00", "01/03/2031", "31/03/2031", 80)
        detalle.Rows.Add("", "442000", "Reparacion", DBNull.Value, "Cerrado", DBNull.Value, "Conforme", "17/03/2031", "01/03/2031", "31/03/2031", 80)

        Dim sent As New SentServicioFennobex.ServicioFennobex
        ' The three rows cover a normal account, a blank account " " and a DBNull account and
        ' responsible.
        Assert.True(sent.Insertar(detalle, 1, EMPRESA, New Date(2031, 3, 1), New Date(2031, 3, 31), 0, "441901"))
        Dim planillas As DataTable = sent.DsRecorrerCodigo(EMPRESA)
        Assert.Equal(1, planillas.Rows.Count)
        Dim planilla As Long = planillas.Rows(0)("CODPLANILLAFENNOBEX")
        ' The rows are sorted by number, so indexes 0, 1 and 2 are 441901, 441999 and 442000
        ' whatever the storage order. All three numbers have six digits, so string and numeric
        ' sorts agree.
        Dim filas As DataRow() = sent.DsRecorrerDescripcion(planilla).Select("", "NUMSERVICIO")
        ' The expected "1500,50" and the day/month dates assume a current culture with a comma
        ' decimal and dates written day first.
        Assert.Equal("441901|441901|CTA-1|1500,50|15/03/2031|31/03/2031", String.Join("|", filas(0)("NUMSERVICIO"), filas(0)("NUMSERVICIOANTELL"), filas(0)("NROCUENTA"), CDec(filas(0)("COSTOFIJO")).ToString("0.00"), filas(0)("FECHAGESTION"), filas(0)("FECHACIERRE")))
        ' The blank account comes back as "0", and the time "10:30:00" typed with the management
        ' date is not part of the date read back.
        Assert.Equal("441999|0|0|16/03/2031", String.Join("|", filas(1)("NUMSERVICIO"), filas(1)("NUMSERVICIOANTELL"), filas(1)("NROCUENTA"), filas(1)("FECHAGESTION")))
        ' The DBNull account is stored as "0", while the DBNull responsible reads back empty.
        Assert.Equal("442000|0|", String.Join("|", filas(2)("NUMSERVICIO"), filas(2)("NROCUENTA"), filas(2)("RESPONSABLE")))

        Assert.True(sent.Eliminar(planilla, "31/03/2031", "01/03/2031", 0, detalle, 1, EMPRESA, 441901))
        Assert.Equal(0, sent.DsRecorrerCodigo(EMPRESA).Rows.Count)

        ' A client that writes the month first still stores the same days.
        Dim cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' Only the Insertar call runs under en-US. The saved culture is put back in Finally, so
        ' the reads and any later code on this thread use the original culture.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-US")
        detalle.Rows.Clear()
        ' Under en-US, "3/5/2031" is read month first as 5 March, which the original culture shows
        ' as "05/03/2031". The empty start and close dates come back as the period dates passed to
        ' Insertar.
        detalle.Rows.Add("", "441902", "Instalacion", "CTA-2", "Cerrado", "Perez", "Conforme", "3/5/2031", "", "", 10)
        Try
            Assert.True(sent.Insertar(detalle, 1, EMPRESA, New Date(2031, 3, 1), New Date(2031, 3, 31), 0, "441901"))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
        ' Row 0 is the only sheet, because the first one was deleted and counted as gone.
        planilla = sent.DsRecorrerCodigo(EMPRESA).Rows(0)("CODPLANILLAFENNOBEX")
        filas = sent.DsRecorrerDescripcion(planilla).Select()
        Assert.Equal("05/03/2031|31/03/2031|01/03/2031", String.Join("|", filas(0)("FECHAGESTION"), filas(0)("FECHACIERRE"), filas(0)("FECHAINICIO")))
        Assert.True(sent.Eliminar(planilla, "31/03/2031", "01/03/2031", 0, detalle, 1, EMPRESA, 441901))
    End Sub

    ''' <summary>
    ''' Work orders imported from a sheet (the columns PlanillaOrdenTrabajo builds): a new number is
    ''' inserted with its service type looked up by name (code 1 too) and found by a condition; the
    ''' same number again updates that order.
    ''' </summary>
    <Fact>
    Public Sub Orden_GrabaLasOrdenesDeLaPlanillaYLasLee()
        ' Code 1 is inserted on purpose. The sheet's second row names "Reparacion Datos" and must
        ' be stored with CODTIPOSERV 1, while "Instalacion Datos" resolves to 441901.
        Insertar("TIPOSERVICIO", "CODTIPOSERV,NUMTIPOSERV,DESTIPOSERV,CODEMPRESA", 1, "DTS1", "Reparacion Datos", EMPRESA)
        Dim planilla As New DataTable("dtFennobex")
        planilla.Columns.Add("Lin", GetType(Int64))
        For Each columna As String In New String() {"CodOrdenTrabajo", "NumOrdenTrabajo", "FechaReclamo", "Observacion", "TIPOSERVICIO", "Telefono", "Ciudad", "Celda", "Direccion", "NroCuenta", "NOMBRECLIENTE", "PLANCLIENTE", "Segmento"}
            planilla.Columns.Add(columna, GetType(String))
        Next
        planilla.Rows.Add(1, "", "DT-OT-1", "15/03/2031", "Sin senal", "Instalacion Datos", "021 555", "Asuncion", "Celda 4", "Calle 1", "CTA-9", "Ana Datos", "Plan 10", "Hogar")
        planilla.Rows.Add(2, "", "DT-OT-2", "16/03/2031", "Lento", "Reparacion Datos", "021 556", "Luque", "Celda 5", "Calle 2", "CTA-8", "Luis Datos", "Plan 20", "Empresa")

        Dim sent As New SentOTFennobex.Orden
        Assert.True(sent.Insertar(1, EMPRESA, 441901, " ", planilla, 441901, "441901", "0", "0", "0", "0", "0", Now))
        Assert.Equal(2, sent.DsRecorrerCodigo(EMPRESA).Rows.Count)
        Assert.Equal(1, CInt(Valor("SELECT CODTIPOSERV FROM ORDENTRABAJO WHERE NUMORDENTRABAJO = 'DT-OT-2'")))
        ' The condition string is added to the query as it stands, starting with AND and using the
        ' alias OT. It matches only Luis.
        Assert.Equal("Luis Datos", Lista(sent.DsRecorrerConsulta(" AND OT.NOMBRECLIENTE LIKE 'Luis%' ", EMPRESA), "NOMBRECLIENTE"))
        Dim codigo As Long = Valor("SELECT CODORDENTRABAJO FROM ORDENTRABAJO WHERE NUMORDENTRABAJO = 'DT-OT-1'")
        Dim fila As DataRow = sent.DsRecorrerDescripcion(codigo).Rows(0)
        ' The contact date read back equals the reclaim date 15/03/2031, and ESTADO starts at 0.
        Assert.Equal("DT1|DTC|441901|DTS|Tecnico Datos|Ana Datos|Sin senal|15/03/2031|15/03/2031|0", String.Join("|", fila("NUMSUCURSAL"), fila("NUMTIPOCOMPRO"), fila("CODTIPOSERV"), fila("NUMTIPOSERV"), fila("DESTECNICO"), fila("NOMBRECLIENTE"), fila("OBSERVACION"), fila("FECHARECLAMO"), fila("FECHACONTACTO"), fila("ESTADO")))

        ' Removing index 1 leaves only DT-OT-1, now with a new observation. Inserting again must
        ' update that order, so the count stays 2 and the same code shows the new text.
        planilla.Rows.RemoveAt(1)
        planilla.Rows(0)("Observacion") = "Reclamo repetido"
        Assert.True(sent.Insertar(1, EMPRESA, 441901, " ", planilla, 441901, "441901", "0", "0", "0", "0", "0", Now))
        Assert.Equal(2, sent.DsRecorrerCodigo(EMPRESA).Rows.Count)
        Assert.Equal("Reclamo repetido", sent.DsRecorrerDescripcion(codigo).Rows(0)("OBSERVACION"))
    End Sub

    ''' <summary>
    ''' A workshop order: its number follows this terminal's DETPC counter (7 gives 8, stored back),
    ''' then its problem lines, solutions (amounts typed as 1.500,50) and labour are saved and read.
    ''' </summary>
    <Fact>
    Public Sub OrdenTrabajo_GrabaProblemasSolucionesYManoDeObra()
        Dim sent As New SentOrdenTrabajo.OrdenTrabajo
        Dim problemas As New DataTable
        problemas.Columns.Add("DESCRIPCION", GetType(String))
        problemas.Rows.Add("No enciende")
        problemas.Rows.Add("Sin senal")
        Assert.True(sent.Insertar("01/03/2031", "02/03/2031", 441901, 441901, "Marca", "Modelo", "ESN-DT", 0, "Equipo golpeado", problemas, "10.44.19.1", 441901, 441901, 1, EMPRESA))
        ' Only this test opens workshop orders for client 441901, so the lookup finds a single
        ' order.
        Dim codigo As Long = Valor("SELECT CODOT FROM OTCABECERA WHERE CODCLIENTE = 441901")
        Dim fila As DataRow = sent.DsRecorrerDescripcion(codigo).Rows(0)
        ' The client name reads surname first, "Datos Ana". The authorisation and close dates read
        ' "No" while unset.
        Assert.Equal("8|Datos Ana|01/03/2031|No|No", String.Join("|", fila("NUMERO"), fila("DESCLIENTE"), fila("FECHAMOVIMIENTO"), fila("FECHAAUTORIZACION"), fila("FECHACIERRE")))
        Assert.Equal(8, CInt(Valor("SELECT ULTIMO FROM DETPC WHERE IP = '10.44.19.1'")))
        Assert.Equal("No enciende,Sin senal", Lista(sent.DsRecorrerDetalle(codigo), "DESCRIPCION"))

        Dim soluciones As New DataTable
        soluciones.Columns.Add("DESCRIPCION", GetType(String))
        soluciones.Columns.Add("PRECIO", GetType(String))
        soluciones.Columns.Add("PORCENTAJEIVA", GetType(String))
        soluciones.Columns.Add("CODMONEDA", GetType(Long))
        ' The price is typed with a dot for thousands and a comma for decimals, "1.500,50", and
        ' reads back as 1500,50.
        soluciones.Rows.Add("Cambio de fuente", "1.500,50", "10", 441901)
        ' 1500,50 plus 10 percent IVA is 1650,55, the total passed as a string with a dot decimal
        ' and read back as 1650.55.
        Assert.True(sent.InsertarSolucion(codigo, "8", 441901, soluciones, "01/03/2031", "02/03/2031", 441901, 441901, 441901, 1, EMPRESA, "1650.55"))
        fila = sent.DsRecorrerSolucion(codigo).Rows(0)
        Assert.Equal("Cambio de fuente|DTM|1500,50", String.Join("|", fila("DESCRIPCION"), fila("MONEDA"), CDec(fila("PRECIO")).ToString("0.00")))
        Assert.Equal(1650.55D, CDec(sent.DsRecorrerDescripcion(codigo).Rows(0)("TOTAL")))

        Dim manoObra As New DataTable
        For Each columna As String In New String() {"CODTECNICO", "DESCRIPCION", "HORA", "IMPORTE", "FECHA", "ESTADO"}
            manoObra.Columns.Add(columna, GetType(String))
        Next
        ' Hours "2,5" read back as 2,50. ESTADO "Si" reads back as 1 and "No" as 0.
        manoObra.Rows.Add("441901", "Soldadura", "2,5", "100,00", "03/03/2031", "Si")
        manoObra.Rows.Add("441901", "Limpieza", "1", "20,00", "04/03/2031", "No")
        Assert.True(sent.InsertarManoObra(codigo, manoObra, "8", 441901, "01/03/2031", "02/03/2031", 441901, 441901, 1, EMPRESA))
        Dim lineas As DataTable = sent.DsRecorrerManoObra(codigo)
        Assert.Equal("Soldadura 2,50 03/03/2031 1,Limpieza 1,00 04/03/2031 0", String.Join(",", (From r As DataRow In lineas.Rows Select r("DESCRIPCION") & " " & CDec(r("HORA")).ToString("0.00") & " " & r("FECHA") & " " & CInt(r("ESTADO"))).ToArray()))
    End Sub

    ''' <summary>
    ''' Authorising lists the client's orders not yet authorised or closed and stamps the ticked
    ''' ones; closing does the same for the orders not yet closed.
    ''' </summary>
    <Fact>
    Public Sub OrdenTrabajo_AutorizaYCierra()
        Dim sent As New SentOrdenTrabajo.OrdenTrabajo
        Dim problemas As New DataTable
        problemas.Columns.Add("DESCRIPCION", GetType(String))
        problemas.Rows.Add("Revisar")
        ' Client 441902 and the second terminal are used, so this order does not touch the order
        ' or counter of the previous test.
        Assert.True(sent.Insertar("05/03/2031", "05/03/2031", 441901, 441902, "Marca", "Modelo", "ESN-DT2", 0, "", problemas, "10.44.19.2", 441901, 441901, 1, EMPRESA))

        Dim pendientes As DataTable = sent.DsRecorrerAutorizacion(441902)
        Assert.Equal(1, pendientes.Rows.Count)
        ' Ticking AUTORIZADO is what Autorizacion stamps. Once stamped, the order drops out of the
        ' pending list.
        pendientes.Rows(0)("AUTORIZADO") = 1
        Assert.True(sent.Autorizacion(pendientes, 441902, 1, EMPRESA))
        Assert.Equal(0, sent.DsRecorrerAutorizacion(441902).Rows.Count)

        Dim abiertas As DataTable = sent.DsRecorrerCierre(441902)
        Assert.Equal(1, abiertas.Rows.Count)
        abiertas.Rows(0)("CERRADO") = 1
        Assert.True(sent.Cierre(abiertas, 441902, 1, EMPRESA))
        Assert.Equal(0, sent.DsRecorrerCierre(441902).Rows.Count)

        ' This condition uses the alias CL, and the check confirms both dates were stamped instead
        ' of left as "No".
        Dim consulta As DataTable = sent.DsRecorrerConsulta(" AND CL.CODCLIENTE = 441902 ", EMPRESA)
        Assert.Equal(1, consulta.Rows.Count)
        Assert.NotEqual("No", consulta.Rows(0)("FECHAAUTORIZACION"))
        Assert.NotEqual("No", consulta.Rows(0)("FECHACIERRE"))
    End Sub

    ''' <summary>
    ''' The service screen's reads: header (once per detail line and extra material), detail lines
    ''' in line order (kept when the voucher type's materials are read next), extra materials, the
    ''' indoor serials, and the open reader over the lines.
    ''' </summary>
    <Fact>
    Public Sub Servicio_LeeCabeceraDetalleYMateriales()
        Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODLINEA,CODMONEDA,ULTIMOCOSTO,COSTOPP,CODEMPRESA", 441911, "DTX1", "Cable", 1, 441901, 2D, 2.5D, EMPRESA)
        Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODLINEA,CODMONEDA,ULTIMOCOSTO,COSTOPP,CODEMPRESA", 441912, "DTX2", "Antena", 2, 441901, 50D, 60D, EMPRESA)
        Insertar("SERVICIOANTELL", "CODSERVICIO,CODEMPRESA,CODSUCURSAL,CODCOMPROBANTE,NUMSERVICIO,CODTECNICO,CODMONEDA,VIATICO,FECHASERVICIO", 441911, EMPRESA, 441901, 441901, 441911, 441901, 441901, 15D, New Date(2031, 3, 20, 9, 45, 0))
        Insertar("DETALLESERVICIO", "CODSERVICIO,LINEANUMERO,CODPRODUCTO,CANTIDAD,COSTO", 441911, 2, 441912, 1D, 50D)
        Insertar("DETALLESERVICIO", "CODSERVICIO,LINEANUMERO,CODPRODUCTO,CANTIDAD,COSTO", 441911, 1, 441911, 10D, 2D)
        Insertar("MATERIALADICIONAL", "CODSERVICIO,CODPRODUCTO,CANTIDAD,COSTO", 441911, 441911, 3D, 2D)
        Insertar("EQUIPOSSTOCK", "CODEQUIPO,ESN,CODSUCURSAL,CODPRODUCTO,ESTADO", 441911, "ESN-DT-9", 441901, 441912, 1)
        Insertar("SERVICIOANTELLSUBDETALLE", "CODSERVICIO,CODPRODUCTO,CODEQUIPO", 441911, 441912, 441911)

        Dim sent As New SentServicioTorvelix.Servicio
        Assert.Contains(441911L, From r As DataRow In sent.DsRecorrerCodigo(EMPRESA).Rows Select CLng(r("codservicio")))
        Dim cabecera As DataTable = sent.DsRecorrerDescripcion(441911, EMPRESA)
        Assert.Equal(2, cabecera.Rows.Count)
        ' NUMERO is the service number 441911. The date and the hour 09:45 both come from the
        ' single FECHASERVICIO value.
        Assert.Equal("441911|Tecnico Datos|DTC|DT1|DTM|20/03/2031|09:45", String.Join("|", cabecera.Rows(0)("NUMERO"), cabecera.Rows(0)("DESTECNICO"), cabecera.Rows(0)("NUMTIPOCOMPROBANTE"), cabecera.Rows(0)("NUMSUCURSAL"), cabecera.Rows(0)("NUMMONEDA"), cabecera.Rows(0)("FECSERVICIO"), CDate(cabecera.Rows(0)("HORASERVICIO")).ToString("HH:mm")))
        Dim detalle As DataTable = sent.DsRecorrerDetalle(441911)
        ' This call runs between reading the detail and checking it, so the check also shows the
        ' table already returned is left unchanged.
        sent.ExisteMaterialesComprobante(441901, EMPRESA, 441901)
        Assert.Equal("DTX1,DTX2", Lista(detalle, "CODIGOBARRA"))
        Dim material As DataRow = sent.DsRecorrerMaterial(441911).Rows(0)
        Assert.Equal("DTX1 Cable 3", material("CODIGOBARRA") & " " & material("DESPRODUCTO") & " " & CDec(material("CANTIDAD")).ToString("0"))
        ' The serial is reached through the subdetail row, which points at equipment 441911.
        Assert.Equal("ESN-DT-9", Lista(sent.CargarIndoor(441911), "NUMSERIEINDOOR"))

        ' The reader has to be read to the end and then closed. Its codes are sorted because the
        ' reader's order is not what is checked.
        Dim dr As SqlDataReader = sent.drDetalle(441911)
        Dim codigos As New List(Of String)
        While dr.Read
            codigos.Add(dr.Item("CODIGOBARRA"))
        End While
        dr.Close()
        codigos.Sort()
        Assert.Equal("DTX1,DTX2", String.Join(",", codigos))
    End Sub

    ''' <summary>
    ''' A product's data with the descriptions of its lookups and its first-priority sale price in
    ''' the branch and currency, and the open reader over its stock in a branch.
    ''' </summary>
    <Fact>
    Public Sub Servicio_LeeLosDatosDelProducto()
        Insertar("IVA", "CODIVA,NUMIVA,DESIVA,PORCENTAJEIVA,CODEMPRESA", 441921, "DTI", "Iva diez", 10D, EMPRESA)
        Insertar("FAMILIA", "CODFAMILIA,NUMFAMILIA,DESFAMILIA,CODEMPRESA", 441921, "DTF", "Cables", EMPRESA)
        Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODFAMILIA,CODIVA,CODMONEDA,COSTOPP,CODEMPRESA", 441921, "DTX3", "Conector", 441921, 441921, 441901, 4D, EMPRESA)
        Insertar("PRECIOPRIORIDAD", "CODPRIORIDAD,DESPRIORIDAD,ORDEN,CODEMPRESA", 441921, "Lista 1", 1, EMPRESA)
        Insertar("PRECIOPRIORIDAD", "CODPRIORIDAD,DESPRIORIDAD,ORDEN,CODEMPRESA", 441922, "Lista 2", 2, EMPRESA)
        ' The price with ORDEN 2 is inserted first. The expected 7,50 shows the price is chosen by
        ' the lowest ORDEN, not by insertion order.
        Insertar("PRECIO", "CODPRODUCTO,CODEMPRESA,CODSUCURSAL,CODMONEDA,CODPRIORIDAD,PRECIOVENTA", 441921, EMPRESA, 441901, 441901, 441922, 9D)
        Insertar("PRECIO", "CODPRODUCTO,CODEMPRESA,CODSUCURSAL,CODMONEDA,CODPRIORIDAD,PRECIOVENTA", 441921, EMPRESA, 441901, 441901, 441921, 7.5D)
        Insertar("PRODUCTOSUCURSAL", "CODPRODUCTO,CODSUCURSAL,CANTIDAD,CODEMPRESA", 441921, 441901, 12D, EMPRESA)

        Dim sent As New SentServicioTorvelix.Servicio
        Dim fila As DataRow = sent.Productos_Datos(441921, EMPRESA, 441901, 441901).Rows(0)
        Assert.Equal("Conector|DTF|Cables|Iva diez|10|DTM|7,50", String.Join("|", fila("DESPRODUCTO"), fila("NUMFAMILIA"), fila("DESFAMILIA"), fila("DESIVA"), CDec(fila("PORCENTAJEIVA")).ToString("0"), fila("NUMMONEDA"), CDec(fila("PRECIOVENTA")).ToString("0.00")))
        Dim dr As SqlDataReader = sent.Producto_Sucursal(441921, 441901)
        ' The reader is open on stock row 441921 in branch 441901, whose quantity is 12, and it is
        ' closed once read.
        Assert.True(dr.Read)
        Assert.Equal(12D, CDec(dr("CANTIDAD")))
        dr.Close()
    End Sub

    ''' <summary>
    ''' Values are joined in table order. CStr throws on a DBNull cell.
    ''' </summary>
    Private Shared Function Lista(ByVal dt As DataTable, ByVal columna As String) As String
        Return String.Join(",", (From r As DataRow In dt.Rows Select CStr(r(columna))).ToArray())
    End Function
End Class
