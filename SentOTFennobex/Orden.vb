' Reads and writes work orders in the ORDENTRABAJO table of a SQL Server database, and reads an
' Excel worksheet into a DataTable through the ACE OLE DB provider. Insertar walks a DataTable row
' by row inside one transaction. For each row it updates the order with a matching NUMORDENTRABAJO
' or inserts a new one, and it then records an audit movement. Modificar and Eliminar change or
' remove one order, each in its own transaction, and the read methods fill DataTables with joined
' order data, order codes, detail lines or a filtered list. Every method shares the one SqlCommand
' and SqlConnection held in fields, calls ser.Abrir before its work and ser.Cerrar in Finally, so
' calls on one instance must not overlap.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports System.Math

Public Class Orden
    Dim funcion As New Funcion.Funcion
    Dim auditoria As New SentAuditoria.Auditoria
    Dim ser As New BD.ABD()
    Dim sql As String
    ''' <summary>
    ''' The read methods return dtCodigo, dtCarga and dt as the same instances on every call. Each
    ''' call clears their rows before refilling them, so a table a caller received earlier is
    ''' emptied and refilled by the next call.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("DESCRIPCION")
    Dim dtCarga As New DataTable("CARGA")
    Dim dt As New DataTable
    Dim dtCierre As DataTable
    ''' <summary>
    ''' DsRecorrerConsulta replaces dtConsulta with a new table on each call, so its earlier results
    ''' stay intact.
    ''' </summary>
    Dim dtConsulta As DataTable
    ''' <summary>
    ''' One command and one connection serve every method. Each method points cmd at sqlc before
    ''' use, the write methods also set cmd.Transaction, and the methods that add parameters clear
    ''' them in Finally so the next call does not inherit them.
    ''' </summary>
    Dim cmd As New SqlCommand
    Dim sqlc As New SqlConnection
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    Dim myTrans As SqlTransaction

    ''' <summary>
    ''' Per-row values for Insertar. They live on the instance, so whatever one call leaves in them,
    ''' such as the "NULL" or blank defaults or the last row's data, is still there when the next
    ''' call starts. Inside Insertar, Estado, codTiposerv, codsegmento, codPlanCliente, Codcelda,
    ''' codTipoReclamo and fechaContacto refer to the parameters, not these fields, because VB names
    ''' are case-insensitive and parameters hide fields.
    ''' </summary>
    Private NomCliente As String
    Private NroCuenta As String
    Private Estado As String
    Private FechaReclamo As String
    Private Telefono As String
    Private observacion As String
    Private NroContrato As String
    Private IPCliente As String
    Private NroOrden As String
    Private Direccion As String
    Private Vlan As String
    Private Ciudad As String
    Private codTiposerv As String
    Private codsegmento As String
    Private codPlanCliente As String
    Private Codcelda As String
    Private NroCliente As String
    Private codTipoReclamo As String
    Private Contacto As String
    Private fechaContacto As Date
    Private segmento As String
    Private PLANCLIENTE As String
    Private TipoReclamo As String
    Private TipoServicios As String
    Private CELDA As String
    Private i As Integer
    ''' <summary>
    ''' Insertar stores here the CODIGO returned by each row's batch, so after the loop it holds the
    ''' value from the last row that returned one.
    ''' </summary>
    Private Cod As Long

    ''' <summary>
    ''' Turns the "NULL" marker that Insertar writes for absent codes into DBNull.Value, so
    ''' AddWithValue sends a real SQL NULL instead of four letters of text. Nothing is treated the
    ''' same way, and any other string, including "" or "0", is returned unchanged. Example:
    ''' Insertar turns a Codcelda of "0" into "NULL", and this function then returns DBNull.Value.
    ''' </summary>
    Private Function ValorSql(ByVal valor As String) As Object
        If valor Is Nothing OrElse valor = "NULL" Then
            Return DBNull.Value
        End If
        Return valor
    End Function

    'Insertar
    Public Function Insertar(ByVal CODUSUARIO As Long, ByVal CODEMPRESA As Long, ByVal codSucursal As Long, _
                             ByVal Estado As String, ByVal dtDetalle As DataTable, ByVal codComprobante As Long, ByVal codTecnico As String, _
                             ByVal codTiposerv As String, ByVal codsegmento As String, ByVal codPlanCliente As String, ByVal Codcelda As String, _
                             ByVal codTipoReclamo As String, ByVal fechaContacto As Date) As Boolean

        ' Only a single space counts as an empty state, and it becomes "0" through implicit
        ' conversion of the Integer 0 to String. Any other value is passed on as it is.
        If Estado = " " Then
            Estado = 0

        End If

        ' In VB a string compared with Nothing is compared with "", so an empty code also matches.
        ' Codcelda = 0 converts the string to a number, and because Or evaluates every operand, a
        ' non-numeric code throws InvalidCastException here, before any transaction exists.
        ' Example: "00" passes the numeric test and becomes "NULL".
        If Codcelda = Nothing Or Codcelda = "0" Or Codcelda = 0 Then
            Codcelda = "NULL"
        End If

        If codPlanCliente = Nothing Or codPlanCliente = "0" Or codPlanCliente = 0 Then
            codPlanCliente = "NULL"
        End If

        ' Same normalization without the "0" text test, which the numeric test already covers.
        ' codTecnico, codTipoReclamo and codTiposerv below follow the same pattern, each ending as
        ' "NULL" for ValorSql to send as SQL NULL.
        If codsegmento = Nothing Or codsegmento = 0 Then
            codsegmento = "NULL"
        End If

        If codTecnico = Nothing Or codTecnico = 0 Then
            codTecnico = "NULL"
        End If


        ' Vlan and NroContrato are fields, so their "NULL" marker persists on the instance, and
        ' ValorSql sends them as NULL in this call and in later ones.
        If Vlan = Nothing Then
            Vlan = "NULL"
        End If

        If NroContrato = Nothing Then
            NroContrato = "NULL"
        End If

        ' NroCliente falls back to "" and IPCliente below to a single space. Their parameters
        ' bypass ValorSql, so both are stored as text, not as NULL.
        If NroCliente = Nothing Then
            NroCliente = ""
        End If

        If codTipoReclamo = Nothing Or codTipoReclamo = 0 Then
            codTipoReclamo = "NULL"
        End If

        If codTiposerv = Nothing Or codTiposerv = 0 Then
            codTiposerv = "NULL"
        End If

        If IPCliente = Nothing Then
            IPCliente = " "
        End If

        ' Each row overwrites this value at the top of the loop. The blank only reaches the audit
        ' call when dtDetalle has no rows.
        If FechaReclamo = Nothing Then
            FechaReclamo = " "
        End If

        ' BeginTransaction needs an open connection, so ser.Abrir must come first. The same
        ' transaction name is passed to Rollback below. Every row's batch runs in this
        ' transaction, so a failure on any row undoes the rows already written.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            ' An empty dtDetalle runs no batch, but the audit movement is still written with a row
            ' count of 0 and whatever NroOrden, FechaReclamo and NomCliente the fields already
            ' hold.
            For i = 0 To dtDetalle.Rows.Count - 1
                cmd.Parameters.Clear()
                ' Each cell is converted on assignment, so a DBNull cell throws
                ' InvalidCastException and rolls back the whole batch. fechaContacto is also read
                ' from the FechaReclamo column, which replaces the caller's argument for every
                ' row, and its conversion from string to Date follows the current culture.
                FechaReclamo = dtDetalle.Rows(i).Item("FechaReclamo")
                fechaContacto = dtDetalle.Rows(i).Item("FechaReclamo")
                NomCliente = dtDetalle.Rows(i).Item("NOMBRECLIENTE")
                NroCuenta = dtDetalle.Rows(i).Item("NroCuenta")
                Telefono = dtDetalle.Rows(i).Item("TELEFONO")
                ' Apostrophes become the acute accent ´ before truncation, so each replacement
                ' counts as one character toward the limits below.
                Telefono = Telefono.Replace("'", "´")
                observacion = dtDetalle.Rows(i).Item("OBSERVACION")
                observacion = observacion.Replace("'", "´")
                NroOrden = dtDetalle.Rows(i).Item("NUMORDENTRABAJO")
                Direccion = dtDetalle.Rows(i).Item("DIRECCION")
                Direccion = Direccion.Replace("'", "´")
                segmento = dtDetalle.Rows(i).Item("SEGMENTO")
                segmento = segmento.Replace("'", "´")
                PLANCLIENTE = dtDetalle.Rows(i).Item("PLANCLIENTE")
                CELDA = dtDetalle.Rows(i).Item("celda")
                CELDA = CELDA.Replace("'", "´")
                Ciudad = dtDetalle.Rows(i).Item("CIUDAD")
                Ciudad = Ciudad.Replace("'", "´")
                TipoReclamo = dtDetalle.Rows(i).Item("TIPOSERVICIO")
                TipoReclamo = TipoReclamo.Replace("'", "´")

                ' Only when this lookup yields a value above 0 are TipoServicios and codTiposerv
                ' taken from the current row. Otherwise both keep what an earlier row or the
                ' caller's argument left in them.
                Dim tipo As String = funcion.Descripcion_Tabla("CODTIPOSERV", "TIPOSERVICIO", "DESTIPOSERV", dtDetalle.Rows(i).Item("TIPOSERVICIO"), CODEMPRESA)

                ' Val reads the leading number of the lookup result. "7" gives 7 and takes the
                ' branch, while "" or text that starts with a letter gives 0 and skips it.
                If Val(tipo) > 0 Then
                    TipoServicios = dtDetalle.Rows(i).Item("TIPOSERVICIO")
                    ' TipoServicios ends up equal to TipoReclamo, which already holds this row's
                    ' TIPOSERVICIO cell with apostrophes replaced. codTiposerv receives the same
                    ' lookup result as tipo.
                    TipoServicios = TipoReclamo.Replace("'", "´")
                    codTiposerv = funcion.Descripcion_Tabla("CODTIPOSERV", "TIPOSERVICIO", "DESTIPOSERV", dtDetalle.Rows(i).Item("TIPOSERVICIO"), CODEMPRESA)
                End If


                ' Text values are cut to fixed maximum lengths with Substring(0, n), which keeps
                ' the first n characters. Example: a 95-character name keeps its first 80.
                If NomCliente.Length > 80 Then
                    NomCliente = NomCliente.Substring(0, 80)
                End If

                If Telefono.Length > 40 Then
                    Telefono = Telefono.Substring(0, 40)
                End If

                If observacion.Length > 200 Then
                    observacion = observacion.Substring(0, 200)
                End If

                If TipoReclamo.Length > 50 Then
                    TipoReclamo = TipoReclamo.Substring(0, 50)
                End If
                If CELDA.Length > 50 Then
                    CELDA = CELDA.Substring(0, 50)
                End If
                If PLANCLIENTE.Length > 30 Then
                    PLANCLIENTE = PLANCLIENTE.Substring(0, 30)
                End If
                If Direccion.Length > 80 Then
                    Direccion = Direccion.Substring(0, 80)
                End If

                If Ciudad.Length > 40 Then
                    Ciudad = Ciudad.Substring(0, 40)
                End If

                If segmento.Length > 80 Then
                    segmento = segmento.Substring(0, 80)
                End If
                ' Vlan may hold the four-character "NULL" marker, which passes this check
                ' unchanged. A Vlan of Nothing was already replaced above, so Length cannot fail
                ' here.
                If Vlan.Length > 9 Then
                    Vlan = Vlan.Substring(0, 9)
                End If

                ' The batch first looks for an order with this row's NUMORDENTRABAJO. When one row
                ' matches, @NUMORDEN equals @NROORDEN and the UPDATE branch runs. With no match
                ' @NUMORDEN is NULL, the IF test is not true, and the INSERT branch runs. If two
                ' rows share the number, the scalar subquery raises an error and the transaction
                ' rolls back.
                sql = ""
                ' @CODIGO is MAX(CODORDENTRABAJO) + 1, or 1 on an empty table. The UPDLOCK and
                ' HOLDLOCK hints keep the read range locked until the transaction ends, so
                ' concurrent inserters cannot take the same code. Example: a highest code of 41
                ' gives 42. The UPDATE branch also returns @CODIGO, so on that path CODIGO is the
                ' next free code rather than the updated order's code. The UPDATE leaves
                ' CODEMPRESA, CODSUCURSAL, CODCOMPROBANTE and FECHACONTACTO unchanged.
                sql = "DECLARE @NUMORDEN AS VARCHAR (18), " & _
                      " @CODIGO AS NUMERIC(18)" & _
                      "SET @NUMORDEN = (SELECT MAX(OT.NUMORDENTRABAJO) FROM ORDENTRABAJO OT " & _
                      "WHERE OT.NUMORDENTRABAJO = (SELECT NUMORDENTRABAJO FROM ORDENTRABAJO " & _
                      "WHERE NUMORDENTRABAJO = @NROORDEN))" & _
                      "SET @CODIGO = (SELECT ISNULL(MAX(CODORDENTRABAJO), 0) + 1 FROM ORDENTRABAJO WITH (UPDLOCK, HOLDLOCK))" & _
                      " BEGIN   IF @NUMORDEN = @NROORDEN " & vbTab & _
                      "BEGIN        UPDATE ORDENTRABAJO SET CODTIPOSERV = @CODTIPOSERV,        " & _
                      "CODUSUARIO = " & CODUSUARIO & ",        CODPLANCLIENTE = @CODPLANCLIENTE, " & _
                      "CODTIPORECLAMO = @CODTIPORECLAMO,        CODCELDA = @CODCELDA, " & _
                      "IPCLIENTE = @IPCLIENTE,        CODSEGMENTO = @CODSEGMENTO , " & _
                      "CODTECNICO = @CODTECNICO,        CIUDAD = @CIUDAD, " & _
                      " NUMCLIENTE = @NUMCLIENTE,        NROCONTRATO = @NROCONTRATO, " & _
                      "NOMBRECLIENTE = @NOMBRECLIENTE,        VLAN = @VLAN, " & _
                      "TELEFONO = @TELEFONO,        CONTACTO = @CONTACTO, " & _
                      "DIRECCION = @DIRECCION,       NROCUENTA = @NROCUENTA,OBSERVACION = @OBSERVACION,        " & _
                      "ESTADO = @ESTADO, FECHARECLAMO = @FECHARECLAMO,        " & _
                      "FECGRA = GETDATE(), " & _
                      "SEGMENTO = @SEGMENTO,PLANCLIENTE = @PLANCLIENTE,       " & _
                      "TipoReclamo = @TIPORECLAMO,CELDA = @CELDA,TIPOSERVICIO = @TIPOSERVICIO        " & _
                      "WHERE NUMORDENTRABAJO = @NROORDEN    " & _
                      "SELECT @CODIGO AS CODIGO " & _
                      vbTab & "END " & _
                      "ELSE      " & _
                      "INSERT INTO ORDENTRABAJO(CODORDENTRABAJO,CODTIPOSERV, CODEMPRESA, CODPLANCLIENTE, " & _
                      "    CODTIPORECLAMO, CODUSUARIO, CODSUCURSAL, CODCELDA, IPCLIENTE, CODSEGMENTO, " & _
                      "     CODTECNICO, CIUDAD, CODCOMPROBANTE, NUMORDENTRABAJO, NUMCLIENTE, NROCONTRATO, " & _
                      "     FECHACONTACTO, NOMBRECLIENTE, VLAN, TELEFONO,  CONTACTO, DIRECCION, NROCUENTA, " & _
                      "    OBSERVACION, ESTADO, FECHARECLAMO, FECGRA, SEGMENTO,PLANCLIENTE,TipoReclamo, CELDA, TIPOSERVICIO)      " & _
                      "VALUES(@CODIGO, @CODTIPOSERV, " & CODEMPRESA & ", @CODPLANCLIENTE, " & _
                      "     @CODTIPORECLAMO," & CODUSUARIO & ", " & codSucursal & " , @CODCELDA, " & _
                      "     @IPCLIENTE, @CODSEGMENTO, @CODTECNICO, @CIUDAD, " & _
                      "     " & codComprobante & ",@NROORDEN, @NUMCLIENTE, @NROCONTRATO, " & _
                      "     @FECHACONTACTO,@NOMBRECLIENTE,@VLAN,@TELEFONO, " & _
                      "     @CONTACTO, @DIRECCION,@NROCUENTA, @OBSERVACION, " & _
                      "     @ESTADO, @FECHARECLAMO, GETDATE(), " & _
                      "    @SEGMENTO, @PLANCLIENTE,@TIPORECLAMO,@CELDA,@TIPOSERVICIO)  " & _
                      " SELECT @CODIGO AS CODIGO END "
                cmd.CommandText = sql
                ' Text values fall back to "" through If(x, ""). Codes, Vlan, NroContrato and
                ' Estado go through ValorSql, so the "NULL" marker becomes DBNull. AddWithValue
                ' takes the parameter type from the .NET value, so these values travel as strings,
                ' and SQL Server converts them to the column types.
                cmd.Parameters.AddWithValue("@NROORDEN", If(NroOrden, ""))
                cmd.Parameters.AddWithValue("@CODTIPOSERV", ValorSql(codTiposerv))
                cmd.Parameters.AddWithValue("@CODPLANCLIENTE", ValorSql(codPlanCliente))
                cmd.Parameters.AddWithValue("@CODTIPORECLAMO", ValorSql(codTipoReclamo))
                cmd.Parameters.AddWithValue("@CODCELDA", ValorSql(Codcelda))
                cmd.Parameters.AddWithValue("@IPCLIENTE", If(IPCliente, ""))
                cmd.Parameters.AddWithValue("@CODSEGMENTO", ValorSql(codsegmento))
                cmd.Parameters.AddWithValue("@CODTECNICO", ValorSql(codTecnico))
                cmd.Parameters.AddWithValue("@CIUDAD", If(Ciudad, ""))
                cmd.Parameters.AddWithValue("@NUMCLIENTE", If(NroCliente, ""))
                cmd.Parameters.AddWithValue("@NROCONTRATO", ValorSql(NroContrato))
                cmd.Parameters.AddWithValue("@NOMBRECLIENTE", If(NomCliente, ""))
                cmd.Parameters.AddWithValue("@VLAN", ValorSql(Vlan))
                cmd.Parameters.AddWithValue("@TELEFONO", If(Telefono, ""))
                cmd.Parameters.AddWithValue("@CONTACTO", If(Contacto, ""))
                cmd.Parameters.AddWithValue("@DIRECCION", If(Direccion, ""))
                cmd.Parameters.AddWithValue("@NROCUENTA", If(NroCuenta, ""))
                cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
                cmd.Parameters.AddWithValue("@ESTADO", ValorSql(Estado))
                cmd.Parameters.AddWithValue("@FECHARECLAMO", If(FechaReclamo, ""))
                ' fechaContacto is a Date, so this parameter goes as a date. FECHARECLAMO above
                ' goes as text, although both values come from the same cell.
                cmd.Parameters.AddWithValue("@FECHACONTACTO", fechaContacto)
                cmd.Parameters.AddWithValue("@SEGMENTO", If(segmento, ""))
                cmd.Parameters.AddWithValue("@PLANCLIENTE", If(PLANCLIENTE, ""))
                cmd.Parameters.AddWithValue("@TIPORECLAMO", If(TipoReclamo, ""))
                cmd.Parameters.AddWithValue("@CELDA", If(CELDA, ""))
                cmd.Parameters.AddWithValue("@TIPOSERVICIO", If(TipoServicios, ""))

                ' Both branches of the batch end with SELECT @CODIGO, so a row is expected.
                ' Without multiple active result sets a connection allows only one open reader, so
                ' the reader must be closed before the next row's ExecuteReader.
                dr = cmd.ExecuteReader
                If dr.HasRows Then
                    dr.Read()
                    Cod = dr.Item("CODIGO")
                    dr.Close()
                End If

            Next

            ' The last row's parameters are cleared, so the audit call receives cmd still bound to
            ' sqlc and the open transaction, but with an empty parameter collection.
            cmd.Parameters.Clear()
            ' The audit text is built from Descripcion_Tabla lookups on SUCURSAL, TIPOCOMPROBANTE
            ' and OTTECNICO, keyed by codSucursal, codComprobante and codTecnico. NroOrden,
            ' FechaReclamo, fechaContacto and NomCliente come from the last row, and
            ' dtDetalle.Rows.Count records how many rows were processed.
            Call auditoria.InsertarMovimiento("Orden de Trabajo de Fennobex", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", codSucursal, CODEMPRESA), funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", codComprobante, CODEMPRESA) & " Recibido por = " & funcion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", codTecnico, CODEMPRESA), NroOrden, "", "", "", FechaReclamo, fechaContacto, NomCliente, "", dtDetalle.Rows.Count, 1, 0, 0, CODUSUARIO, CODEMPRESA, cmd)

            ' The commit happens only after every row and the audit call have succeeded. Return
            ' True still runs Finally, which clears the parameters and calls ser.Cerrar.
            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' Rollback is called with the transaction's name. If the rollback also fails, a second
            ' message appears only while the transaction still has a connection, and the method
            ' returns False in either case.
            Try
                myTrans.Rollback("InsertarOrdenTrabajo")
                MsgBox(ex.ToString)
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    MsgBox(ex2.ToString)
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
    ''' Updates the contact date, observation and state of one order, matched by code and company,
    ''' in a transaction of its own. Here fechaContacto is a string and goes to SQL Server as text
    ''' for the server to convert.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Long, ByVal codEmpresa As Long, ByVal observacion As String, _
                              ByVal Estado As String, ByVal fechaContacto As String, ByVal detalle As DataTable) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        ' Same rule as in Insertar: a single space becomes "0". This step runs after the
        ' transaction has begun and touches no data.
        If Estado = " " Then
            Estado = 0

        End If

        Try

            sql = ""
            sql = "UPDATE ORDENTRABAJO SET FECHACONTACTO = @FECHACONTACTO," & _
                  "OBSERVACION = @OBSERVACION, ESTADO = @ESTADO " & _
                  "WHERE CODORDENTRABAJO = " & codigo & " and CODEMPRESA = " & codEmpresa & " "
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@FECHACONTACTO", If(fechaContacto, ""))
            cmd.Parameters.AddWithValue("@OBSERVACION", If(observacion, ""))
            cmd.Parameters.AddWithValue("@ESTADO", ValorSql(Estado))
            ' The affected-row count is ignored, so a code and company that match nothing still
            ' commit and return True.
            cmd.ExecuteNonQuery()

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarOrdenTrabajo")
                MsgBox(ex.ToString)
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    MsgBox(ex2.ToString)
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
    ''' Deletes the order matched by CODORDENTRABAJO alone, in a transaction of its own. When
    ''' nothing matches, it still commits and returns True.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Long, ByVal detalle As DataTable, ByVal codUsuario As Long, _
                              ByVal codEmpresa As Long) As Boolean
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans
        Try
            sql = ""
            sql = "DELETE FROM ORDENTRABAJO " & _
                  "WHERE CODORDENTRABAJO = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()


            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                ' Unlike Insertar and Modificar, a failure here shows no message, so the caller
                ' only sees False.
                myTrans.Rollback("EliminarOrdenTrabajo")
            Catch ex2 As Exception
                If Not myTrans.Connection Is Nothing Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    Public Function DsRecorrerCodigo(ByVal codigo As Long) As DataTable
        ' Clearing removes the rows but keeps the columns from an earlier fill, and the same
        ' dtCodigo instance is returned on every call.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlClient.SqlDataAdapter
        sql = ""
        ' codigo is matched against CODEMPRESA, so this returns every order code of one company.
        ' Errors are shown, and the table holds whatever rows were filled before the failure.
        sql = "SELECT CODORDENTRABAJO FROM ORDENTRABAJO WHERE CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCodigo
    End Function

    ''' <summary>
    ''' Fills dtCarga with one order plus the numbers and descriptions of its related rows. NULLs
    ''' are replaced by '' or 0 in the query, so callers can read every column without checking for
    ''' DBNull.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Long) As DataTable
        dtCarga.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' SUCURSAL and TIPOCOMPROBANTE are inner joins, so an order without a matching branch or
        ' voucher type returns no row, while the other lookups are left joins that fall back to ''
        ' or 0. CONVERT style 103 returns the dates as dd/mm/yyyy text. DESTIPOSERV and
        ' TIPOSERVICIO both carry OT.TIPOSERVICIO, and DESSEGMENTO repeats SEGMENTO.
        sql = "SELECT RTRIM(OT.CODSUCURSAL)AS CODSUCURSAL, " & _
              " ISNULL(S.NUMSUCURSAL,'') AS NUMSUCURSAL, " & _
              " ISNULL(S.DESSUCURSAL,'') AS DESSUCURSAL, " & _
              " ISNULL(OT.CODCOMPROBANTE,0) AS CODCOMPROBANTE, " & _
              " ISNULL(TC.NUMTIPOCOMPRO,'') AS NUMTIPOCOMPRO, " & _
              " ISNULL(TC.DESCOMPROBANTE,'') AS TIPOCOMPROBANTE, " & _
              " ISNULL(PC.CODPLANCLIENTE,0) AS CODPLANCLIENTE, " & _
              " ISNULL(PC.NUMPLANCLIENTE,'') AS NUMPLANCLIENTE, " & _
              " ISNULL(OT.CODTIPOSERV,0) AS CODTIPOSERV, " & _
              " ISNULL(TS.NUMTIPOSERV,'') AS NUMTIPOSERV, " & _
              " ISNULL(OT.TIPOSERVICIO,'') AS DESTIPOSERV, " & _
              " ISNULL(OT.CODORDENTRABAJO,0) AS CODORDENTRABAJO, " & _
              " ISNULL(OT.NUMORDENTRABAJO,'') AS NUMORDENTRABAJO, " & _
              " ISNULL(OT.CODTECNICO,0) AS CODTECNICO, " & _
              " ISNULL(T.NUMTECNICO,'') AS NUMTECNICO, " & _
              " ISNULL(T.DESTECNICO,'') AS DESTECNICO, " & _
              " ISNULL(OT.CODTIPORECLAMO,0) AS CODTIPORECLAMO, " & _
              " ISNULL(OT.TIPOSERVICIO,'') AS TIPOSERVICIO, " & _
              " ISNULL(TR.NUMTIPORECLAMO,'') AS NUMTIPORECLAMO, " & _
              " ISNULL(TR.DESTIPORECLAMO,'') AS DESTIPORECLAMO, " & _
              " ISNULL(OT.CODCELDA,'') AS CODCELDA, " & _
              " ISNULL(CE.NUMCELDA,'') AS NUMCELDA, " & _
              " ISNULL(OT.CELDA,'') AS CELDA, " & _
              " ISNULL(OT.SEGMENTO,'') AS SEGMENTO, " & _
              " ISNULL(OT.PLANCLIENTE,'') AS PLANCLIENTE, " & _
              " ISNULL(OT.CODSEGMENTO,0) AS CODSEGMENTO, " & _
              " ISNULL(SC.NUMSEGMENTO,'') AS NUMSEGMENTO, " & _
              " ISNULL(OT.SEGMENTO,'') AS DESSEGMENTO, " & _
              " ISNULL(OT.TELEFONO,'') AS TELEFONO, " & _
              " ISNULL(OT.NUMCLIENTE,'') AS NUMCLIENTE, " & _
              " ISNULL(OT.NOMBRECLIENTE,'') AS NOMBRECLIENTE, " & _
              " ISNULL(OT.ESTADO, 0) AS ESTADO, " & _
              " ISNULL(OT.DIRECCION,'') AS DIRECCION, " & _
              " ISNULL(OT.CIUDAD,'') AS CIUDAD, " & _
              " ISNULL(OT.NROCUENTA,'') AS NROCUENTA, " & _
              " ISNULL(OT.CONTACTO,'') AS CONTACTO, " & _
              " ISNULL(OT.NROCONTRATO,'') AS NROCONTRATO,  " & _
              " ISNULL(OT.VLAN,0) AS VLAN," & _
              " ISNULL(OT.IPCLIENTE,'') AS IPCLIENTE, " & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHARECLAMO, 103),'') AS FECHARECLAMO, " & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHACONTACTO, 103),'') AS FECHACONTACTO, " & _
              " ISNULL(OT.OBSERVACION,'') AS OBSERVACION " & _
              " FROM ORDENTRABAJO OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " LEFT JOIN TIPORECLAMO TR ON OT.CODTIPORECLAMO = TR.CODTIPORECLAMO " & _
              " LEFT JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " & _
              " LEFT JOIN CELDAASIGNADA CE ON OT.CODCELDA = CE.CODCELDA " & _
              " LEFT JOIN PLANCLIENTES PC ON OT.CODPLANCLIENTE = PC.CODPLANCLIENTE " & _
              " LEFT JOIN TIPOSERVICIO TS ON OT.CODTIPOSERV = TS.CODTIPOSERV " & _
              " LEFT JOIN SEGMENTOCLIENTE SC ON OT.CODSEGMENTO = SC.CODSEGMENTO " & _
              " WHERE OT.CODORDENTRABAJO = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCarga)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCarga
    End Function

    ''' <summary>
    ''' Returns the DESORDENDETALLE lines of ORDENTRABAJODETALLE for one order code in the shared dt
    ''' table, which is cleared first.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo As Long) As DataTable
        dt.Rows.Clear()
        ser.Abrir(sqlc)

        sql = ""
        sql = " SELECT OTD.DESORDENDETALLE " & _
              " FROM ORDENTRABAJODETALLE OTD " & _
              " WHERE OTD.CODORDENTRABAJO = " & codigo & " " & _
              " ORDER BY OTD.CODORDENTRABAJO"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Lists every column of the company's orders, sorted by order number, with condicion spliced
    ''' into the WHERE clause after the company test. On error the message is shown and the empty or
    ''' partly filled table is returned.
    ''' </summary>
    Public Function DsRecorrerConsulta(ByVal condicion As String, ByVal codEmpresa As Long) As DataTable
        dtConsulta = New DataTable("CONSULTA")
        ser.Abrir(sqlc)
        ' condicion must begin with a connector. Example: " AND OT.ESTADO = 0" gives WHERE
        ' OT.CODEMPRESA = @CODEMPRESA AND OT.ESTADO = 0 ORDER BY OT.NUMORDENTRABAJO, and an empty
        ' string lists every order of the company.
        sql = "SELECT OT.* FROM ORDENTRABAJO OT WHERE OT.CODEMPRESA = @CODEMPRESA " & condicion & " ORDER BY OT.NUMORDENTRABAJO"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            cmd.Parameters.AddWithValue("@CODEMPRESA", codEmpresa)
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtConsulta)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try

        Return dtConsulta
    End Function

    ''' <summary>
    ''' Reads a whole worksheet of an .xlsx workbook into a new DataTable. The local da and dt hide
    ''' the fields with the same names, so the shared tables stay untouched.
    ''' </summary>
    Public Function Importar(ByVal Libro As String, ByVal Hoja As String, ByVal Rango As String) As DataTable

        ' HDR=YES makes the sheet's first row the column names, so callers read cells by header
        ' text. The ACE 12.0 OLE DB provider has to be installed on the machine.
        Dim strCn As String = "Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" & Libro & ";Extended Properties=""Excel 12.0 Xml;HDR=YES;"""
        Dim sCn As New OleDbConnection(strCn)

        Try
            ' When the workbook path does not exist, Exit Function leaves the return value at its
            ' default, Nothing, so callers must check for Nothing before using the table.
            If Not File.Exists(Libro) Then
                MsgBox("No se encontró el Libro: " & Libro, MsgBoxStyle.Critical, "Ruta no válida")
                Exit Function
            End If
        Catch ex As Exception

        End Try

        ' The $ suffix addresses a whole worksheet, so a Hoja of "Datos" queries [Datos$]. Fill
        ' opens sCn itself because it starts closed, and closes it again afterward.
        Dim da As New OleDbDataAdapter("Select *  From [" & Hoja & "$]", sCn)
        Dim dt As DataTable = New DataTable

        ' A read failure shows a message and returns the empty table instead of Nothing.
        Try
            da.Fill(dt)
        Catch ex As Exception
            MsgBox("Error.... Verifique el Ubicación del Archivo y el Nombre de la Hoja... " & vbCrLf & "De lo Contrario comuniquese con el Administrador del Sistema..", MsgBoxStyle.Critical, "Ingreso Producto por Planilla")
        End Try
        Return dt

    End Function

    ''' <summary>
    ''' Runs the same query as DsRecorrerDescripcion into the same dtCarga instance. A table
    ''' returned by either method is therefore cleared and refilled whenever either one is called
    ''' again.
    ''' </summary>
    Public Function DsRecorrerFilas(ByVal codigo As Long) As DataTable
        dtCarga.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT RTRIM(OT.CODSUCURSAL)AS CODSUCURSAL, " & _
              " ISNULL(S.NUMSUCURSAL,'') AS NUMSUCURSAL, " & _
              " ISNULL(S.DESSUCURSAL,'') AS DESSUCURSAL, " & _
              " ISNULL(OT.CODCOMPROBANTE,0) AS CODCOMPROBANTE, " & _
              " ISNULL(TC.NUMTIPOCOMPRO,'') AS NUMTIPOCOMPRO, " & _
              " ISNULL(TC.DESCOMPROBANTE,'') AS TIPOCOMPROBANTE, " & _
              " ISNULL(PC.CODPLANCLIENTE,0) AS CODPLANCLIENTE, " & _
              " ISNULL(PC.NUMPLANCLIENTE,'') AS NUMPLANCLIENTE, " & _
              " ISNULL(OT.CODTIPOSERV,0) AS CODTIPOSERV, " & _
              " ISNULL(TS.NUMTIPOSERV,'') AS NUMTIPOSERV, " & _
              " ISNULL(OT.TIPOSERVICIO,'') AS DESTIPOSERV, " & _
              " ISNULL(OT.CODORDENTRABAJO,0) AS CODORDENTRABAJO, " & _
              " ISNULL(OT.NUMORDENTRABAJO,'') AS NUMORDENTRABAJO, " & _
              " ISNULL(OT.CODTECNICO,0) AS CODTECNICO, " & _
              " ISNULL(T.NUMTECNICO,'') AS NUMTECNICO, " & _
              " ISNULL(T.DESTECNICO,'') AS DESTECNICO, " & _
              " ISNULL(OT.CODTIPORECLAMO,0) AS CODTIPORECLAMO, " & _
              " ISNULL(OT.TIPOSERVICIO,'') AS TIPOSERVICIO, " & _
              " ISNULL(TR.NUMTIPORECLAMO,'') AS NUMTIPORECLAMO, " & _
              " ISNULL(TR.DESTIPORECLAMO,'') AS DESTIPORECLAMO, " & _
              " ISNULL(OT.CODCELDA,'') AS CODCELDA, " & _
              " ISNULL(CE.NUMCELDA,'') AS NUMCELDA, " & _
              " ISNULL(OT.CELDA,'') AS CELDA, " & _
              " ISNULL(OT.SEGMENTO,'') AS SEGMENTO, " & _
              " ISNULL(OT.PLANCLIENTE,'') AS PLANCLIENTE, " & _
              " ISNULL(OT.CODSEGMENTO,0) AS CODSEGMENTO, " & _
              " ISNULL(SC.NUMSEGMENTO,'') AS NUMSEGMENTO, " & _
              " ISNULL(OT.SEGMENTO,'') AS DESSEGMENTO, " & _
              " ISNULL(OT.TELEFONO,'') AS TELEFONO, " & _
              " ISNULL(OT.NUMCLIENTE,'') AS NUMCLIENTE, " & _
              " ISNULL(OT.NOMBRECLIENTE,'') AS NOMBRECLIENTE, " & _
              " ISNULL(OT.ESTADO, 0) AS ESTADO, " & _
              " ISNULL(OT.DIRECCION,'') AS DIRECCION, " & _
              " ISNULL(OT.CIUDAD,'') AS CIUDAD, " & _
              " ISNULL(OT.NROCUENTA,'') AS NROCUENTA, " & _
              " ISNULL(OT.CONTACTO,'') AS CONTACTO," & _
              " ISNULL(OT.NROCONTRATO,'') AS NROCONTRATO,  " & _
              " ISNULL(OT.VLAN,0) AS VLAN," & _
              " ISNULL(OT.IPCLIENTE,'') AS IPCLIENTE, " & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHARECLAMO, 103),'') AS FECHARECLAMO, " & _
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHACONTACTO, 103),'') AS FECHACONTACTO, " & _
              " ISNULL(OT.OBSERVACION,'') AS OBSERVACION " & _
              " FROM ORDENTRABAJO OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " & _
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " & _
              " LEFT JOIN TIPORECLAMO TR ON OT.CODTIPORECLAMO = TR.CODTIPORECLAMO " & _
              " LEFT JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " & _
              " LEFT JOIN CELDAASIGNADA CE ON OT.CODCELDA = CE.CODCELDA " & _
              " LEFT JOIN PLANCLIENTES PC ON OT.CODPLANCLIENTE = PC.CODPLANCLIENTE " & _
              " LEFT JOIN TIPOSERVICIO TS ON OT.CODTIPOSERV = TS.CODTIPOSERV " & _
              " LEFT JOIN SEGMENTOCLIENTE SC ON OT.CODSEGMENTO = SC.CODSEGMENTO " & _
              " WHERE OT.CODORDENTRABAJO = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlClient.SqlDataAdapter(cmd)
            da.Fill(dtCarga)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try

        Return dtCarga
    End Function
End Class
