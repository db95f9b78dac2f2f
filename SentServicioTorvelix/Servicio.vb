Imports System.Management


''' <summary>
''' A data-access object whose connection, command, adapter, reader and result tables are all
''' fields. Two overlapping calls on one instance overwrite each other's state, so each thread or
''' screen needs its own instance.
''' </summary>
Public Class Servicio

    ''' <summary>
    ''' Only Descripcion_Tabla of this object is called here, with a column, a table, a key column,
    ''' a key value and a company. Its results become the branch, voucher and technician text of the
    ''' audit entries. In InsertarPlanilla its result is passed through Val to give the voucher code
    ''' for "OT".
    ''' </summary>
    Dim funcion As Funcion.Funcion = New Funcion.Funcion()
    ''' <summary>
    ''' InsertarMovimiento is called last in each write method and is given cmd. At that point cmd
    ''' still carries the open transaction, and an exception from the call rolls back the whole
    ''' save.
    ''' </summary>
    Dim auditoria As SentAuditoria.Auditoria = New SentAuditoria.Auditoria()

    Dim cadenas As New Funcion.Cadenas()

    ''' <summary>
    ''' Abrir opens sqlc and Cerrar closes it. Each read method brackets its query with them. The
    ''' reader methods call only Abrir, because the connection has to stay open while the caller
    ''' reads.
    ''' </summary>
    Dim ser As New BD.ABD()

    ''' <summary>
    ''' One DataTable per field is handed back to every caller, so the next call that clears it also
    ''' empties a table a caller still holds. dtDetalle is shared by DsRecorrerDetalle and
    ''' DsRecorrerDetalleRetirados, whose queries give the same columns; ExisteMaterialesComprobante
    ''' fills a table of its own.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("MOVIMIENTO")
    Dim dtDetalle As New DataTable("DETALLE")
    Dim dtMaterial As New DataTable("MATERIAL")
    Dim dtRouter As New DataTable("ROUTER")
    Dim dtindoor As New DataTable("INDOOR")
    Dim dtSwitch As New DataTable("SWITCH")
    Dim dtoutdoor As New DataTable("OUTDOOR")
    Dim dtcostoDetalle As DataTable
    Dim dt As DataTable
    Dim dtCierre As DataTable
    Dim dtConsulta As DataTable
    Dim dtIndoorRetirados As New DataTable("INDOORRETIRADOS")
    ''' <summary>
    ''' The reader returned by drDetalle, drDetalleRetirados and Producto_Sucursal, which Insertar
    ''' also uses for its own batch. A new reader replaces the reference, so the caller holding the
    ''' previous one is the only owner left to close it.
    ''' </summary>
    Dim dr As SqlClient.SqlDataReader
    Dim da As SqlClient.SqlDataAdapter
    Dim cmd As New SqlClient.SqlCommand
    Dim sqlc As New SqlClient.SqlConnection
    Dim sql As String
    ''' <summary>
    ''' Set by Insertar, Modificar, Eliminar and InsertarPlanilla before any statement runs.
    ''' GrabarDetalle and BorrarDetalle have no transaction of their own: they run on cmd, which is
    ''' already bound to this one.
    ''' </summary>
    Dim myTrans As SqlClient.SqlTransaction

    ''' <summary>
    ''' Loop counter shared by GrabarDetalle and InsertarPlanilla. It is a field, so two loops over
    ''' it must never nest. InsertarPlanilla runs its header loop on it and uses j for the inner
    ''' loops.
    ''' </summary>
    Dim i As Integer
    Dim cantdetalle, costoDetalle As String

    Dim cantMaterial, costoMaterial As String

    ''' <summary>
    ''' Returns the MAC of the first IP-enabled adapter that reports one, or "" when none does. WMI
    ''' does not fix the adapter order, so on a machine with several adapters the result can differ
    ''' between runs.
    ''' </summary>
    Private Shared Function GetMacAddress() As String
        ' The filter leaves out adapters that are present but have no IP stack bound, such as
        ' disabled virtual adapters.
        Dim sQuery As String = "SELECT * FROM Win32_NetworkAdapterConfiguration where IPEnabled = true"
        Dim MOS As New ManagementObjectSearcher(sQuery)
        Dim MOC As ManagementObjectCollection = MOS.Get()
        For Each MO As ManagementObject In MOC
            ' CStr of a missing WMI property gives Nothing. An adapter that reports no MAC is
            ' therefore skipped and the search moves on to the next one.
            Dim MAC As String = CStr(MO("MacAddress"))
            If MAC IsNot Nothing Then
                Return MAC
            End If
        Next
        Return ""
    End Function


    ''' <summary>
    ''' Lists the service codes of one company, lowest first, as one-column rows named codservicio.
    ''' A company with no services gives a table with the column and no rows.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable

        ' Clearing only the rows keeps the column that the first Fill created. Every later Fill
        ' then adds to the same schema instead of building it again.
        dtCodigo.Rows.Clear()

        ser.Abrir(sqlc)
        da = New SqlClient.SqlDataAdapter
        sql = ""
        sql = "SELECT isnull(CODSERVICIO,0) as codservicio FROM SERVICIOANTELL WHERE CODEMPRESA = " & codigo & "  ORDER BY CODSERVICIO "
        Try
            cmd.Connection = sqlc
            ' cmd is a field, so this timeout stays on the command for every later query this
            ' instance runs, not only this one.
            cmd.CommandTimeout = 600000000
            cmd.CommandText = sql

            da = New SqlClient.SqlDataAdapter(cmd)
            ' A failed query shows its error and returns the table with no rows.
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtCodigo)
    End Function

    ''' <summary>
    ''' Returns the header of one service with its technician, voucher type, work order, branch and
    ''' currency. Dates come twice: as dd/mm/yyyy text (style 103) in FECSERVICIO and
    ''' FECHACONFORMIDAD, and as full datetimes in HORASERVICIO and HORACONFORMIDAD, from which the
    ''' time can be read.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long, ByVal codigo_empresa As Long) As DataTable

        ' The repeated rows that the join produces all land here, so a caller reading the first
        ' row gets the same values it would get from any other row.
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        ' ORDENTRABAJO is left-joined, so a service with no work order keeps its row, with null
        ' client fields. CODSUCURSAL becomes "0" through the ISNULL. The numeric value comes back
        ' as text because RTRIM is applied to it.
        sql = ""
' The left joins to DETALLESERVICIO and MATERIALADICIONAL repeat the same header row once per pair
' of detail line and extra material. A service with 3 detail lines and 2 extra materials gives 6
' identical rows. The inner joins to OTTECNICO, TIPOCOMPROBANTE and SUCURSAL drop the service
' entirely if any of those rows is absent.
sql = " SELECT RTRIM(SA.OBSERVACION) AS OBSERVACION, RTRIM(SA.CODTECNICO) AS CODTECNICO, " & _
" RTRIM(T.NUMTECNICO) AS NUMTECNICO, " & _
" RTRIM(T.DESTECNICO) AS DESTECNICO, " & _
" RTRIM(SA.CODCOMPROBANTE) AS CODCOMPROBANTE, " & _
" RTRIM(TC.NUMTIPOCOMPRO) AS NUMTIPOCOMPROBANTE, " & _
" RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " & _
" RTRIM(ISNULL(OT.CODSUCURSAL,0)) AS CODSUCURSAL, " & _
" RTRIM(OT.NOMBRECLIENTE) AS NOMBRECLIENTE, " & _
" RTRIM(OT.DIRECCION) AS DIRECCION, " & _
" RTRIM(SU.NUMSUCURSAL) AS NUMSUCURSAL, " & _
" RTRIM(SA.CODSERVICIO) AS CODSERVICIO, " & _
" RTRIM(SU.DESSUCURSAL) AS DESSUCURSAL, " & _
" RTRIM(SA.NUMSERVICIO) AS NUMERO, " & _
" RTRIM(SA.CODORDENTRABAJO) AS CODORDENTRABAJO, " & _
" RTRIM(SA.VIATICO) AS VIATICO, " & _
" RTRIM(OT.NUMORDENTRABAJO) AS NUMORDENTRABAJO, " & _
" RTRIM(OT.TELEFONO) AS TELEFONO, " & _
" RTRIM(OT.NROCUENTA) AS NROCUENTA, " & _
" M.CODMONEDA, RTRIM(M.NUMMONEDA) AS NUMMONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " & _
" SA.COTIZACION1, SA.COTIZACION2, " & _
" RTRIM(SA.NOMBRECONFORMIDADCLIE) AS CONFORME, RTRIM(SA.CERTIFICADOR) AS CERTIFICADOR, " & _
" RTRIM(SA.EMPRESAINSTALADORA) AS INSTALADORA, " & _
" CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103) AS FECSERVICIO, " & _
" CONVERT(VARCHAR(10), SA.FECHACONFORMIDAD, 103) AS FECHACONFORMIDAD, " & _
" (SA.FECHASERVICIO) AS HORASERVICIO, " & _
" (SA.FECHACONFORMIDAD) AS HORACONFORMIDAD " & _
" FROM SERVICIOANTELL SA INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO " & _
" LEFT OUTER JOIN MONEDA M ON SA.CODMONEDA = M.CODMONEDA " & _
" LEFT OUTER JOIN ORDENTRABAJO OT ON SA.CODORDENTRABAJO = OT.CODORDENTRABAJO " & _
" INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
" LEFT OUTER JOIN DETALLESERVICIO DS ON SA.CODSERVICIO = DS.CODSERVICIO " & _
" LEFT OUTER JOIN MATERIALADICIONAL MA ON SA.CODSERVICIO = MA.CODSERVICIO " & _
" INNER JOIN SUCURSAL SU ON SA.CODSUCURSAL = SU.CODSUCURSAL " & _
" WHERE SA.CODSERVICIO = " & codigo & " AND SA.CODEMPRESA = " & codigo_empresa  & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtDescripcion)
    End Function

    ''' <summary>
    ''' Returns the equipment lines of one service in LINEANUMERO order, which is the 1..n numbering
    ''' written by GrabarDetalle. The join to PRODUCTOS is an inner one, so a line whose product row
    ''' no longer exists is not returned.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codServicio As Long) As DataTable

        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
' TOTAL uses the product's current ULTIMOCOSTO, not the COSTO saved on the line. Three units with
' a last cost of 12.5 give 37.5 even if the line was saved at 10. A null ULTIMOCOSTO makes TOTAL
' null.
sql = "SELECT DSA.CODSERVICIO AS CODSERVICIO, DSA.CODPRODUCTO AS CODPRODUCTO, " & _
" DSA.CANTIDAD AS CANTIDAD, ISNULL(PR.COSTOPP,0) AS COSTOPROMEDIO, PR.ULTIMOCOSTO AS ULTIMOCOSTO, ISNULL(DSA.COSTO,0) AS COSTO" & _
" ,RTRIM(PR.CODIGOBARRA) AS CODIGOBARRA, PR.ULTIMOCOSTO * DSA.CANTIDAD AS TOTAL,ISNULL(RTRIM(PR.DESPRODUCTO),'') AS DESPRODUCTO, PR.CODLINEA AS CODLINEA, PR.CODMONEDA AS CODMONEDA, PR.CODIVA AS CODIVA " & _
" FROM DETALLESERVICIO DSA, PRODUCTOS PR " & _
" WHERE DSA.CODSERVICIO =  " & codServicio & " AND DSA.CODPRODUCTO = PR.CODPRODUCTO ORDER BY DSA.LINEANUMERO"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDetalle)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtDetalle)
    End Function

    ''' <summary>
    ''' Same columns as DsRecorrerDetalle, read from the withdrawn-equipment lines. The two fill the
    ''' same dtDetalle, so a caller that needs both results must copy the first table before making
    ''' the second call.
    ''' </summary>
    Public Function DsRecorrerDetalleRetirados(ByVal codServicio As Long) As DataTable

        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
sql = " SELECT DSA.CODSERVICIO AS CODSERVICIO, DSA.CODPRODUCTO AS CODPRODUCTO, " & _
"  DSA.CANTIDAD AS CANTIDAD, ISNULL(PR.COSTOPP,0) AS COSTOPROMEDIO, " & _
" PR.ULTIMOCOSTO AS ULTIMOCOSTO, ISNULL(DSA.COSTO,0) AS COSTO, " & vbCrLf & _
" RTRIM(PR.CODIGOBARRA) AS CODIGOBARRA, PR.ULTIMOCOSTO * DSA.CANTIDAD AS TOTAL," & _
" ISNULL(RTRIM(PR.DESPRODUCTO),'') AS DESPRODUCTO, PR.CODLINEA AS CODLINEA, " & _
" PR.CODMONEDA AS CODMONEDA, PR.CODIVA AS CODIVA  " & _
" FROM RETIROMATERIALES DSA " & vbCrLf & _
" INNER JOIN PRODUCTOS PR ON DSA.CODPRODUCTO = PR.CODPRODUCTO " & _
" WHERE DSA.CODSERVICIO =  " & codServicio & "  ORDER BY DSA.LINEANUMERO"


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtDetalle)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtDetalle)
    End Function

    ''' <summary>
    ''' Returns the extra material of one service with its product code, bar code, line and
    ''' currency. Null quantity, cost and codes come back as 0 and a null description as "", so the
    ''' caller can convert them without checking for DBNull.
    ''' </summary>
    Public Function DsRecorrerMaterial(ByVal codServicio As Long) As DataTable

        dtMaterial.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
' The lines come ordered only by service code, so their order within one service is not fixed.
sql = " SELECT RTRIM(PR.CODIGOBARRA) AS CODIGOBARRA, RTRIM(PR.CODMONEDA) AS CODMONEDA, " & vbCrLf & _
" ISNULL(PR.DESPRODUCTO,'') AS DESPRODUCTO, ISNULL(MA.CANTIDAD,0) AS CANTIDAD, " & vbCrLf & _
" ISNULL(MA.COSTO,0) AS COSTO, ISNULL(MA.CODPRODUCTO,0) AS CODPRODUCTO, ISNULL(PR.CODLINEA,0) AS CODLINEA " & vbCrLf & _
" FROM MATERIALADICIONAL MA INNER JOIN PRODUCTOS PR " & vbCrLf & _
" ON MA.CODPRODUCTO = PR.CODPRODUCTO " & vbCrLf & _
" WHERE MA.CODSERVICIO = " & codServicio & " " & vbCrLf & _
" ORDER BY MA.CODSERVICIO"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtMaterial)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtMaterial)

    End Function

    ''' <summary>
    ''' Returns one row per serial installed on the service. NUMSERIEINDOOR is the ESN and
    ''' CODSERIEINDOOR is the CODEQUIPO. GrabarDetalle later reads CODPRODUCTO and CODSERIEINDOOR
    ''' from these rows to write the serials back.
    ''' </summary>
    Public Function CargarIndoor(ByVal codServicio As Long) As DataTable

        dtindoor.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
' Every serial becomes its own row with CANTIDAD fixed at 1 and LIN at 0. The join matches detail
' lines and serials on service and product. If one product sits on 2 detail lines and has 3
' serials, the result has 6 rows.
sql = "SELECT 0 AS LIN, (SIS.ESN) AS NUMSERIEINDOOR, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & vbCrLf & _
"1 AS CANTIDAD, RTRIM(P.CODPRODUCTO) AS CODPRODUCTO, (SIS.CODEQUIPO) AS CODSERIEINDOOR " & vbCrLf & _
"FROM DETALLESERVICIO DS, SERVICIOANTELLSUBDETALLE SAD ,EQUIPOSSTOCK SIS, " & vbCrLf & _
"PRODUCTOS P WHERE DS.CODSERVICIO = SAD.CODSERVICIO " & vbCrLf & _
"AND DS.CODPRODUCTO = SAD.CODPRODUCTO AND SAD.CODEQUIPO = SIS.CODEQUIPO " & vbCrLf & _
"AND P.CODPRODUCTO = SAD.CODPRODUCTO AND DS.CODSERVICIO = " & codServicio & " "

        Try

            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtindoor)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtindoor)

    End Function

    ''' <summary>
    ''' Returns one row per serial withdrawn on the service, in the same shape as CargarIndoor.
    ''' GrabarDetalle reads only NUMSERIEINDOOR and CODPRODUCTO from these rows. It finds the stock
    ''' row again by ESN and product, so CODSERIEINDOOR is for display only.
    ''' </summary>
    Public Function CargarIndoorRetirados(ByVal codServicio As Long) As DataTable

        dtIndoorRetirados.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
' The product match sits in the EQUIPOSSTOCK join condition. With inner joins this filters the
' same as a WHERE clause. As in CargarIndoor, a product on several withdrawal lines repeats each
' of its serials.
sql = " SELECT 0 AS LIN, (SIS.ESN) AS NUMSERIEINDOOR, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, " & vbCrLf & _
" 1 AS CANTIDAD, RTRIM(P.CODPRODUCTO) AS CODPRODUCTO, (SIS.CODEQUIPO) AS CODSERIEINDOOR " & vbCrLf & _
" FROM RETIROMATERIALES DS " & vbCrLf & _
" INNER JOIN RETIROMATERIALESSUBDETALLE SAD ON DS.CODSERVICIO = SAD.CODSERVICIO " & vbCrLf & _
" INNER JOIN EQUIPOSSTOCK SIS ON DS.CODPRODUCTO = SAD.CODPRODUCTO AND SAD.CODEQUIPO = SIS.CODEQUIPO " & vbCrLf & _
" INNER JOIN PRODUCTOS P ON P.CODPRODUCTO = SAD.CODPRODUCTO " & vbCrLf & _
" WHERE DS.CODSERVICIO = " & codServicio & " "


        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtIndoorRetirados)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtIndoorRetirados)

    End Function

    ''' <summary>
    ''' Reads the equipment lines of one service forward-only, with COSTO and CODLINEA turned to 0
    ''' when null. There is no TOTAL or cost column from the product here, unlike DsRecorrerDetalle.
    ''' On failure the error is shown and the previous dr is returned.
    ''' </summary>
    Public Function drDetalle(ByVal codigo As Long) As SqlClient.SqlDataReader

        ser.Abrir(sqlc)
        sql = ""
' The inner join to SERVICIOANTELL returns lines only when the service header exists. Unlike
' DsRecorrerDetalle, there is no ORDER BY, so line order is not fixed.
sql = "SELECT SAD.CODSERVICIO, SAD.CODPRODUCTO, SAD.CANTIDAD, ISNULL(SAD.COSTO,0) AS COSTO, RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, ISNULL(RTRIM(P.DESPRODUCTO),'') AS DESPRODUCTO, P.CODMONEDA, P.CODIVA, ISNULL(P.CODLINEA,0) AS CODLINEA FROM DETALLESERVICIO SAD INNER JOIN PRODUCTOS P ON SAD.CODPRODUCTO = P.CODPRODUCTO INNER JOIN SERVICIOANTELL SA ON SAD.CODSERVICIO = SA.CODSERVICIO WHERE SAD.CODSERVICIO = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The reader keeps sqlc busy and this method has no Cerrar call. The caller must close
            ' the reader before any other method of this instance runs a command on the same
            ' connection, or SqlClient rejects the new command.
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
        End Try
        Return (dr)

    End Function

    ''' <summary>
    ''' Forward-only reader over the withdrawn lines, with the same columns and the same header join
    ''' as drDetalle. The caller must close it before the next command on this instance, and a
    ''' failure returns the previous dr after showing the error.
    ''' </summary>
    Public Function drDetalleRetirados(ByVal codigo As Long) As SqlClient.SqlDataReader

        ser.Abrir(sqlc)
        sql = ""
sql = " SELECT SAD.CODSERVICIO, SAD.CODPRODUCTO, SAD.CANTIDAD, ISNULL(SAD.COSTO,0) AS COSTO, " & vbCrLf & _
" RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, ISNULL(RTRIM(P.DESPRODUCTO),'') AS DESPRODUCTO, " & vbCrLf & _
" P.CODMONEDA, P.CODIVA, ISNULL(P.CODLINEA,0) AS CODLINEA " & vbCrLf & _
" FROM RETIROMATERIALES SAD " & vbCrLf & _
" INNER JOIN PRODUCTOS P ON SAD.CODPRODUCTO = P.CODPRODUCTO " & _
" INNER JOIN SERVICIOANTELL SA ON SAD.CODSERVICIO = SA.CODSERVICIO " & vbCrLf & _
" WHERE SAD.CODSERVICIO = " & codigo & " "

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
        End Try
        Return (dr)

    End Function


    ''' <summary>
    ''' Returns at most one row: the product with every description it refers to resolved for the
    ''' given company. Each lookup is a scalar subquery, so a missing code gives "" or 0 instead of
    ''' dropping the row. A subquery that matched two rows would make SQL Server reject the whole
    ''' query, and the error would be shown.
    ''' </summary>
    Public Function Productos_Datos(ByVal codigo_de_producto As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Long, ByVal codigo_moneda As Long) As DataTable
        ' This method fills a new local table on every call, so its results survive later calls,
        ' unlike the shared field tables.
        Dim dtProductos_Datos As New DataTable

        dtProductos_Datos.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
' The company, branch and currency are set once as variables and reused by every subquery.
' PRECIOVENTA is the price for that branch and currency whose priority has ORDEN 1, and 0 when
' there is none. A product priced only at ORDEN 2 therefore shows 0.
sql = " DECLARE @EMPRE NUMERIC(9), @SUCU NUMERIC(9), @MONEDAVENTA NUMERIC(9) " & vbCrLf & _
" SET @EMPRE = " & codigo_empresa & " SET @SUCU = " & codigo_sucursal & " " & vbCrLf & _
" SET @MONEDAVENTA = " & codigo_moneda & " " & vbCrLf & _
" SELECT P.CODPRODUCTO, RTRIM(P.DESPRODUCTO) AS DESPRODUCTO, P.CODFAMILIA, ISNULL(P.CODLINEA,0) AS CODLINEA, P.CODRUBRO, " & vbCrLf & _
" P.CODIVA, P.CODMEDIDA, P.CODMONEDA, P.CODESTADOPRODUCTO, ISNULL(P.CUENTAMERCADERIA,0)AS CODCUENTAMERCADERIA , " & vbCrLf & _
" ISNULL(P.CUENTAVENTA,0) AS CODCUENTAVENTA, ISNULL(P.CUENTACOSTO,0) AS CODCUENTACOSTO, " & vbCrLf & _
" RTRIM(P.CODIGOBARRA) AS CODIGOBARRA, P.COSTOANTERIOR, ISNULL(P.STOCKMINIMO,0) AS STOCKMINIMO, " & vbCrLf & _
" ISNULL(P.STOCKMAXIMO,0) AS STOCKMAXIMO , P.FECHAINGRESO, ISNULL(RTRIM(P.CODIGOORIGINAL),'') AS CODIGOORIGINAL, " & vbCrLf & _
" ISNULL(P.PORCENCOMI,0) AS PORCENCOMI,ISNULL(P.ULTIMOCOSTO,0) AS ULTIMOCOSTO,ISNULL(P.COSTOPP,0) AS COSTOPP, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(F.NUMFAMILIA) AS NUMFAMILIA FROM FAMILIA F WHERE P.CODFAMILIA = F.CODFAMILIA AND F.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMFAMILIA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(F.DESFAMILIA) AS DESFAMILIA FROM FAMILIA F WHERE P.CODFAMILIA = F.CODFAMILIA AND F.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESFAMILIA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(L.NUMLINEA) AS NUMLINEA FROM LINEA L WHERE P.CODLINEA = L.CODLINEA AND L.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMLINEA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(L.DESLINEA) AS DESLINEA FROM LINEA L WHERE P.CODLINEA = L.CODLINEA AND L.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESLINEA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(R.NUMRUBRO) AS NUMRUBRO FROM RUBRO R WHERE P.CODRUBRO = R.CODRUBRO AND R.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMRUBRO, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(R.DESRUBRO) AS DESRUBRO FROM RUBRO R WHERE P.CODRUBRO = R.CODRUBRO AND R.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESRUBRO, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(I.NUMIVA) AS NUMIVA FROM IVA I WHERE P.CODIVA = I.CODIVA AND I.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMIVA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(I.DESIVA) AS DESIVA FROM IVA I WHERE P.CODIVA = I.CODIVA AND I.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESIVA, " & vbCrLf & _
" ISNULL((SELECT ISNULL(I.PORCENTAJEIVA,0) AS PORCENTAJEIVA FROM IVA I WHERE P.CODIVA = I.CODIVA AND I.CODEMPRESA = @EMPRE),0) AS PORCENTAJEIVA, " & vbCrLf & _
" ISNULL((SELECT ISNULL(I.COHEFICIENTE,0) AS COHEFICIENTEIVA FROM IVA I WHERE P.CODIVA = I.CODIVA AND I.CODEMPRESA = @EMPRE),0) AS COHEFICIENTEIVA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(M.NUMMONEDA) AS NUMMONEDA FROM MONEDA M WHERE P.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMONEDA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(M.DESMONEDA) AS DESMONEDA FROM MONEDA M WHERE P.CODMONEDA = M.CODMONEDA AND M.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMONEDA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(U.NUMMEDIDA) AS NUMMEDIDA FROM UNIDADMEDIDA U WHERE P.CODMEDIDA = U.CODMEDIDA AND U.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMMEDIDA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(U.DESMEDIDA) AS DESMEDIDA FROM UNIDADMEDIDA U WHERE P.CODMEDIDA = U.CODMEDIDA AND U.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESMEDIDA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(E.NUMESTADOPRODUCTO) AS NUMESTADPRODUCTO FROM ESTADOPRODUCTO E WHERE P.CODESTADOPRODUCTO = E.CODESTADOPRODUCTO AND E.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMESTADOPRODUCTO, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(E.DESESTADOPRODUCTO) AS DESESTADPRODUCTO FROM ESTADOPRODUCTO E WHERE P.CODESTADOPRODUCTO = E.CODESTADOPRODUCTO AND E.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESESTADOPRODUCTO, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(D.NUMDESCUENTO) AS NUMDESCUENTO FROM DESCUENTOPRODUCTO D WHERE P.CODDESCUENTO = D.CODDESCUENTO AND D.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMDESCUENTO, " & vbCrLf & _
" ISNULL((SELECT ISNULL(D.PORCENTAJEDESCUENTO,0) AS PORCENTAJEDESCUENTO FROM DESCUENTOPRODUCTO D WHERE P.CODDESCUENTO = D.CODDESCUENTO AND D.CODEMPRESA = @EMPRE),0) AS PORCENTAJEDESCUENTO, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(PLA.NUMPLANCUENTA) AS CUENTA1 FROM PLANCUENTAS PLA WHERE P.CUENTAMERCADERIA = PLA.CODPLANCUENTA AND PLA.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMCTAMER, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCUENTA1 FROM PLANCUENTAS PLA WHERE P.CUENTAMERCADERIA = PLA.CODPLANCUENTA AND PLA.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCTAMER, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(PLA.NUMPLANCUENTA) AS CUENTA2 FROM PLANCUENTAS PLA WHERE P.CUENTAVENTA = PLA.CODPLANCUENTA AND PLA.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMCTAVTA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCUENTA2 FROM PLANCUENTAS PLA WHERE P.CUENTAVENTA = PLA.CODPLANCUENTA AND PLA.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCTAVTA, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(PLA.NUMPLANCUENTA) AS CUENTA3 FROM PLANCUENTAS PLA WHERE P.CUENTACOSTO = PLA.CODPLANCUENTA AND PLA.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS NUMCTACOSTO, " & vbCrLf & _
" ISNULL(RTRIM(CAST((SELECT RTRIM(PLA.DESPLANCUENTA) AS DESCUENTA3 FROM PLANCUENTAS PLA WHERE P.CUENTACOSTO = PLA.CODPLANCUENTA AND PLA.CODEMPRESA = @EMPRE) AS VARCHAR(40))),'') AS DESCTACOSTO, " & vbCrLf & _
" ISNULL((SELECT ISNULL(PR.PRECIOVENTA,0) AS PRECIOVENTA FROM PRECIO PR, PRECIOPRIORIDAD PP WHERE P.CODPRODUCTO = PR.CODPRODUCTO AND PR.CODEMPRESA = @EMPRE " & vbCrLf & _
" AND PR.CODSUCURSAL = @SUCU AND PR.CODMONEDA = @MONEDAVENTA " & vbCrLf & _
" AND PR.CODPRIORIDAD = PP.CODPRIORIDAD AND PP.ORDEN = 1),0) AS PRECIOVENTA " & vbCrLf & _
" FROM PRODUCTOS P " & vbCrLf & _
" WHERE P.CODPRODUCTO = " & codigo_de_producto & " AND P.CODEMPRESA = " & codigo_empresa & ""

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtProductos_Datos)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtProductos_Datos)

    End Function

    ''' <summary>
    ''' Returns the stock quantity of one product at one branch. A product with no PRODUCTOSUCURSAL
    ''' row at that branch gives a reader whose first Read is False.
    ''' </summary>
    Public Function Producto_Sucursal(ByVal codigo_de_producto As Long, ByVal codigo_sucursal As Long) As SqlClient.SqlDataReader
        ser.Abrir(sqlc)
        sql = ""
        sql = "SELECT PS.CANTIDAD FROM PRODUCTOSUCURSAL PS WHERE PS.CODPRODUCTO = " & codigo_de_producto & " AND PS.CODSUCURSAL = " & codigo_sucursal & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' On failure the error is shown. The return is whatever dr last held, which is Nothing
            ' on the first call. As with drDetalle, the caller must close the reader before the
            ' next command on sqlc.
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
        End Try

        Return (dr)
    End Function

    ''' <summary>
    ''' Returns every price row of the product for the company: one per customer type, priority and
    ''' currency. A nonzero branch limits the rows to that branch. A failed query returns an empty
    ''' table without any message, unlike the other read methods.
    ''' </summary>
    Public Function Producto_Precio(ByVal codigo_de_producto As Long, ByVal codigo_empresa As Long, ByVal codigo_sucursal As Long) As DataTable
        Dim dtProducto_Precio As New DataTable
        ser.Abrir(sqlc)
        sql = ""
        ' A branch code of 0 returns the prices of every branch of the company. @SUCU is still
        ' declared in that branch of the code but is not used there.
        If codigo_sucursal <> 0 Then
            sql = "DECLARE @EMPRE NUMERIC(9), @SUCU NUMERIC(9) SET @EMPRE = " & codigo_empresa & " SET @SUCU = " & codigo_sucursal & " SELECT PR.CODPRODUCTO, PR.CODTIPOCLIENTE, PR.CODPRIORIDAD, PR.CODMONEDA, ISNULL(PR.PRECIOVENTA,0) AS PRECIOVENTA FROM PRECIO PR WHERE PR.CODPRODUCTO = " & codigo_de_producto & " AND PR.CODEMPRESA = @EMPRE AND PR.CODSUCURSAL = @SUCU"
        Else
            sql = "DECLARE @EMPRE NUMERIC(9), @SUCU NUMERIC(9) SET @EMPRE = " & codigo_empresa & " SET @SUCU = " & codigo_sucursal & " SELECT PR.CODPRODUCTO, PR.CODTIPOCLIENTE, PR.CODPRIORIDAD, PR.CODMONEDA, ISNULL(PR.PRECIOVENTA,0) AS PRECIOVENTA FROM PRECIO PR WHERE PR.CODPRODUCTO = " & codigo_de_producto & " AND PR.CODEMPRESA = @EMPRE "

        End If
        Try
            cmd.CommandText = sql
            cmd.Connection = sqlc
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtProducto_Precio)
        Catch ex As Exception
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtProducto_Precio)
    End Function
    ''' <summary>
    ''' Lists the products set up for a voucher type in a company, with their last and average cost,
    ''' currency and line. Values are not trimmed here, so CODIGOBARRA and DESPRODUCTO keep any
    ''' trailing spaces stored in the columns.
    ''' </summary>
    Public Function ExisteMaterialesComprobante(ByVal comprobante As Long, ByVal codigo_empresa As Long, ByVal cod_sucursal As Long) As DataTable

        Dim dtMateriales As New DataTable("MATERIALES")
        ser.Abrir(sqlc)
        sql = ""
        ' Only products with stock above 0 at the given branch are listed. The join to IVA has no
        ' company filter. A product with no IVA row is left out, and each additional IVA row with
        ' the same CODIVA repeats the product.
        sql = "SELECT M.CODMATERIAL, M.CODCOMPROBANTE, " & vbCrLf &
            " MD.CODPRODUCTO, P.CODIGOBARRA, P.DESPRODUCTO, " & vbCrLf &
            " P.ULTIMOCOSTO, P.COSTOPP, P.CODMONEDA, P.CODLINEA " & vbCrLf &
            " FROM MATERIALESSERVICIOS M " & vbCrLf &
            " JOIN MATERIALESSERVICIOSDETALLE MD ON MD.CODMATERIAL = M.CODMATERIAL " & vbCrLf &
            " JOIN PRODUCTOS P ON P.CODPRODUCTO = MD.CODPRODUCTO " & vbCrLf &
            " JOIN IVA I ON I.CODIVA = P.CODIVA " & vbCrLf &
            " WHERE M.CODCOMPROBANTE = " & comprobante & " " & vbCrLf &
            " And M.CODEMPRESA = " & codigo_empresa &
            vbCrLf & " and exists (select CODPRODUCTO " & vbCrLf &
            "               from PRODUCTOSUCURSAL " & vbCrLf &
            "               where CANTIDAD > 0 " & vbCrLf &
            "				and CODPRODUCTO = P.CODPRODUCTO and CODSUCURSAL = " & cod_sucursal & ")"

        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtMateriales)

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return (dtMateriales)
    End Function



    ''' <summary>
    ''' Saves a new service: the header, its equipment lines, the serials installed, the extra
    ''' material and the equipment withdrawn, all in one transaction. A service number that is no
    ''' number (Val = 0) is taken from DETPC for this branch, voucher type and IP, skipping numbers
    ''' already used, and DETPC keeps the last one given.
    ''' </summary>
    Public Function Insertar(ByVal codTecnico As Long, ByVal codOrdenTrabajo As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal codMoneda As Long, ByVal codComprobante As Long, ByVal fechaServicio As Date, ByVal codProducto As Long, ByVal conforme As String, ByVal fechaConformidad As Date, ByVal certificador As String, ByVal instaladora As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal detalle As DataTable, ByVal material As DataTable, ByVal retirados As DataTable, ByVal ip As String, ByVal indoor As DataTable, ByVal indoorRetirados As DataTable, ByVal viatico As String, ByVal nroCuenta As String, ByVal numServicio As String, ByVal codTecnicoDeposito As Long, ByVal observacion As String) As Boolean

        ' The transaction is opened and bound to cmd before the first statement. From there on the
        ' header batch, GrabarDetalle and the audit call all run in it. Rollback uses the name
        ' given here.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarServicio")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        ' Stays 0 if the batch returns no row, and GrabarDetalle would then write the lines under
        ' code 0.
        Dim cod As Long
        Dim num As String = ""
        Try
            sql = ""
            ' The service code is MAX + 1, read under UPDLOCK and HOLDLOCK. The lock lasts until
            ' commit, so a second Insertar running at the same time waits instead of taking the
            ' same code. With codes 1 to 41 saved the new one is 42, and on an empty table it is
            ' 1.
            sql = "DECLARE @EXISTE INTEGER, @CONDICION INTEGER, @NUMERO AS NUMERIC(18), @CODIGO AS NUMERIC(18) " & vbCrLf & _
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODSERVICIO), 0) + 1 FROM SERVICIOANTELL WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf
            ' Val gives 0 for "", "abc" and "0", so each of these takes an automatic number.
            ' Val("12abc") gives 12, which is then taken as a typed number.
            If Val(numServicio) = 0 Then
                ' Numbering starts from DETPC.ULTIMO + 1 for this company, branch, voucher and IP,
                ' and from 1 when there is no DETPC row. With ULTIMO 99 and numbers 100 and 101
                ' already used in the company, 102 is saved and stored. The used-number check
                ' covers the whole company, not only the branch or voucher type.
                sql = sql & "SET @CONDICION = 10 " & vbCrLf & _
                  "SET @NUMERO = ISNULL((SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D WHERE D.CODEMPRESA = " & codEmpresa & " AND D.CODSUCURSAL = " & codSucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & codComprobante & "), 1) " & vbCrLf & _
                  "WHILE @CONDICION = 10 " & vbCrLf & _
                  "	BEGIN " & vbCrLf & _
                  "		SELECT @EXISTE=ISNULL(MAX(CODSERVICIO),0) FROM SERVICIOANTELL WHERE NUMSERVICIO = @NUMERO AND CODEMPRESA = " & codEmpresa & " " & vbCrLf & _
                  "		IF @EXISTE = 0 " & vbCrLf & _
                  "			SET @CONDICION = 20 " & vbCrLf & _
                  "		ELSE " & vbCrLf & _
                  "			SET @NUMERO = @NUMERO + 1 " & vbCrLf & _
                  "	END " & vbCrLf & _
                  "UPDATE DETPC SET ULTIMO = @NUMERO WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf
            Else
                ' A typed number is saved as given, without the check against numbers already used
                ' and without touching DETPC.
                sql = sql & "SET @NUMERO = @NUMSERVICIO " & vbCrLf
            End If
            ' The final SELECT is the only result set of the batch. It hands back the code and
            ' number that were actually saved, which become cod and num below.
            sql = sql & "INSERT INTO SERVICIOANTELL(CODSERVICIO, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, NUMSERVICIO, CODTECNICO, CODORDENTRABAJO, CODMONEDA, COTIZACION1, COTIZACION2, VIATICO, OBSERVACION, NOMBRECONFORMIDADCLIE, CERTIFICADOR, EMPRESAINSTALADORA, FECHASERVICIO, FECHACONFORMIDAD, NROCUENTA, CODUSUARIO, FECGRA) " & _
                  "VALUES(@CODIGO, " & codEmpresa & ", " & codSucursal & ", " & codComprobante & ", @NUMERO, " & codTecnico & ", " & codOrdenTrabajo & ", " & codMoneda & ", @COTIZACION1, @COTIZACION2, @VIATICO, @OBSERVACION, @CONFORME, @CERTIFICADOR, @INSTALADORA, @FECHASERVICIO, @FECHACONFORMIDAD, @NROCUENTA, " & codUsuario & ", GETDATE()) " & vbCrLf & _
                  "SELECT @CODIGO AS CODIGO, @NUMERO AS NUMERO"
            ' Both branches send the same parameter list. SQL Server accepts parameters that the
            ' batch does not reference, such as @IP when the number is typed.
            cmd.Parameters.AddWithValue("@IP", ip & "")
            cmd.Parameters.AddWithValue("@NUMSERVICIO", CDec(Val(numServicio)))
            ' Val reads only a dot as the decimal point, whatever the culture. "12.5" gives 12.5,
            ' while "1234,5" gives 1234, and text that is not a number gives 0.
            cmd.Parameters.AddWithValue("@COTIZACION1", CDec(Val(cotizacion1)))
            cmd.Parameters.AddWithValue("@COTIZACION2", CDec(Val(cotizacion2)))
            cmd.Parameters.AddWithValue("@VIATICO", CDec(Val(viatico)))
            ' Concatenating with "" turns Nothing into an empty string, so the column receives ""
            ' instead of a parameter with no value.
            cmd.Parameters.AddWithValue("@OBSERVACION", observacion & "")
            cmd.Parameters.AddWithValue("@CONFORME", conforme & "")
            cmd.Parameters.AddWithValue("@CERTIFICADOR", certificador & "")
            cmd.Parameters.AddWithValue("@INSTALADORA", instaladora & "")
            cmd.Parameters.AddWithValue("@FECHASERVICIO", fechaServicio)
            cmd.Parameters.AddWithValue("@FECHACONFORMIDAD", fechaConformidad)
            cmd.Parameters.AddWithValue("@NROCUENTA", nroCuenta & "")
            cmd.CommandText = sql
            ' The batch ends in a SELECT, so it runs as a reader. The INSERT and UPDATE produce no
            ' result set, and the first row read is the code and number.
            dr = cmd.ExecuteReader()
            If dr.Read() Then
                cod = CLng(dr("CODIGO"))
                num = dr("NUMERO").ToString()
            End If
            dr.Close()
            cmd.Parameters.Clear()

            GrabarDetalle(cod, codEmpresa, codTecnicoDeposito, detalle, material, retirados, indoor, indoorRetirados)

            ' num is the number actually saved, which may be the automatic one. The count is
            ' detalle.Rows.Count, which includes rows marked Deleted: three rows with one deleted
            ' give "3" here but only two saved lines. The three flags after the code are 1,0,0
            ' here, 0,1,0 in Modificar and 0,0,1 in Eliminar.
            auditoria.InsertarMovimiento("Servicio Torvelix", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(codComprobante), codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), num, "", "", "", CStr(fechaServicio), CStr(fechaConformidad), "", "", CStr(detalle.Rows.Count), 1, 0, 0, codUsuario, codEmpresa, cmd)

            ' Commit comes after the audit call, so an exception from it reaches the Catch and
            ' undoes the service as well.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' An open reader keeps the connection busy, so it is closed before the rollback is
                ' sent.
                If Not dr Is Nothing AndAlso Not dr.IsClosed Then dr.Close()
                myTrans.Rollback("InsertarServicio")
            Catch e As Exception
                ' Whether the rollback works or fails, the caller gets False. A rollback failure
                ' is swallowed here.
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Runs on success and failure alike, so no parameter left from a failed batch reaches
            ' the next call on this instance.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Rewrites a saved service: the serials it held are given back first (installed ones to
    ''' ESTADO 0, withdrawn ones to ESTADO 1), its lines are deleted, and the header and the lines
    ''' of the screen are written again, as Insertar writes them. The number is kept as typed. The
    ''' serial of a deleted serial row (codSerieIndoor, codSerieIndoorRet) is one of those given
    ''' back, so it needs no step of its own.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal codTecnico As Long, ByVal codOrdenTrabajo As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long, ByVal codSucursal As Long, ByVal codMoneda As Long, ByVal codComprobante As Long, ByVal numServicio As String, ByVal fechaServicio As Date, ByVal codProducto As Long, ByVal conforme As String, ByVal fechaConformidad As Date, ByVal certificador As String, ByVal instaladora As String, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal material As DataTable, ByVal viatico As String, ByVal nroCuenta As String, ByVal codTecnicoDeposito As Long, ByVal detalle As DataTable, ByVal retirados As DataTable, ByVal indoor As DataTable, ByVal indoorRetirados As DataTable, ByVal codSerieIndoor As String, ByVal codSerieIndoorRet As String, ByVal observacion As String, ByVal codComprobanteTag As Object) As Boolean

        ' Same transaction setup as Insertar, named for Modificar's rollback.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarServicio")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            ' BorrarDetalle must run first. Its updates reach the serials through the sub-detail
            ' rows it then deletes, and GrabarDetalle afterwards marks the serials still on the
            ' screen ESTADO 1 again. A serial that stays ends at 1 and one that was removed ends
            ' at 0. In the reverse order the rows just written would be deleted.
            BorrarDetalle(codigo)

            sql = ""
            ' Unlike Insertar, there is no DETPC numbering here. A blank or non-numeric
            ' numServicio is saved as 0 through Val.
            sql = "UPDATE SERVICIOANTELL SET CODSUCURSAL = " & codSucursal & ", CODCOMPROBANTE = " & codComprobante & ", NUMSERVICIO = @NUMSERVICIO, CODTECNICO = " & codTecnico & ", CODORDENTRABAJO = " & codOrdenTrabajo & ", CODMONEDA = " & codMoneda & ", " & _
                  "COTIZACION1 = @COTIZACION1, COTIZACION2 = @COTIZACION2, VIATICO = @VIATICO, OBSERVACION = @OBSERVACION, NOMBRECONFORMIDADCLIE = @CONFORME, CERTIFICADOR = @CERTIFICADOR, EMPRESAINSTALADORA = @INSTALADORA, " & _
                  "FECHASERVICIO = @FECHASERVICIO, FECHACONFORMIDAD = @FECHACONFORMIDAD, NROCUENTA = @NROCUENTA, CODUSUARIO = " & codUsuario & ", FECGRA = GETDATE() WHERE CODSERVICIO = " & codigo
            cmd.Parameters.AddWithValue("@NUMSERVICIO", CDec(Val(numServicio)))
            cmd.Parameters.AddWithValue("@COTIZACION1", CDec(Val(cotizacion1)))
            cmd.Parameters.AddWithValue("@COTIZACION2", CDec(Val(cotizacion2)))
            cmd.Parameters.AddWithValue("@VIATICO", CDec(Val(viatico)))
            cmd.Parameters.AddWithValue("@OBSERVACION", observacion & "")
            cmd.Parameters.AddWithValue("@CONFORME", conforme & "")
            cmd.Parameters.AddWithValue("@CERTIFICADOR", certificador & "")
            cmd.Parameters.AddWithValue("@INSTALADORA", instaladora & "")
            cmd.Parameters.AddWithValue("@FECHASERVICIO", fechaServicio)
            cmd.Parameters.AddWithValue("@FECHACONFORMIDAD", fechaConformidad)
            cmd.Parameters.AddWithValue("@NROCUENTA", nroCuenta & "")
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' The header parameters are cleared before GrabarDetalle adds its own to the same
            ' command.
            cmd.Parameters.Clear()

            GrabarDetalle(codigo, codEmpresa, codTecnicoDeposito, detalle, material, retirados, indoor, indoorRetirados)

            ' The voucher description is looked up with codComprobanteTag, passed as it stands,
            ' instead of codComprobante. The number is audited as the typed text.
            auditoria.InsertarMovimiento("Servicio Torvelix", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobanteTag, codEmpresa) & " Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), numServicio, "", "", "", CStr(fechaServicio), CStr(fechaConformidad), "", "", CStr(detalle.Rows.Count), 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarServicio")
            Catch e As Exception
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Deletes the service and all its lines, giving its serials back as Modificar does.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal numServicio As String, ByVal fechaServicio As String, ByVal fechaConformidad As String, ByVal codTecnico As Long, ByVal detalle As DataTable, ByVal codSucursal As Long, ByVal codUsuario As Long, ByVal codEmpresa As Long) As Boolean

        ' Same transaction setup, named for Eliminar's rollback.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarServicio")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            ' The lines and serials go before the header, so no line is left pointing at a deleted
            ' service.
            BorrarDetalle(codigo)

            sql = ""
            sql = "DELETE FROM SERVICIOANTELL WHERE CODSERVICIO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            ' The dates reach the audit as the strings the caller passed, not reformatted. The
            ' count again includes detail rows marked Deleted.
            auditoria.InsertarMovimiento("Servicio Torvelix", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), "Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), numServicio, "", "", "", fechaServicio, fechaConformidad, "", "", CStr(detalle.Rows.Count), 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarServicio")
            Catch e As Exception
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Writes the lines of service codigo on cmd: equipment lines numbered 1..n in screen order
    ''' (DsRecorrerDetalle sorts by that number), extra material, withdrawn equipment, and the
    ''' serials. An installed serial (CODSERIEINDOOR, a CODEQUIPO in stock with ESTADO 0) is marked
    ''' ESTADO 1. A withdrawn serial is found by ESN and product, or added to EQUIPOSSTOCK when the
    ''' depot never had it, and goes back to the technician's depot with ESTADO 0. Rows deleted on
    ''' the screen but not yet removed (RowState Deleted) are skipped.
    ''' </summary>
    Private Sub GrabarDetalle(ByVal codigo As Long, ByVal codEmpresa As Long, ByVal codTecnicoDeposito As Long, ByVal detalle As DataTable, ByVal material As DataTable, ByVal retirados As DataTable, ByVal indoor As DataTable, ByVal indoorRetirados As DataTable)
        Dim n As Integer
        Dim fila As DataRow

        ' All lines are sent as one batch. @EQUIPO is declared once and reused for each withdrawn
        ' serial in turn.
        sql = ""
        sql = "DECLARE @EQUIPO AS NUMERIC(18) " & vbCrLf
        n = 0
        For i = 0 To detalle.Rows.Count - 1
            fila = detalle.Rows(i)
            If fila.RowState <> DataRowState.Deleted Then
                n = n + 1
                sql = sql & "INSERT INTO DETALLESERVICIO(CODSERVICIO, LINEANUMERO, CODPRODUCTO, CANTIDAD, COSTO, CODEMPRESA) VALUES(" & codigo & ", " & n & ", @DPRODUCTO" & i & ", @DCANTIDAD" & i & ", @DCOSTO" & i & ", " & codEmpresa & ")" & vbCrLf
                ' CODPRODUCTO may be text. Val turns a blank or non-numeric cell into product 0.
                cmd.Parameters.AddWithValue("@DPRODUCTO" & i, CLng(Val(fila("CODPRODUCTO") & "")))
                ' CDec throws on DBNull or text that is not a number. The exception leaves the
                ' batch unsent and makes the calling method roll back.
                cmd.Parameters.AddWithValue("@DCANTIDAD" & i, CDec(fila("CANTIDAD")))
                ' IsNumeric is False for DBNull and blank, so a missing cost is saved as 0.
                cmd.Parameters.AddWithValue("@DCOSTO" & i, If(IsNumeric(fila("COSTO")), CDec(fila("COSTO")), 0D))
            End If
        Next
        For i = 0 To material.Rows.Count - 1
            fila = material.Rows(i)
            If fila.RowState <> DataRowState.Deleted Then
                ' Extra material has no line number. Its read-back through DsRecorrerMaterial is
                ' ordered only by service.
                sql = sql & "INSERT INTO MATERIALADICIONAL(CODSERVICIO, CODPRODUCTO, CANTIDAD, COSTO, CODEMPRESA) VALUES(" & codigo & ", @MPRODUCTO" & i & ", @MCANTIDAD" & i & ", @MCOSTO" & i & ", " & codEmpresa & ")" & vbCrLf
                cmd.Parameters.AddWithValue("@MPRODUCTO" & i, CLng(Val(fila("CODPRODUCTO") & "")))
                cmd.Parameters.AddWithValue("@MCANTIDAD" & i, CDec(fila("CANTIDAD")))
                cmd.Parameters.AddWithValue("@MCOSTO" & i, If(IsNumeric(fila("COSTO")), CDec(fila("COSTO")), 0D))
            End If
        Next
        ' n starts over, so the withdrawn lines are numbered 1..n on their own.
        n = 0
        For i = 0 To retirados.Rows.Count - 1
            fila = retirados.Rows(i)
            If fila.RowState <> DataRowState.Deleted Then
                n = n + 1
                sql = sql & "INSERT INTO RETIROMATERIALES(CODSERVICIO, LINEANUMERO, CODPRODUCTO, CANTIDAD, COSTO, CODEMPRESA) VALUES(" & codigo & ", " & n & ", @RPRODUCTO" & i & ", @RCANTIDAD" & i & ", @RCOSTO" & i & ", " & codEmpresa & ")" & vbCrLf
                cmd.Parameters.AddWithValue("@RPRODUCTO" & i, CLng(Val(fila("CODPRODUCTO") & "")))
                cmd.Parameters.AddWithValue("@RCANTIDAD" & i, CDec(fila("CANTIDAD")))
                cmd.Parameters.AddWithValue("@RCOSTO" & i, If(IsNumeric(fila("COSTO")), CDec(fila("COSTO")), 0D))
            End If
        Next
        ' Each installed serial is linked to the service and its stock row is set to ESTADO 1. A
        ' blank CODSERIEINDOOR gives 0 through Val.
        For i = 0 To indoor.Rows.Count - 1
            fila = indoor.Rows(i)
            If fila.RowState <> DataRowState.Deleted Then
                sql = sql & "INSERT INTO SERVICIOANTELLSUBDETALLE(CODSERVICIO, CODPRODUCTO, CODEQUIPO, CODEMPRESA) VALUES(" & codigo & ", @IPRODUCTO" & i & ", @IEQUIPO" & i & ", " & codEmpresa & ")" & vbCrLf & _
                            "UPDATE EQUIPOSSTOCK SET ESTADO = 1 WHERE CODEQUIPO = @IEQUIPO" & i & vbCrLf
                cmd.Parameters.AddWithValue("@IPRODUCTO" & i, CLng(Val(fila("CODPRODUCTO") & "")))
                cmd.Parameters.AddWithValue("@IEQUIPO" & i, CLng(Val(fila("CODSERIEINDOOR") & "")))
            End If
        Next
        For i = 0 To indoorRetirados.Rows.Count - 1
            fila = indoorRetirados.Rows(i)
            If fila.RowState <> DataRowState.Deleted Then
                ' A withdrawn serial is matched by trimmed ESN and product. If several rows match,
                ' the highest CODEQUIPO is used. When none matches, a new stock row is made at MAX
                ' + 1 under lock: with 500 the largest, the serial becomes 501, placed in
                ' codTecnicoDeposito with ESTADO 0. Either way the sub-detail row takes @EQUIPO.
                sql = sql & "SET @EQUIPO = (SELECT ISNULL(MAX(CODEQUIPO), 0) FROM EQUIPOSSTOCK WHERE ESN = @XESN" & i & " AND CODPRODUCTO = @XPRODUCTO" & i & ") " & vbCrLf & _
                            "IF @EQUIPO = 0 " & vbCrLf & _
                            "	BEGIN " & vbCrLf & _
                            "		SET @EQUIPO = (SELECT ISNULL(MAX(CODEQUIPO), 0) + 1 FROM EQUIPOSSTOCK WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf & _
                            "		INSERT INTO EQUIPOSSTOCK(CODEQUIPO, ESN, CODSUCURSAL, CODPRODUCTO, ESTADO) VALUES(@EQUIPO, @XESN" & i & ", " & codTecnicoDeposito & ", @XPRODUCTO" & i & ", 0) " & vbCrLf & _
                            "	END " & vbCrLf & _
                            "ELSE " & vbCrLf & _
                            "	UPDATE EQUIPOSSTOCK SET ESTADO = 0, CODSUCURSAL = " & codTecnicoDeposito & " WHERE CODEQUIPO = @EQUIPO " & vbCrLf & _
                            "INSERT INTO RETIROMATERIALESSUBDETALLE(CODSERVICIO, CODPRODUCTO, CODEQUIPO, CODEMPRESA) VALUES(" & codigo & ", @XPRODUCTO" & i & ", @EQUIPO, " & codEmpresa & ")" & vbCrLf
                cmd.Parameters.AddWithValue("@XPRODUCTO" & i, CLng(Val(fila("CODPRODUCTO") & "")))
                ' Trimmed so that spaces around the ESN cell still match the stored ESN.
                cmd.Parameters.AddWithValue("@XESN" & i, Trim(fila("NUMSERIEINDOOR") & ""))
            End If
        Next
        ' SQL Server allows at most 2100 parameters in one command. Each equipment, material or
        ' withdrawn row adds three and each serial adds two, so large services are close to that
        ' limit. With all tables empty the batch is only the DECLARE.
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
        cmd.Parameters.Clear()
    End Sub

    ''' <summary>
    ''' Gives back the serials of service codigo (installed ones to ESTADO 0, withdrawn ones to
    ''' ESTADO 1) and deletes all its lines, on cmd.
    ''' </summary>
    Private Sub BorrarDetalle(ByVal codigo As Long)
        sql = ""
        ' The two UPDATEs have to come before the DELETEs, because they find the serials through
        ' the sub-detail rows the DELETEs remove. Withdrawn serials go back to ESTADO 1 but keep
        ' the depot that GrabarDetalle gave them.
        sql = "UPDATE EQUIPOSSTOCK SET ESTADO = 0 WHERE CODEQUIPO IN (SELECT CODEQUIPO FROM SERVICIOANTELLSUBDETALLE WHERE CODSERVICIO = " & codigo & ") " & vbCrLf & _
              "UPDATE EQUIPOSSTOCK SET ESTADO = 1 WHERE CODEQUIPO IN (SELECT CODEQUIPO FROM RETIROMATERIALESSUBDETALLE WHERE CODSERVICIO = " & codigo & ") " & vbCrLf & _
              "DELETE FROM SERVICIOANTELLSUBDETALLE WHERE CODSERVICIO = " & codigo & " " & vbCrLf & _
              "DELETE FROM RETIROMATERIALESSUBDETALLE WHERE CODSERVICIO = " & codigo & " " & vbCrLf & _
              "DELETE FROM DETALLESERVICIO WHERE CODSERVICIO = " & codigo & " " & vbCrLf & _
              "DELETE FROM RETIROMATERIALES WHERE CODSERVICIO = " & codigo & " " & vbCrLf & _
              "DELETE FROM MATERIALADICIONAL WHERE CODSERVICIO = " & codigo & " "
        cmd.CommandText = sql
        cmd.ExecuteNonQuery()
    End Sub

    ''' <summary>
    ''' Reads a whole worksheet of an Excel book through the ACE OLE DB provider. HDR=YES makes the
    ''' first sheet row the column names; PlanillaServicios reads the next row as the category of
    ''' each column (CABECERA, DECO, SMART, MATERIALES, TIPOS_SERVICIO) and the data after it.
    ''' Rango is not used: the whole sheet is read.
    ''' </summary>
    Public Function Importar(ByVal Libro As String, ByVal Hoja As String, ByVal Rango As String) As DataTable

        ' The path goes inside the connection string. The Extended Properties value is quoted
        ' because it holds semicolons of its own.
        Dim strCn As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Libro & ";Extended Properties=""Excel 12.0 Xml;HDR=YES;"""
        Dim sCn As New OleDb.OleDbConnection(strCn)

        Try
            ' For a missing file, Exit Function returns Nothing instead of a table, so the caller
            ' has to check for Nothing before using the result.
            If Not IO.File.Exists(Libro) Then
                MsgBox("No se encontró el Libro: " & Libro, MsgBoxStyle.Critical, "Ruta no válida")
                Exit Function
            End If
        Catch ex As Exception

        End Try

        ' The sheet name is wrapped as [Hoja$], which the provider reads as the whole worksheet.
        Dim daHoja As New OleDb.OleDbDataAdapter("Select *  From [" & Hoja & "$]", sCn)
        Dim dtHoja As DataTable = New DataTable

        Try
            ' If the read fails, a message is shown and the empty table is returned. The provider
            ' decides each column's type from the cells it samples.
            daHoja.Fill(dtHoja)
        Catch ex As Exception
            MsgBox("Error.... Verifique el Ubicación del Archivo y el Nombre de la Hoja... " & vbCrLf & "De lo Contrario comuniquese con el Administrador del Sistema..", MsgBoxStyle.Critical, "Ingreso de Servicios por Planilla")
        End Try
        Return dtHoja

    End Function

    ''' <summary>
    ''' Saves every service of an imported sheet in one transaction, each as Insertar saves one:
    ''' the header (number = the sheet's OT, voucher type OT, the technician's depot as branch), its
    ''' equipment lines at the product's last cost, and its serials marked ESTADO 1. The rows of
    ''' dtDetalle and dtIndoor belong to the header row with the same CodServicio, a provisional
    ''' code of the dialog; the saved code is MAX + 1 in the batch. Returns the text to show.
    ''' </summary>
    Public Function InsertarPlanilla(ByVal dtCabecera As DataTable, ByVal dtDetallePlanilla As DataTable, ByVal dtIndoorPlanilla As DataTable, ByVal codMoneda As Object, ByVal codUsuario As Long, ByVal cotizacion1 As String, ByVal cotizacion2 As String, ByVal codEmpresa As Long, ByVal fecha As String) As String

        ' The voucher code is found by its number "OT" in the company. If the lookup gives no
        ' number, Val makes it 0 and every service is saved with voucher code 0.
        Dim codComprobante As Long = Val(funcion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", "OT", codEmpresa))
        ' The quotes here go through IsNumeric and CDec, which follow the current culture, while
        ' Insertar uses Val, which reads only a dot. Non-numeric text becomes 0.
        Dim cot1 As Decimal = If(IsNumeric(cotizacion1), CDec(cotizacion1), 0D)
        Dim cot2 As Decimal = If(IsNumeric(cotizacion2), CDec(cotizacion2), 0D)
        Dim cabecera, fila As DataRow
        Dim cod As Long
        Dim n, j As Integer

        ' One transaction covers the whole sheet, so a failure on any service undoes every service
        ' saved before it.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPlanillaServicio")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            For i = 0 To dtCabecera.Rows.Count - 1
                cabecera = dtCabecera.Rows(i)
                sql = ""
                ' Each header takes MAX + 1 inside the same transaction, so with 41 as the largest
                ' code the sheet's headers get 42, 43 and so on. Per-diem and remarks are fixed at
                ' 0 and "".
                sql = "DECLARE @CODIGO AS NUMERIC(18) " & vbCrLf & _
                      "SET @CODIGO = (SELECT ISNULL(MAX(CODSERVICIO), 0) + 1 FROM SERVICIOANTELL WITH (UPDLOCK, HOLDLOCK)) " & vbCrLf & _
                      "INSERT INTO SERVICIOANTELL(CODSERVICIO, CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE, NUMSERVICIO, CODTECNICO, CODORDENTRABAJO, CODMONEDA, COTIZACION1, COTIZACION2, VIATICO, OBSERVACION, NOMBRECONFORMIDADCLIE, CERTIFICADOR, EMPRESAINSTALADORA, FECHASERVICIO, FECHACONFORMIDAD, NROCUENTA, CODUSUARIO, FECGRA) " & _
                      "VALUES(@CODIGO, " & codEmpresa & ", @SUCURSAL, " & codComprobante & ", @NUMSERVICIO, @TECNICO, @ORDENTRABAJO, " & Val(codMoneda & "") & ", @COTIZACION1, @COTIZACION2, 0, '', @CONFORME, @CERTIFICADOR, @INSTALADORA, @FECHASERVICIO, @FECHACONFORMIDAD, @NROCUENTA, " & codUsuario & ", GETDATE()) " & vbCrLf & _
                      "SELECT @CODIGO AS CODIGO"
                cmd.Parameters.AddWithValue("@SUCURSAL", CLng(Val(cabecera("CodSucursal") & "")))
                ' The number is the sheet's OT cell sent as text. DETPC is neither read nor
                ' updated.
                cmd.Parameters.AddWithValue("@NUMSERVICIO", cabecera("OT") & "")
                cmd.Parameters.AddWithValue("@TECNICO", CLng(Val(cabecera("CodTecnico") & "")))
                cmd.Parameters.AddWithValue("@ORDENTRABAJO", CLng(Val(cabecera("CodOT") & "")))
                cmd.Parameters.AddWithValue("@COTIZACION1", cot1)
                cmd.Parameters.AddWithValue("@COTIZACION2", cot2)
                cmd.Parameters.AddWithValue("@CONFORME", cabecera("Conforme") & "")
                cmd.Parameters.AddWithValue("@CERTIFICADOR", cabecera("Certificacion") & "")
                cmd.Parameters.AddWithValue("@INSTALADORA", cabecera("EmpInstaladora") & "")
                ' CDate throws on a cell that is not a date, which rolls back the whole sheet.
                cmd.Parameters.AddWithValue("@FECHASERVICIO", CDate(cabecera("FechaServicio")))
                cmd.Parameters.AddWithValue("@FECHACONFORMIDAD", CDate(cabecera("FechaConforme")))
                cmd.Parameters.AddWithValue("@NROCUENTA", cabecera("Contrato") & "")
                cmd.CommandText = sql
                ' ExecuteScalar returns the first column of the first row, which is the new code
                ' from the final SELECT.
                cod = CLng(cmd.ExecuteScalar())
                cmd.Parameters.Clear()

                sql = ""
                n = 0
                For j = 0 To dtDetallePlanilla.Rows.Count - 1
                    fila = dtDetallePlanilla.Rows(j)
                    ' Rows are matched by comparing CodServicio as text, so both tables must
                    ' render the code the same way. 3 and "3" match, but 3 and "3.0" do not.
                    If fila("CodServicio") & "" = cabecera("CodServicio") & "" Then
                        n = n + 1
                        sql = sql & "INSERT INTO DETALLESERVICIO(CODSERVICIO, LINEANUMERO, CODPRODUCTO, CANTIDAD, COSTO, CODEMPRESA) SELECT " & cod & ", " & n & ", CODPRODUCTO, @DCANTIDAD" & j & ", ISNULL(ULTIMOCOSTO, 0), " & codEmpresa & " FROM PRODUCTOS WHERE CODPRODUCTO = @DPRODUCTO" & j & vbCrLf
                        cmd.Parameters.AddWithValue("@DPRODUCTO" & j, CLng(Val(fila("CodProducto") & "")))
                        cmd.Parameters.AddWithValue("@DCANTIDAD" & j, CDec(fila("Cantidad")))
                    End If
                Next
                For j = 0 To dtIndoorPlanilla.Rows.Count - 1
                    fila = dtIndoorPlanilla.Rows(j)
                    If fila("CodServicio") & "" = cabecera("CodServicio") & "" Then
                        ' Each serial is linked to the new service and set to ESTADO 1, whatever
                        ' its state was before.
                        sql = sql & "INSERT INTO SERVICIOANTELLSUBDETALLE(CODSERVICIO, CODPRODUCTO, CODEQUIPO, CODEMPRESA) VALUES(" & cod & ", @IPRODUCTO" & j & ", @IEQUIPO" & j & ", " & codEmpresa & ")" & vbCrLf & _
                                    "UPDATE EQUIPOSSTOCK SET ESTADO = 1 WHERE CODEQUIPO = @IEQUIPO" & j & vbCrLf
                        cmd.Parameters.AddWithValue("@IPRODUCTO" & j, CLng(Val(fila("CodProducto") & "")))
                        cmd.Parameters.AddWithValue("@IEQUIPO" & j, CLng(Val(fila("CodEquipo") & "")))
                    End If
                Next
                ' A header with no lines and no serials sends no batch. No parameters were added
                ' for it, so nothing is left on cmd.
                If sql <> "" Then
                    cmd.CommandText = sql
                    cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                End If

                ' The count passed is n, which includes products that inserted nothing. The fecha
                ' argument takes the place that the other methods give to the conformity date.
                auditoria.InsertarMovimiento("Servicio Torvelix", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", cabecera("CodSucursal") & "", codEmpresa), "Planilla de Servicios Técnico = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", cabecera("CodTecnico") & "", codEmpresa), cabecera("OT") & "", "", "", "", cabecera("FechaServicio") & "", fecha, "", "", CStr(n), 1, 0, 0, codUsuario, codEmpresa, cmd)
            Next

            myTrans.Commit()
            ' The count in the message is the number of header rows, and each of them was saved.
            Return "Fueron insertados " & dtCabecera.Rows.Count & " servicios"
        Catch ex As Exception
            Try
                myTrans.Rollback("InsertarPlanillaServicio")
            Catch e As Exception
            End Try
            ' A failed rollback is swallowed, and the caller gets the error text of the first
            ' failure.
            Return "No se insertaron los servicios: " & ex.Message
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function

End Class
