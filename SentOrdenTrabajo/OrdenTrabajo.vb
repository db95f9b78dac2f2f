Imports System.Data.SqlClient
Imports BD
Imports Funcion
Imports SentAuditoria

''' <summary>
''' Data access for work orders: a header row in OTCABECERA with problem lines in OTPROBLEMADETALLE,
''' solution lines in OTPROBLEMASOLUCION and labour lines in OTMANOOBRA. Every method shares one
''' SqlCommand, connection, transaction field and reader, so calls on one instance must not overlap.
''' Each write method opens the connection through ser, starts a named transaction, runs its batch,
''' logs an audit entry through the same cmd, then commits or rolls back and closes the connection
''' in Finally.
''' </summary>
Public Class OrdenTrabajo

    ''' <summary>
    ''' Its Descripcion_Tabla lookups build the readable text of each audit entry; those calls run
    ''' while the write transaction is still open.
    ''' </summary>
    Dim objFuncion As New Funcion.Funcion
    Dim objAuditoria As New Auditoria
    Dim sql As String
    Dim ser As New ABD
    ''' <summary>
    ''' One command for the whole class. Every method sets its Connection and CommandText again, and
    ''' write methods also bind it to myTrans, so its parameter collection must be cleared between
    ''' batches or stale names would collide.
    ''' </summary>
    Dim cmd As New SqlCommand
    Dim sqlc As New SqlConnection
    ''' <summary>
    ''' Replaced by each write method when it begins a transaction; the Catch blocks roll back
    ''' whatever transaction this field holds at that moment.
    ''' </summary>
    Dim myTrans As SqlTransaction
    ''' <summary>
    ''' The query methods clear and refill these tables and return the same instances, so a table
    ''' returned earlier changes when its method is called again.
    ''' </summary>
    Dim dtCodigo As New DataTable("CODIGO")
    Dim dtDescripcion As New DataTable("MOVIMIENTO")
    Dim dtDetalle As New DataTable("DETALLE")
    Dim dtSolucion As New DataTable("SOLUCION")
    Dim dtManoObra As New DataTable("MANOOBRA")
    Dim dtAutorizado As New DataTable("AUTORIZADO")
    Dim dtCierre As New DataTable("CIERRE")
    Dim dtConsulta As New DataTable("CONSULTA")
    ''' <summary>
    ''' Shared reader. Insertar closes it before its next command, and sugerirprecio returns it to
    ''' the caller still open.
    ''' </summary>
    Dim dr As SqlDataReader
    Dim da As SqlDataAdapter
    ''' <summary>
    ''' Class-level loop counter used by every loop that builds a batch. Its value also becomes part
    ''' of the generated parameter names.
    ''' </summary>
    Dim i As Integer

    ''' <summary>
    ''' Every parameter is sent as a string: Nothing becomes an empty string, and other values go
    ''' through ToString (DBNull also yields an empty string). SQL Server then converts the text to
    ''' each column's type, so numbers and dates must already be in a form it accepts, for example
    ''' 1234.50 rather than 1.234,50.
    ''' </summary>
    Private Sub AgregarParametro(ByVal nombre As String, ByVal valor As Object)
        cmd.Parameters.AddWithValue(nombre, If(valor Is Nothing, "", valor.ToString()))
    End Sub

    ''' <summary>
    ''' Creates a new work order and its problem lines in one transaction and returns True only
    ''' after commit. The order code and the visible order number are both chosen inside the SQL
    ''' batch; the number is used only for the audit text.
    ''' </summary>
    Public Function Insertar(ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Int64, ByVal codCliente As Int64, ByVal marca As String, ByVal modelo As String, ByVal ESN As String, ByVal garantia As Integer, ByVal observacion As String, ByVal detalle As DataTable, ByVal ip As String, ByVal codSucursal As Int64, ByVal codComprobante As Int64, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        
        ' A value of -1 is stored as 1 in ESTADO. Any other value, such as 0, is stored unchanged.
        If garantia = -1 Then
            garantia = 1
        End If

        ' The connection is opened before the transaction starts. All three batches and the audit
        ' call below run under this one transaction, so a failure in any of them undoes the order
        ' as a whole.
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Dim cod As Int64
        Dim num As String
        Try
            sql = ""
            ' One batch does the whole header insert. CODIGO is MAX(CODOT)+1, read under UPDLOCK
            ' and HOLDLOCK so two concurrent inserts cannot read the same maximum. NUMORDEN starts
            ' at DETPC.ULTIMO+1 for this company, branch, IP and comprobante, or at 1 when no
            ' DETPC row exists. The loop then skips numbers already used for this comprobante:
            ' with ULTIMO 41 and 42 taken, it settles on 43. It inserts the header with TOTALOT 0,
            ' stores the chosen number back in ULTIMO, and selects the code and number.
            sql = "DECLARE @EXISTE INTEGER, @CONDICION INTEGER, @NUMEROCOMPROBANTE INTEGER, @NUMORDEN INTEGER, @CODIGO AS NUMERIC(18) " &
                  "SET @CODIGO = (SELECT ISNULL(MAX(CODOT), 0) + 1 FROM OTCABECERA WITH (UPDLOCK, HOLDLOCK)) " &
                  "SET  @CONDICION = 10 " &
                  "SET @NUMORDEN = ISNULL((SELECT ISNULL(D.ULTIMO+1,1) AS ULTIMO FROM DETPC D WHERE D.CODEMPRESA = " & codEmpresa & " AND D.CODSUCURSAL = " & codSucursal & " AND D.IP = @IP AND D.CODCOMPROBANTE = " & codComprobante & "), 1) " &
                  "WHILE @CONDICION = 10 " &
                  "	BEGIN " &
                  "		SELECT @EXISTE=ISNULL(MAX(CODOT),0) FROM OTCABECERA        WHERE NUMOT = @NUMORDEN AND CODCOMPROBANTE = " & codComprobante & " " &
                  "		IF @EXISTE = 0 " &
                  "			BEGIN " &
                  "				SET @NUMEROCOMPROBANTE = @NUMORDEN " &
                  "				SET @CONDICION=20 " &
                  "			END " &
                  "		ELSE " &
                  "			BEGIN " &
                  "				SET @NUMORDEN=@NUMORDEN + 1 " &
                  "			END " &
                  "		END " &
                  "INSERT INTO OTCABECERA(CODOT, CODSUCURSAL, CODCOMPROBANTE, CODTECNICO, CODCLIENTE, NUMOT, FECHAMOVIMIENTO, FECHAPROCESO, MARCA, MODELO, ESN, OBSERVACION, ESTADO, CODUSUARIO, CODEMPRESA, FECGRA, TOTALOT) VALUES(@CODIGO, " & codSucursal & ", " & codComprobante & ", " & codTecnico & ", " & codCliente & ", @NUMEROCOMPROBANTE, @FECHAMOVIMIENTO, @FECHAPROCESO, @MARCA, @MODELO, @ESN, @OBSERVACION, " & garantia & ", " & codUsuario & ", " & codEmpresa & ", GETDATE(), 0) " & vbCrLf &
                  "UPDATE DETPC SET ULTIMO =  @NUMEROCOMPROBANTE WHERE IP = @IP AND CODEMPRESA = " & codEmpresa & " AND CODSUCURSAL = " & codSucursal & " AND CODCOMPROBANTE = " & codComprobante & " " & vbCrLf &
                  "SELECT @CODIGO AS CODIGO, @NUMEROCOMPROBANTE AS NUMERO"
            AgregarParametro("@IP", ip)
            AgregarParametro("@FECHAMOVIMIENTO", fechaMovimiento)
            AgregarParametro("@FECHAPROCESO", fechaProceso)
            AgregarParametro("@MARCA", marca)
            AgregarParametro("@MODELO", modelo)
            AgregarParametro("@ESN", ESN)
            AgregarParametro("@OBSERVACION", observacion)
            cmd.CommandText = sql
            ' The final SELECT of the batch produces the single result row read here.
            dr = cmd.ExecuteReader()
            ' The reader is closed before the next ExecuteNonQuery because the connection cannot
            ' run another command while it is open.
            If dr.HasRows Then
                dr.Read()
                cod = CLng(dr("CODIGO"))
                num = CStr(dr("NUMERO"))
                dr.Close()
            End If

            sql = ""
            ' Builds one INSERT per detail row in a single batch. CODDETALLE is 1-based and each
            ' description gets its own parameter: three rows give CODDETALLE 1 to 3 and
            ' @DESCRIPCION0 to @DESCRIPCION2. The header parameters stay in the collection during
            ' this batch because clearing happens only after it runs.
            For i = 0 To detalle.Rows.Count - 1
                sql = sql & "INSERT INTO OTPROBLEMADETALLE(CODDETALLE, CODOT, DESCRIPCION, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" & (i + 1) & ", " & cod & ", @DESCRIPCION" & i & ", " & "" & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf
                AgregarParametro("@DESCRIPCION" & i, detalle.Rows(i)("DESCRIPCION"))
            Next
            ' Executing with an empty CommandText throws, so the detail table must hold at least
            ' one row, or the whole insert is rolled back and False is returned.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit receives cmd, which is still bound to the open transaction. Insertar
            ' passes the flag triple 1,0,0, Modificar 0,1,0, and the delete methods 0,0,1.
            objAuditoria.InsertarMovimiento("Orden de Trabajo", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), objFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(codComprobante), codEmpresa) & " Cliente = " & objFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", CStr(codCliente), codEmpresa) & " Recibido por = " & objFuncion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", CStr(detalle.Rows.Count), 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            ' The rollback names the same transaction started above. Only this method shows the
            ' exception text to the user; whether or not the rollback itself throws, the result is
            ' False.
            Try
                myTrans.Rollback("InsertarOrdenTrabajo")
                MsgBox(ex.ToString)
            Catch e As Exception
                If Not (myTrans.Connection Is Nothing) Then
                    Return False
                End If
            End Try
            Return False
        Finally
            ' Clearing here also covers the failure path, where parameters added before the error
            ' would otherwise leak into the next call.
            cmd.Parameters.Clear()
            ser.Cerrar(sqlc)
        End Try
    End Function
    ''' <summary>
    ''' Updates an existing order's header and replaces all of its problem lines. NUMOT,
    ''' CODCOMPROBANTE and CODSUCURSAL are not changed; num and codComprobante are used only for the
    ''' audit text.
    ''' </summary>
    Public Function Modificar(ByVal codigo As Int64, ByVal num As String, ByVal codComprobante As Int64, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Int64, ByVal codCliente As Int64, ByVal marca As String, ByVal modelo As String, ByVal ESN As String, ByVal garantia As Integer, ByVal observacion As String, ByVal detalle As DataTable, ByVal codSucursal As Int64, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        ' Same -1 to 1 folding as in Insertar, so both paths store the same ESTADO for the same
        ' input.
        If garantia = -1 Then
            garantia = 1
        End If

        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The row is matched only by CODOT. FECGRA is refreshed to the server time on every
            ' edit.
            sql = "UPDATE OTCABECERA SET FECHAMOVIMIENTO = @FECHAMOVIMIENTO, FECHAPROCESO = @FECHAPROCESO, OBSERVACION = @OBSERVACION, MARCA = @MARCA, MODELO = @MODELO, " &
                  "ESN = @ESN, ESTADO = " & garantia & ", CODTECNICO = " & codTecnico & ", CODCLIENTE = " & codCliente & ", FECGRA = GETDATE() WHERE CODOT = " & codigo
            AgregarParametro("@FECHAMOVIMIENTO", fechaMovimiento)
            AgregarParametro("@FECHAPROCESO", fechaProceso)
            AgregarParametro("@OBSERVACION", observacion)
            AgregarParametro("@MARCA", marca)
            AgregarParametro("@MODELO", modelo)
            AgregarParametro("@ESN", ESN)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            ' Cleared before the DELETE so the header parameters cannot clash with the
            ' @DESCRIPCIONn names added in the loop below.
            cmd.Parameters.Clear()

            sql = ""
            ' Old problem lines are deleted first and then rewritten from the table with fresh
            ' 1-based CODDETALLE values, so lines the caller removed simply disappear.
            sql = "DELETE FROM OTPROBLEMADETALLE WHERE CODOT = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            For i = 0 To detalle.Rows.Count - 1
                sql = sql & "INSERT INTO OTPROBLEMADETALLE(CODDETALLE, CODOT, DESCRIPCION, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" & (i + 1) & ", " & codigo & ", @DESCRIPCION" & i & ", " & "" & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf
                AgregarParametro("@DESCRIPCION" & i, detalle.Rows(i)("DESCRIPCION"))
            Next
            cmd.CommandText = sql
            ' With an empty detail table no INSERT is built; the skip leaves the order with no
            ' problem lines instead of failing the update.
            If sql <> "" Then
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()

            objAuditoria.InsertarMovimiento("Orden de Trabajo", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), objFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(codComprobante), codEmpresa) & " Cliente = " & objFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", CStr(codCliente), codEmpresa) & " Recibido por = " & objFuncion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", CStr(detalle.Rows.Count), 0, 1, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarOrdenTrabajo")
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
    ''' Deletes an order's problem lines and then its header, with an audit entry, in one
    ''' transaction. The detail table is used only to report its row count in the audit.
    ''' </summary>
    Public Function Eliminar(ByVal codigo As Int64, ByVal num As String, ByVal codComprobante As Int64, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Int64, ByVal codCliente As Int64, ByVal detalle As DataTable, ByVal codSucursal As Int64, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Problem lines are removed before the header so no line is left pointing at a deleted
            ' order.
            sql = "DELETE FROM OTPROBLEMADETALLE WHERE CODOT = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            sql = "DELETE FROM OTCABECERA WHERE CODOT = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            objAuditoria.InsertarMovimiento("Orden de Trabajo", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), objFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(codComprobante), codEmpresa) & " Cliente = " & objFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", CStr(codCliente), codEmpresa) & " Recibido por = " & objFuncion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", CStr(detalle.Rows.Count), 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarOrdenTrabajo")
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
    ''' Replaces the solution lines of an order and stores its total, all in one transaction. The
    ''' audit uses the same 1,0,0 flags as a new order, even though existing lines are overwritten.
    ''' </summary>
    Public Function InsertarSolucion(ByVal codigo As Int64, ByVal num As String, ByVal codComprobante As Int64, ByVal detalle As DataTable, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Int64, ByVal codCliente As Int64, ByVal codSucursal As Int64, ByVal codUsuario As Int64, ByVal codEmpresa As Int64, ByVal total As String) As Boolean
        
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarSolucion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Every existing solution line for the order is deleted first, so the table passed in
            ' becomes the complete new set.
            sql = "DELETE FROM OTPROBLEMASOLUCION WHERE CODOT = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            Dim precio As String
            Dim impuesto As String
            For i = 0 To detalle.Rows.Count - 1
                ' Prices arrive in comma-decimal text. Dots are removed as thousands separators
                ' and the comma becomes the decimal point: "1.234,50" becomes "1234,50" and then
                ' "1234.50".
                precio = CStr(detalle.Rows(i)("PRECIO"))
                precio = precio.Replace(".", "")
                precio = precio.Replace(",", ".")
                ' Only the comma is replaced in the tax rate, so "10,5" becomes "10.5"; any dot
                ' already present is kept.
                impuesto = CStr(detalle.Rows(i)("PORCENTAJEIVA"))
                impuesto = impuesto.Replace(",", ".")
                ' Each row gets its own indexed parameters (@DESCRIPCIONn, @PRECIOn, @IVAn,
                ' @MONEDAn) in one batch, with CODDETALLE running from 1.
                sql = sql & "INSERT INTO OTPROBLEMASOLUCION(CODDETALLE, CODOT, DESCRIPCION, PRECIO, PORCENTAJEIVA, CODMONEDA, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" & (i + 1) & ", " & codigo & ", @DESCRIPCION" & i & ", @PRECIO" & i & ", @IVA" & i & ", @MONEDA" & i & ", " & "" & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf
                AgregarParametro("@DESCRIPCION" & i, detalle.Rows(i)("DESCRIPCION"))
                AgregarParametro("@PRECIO" & i, precio)
                AgregarParametro("@IVA" & i, impuesto)
                AgregarParametro("@MONEDA" & i, detalle.Rows(i)("CODMONEDA"))
            Next
            cmd.CommandText = sql
            ' An empty table skips the insert and leaves the order with no solution lines; the
            ' total below is still written.
            If sql <> "" Then
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()

            sql = ""
            ' The total is sent exactly as the caller passed it, without the separator conversion
            ' applied to the line prices.
            sql = "UPDATE OTCABECERA SET TOTALOT = @TOTAL WHERE CODOT = " & codigo
            AgregarParametro("@TOTAL", total)
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            objAuditoria.InsertarMovimiento("Solución de Orden de Trabajo", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), objFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(codComprobante), codEmpresa) & " Cliente = " & objFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", CStr(codCliente), codEmpresa) & " Técnico = " & objFuncion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", CStr(detalle.Rows.Count), 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarSolucion")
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
    ''' Replaces all labour lines of an order in one transaction. Each line carries its own
    ''' technician from the table, while codTecnico is used only for the audit text.
    ''' </summary>
    Public Function InsertarManoObra(ByVal codigo As Int64, ByVal detalle As DataTable, ByVal num As String, ByVal codComprobante As Int64, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Int64, ByVal codSucursal As Int64, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "ModificarManoObra")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' Labour lines for every technician on the order are deleted, not only codTecnico's.
            sql = "DELETE FROM OTMANOOBRA WHERE CODOT = " & codigo
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            sql = ""
            Dim hora As String
            Dim importe As String
            Dim estado As Byte
            For i = 0 To detalle.Rows.Count - 1
                ' Hours and amounts get the same conversion as prices: "2,5" becomes "2.5", and
                ' "1.500,00" becomes "1500.00".
                hora = CStr(detalle.Rows(i)("HORA"))
                hora = hora.Replace(".", "")
                hora = hora.Replace(",", ".")
                importe = CStr(detalle.Rows(i)("IMPORTE"))
                importe = importe.Replace(".", "")
                importe = importe.Replace(",", ".")
                ' Only the exact text "No" stores 0; any other value, including an empty cell,
                ' stores 1.
                If detalle.Rows(i)("ESTADO") = "No" Then
                    estado = 0
                Else
                    estado = 1
                End If
                ' ESTADO is written as a literal 0 or 1. All other per-row values go through
                ' indexed parameters, so n rows produce n INSERTs with CODDETALLE from 1 to n.
                sql = sql & "INSERT INTO OTMANOOBRA(CODDETALLE, CODOT, CODTECNICO, DESCRIPCION, HORASTRAB, IMPORTE, FECHAMOV, ESTADO, CODUSUARIO, CODEMPRESA, FECGRA) VALUES(" & (i + 1) & ", " & codigo & ", @TECNICO" & i & ", " & "@DESCRIPCION" & i & ", @HORA" & i & ", @IMPORTE" & i & ", " & "@FECHA" & i & ", " & "" & estado & ", " & "" & codUsuario & ", " & codEmpresa & ", GETDATE())" & vbCrLf
                AgregarParametro("@TECNICO" & i, detalle.Rows(i)("CODTECNICO"))
                AgregarParametro("@HORA" & i, hora)
                AgregarParametro("@IMPORTE" & i, importe)
                AgregarParametro("@DESCRIPCION" & i, detalle.Rows(i)("DESCRIPCION"))
                AgregarParametro("@FECHA" & i, detalle.Rows(i)("FECHA"))
            Next
            cmd.CommandText = sql
            ' With no rows the batch is skipped, which leaves the order with no labour lines.
            If sql <> "" Then
                cmd.ExecuteNonQuery()
            End If
            cmd.Parameters.Clear()

            objAuditoria.InsertarMovimiento("Mano de Obra por Técnico", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), objFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(codComprobante), codEmpresa) & " Técnico = " & objFuncion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", CStr(detalle.Rows.Count), 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("ModificarManoObra")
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
    ''' Deletes all solution lines of an order and logs the removal with the delete flags. The
    ''' header's TOTALOT is left unchanged.
    ''' </summary>
    Public Function EliminarSolucion(ByVal codigo As Int64, ByVal num As String, ByVal codComprobante As Int64, ByVal detalle As DataTable, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codTecnico As Int64, ByVal codCliente As Int64, ByVal codSucursal As Int64, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarSolucion")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            sql = "DELETE FROM OTPROBLEMASOLUCION WHERE CODOT = " & codigo & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            objAuditoria.InsertarMovimiento("Solución de Orden de Trabajo", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), objFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(codComprobante), codEmpresa) & " Cliente = " & objFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", CStr(codCliente), codEmpresa) & " Técnico = " & objFuncion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(codTecnico), codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", CStr(detalle.Rows.Count), 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarSolucion")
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
    ''' Deletes only the labour lines of one technician on one order; lines of other technicians
    ''' stay.
    ''' </summary>
    Public Function EliminarManoObra(ByVal codigo As Int64, ByVal tecnico As Int64, ByVal num As String, ByVal codComprobante As Int64, ByVal detalle As DataTable, ByVal fechaMovimiento As String, ByVal fechaProceso As String, ByVal codSucursal As Int64, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "EliminarManoObra")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Try
            sql = ""
            ' The filter uses both CODOT and CODTECNICO. A technician with no lines deletes
            ' nothing, yet the audit entry is still written and True returned.
            sql = "DELETE FROM OTMANOOBRA WHERE CODOT = " & codigo & " AND CODTECNICO = " & tecnico & " "
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()

            objAuditoria.InsertarMovimiento("Mano de Obra por Técnico", objFuncion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", CStr(codSucursal), codEmpresa), objFuncion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", CStr(codComprobante), codEmpresa) & " Técnico = " & objFuncion.Descripcion_Tabla("DESTECNICO", "OTTECNICO", "CODTECNICO", CStr(tecnico), codEmpresa), num, "", "", "", fechaMovimiento, fechaProceso, "", "", CStr(detalle.Rows.Count), 0, 0, 1, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("EliminarManoObra")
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
    ''' Fills dtCodigo with the CODOT of every order whose CODEMPRESA equals the argument, so the
    ''' argument is a company code despite its name.
    ''' </summary>
    Public Function DsRecorrerCodigo(ByVal codigo As Int64) As DataTable
        ' Clearing keeps rows from a previous call from piling up, since Fill appends to the
        ' table.
        dtCodigo.Rows.Clear()
        ser.Abrir(sqlc)
        da = New SqlDataAdapter
        sql = ""
        sql = "SELECT CODOT FROM OTCABECERA WHERE CODEMPRESA = " & codigo & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The adapter runs cmd as it stands. This method does not set Transaction, so it
            ' relies on the command not still being bound to an earlier transaction.
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCodigo)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCodigo
    End Function
    ''' <summary>
    ''' Loads one order's header with its branch, comprobante, technician and client details for
    ''' display.
    ''' </summary>
    Public Function DsRecorrerDescripcion(ByVal codigo As Int64) As DataTable
        dtDescripcion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Dates are formatted with style 103 (dd/mm/yyyy). Missing authorization or closing dates
        ' come back as the text 'No', and a missing ESTADO or TOTALOT as 0. The inner joins mean
        ' an order whose branch, comprobante, technician or client row is missing returns no row
        ' at all.
        sql = " SELECT S.CODSUCURSAL, " &
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " &
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " &
              " TC.CODCOMPROBANTE, " &
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " &
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " &
              " OT.NUMOT AS NUMERO, " &
              " T.CODTECNICO, " &
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " &
              " RTRIM(T.DESTECNICO) AS DESTECNICO, " &
              " CL.CODCLIENTE, " &
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " &
              " RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE) AS DESCLIENTE, " &
              " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " &
              " CONVERT(VARCHAR(10), OT.FECHAPROCESO, 103) AS FECHAPROCESO, " &
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHAAUTORI, 103), 'No') AS FECHAAUTORIZACION, " &
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHACIERRE, 103), 'No') AS FECHACIERRE, " &
              " RTRIM(OT.OBSERVACION) AS OBSERVACION, " &
              " MARCA, MODELO, ESN, ISNULL(OT.ESTADO, 0) AS GARANTIA, " &
              " ISNULL(OT.TOTALOT,0) AS TOTAL " &
              " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " &
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " &
              " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " &
              " INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE " &
              " WHERE OT.CODOT = " & codigo & ""
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDescripcion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDescripcion
    End Function
    ''' <summary>
    ''' Returns an order's problem descriptions in CODDETALLE order, which matches the 1-based order
    ''' in which Insertar and Modificar write them.
    ''' </summary>
    Public Function DsRecorrerDetalle(ByVal codigo As Int64) As DataTable
        dtDetalle.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT OTPD.DESCRIPCION " &
              " FROM OTPROBLEMADETALLE OTPD " &
              " WHERE OTPD.CODOT = " & codigo & " " &
              " ORDER BY OTPD.CODDETALLE"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtDetalle)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtDetalle
    End Function
    ''' <summary>
    ''' Returns an order's solution lines with currency codes and names in line order. The inner
    ''' join drops any line whose CODMONEDA has no MONEDA row.
    ''' </summary>
    Public Function DsRecorrerSolucion(ByVal codigo As Int64) As DataTable
        dtSolucion.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' PRECIO and PORCENTAJEIVA come back as stored numbers, not in the comma-decimal text that
        ' InsertarSolucion converts from.
        sql = " SELECT OTPS.DESCRIPCION, " &
              " M.CODMONEDA, RTRIM(M.NUMMONEDA) AS MONEDA, RTRIM(M.DESMONEDA) AS DESMONEDA, " &
              " OTPS.PORCENTAJEIVA, OTPS.PRECIO " &
              " FROM OTPROBLEMASOLUCION OTPS INNER JOIN MONEDA M ON OTPS.CODMONEDA = M.CODMONEDA " &
              " WHERE OTPS.CODOT = " & codigo & " " &
              " ORDER BY OTPS.CODDETALLE"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtSolucion)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtSolucion
    End Function
    ''' <summary>
    ''' Returns an order's labour lines with technician names. The HORA and FECHA aliases match the
    ''' column names InsertarManoObra reads.
    ''' </summary>
    Public Function DsRecorrerManoObra(ByVal codigo As Int64) As DataTable
        dtManoObra.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' FECHA is formatted as dd/mm/yyyy text, and ESTADO is returned as stored rather than as
        ' the "No" text InsertarManoObra checks for.
        sql = " SELECT T.CODTECNICO, RTRIM(T.NUMTECNICO) AS NUMTECNICO, RTRIM(T.DESTECNICO) AS DESTECNICO, " &
              " RTRIM(OTMO.DESCRIPCION) AS DESCRIPCION, " &
              " OTMO.IMPORTE, CONVERT(VARCHAR(10), OTMO.FECHAMOV, 103) AS FECHA, " &
              " OTMO.HORASTRAB AS HORA, OTMO.ESTADO " &
              " FROM OTMANOOBRA OTMO INNER JOIN OTTECNICO T ON OTMO.CODTECNICO = T.CODTECNICO " &
              " WHERE OTMO.CODOT = " & codigo & " " &
              " ORDER BY OTMO.CODDETALLE"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtManoObra)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtManoObra
    End Function
    ''' <summary>
    ''' Lists a client's orders that are neither authorized nor closed. The extra AUTORIZADO column,
    ''' always 0 here, is for the caller to set to 1 on the rows that Autorizacion should mark.
    ''' </summary>
    Public Function DsRecorrerAutorizacion(ByVal cliente As Int64) As DataTable
        dtAutorizado.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' Rows are ordered by movement date, then comprobante number, then order number. CODOT and
        ' NUMOT are included because Autorizacion reads them back from the same table.
        sql = " SELECT S.CODSUCURSAL, " &
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " &
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " &
              " TC.CODCOMPROBANTE, " &
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " &
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " &
              " OT.CODOT, OT.NUMOT AS NUMOT, " &
              " T.CODTECNICO, " &
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " &
              " RTRIM(T.DESTECNICO) AS DESTECNICO, " &
              " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " &
              " CONVERT(VARCHAR(10), OT.FECHAPROCESO, 103) AS FECHAPROCESO, " &
              " RTRIM(OT.OBSERVACION) AS OBSERVACION, " &
              " MARCA, MODELO, ESN, ISNULL(OT.ESTADO, 0) AS GARANTIA, " &
              "  0 AS AUTORIZADO " &
              " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " &
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " &
              " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " &
              " WHERE OT.CODCLIENTE = " & cliente & " " &
              " AND OT.FECHAAUTORI IS NULL AND OT.FECHACIERRE IS NULL " &
              " ORDER BY CAST(FECHAMOVIMIENTO AS DATETIME), NUMCOMPROBANTE, NUMOT"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtAutorizado)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtAutorizado
    End Function
    ''' <summary>
    ''' Stamps FECHAAUTORI with the server time on each row whose AUTORIZADO is 1, and records one
    ''' audit entry for the whole batch.
    ''' </summary>
    Public Function Autorizacion(ByVal detalle As DataTable, ByVal codCliente As Int64, ByVal codUsuario As Int64, ByVal codEmpresa As Int64) As Boolean
        
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "AutorizarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Dim num As String
        Try
            sql = ""
            ' Parameter names use the row index, so skipped rows leave gaps: rows 0 and 2 flagged
            ' give @CODOT0 and @CODOT2, which is harmless.
            For i = 0 To detalle.Rows.Count - 1
                If detalle.Rows(i)("AUTORIZADO") = 1 Then
                    sql = sql & "UPDATE OTCABECERA SET FECHAAUTORI = GETDATE() WHERE CODOT = @CODOT" & i & " " & vbCrLf
                    AgregarParametro("@CODOT" & i, detalle.Rows(i)("CODOT"))
                    ' Concatenating onto Nothing in VB yields text, so flagged orders 12 and 15
                    ' give "  12  15" for the audit description.
                    num = num & "  " & detalle.Rows(i)("NUMOT")
                End If
            Next
            ' If no row is flagged, the batch is empty and ExecuteNonQuery throws, so nothing is
            ' stamped and False is returned.
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The count logged is the size of the whole table, not the number of authorized rows.
            objAuditoria.InsertarMovimiento("Autorizar Orden de Trabajo", "", " Cliente = " & objFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", CStr(codCliente), codEmpresa) & " Número de Orden = " & num, "", "", "", "", "", "", "", "", CStr(detalle.Rows.Count), 1, 0, 0, codUsuario, codEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("AutorizarOrdenTrabajo")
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
    ''' Lists a client's orders that are not yet closed, whether or not they are authorized. The
    ''' CERRADO column, always 0 here, is the flag Cierre reads.
    ''' </summary>
    Public Function DsRecorrerCierre(ByVal cliente As Int64) As DataTable
        dtCierre.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        sql = " SELECT S.CODSUCURSAL, " &
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " &
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " &
              " TC.CODCOMPROBANTE, " &
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " &
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " &
              " OT.CODOT, OT.NUMOT AS NUMOT, " &
              " T.CODTECNICO, " &
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " &
              " RTRIM(T.DESTECNICO) AS DESTECNICO, " &
              " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " &
              " CONVERT(VARCHAR(10), OT.FECHAPROCESO, 103) AS FECHAPROCESO, " &
              " RTRIM(OT.OBSERVACION) AS OBSERVACION, " &
              " MARCA, MODELO, ESN, ISNULL(OT.ESTADO, 0) AS GARANTIA, " &
              "  0 AS CERRADO " &
              " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " &
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " &
              " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " &
              " WHERE OT.CODCLIENTE = " & cliente & " " &
              " AND OT.FECHACIERRE IS NULL " &
              " ORDER BY CAST(FECHAMOVIMIENTO AS DATETIME), NUMCOMPROBANTE, NUMOT"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtCierre)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtCierre
    End Function
    ''' <summary>
    ''' Stamps FECHACIERRE with the server time on rows whose CERRADO is 1, mirroring Autorizacion.
    ''' </summary>
    Public Function Cierre(ByVal detalle As DataTable, ByVal codCliente As Int64, ByVal codUsuario As Int64, ByVal CodEmpresa As Int64) As Boolean
        
        ser.Abrir(sqlc)
        myTrans = sqlc.BeginTransaction(IsolationLevel.ReadCommitted, "CerrarOrdenTrabajo")
        cmd.Connection = sqlc
        cmd.Transaction = myTrans

        Dim num As String
        Try
            sql = ""
            For i = 0 To detalle.Rows.Count - 1
                ' As in Autorizacion, at least one row must be flagged; otherwise the empty batch
                ' throws and the method returns False.
                If detalle.Rows(i)("CERRADO") = 1 Then
                    sql = sql & "UPDATE OTCABECERA SET FECHACIERRE = GETDATE() WHERE CODOT = @CODOT" & i & " " & vbCrLf
                    AgregarParametro("@CODOT" & i, detalle.Rows(i)("CODOT"))
                    num = num & "  " & detalle.Rows(i)("NUMOT")
                End If
            Next
            cmd.CommandText = sql
            cmd.ExecuteNonQuery()
            cmd.Parameters.Clear()

            ' The audit lists the closed order numbers separated by two spaces, while the count
            ' logged is the table's full row count.
            objAuditoria.InsertarMovimiento("Cerrar Orden de Trabajo", "", " Cliente = " & objFuncion.Descripcion_Tabla("RTRIM(NOMBRE)+' '+RTRIM(APELLIDO)", "CLIENTES", "CODCLIENTE", CStr(codCliente), CodEmpresa) & " Número de Orden = " & num, "", "", "", "", "", "", "", "", CStr(detalle.Rows.Count), 1, 0, 0, codUsuario, CodEmpresa, cmd)

            myTrans.Commit()
            Return True
        Catch ex As Exception
            Try
                myTrans.Rollback("CerrarOrdenTrabajo")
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
    ''' Searches one company's orders with extra filter text added by the caller.
    ''' </summary>
    Public Function DsRecorrerConsulta(ByVal condicion As String, ByVal codEmpresa As Int64) As DataTable
        dtConsulta.Rows.Clear()
        ser.Abrir(sqlc)
        sql = ""
        ' The condicion text is appended directly after the company filter, so it must be empty or
        ' begin with a connector, for example " AND OT.FECHACIERRE IS NULL". The result uses the
        ' aliases CODIGO and NUMERO and, unlike DsRecorrerDescripcion, has no TOTAL column.
        sql = " SELECT S.CODSUCURSAL, " &
              " RTRIM(S.NUMSUCURSAL) AS NUMSUCURSAL, " &
              " RTRIM(S.DESSUCURSAL) AS DESSUCURSAL, " &
              " TC.CODCOMPROBANTE, " &
              " RTRIM(TC.NUMTIPOCOMPRO) AS NUMCOMPROBANTE, " &
              " RTRIM(TC.DESCOMPROBANTE) AS TIPOCOMPROBANTE, " &
              " OT.CODOT AS CODIGO, OT.NUMOT AS NUMERO, " &
              " T.CODTECNICO, " &
              " RTRIM(T.NUMTECNICO) AS NUMTECNICO, " &
              " RTRIM(T.DESTECNICO) AS DESTECNICO, " &
              " CL.CODCLIENTE, " &
              " RTRIM(CL.NUMCLIENTE) AS NUMCLIENTE, " &
              " RTRIM(CL.APELLIDO)+' '+RTRIM(CL.NOMBRE) AS DESCLIENTE, " &
              " CONVERT(VARCHAR(10), OT.FECHAMOVIMIENTO, 103) AS FECHAMOVIMIENTO, " &
              " CONVERT(VARCHAR(10), OT.FECHAPROCESO, 103) AS FECHAPROCESO, " &
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHAAUTORI, 103), 'No') AS FECHAAUTORIZACION, " &
              " ISNULL(CONVERT(VARCHAR(10), OT.FECHACIERRE, 103), 'No') AS FECHACIERRE, " &
              " RTRIM(OT.OBSERVACION) AS OBSERVACION, " &
              " MARCA, MODELO, ESN, ISNULL(OT.ESTADO, 0) AS GARANTIA " &
              " FROM OTCABECERA OT INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " &
              " INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE " &
              " INNER JOIN OTTECNICO T ON OT.CODTECNICO = T.CODTECNICO " &
              " INNER JOIN CLIENTES CL ON OT.CODCLIENTE = CL.CODCLIENTE " &
              " WHERE OT.CODEMPRESA = " & codEmpresa & " " & condicion &
              " ORDER BY NUMSUCURSAL, NUMCOMPROBANTE, NUMERO"
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            da = New SqlDataAdapter(cmd)
            da.Fill(dtConsulta)
        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dtConsulta
    End Function
    ''' <summary>
    ''' Looks up the sale price of one product for one client type and returns the reader itself.
    ''' </summary>
    Public Function sugerirprecio(ByVal tipocliente As Int64, ByVal codproducto As Int64) As SqlDataReader
        ser.Abrir(sqlc)
        sql = ""
        ' ISNULL turns a null PRECIOVENTA into 0. A product with no PRECIO row for that client
        ' type, or a type missing from TIPOCLIENTE, yields a reader with no rows.
        sql = "SELECT ISNULL(PRE.PRECIOVENTA,0) AS PRECIO FROM PRECIO PRE INNER JOIN TIPOCLIENTE TCLI ON PRE.CODTIPOCLIENTE = TCLI.CODTIPOCLIENTE " & _
              " WHERE PRE.CODPRODUCTO = " & codproducto & " AND PRE.CODTIPOCLIENTE = " & tipocliente & " "
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            ' The Finally block does nothing, so the connection is still open when the reader is
            ' returned; the caller must read it and close it before this instance runs another
            ' command.
            dr = cmd.ExecuteReader
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' On error the caller receives Nothing instead of a reader and must check for it.
            dr = Nothing
        Finally

        End Try
        Return dr
    End Function

End Class
