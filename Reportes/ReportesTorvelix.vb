''' <summary>
''' Builds the DataSet behind each report screen. Every DataSet starts with a one-row table
''' "Encabezado" holding the criteria as the screen shows them (description labels, typed numbers,
''' FechaCadena dates) and its flags, followed by the table(s) of rows the report lists.
''' The screens pass their filter ready made: condicion is a run of "AND ..." fragments over the
''' aliases S (SUCURSAL), TC (TIPOCOMPROBANTE), SA (SERVICIOANTELL), ST (SERVICIOFENNOBEX),
''' OT (ORDENTRABAJO), T/OTT (OTTECNICO) and TS (TIPOSERVICIO), so each query below names its
''' tables with exactly those aliases and appends condicion after "WHERE 1 = 1".
''' </summary>
Public Class ReportesTorvelix

    Private ser As New BD.ABD
    Private sql As String

    ' Services with their branch, voucher type, technician and work order.
    Private Const SERVICIOS As String = " FROM SERVICIOANTELL SA " & _
        " INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL " & _
        " INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
        " LEFT OUTER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO " & _
        " LEFT OUTER JOIN ORDENTRABAJO OT ON SA.CODORDENTRABAJO = OT.CODORDENTRABAJO "

    Private Const COLUMNASSERVICIO As String = " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
        " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, RTRIM(TC.DESCOMPROBANTE) AS DESCOMPROBANTE, " & _
        " SA.CODSERVICIO, SA.NUMSERVICIO, " & _
        " CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103) AS FECSERVICIO, " & _
        " CONVERT(VARCHAR(10), SA.FECHACONFORMIDAD, 103) AS FECCONFORMIDAD, " & _
        " RTRIM(SA.NOMBRECONFORMIDADCLIE) AS CONFORME, " & _
        " RTRIM(T.NUMTECNICO) AS NUMTECNICO, RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
        " RTRIM(OT.NUMORDENTRABAJO) AS NUMORDENTRABAJO, RTRIM(OT.NOMBRECLIENTE) AS NOMBRECLIENTE, " & _
        " RTRIM(OT.DIRECCION) AS DIRECCION "

    ' Material lines of a service (needs the alias SA).
    Private Const DETALLE As String = " INNER JOIN DETALLESERVICIO DS ON SA.CODSERVICIO = DS.CODSERVICIO " & _
        " INNER JOIN PRODUCTOS P ON DS.CODPRODUCTO = P.CODPRODUCTO "

    Private Const COLUMNASDETALLE As String = " DS.LINEANUMERO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, " & _
        " ISNULL(RTRIM(P.DESPRODUCTO), '') AS DESPRODUCTO, DS.CANTIDAD, ISNULL(DS.COSTO, 0) AS COSTO, " & _
        " DS.CANTIDAD * ISNULL(DS.COSTO, 0) AS IMPORTE "

    ' What a service cost in Torvelix: material lines, additional materials and travel expenses.
    Private Const COSTOTORVELIX As String = " ISNULL((SELECT SUM(DS.CANTIDAD * DS.COSTO) FROM DETALLESERVICIO DS WHERE DS.CODSERVICIO = SA.CODSERVICIO), 0) " & _
        " + ISNULL((SELECT SUM(MA.CANTIDAD * MA.COSTO) FROM MATERIALADICIONAL MA WHERE MA.CODSERVICIO = SA.CODSERVICIO), 0) " & _
        " + ISNULL(SA.VIATICO, 0) "

    ' What Fennobex charged for a service.
    Private Const COSTOFENNOBEX As String = " ISNULL(ST.COSTOFIJO, 0) + ISNULL(ST.COSTOESPECIAL, 0) + ISNULL(ST.MATERIALBASICO, 0) " & _
        " + ISNULL(ST.MATERIALADICIONAL, 0) + ISNULL(ST.VIATICOS, 0) "

    Private Const COLUMNASFENNOBEX As String = " ST.CODPLANILLAFENNOBEX, ST.NUMSERVICIO, " & _
        " CONVERT(VARCHAR(10), ST.FECHAGESTION, 103) AS FECGESTION, " & _
        " CONVERT(VARCHAR(10), ST.FECHACIERRE, 103) AS FECCIERRE, " & _
        " RTRIM(ST.CONFORMIDAD) AS CONFORMIDAD, RTRIM(ST.TIPOSOLICITUD) AS TIPOSOLICITUD, " & _
        " RTRIM(ST.NROCUENTA) AS NROCUENTA, RTRIM(ST.ESTADO) AS ESTADO, RTRIM(ST.RESPONSABLE) AS RESPONSABLE, " & _
        " ISNULL(ST.COSTOFIJO, 0) AS COSTOFIJO, ISNULL(ST.COSTOESPECIAL, 0) AS COSTOESPECIAL, " & _
        " ISNULL(ST.MATERIALBASICO, 0) AS MATERIALBASICO, ISNULL(ST.MATERIALADICIONAL, 0) AS MATERIALADICIONAL, " & _
        " ISNULL(ST.VIATICOS, 0) AS VIATICOS, " & COSTOFENNOBEX & " AS COSTOFENNOBEX "

    ''' <summary>
    ''' Fennobex costs against Torvelix costs. Tipo_datos is the join to SERVICIOFENNOBEX ST the
    ''' screen picked (inner, left or right), so the rows are those of that join.
    ''' </summary>
    Public Function CostoFennobexVsTorvelix(ByVal Label2 As String, ByVal Label4 As String, ByVal Label6 As String, ByVal Label8 As String, ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal conformidad As Byte, ByVal servicio As Byte, ByVal condicion As String, ByVal conColor As Byte, ByVal Tipo_datos As String, ByVal TIPO_INFORME As Integer) As DataSet
        Dim ds As New DataSet("CostoFennobexVsTorvelix")
        Encabezado(ds, "SUCURSALDESDE,SUCURSALHASTA,COMPROBANTEDESDE,COMPROBANTEHASTA,NUMERODESDE,NUMEROHASTA,FECHADESDE,FECHAHASTA,CONFORMIDAD,SERVICIO,TITULO,TIPOINFORME", _
                   Label2, Label4, Label6, Label8, TextBox5, TextBox6, Fecha1, Fecha2, conformidad, servicio, conColor, TIPO_INFORME)
        sql = "SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, SA.NUMSERVICIO, " & _
              " CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103) AS FECSERVICIO, " & _
              " CONVERT(VARCHAR(10), SA.FECHACONFORMIDAD, 103) AS FECCONFORMIDAD, " & _
              COSTOTORVELIX & " AS COSTOTORVELIX, " & _
              " ST.NUMSERVICIO AS NUMSERVICIOFENNOBEX, ST.CODPLANILLAFENNOBEX, " & _
              " CONVERT(VARCHAR(10), ST.FECHAGESTION, 103) AS FECGESTION, " & _
              COSTOFENNOBEX & " AS COSTOFENNOBEX " & _
              " FROM SERVICIOANTELL SA " & _
              " INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              Tipo_datos & _
              " WHERE 1 = 1 " & condicion & _
              " ORDER BY S.NUMSUCURSAL, SA.NUMSERVICIO, ST.NUMSERVICIO"
        Llenar(ds, "Servicios", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Fennobex services with what they cost on each side. condicionRegistro is the bare predicate
    ''' for "registered in" (all, only Fennobex, both); condicion filters number and FECHAGESTION.
    ''' </summary>
    Public Function CostoFennobexoTorvelix(ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal verresumen As Byte, ByVal vertodas As Byte, ByVal condicion As String, ByVal imprimetitulo As Byte, ByVal condicionRegistro As String) As DataSet
        Dim ds As New DataSet("CostoFennobexoTorvelix")
        Encabezado(ds, "NUMERODESDE,NUMEROHASTA,FECHADESDE,FECHAHASTA,VERRESUMEN,VERTODAS,TITULO", _
                   TextBox5, TextBox6, Fecha1, Fecha2, verresumen, vertodas, imprimetitulo)
        sql = "SELECT " & COLUMNASFENNOBEX & ", " & _
              " SA.NUMSERVICIO AS NUMSERVICIOANTELL, CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103) AS FECSERVICIO, " & _
              COSTOTORVELIX & " AS COSTOTORVELIX " & _
              " FROM SERVICIOFENNOBEX ST LEFT OUTER JOIN SERVICIOANTELL SA ON SA.CODSERVICIO = ST.CODSERVICIO " & _
              " WHERE " & condicionRegistro & " " & condicion & _
              " ORDER BY ST.CODPLANILLAFENNOBEX, ST.NUMSERVICIO"
        Llenar(ds, "Servicios", sql)
        Return ds
    End Function

    ''' <summary>
    ''' The printed voucher of one service: table "Servicio" (its header) and "Detalle" (its
    ''' material lines in line order).
    ''' </summary>
    Public Function ImpOrdenTrabajo(ByVal codigo As Long) As DataSet
        Dim ds As New DataSet("ImpOrdenTrabajo")
        sql = "SELECT " & COLUMNASSERVICIO & ", RTRIM(OT.TELEFONO) AS TELEFONO, RTRIM(OT.NROCUENTA) AS NROCUENTA, " & _
              " RTRIM(M.DESMONEDA) AS DESMONEDA, ISNULL(SA.VIATICO, 0) AS VIATICO, " & _
              " RTRIM(SA.CERTIFICADOR) AS CERTIFICADOR, RTRIM(SA.EMPRESAINSTALADORA) AS INSTALADORA, " & _
              " RTRIM(SA.OBSERVACION) AS OBSERVACION " & _
              SERVICIOS & " LEFT OUTER JOIN MONEDA M ON SA.CODMONEDA = M.CODMONEDA " & _
              " WHERE SA.CODSERVICIO = @CODSERVICIO"
        Llenar(ds, "Servicio", sql, New SqlParameter("@CODSERVICIO", codigo))
        sql = "SELECT " & COLUMNASDETALLE & " FROM SERVICIOANTELL SA " & DETALLE & _
              " WHERE SA.CODSERVICIO = @CODSERVICIO ORDER BY DS.LINEANUMERO"
        Llenar(ds, "Detalle", sql, New SqlParameter("@CODSERVICIO", codigo))
        Return ds
    End Function

    ''' <summary>
    ''' Services with the client's conformity; condicion carries the ranges and the
    ''' with/without/all choice on SA.NOMBRECONFORMIDADCLIE.
    ''' </summary>
    Public Function infConformidadCliente(ByVal Label2 As String, ByVal Label4 As String, ByVal Label6 As String, ByVal Label8 As String, ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal Sucod As Byte, ByVal Sucdo As Byte, ByVal condicion As String, ByVal operador As Byte) As DataSet
        Dim ds As New DataSet("infConformidadCliente")
        Encabezado(ds, "SUCURSALDESDE,SUCURSALHASTA,COMPROBANTEDESDE,COMPROBANTEHASTA,NUMERODESDE,NUMEROHASTA,FECHADESDE,FECHAHASTA,SUCOD,SUCDO,OPERADOR", _
                   Label2, Label4, Label6, Label8, TextBox5, TextBox6, Fecha1, Fecha2, Sucod, Sucdo, operador)
        sql = "SELECT " & COLUMNASSERVICIO & SERVICIOS & " WHERE 1 = 1 " & condicion & _
              " ORDER BY S.NUMSUCURSAL, SA.NUMSERVICIO"
        Llenar(ds, "Servicios", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Services by conformity date. Orden 1 lists them by branch and number, 0 by conformity date.
    ''' </summary>
    Public Function infControlConformidades(ByVal Label2 As String, ByVal Label4 As String, ByVal Label6 As String, ByVal Label8 As String, ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal EstadoDocto As Byte, ByVal EstadoServi As Byte, ByVal condicion As String, ByVal Orden As Byte) As DataSet
        Dim ds As New DataSet("infControlConformidades")
        Encabezado(ds, "SUCURSALDESDE,SUCURSALHASTA,COMPROBANTEDESDE,COMPROBANTEHASTA,NUMERODESDE,NUMEROHASTA,FECHADESDE,FECHAHASTA,ESTADODOCTO,ESTADOSERVI,ORDEN", _
                   Label2, Label4, Label6, Label8, TextBox5, TextBox6, Fecha1, Fecha2, EstadoDocto, EstadoServi, Orden)
        sql = "SELECT " & COLUMNASSERVICIO & SERVICIOS & " WHERE 1 = 1 " & condicion
        If Orden = 1 Then
            sql = sql & " ORDER BY S.NUMSUCURSAL, SA.NUMSERVICIO"
        Else
            sql = sql & " ORDER BY SA.FECHACONFORMIDAD, SA.NUMSERVICIO"
        End If
        Llenar(ds, "Servicios", sql)
        Return ds
    End Function

    ''' <summary>
    ''' One row per material line of the services chosen, with quantity, cost and amount.
    ''' </summary>
    Public Function InfCostoMaterialesUtilizados(ByVal Label2 As String, ByVal Label4 As String, ByVal Label6 As String, ByVal Label8 As String, ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal Inicial As Byte, ByVal FInal As Byte, ByVal condicion As String, ByVal SubO As Byte) As DataSet
        Dim ds As New DataSet("InfCostoMaterialesUtilizados")
        Encabezado(ds, "SUCURSALDESDE,SUCURSALHASTA,COMPROBANTEDESDE,COMPROBANTEHASTA,NUMERODESDE,NUMEROHASTA,FECHADESDE,FECHAHASTA,INICIAL,FINAL,SUBO", _
                   Label2, Label4, Label6, Label8, TextBox5, TextBox6, Fecha1, Fecha2, Inicial, FInal, SubO)
        sql = "SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, SA.NUMSERVICIO, " & _
              " CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103) AS FECSERVICIO, " & COLUMNASDETALLE & _
              SERVICIOS & DETALLE & " WHERE 1 = 1 " & condicion & _
              " ORDER BY S.NUMSUCURSAL, SA.NUMSERVICIO, DS.LINEANUMERO"
        Llenar(ds, "Materiales", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Work orders by date. Tipo 0 orders by claim date and 1 by contact date (the date condicion
    ''' filters on); Acuse 0 (the "Detalle" box) adds their detail lines as table "Detalle".
    ''' </summary>
    Public Function infOrdenTrabajoFecha(ByVal Label2 As String, ByVal Label4 As String, ByVal Label6 As String, ByVal Label8 As String, ByVal TextBox9 As String, ByVal TextBox10 As String, ByVal Label16 As String, ByVal Label18 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal Tipo As Byte, ByVal Acuse As Byte, ByVal condicion As String, ByVal Estado As String, ByVal Titulo As Byte) As DataSet
        Dim ds As New DataSet("infOrdenTrabajoFecha")
        Dim ordenes As String
        Encabezado(ds, "SUCURSALDESDE,SUCURSALHASTA,COMPROBANTEDESDE,COMPROBANTEHASTA,TECNICODESDE,TECNICOHASTA,DESTECNICODESDE,DESTECNICOHASTA,FECHADESDE,FECHAHASTA,TIPO,ACUSE,ESTADO,TITULO", _
                   Label2, Label4, Label6, Label8, TextBox9, TextBox10, Label16, Label18, Fecha1, Fecha2, Tipo, Acuse, Estado, Titulo)
        ordenes = " FROM ORDENTRABAJO OT " & _
                  " INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
                  " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
                  " LEFT OUTER JOIN OTTECNICO OTT ON OT.CODTECNICO = OTT.CODTECNICO "
        sql = "SELECT RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " & _
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPRO, OT.CODORDENTRABAJO, RTRIM(OT.NUMORDENTRABAJO) AS NUMORDENTRABAJO, " & _
              " CONVERT(VARCHAR(10), OT.FECHARECLAMO, 103) AS FECRECLAMO, CONVERT(VARCHAR(10), OT.FECHACONTACTO, 103) AS FECCONTACTO, " & _
              " RTRIM(OT.NUMCLIENTE) AS NUMCLIENTE, RTRIM(OT.NOMBRECLIENTE) AS NOMBRECLIENTE, RTRIM(OT.DIRECCION) AS DIRECCION, " & _
              " RTRIM(OT.TELEFONO) AS TELEFONO, RTRIM(OT.CIUDAD) AS CIUDAD, RTRIM(OT.TIPOSERVICIO) AS TIPOSERVICIO, " & _
              " RTRIM(OT.TIPORECLAMO) AS TIPORECLAMO, RTRIM(OT.PLANCLIENTE) AS PLANCLIENTE, RTRIM(OT.CELDA) AS CELDA, " & _
              " RTRIM(OTT.NUMTECNICO) AS NUMTECNICO, RTRIM(OTT.DESTECNICO) AS DESTECNICO, " & _
              " CASE OT.ESTADO WHEN 0 THEN 'Pendiente' WHEN 1 THEN 'Realizado' WHEN 2 THEN 'Cancelado' END AS ESTADO, " & _
              " RTRIM(OT.OBSERVACION) AS OBSERVACION " & _
              ordenes & " WHERE 1 = 1 " & condicion
        If Tipo = 0 Then
            sql = sql & " ORDER BY OT.FECHARECLAMO, OT.NUMORDENTRABAJO"
        Else
            sql = sql & " ORDER BY OT.FECHACONTACTO, OT.NUMORDENTRABAJO"
        End If
        Llenar(ds, "Ordenes", sql)
        If Acuse = 0 Then
            sql = "SELECT OT.CODORDENTRABAJO, RTRIM(OTD.DESORDENDETALLE) AS DESORDENDETALLE " & ordenes & _
                  " INNER JOIN ORDENTRABAJODETALLE OTD ON OT.CODORDENTRABAJO = OTD.CODORDENTRABAJO " & _
                  " WHERE 1 = 1 " & condicion & " ORDER BY OT.CODORDENTRABAJO"
            Llenar(ds, "Detalle", sql)
        End If
        Return ds
    End Function

    ''' <summary>
    ''' Client plans: tipo 0 in alphabetical order, 1 by number.
    ''' </summary>
    Public Function infPlanes(ByVal tipo As Integer) As DataSet
        Dim ds As New DataSet("infPlanes")
        Encabezado(ds, "TIPO", tipo)
        sql = "SELECT RTRIM(NUMPLANCLIENTE) AS NUMPLANCLIENTE, RTRIM(DESPLANCLIENTE) AS DESPLANCLIENTE FROM PLANCLIENTES"
        If tipo = 0 Then sql = sql & " ORDER BY DESPLANCLIENTE" Else sql = sql & " ORDER BY NUMPLANCLIENTE"
        Llenar(ds, "Planes", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Fennobex sheets. detalle 1 lists every service of each sheet (mOrden 1 by number, 0 by
    ''' closing date); detalle 0 gives one summary row per sheet.
    ''' </summary>
    Public Function infPlanillaFennobex(ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal mTit As Byte, ByVal mOrden As Byte, ByVal condicion As String, ByVal detalle As Byte) As DataSet
        Dim ds As New DataSet("infPlanillaFennobex")
        Encabezado(ds, "PLANILLADESDE,PLANILLAHASTA,FECHADESDE,FECHAHASTA,TITULO,ORDEN,DETALLE", _
                   TextBox5, TextBox6, Fecha1, Fecha2, mTit, mOrden, detalle)
        If detalle = 1 Then
            sql = "SELECT " & COLUMNASFENNOBEX & " FROM SERVICIOFENNOBEX ST WHERE 1 = 1 " & condicion
            If mOrden = 1 Then
                sql = sql & " ORDER BY ST.CODPLANILLAFENNOBEX, ST.NUMSERVICIO"
            Else
                sql = sql & " ORDER BY ST.CODPLANILLAFENNOBEX, ST.FECHACIERRE, ST.NUMSERVICIO"
            End If
        Else
            sql = "SELECT ST.CODPLANILLAFENNOBEX, COUNT(*) AS CANTIDAD, SUM(ISNULL(ST.COSTOFIJO, 0)) AS COSTOFIJO, " & _
                  " SUM(" & COSTOFENNOBEX & ") AS COSTOFENNOBEX " & _
                  " FROM SERVICIOFENNOBEX ST WHERE 1 = 1 " & condicion & _
                  " GROUP BY ST.CODPLANILLAFENNOBEX ORDER BY ST.CODPLANILLAFENNOBEX"
        End If
        Llenar(ds, "Planillas", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Fennobex services by number. Same tables as InfServicioFennobex, whose report shows it.
    ''' </summary>
    Public Function InfPorNroServicioFennobex(ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal empInicio As Byte, ByVal empFin As Byte, ByVal condicion As String, ByVal titulos As Byte) As DataSet
        Return ServiciosFennobex(TextBox5, TextBox6, "", "", empInicio, empFin, condicion, titulos, "ST.NUMSERVICIO")
    End Function

    ''' <summary>
    ''' Fennobex services by closing date.
    ''' </summary>
    Public Function InfServicioFennobex(ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal Sucursal_Desde As Byte, ByVal Sucursal_Hasta As Byte, ByVal condicion As String, ByVal Titulo As Byte) As DataSet
        Return ServiciosFennobex(TextBox5, TextBox6, Fecha1, Fecha2, Sucursal_Desde, Sucursal_Hasta, condicion, Titulo, "ST.FECHACIERRE, ST.NUMSERVICIO")
    End Function

    ''' <summary>
    ''' Fennobex services that were also recorded in Torvelix, beside their Torvelix service.
    ''' </summary>
    Public Function InfServicioFennobexEnTorvelix(ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal tipoDesde As Byte, ByVal tipoHasta As Byte, ByVal condicion As String, ByVal b As Byte) As DataSet
        Dim ds As New DataSet("InfServicioFennobexEnTorvelix")
        Encabezado(ds, "NUMERODESDE,NUMEROHASTA,FECHADESDE,FECHAHASTA,TIPODESDE,TIPOHASTA,TITULO", _
                   TextBox5, TextBox6, Fecha1, Fecha2, tipoDesde, tipoHasta, b)
        sql = "SELECT " & COLUMNASFENNOBEX & ", SA.NUMSERVICIO AS NUMSERVICIOANTELL, " & _
              " CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103) AS FECSERVICIO, " & _
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
              COSTOTORVELIX & " AS COSTOTORVELIX " & _
              " FROM SERVICIOFENNOBEX ST INNER JOIN SERVICIOANTELL SA ON SA.CODSERVICIO = ST.CODSERVICIO " & _
              " LEFT OUTER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO " & _
              " WHERE 1 = 1 " & condicion & " ORDER BY ST.NUMSERVICIO"
        Llenar(ds, "Servicios", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Services by date. flgServicio 0 orders by service date and 1 by conformity date (the date
    ''' condicion filters on); flgDetalle 0 (the "Detalle" box) adds their material lines as
    ''' table "Detalle".
    ''' </summary>
    Public Function infServicioPorFecha(ByVal Label2 As String, ByVal Label4 As String, ByVal Label6 As String, ByVal Label8 As String, ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Label16 As String, ByVal Label18 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal flgServicio As Byte, ByVal flgDetalle As Byte, ByVal condicion As String, ByVal flgTitulo As Byte) As DataSet
        Dim ds As New DataSet("infServicioPorFecha")
        Encabezado(ds, "SUCURSALDESDE,SUCURSALHASTA,COMPROBANTEDESDE,COMPROBANTEHASTA,NUMERODESDE,NUMEROHASTA,TECNICODESDE,TECNICOHASTA,FECHADESDE,FECHAHASTA,SERVICIO,DETALLE,TITULO", _
                   Label2, Label4, Label6, Label8, TextBox5, TextBox6, Label16, Label18, Fecha1, Fecha2, flgServicio, flgDetalle, flgTitulo)
        sql = "SELECT " & COLUMNASSERVICIO & SERVICIOS & " WHERE 1 = 1 " & condicion
        If flgServicio = 0 Then
            sql = sql & " ORDER BY SA.FECHASERVICIO, SA.NUMSERVICIO"
        Else
            sql = sql & " ORDER BY SA.FECHACONFORMIDAD, SA.NUMSERVICIO"
        End If
        Llenar(ds, "Servicios", sql)
        If flgDetalle = 0 Then
            sql = "SELECT SA.CODSERVICIO, " & COLUMNASDETALLE & SERVICIOS & DETALLE & _
                  " WHERE 1 = 1 " & condicion & " ORDER BY SA.CODSERVICIO, DS.LINEANUMERO"
            Llenar(ds, "Detalle", sql)
        End If
        Return ds
    End Function

    ''' <summary>
    ''' Services grouped by service type (table "Servicios", orden 1 by number and 0 by date within
    ''' each type) and the count per type (table "Resumen"), for the detailed and summary reports.
    ''' </summary>
    Public Function InfServiciosSegunTipo(ByVal Label2 As String, ByVal Label4 As String, ByVal Label6 As String, ByVal Label8 As String, ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal tipo As Byte, ByVal orden As Byte, ByVal condicion As String, ByVal titulo As Byte) As DataSet
        Dim ds As New DataSet("InfServiciosSegunTipo")
        Dim tipos As String
        Encabezado(ds, "SUCURSALDESDE,SUCURSALHASTA,TIPOSERVICIODESDE,TIPOSERVICIOHASTA,NUMERODESDE,NUMEROHASTA,FECHADESDE,FECHAHASTA,TIPO,ORDEN,TITULO", _
                   Label2, Label4, Label6, Label8, TextBox5, TextBox6, Fecha1, Fecha2, tipo, orden, titulo)
        tipos = SERVICIOS & " INNER JOIN TIPOSERVICIO TS ON OT.CODTIPOSERV = TS.CODTIPOSERV WHERE 1 = 1 " & condicion
        sql = "SELECT RTRIM(TS.NUMTIPOSERV) AS NUMTIPOSERV, RTRIM(TS.DESTIPOSERV) AS DESTIPOSERV, " & COLUMNASSERVICIO & tipos
        If orden = 1 Then
            sql = sql & " ORDER BY TS.NUMTIPOSERV, SA.NUMSERVICIO"
        Else
            sql = sql & " ORDER BY TS.NUMTIPOSERV, SA.FECHASERVICIO, SA.NUMSERVICIO"
        End If
        Llenar(ds, "Servicios", sql)
        sql = "SELECT RTRIM(TS.NUMTIPOSERV) AS NUMTIPOSERV, RTRIM(TS.DESTIPOSERV) AS DESTIPOSERV, COUNT(*) AS CANTIDAD " & tipos & _
              " GROUP BY TS.NUMTIPOSERV, TS.DESTIPOSERV ORDER BY TS.NUMTIPOSERV"
        Llenar(ds, "Resumen", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Technicians with their branch and zone: tipo 0 in alphabetical order, 1 by number.
    ''' </summary>
    Public Function infTecnico(ByVal tipo As Byte) As DataSet
        Dim ds As New DataSet("infTecnico")
        Encabezado(ds, "TIPO", tipo)
        sql = "SELECT RTRIM(T.NUMTECNICO) AS NUMTECNICO, RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
              " CASE T.RECEPCION WHEN 1 THEN 'Si' ELSE 'No' END AS RECEPCION, " & _
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, RTRIM(Z.DESZONA) AS DESZONA " & _
              " FROM OTTECNICO T LEFT OUTER JOIN SUCURSAL S ON T.CODSUCURSALPERTENECE = S.CODSUCURSAL " & _
              " LEFT OUTER JOIN ZONA Z ON T.CODZONA = Z.CODZONA"
        If tipo = 0 Then sql = sql & " ORDER BY T.DESTECNICO" Else sql = sql & " ORDER BY T.NUMTECNICO"
        Llenar(ds, "Tecnicos", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Claim types: tipo 0 in alphabetical order, 1 by number.
    ''' </summary>
    Public Function infTipoReclamo(ByVal tipo As Integer) As DataSet
        Dim ds As New DataSet("infTipoReclamo")
        Encabezado(ds, "TIPO", tipo)
        sql = "SELECT RTRIM(NUMTIPORECLAMO) AS NUMTIPORECLAMO, RTRIM(DESTIPORECLAMO) AS DESTIPORECLAMO FROM TIPORECLAMO"
        If tipo = 0 Then sql = sql & " ORDER BY DESTIPORECLAMO" Else sql = sql & " ORDER BY NUMTIPORECLAMO"
        Llenar(ds, "Reclamos", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Fennobex services with the number of the Torvelix service they are linked to (0 when none).
    ''' desde/hasta are the two fixed flags each caller passes.
    ''' </summary>
    Private Function ServiciosFennobex(ByVal TextBox5 As String, ByVal TextBox6 As String, ByVal Fecha1 As String, ByVal Fecha2 As String, ByVal desde As Byte, ByVal hasta As Byte, ByVal condicion As String, ByVal titulo As Byte, ByVal orden As String) As DataSet
        Dim ds As New DataSet("InfServicioFennobex")
        Encabezado(ds, "NUMERODESDE,NUMEROHASTA,FECHADESDE,FECHAHASTA,DESDE,HASTA,TITULO", _
                   TextBox5, TextBox6, Fecha1, Fecha2, desde, hasta, titulo)
        sql = "SELECT " & COLUMNASFENNOBEX & ", ISNULL(SA.NUMSERVICIO, 0) AS NUMSERVICIOANTELL " & _
              " FROM SERVICIOFENNOBEX ST LEFT OUTER JOIN SERVICIOANTELL SA ON SA.CODSERVICIO = ST.CODSERVICIO " & _
              " WHERE 1 = 1 " & condicion & " ORDER BY " & orden
        Llenar(ds, "Servicios", sql)
        Return ds
    End Function

    ''' <summary>
    ''' Adds the one-row table "Encabezado": one column per name in campos (comma separated), typed
    ''' after its value (String for Nothing).
    ''' </summary>
    Private Sub Encabezado(ByVal ds As DataSet, ByVal campos As String, ByVal ParamArray valores() As Object)
        Dim dt As DataTable = ds.Tables.Add("Encabezado")
        Dim nombres() As String = campos.Split(","c)
        Dim i As Integer
        For i = 0 To nombres.Length - 1
            If valores(i) Is Nothing Then
                dt.Columns.Add(nombres(i), GetType(String))
            Else
                dt.Columns.Add(nombres(i), valores(i).GetType())
            End If
        Next
        dt.Rows.Add(valores)
    End Sub

    ''' <summary>
    ''' Runs consulta on its own connection and fills its rows into the table of ds named tabla.
    ''' </summary>
    Private Sub Llenar(ByVal ds As DataSet, ByVal tabla As String, ByVal consulta As String, ByVal ParamArray parametros() As SqlParameter)
        Dim sqlc As New SqlConnection
        ser.Abrir(sqlc)
        Try
            Dim cmd As New SqlCommand(consulta, sqlc)
            cmd.Parameters.AddRange(parametros)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(ds, tabla)
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Sub
End Class
