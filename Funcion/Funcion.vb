Imports System.Data.SqlClient
''' <summary>
''' Lookups, access rights and small maintenance jobs shared by the forms and the data classes.
''' The lookups build one line of SQL of the form
''' SELECT col FROM tabla WHERE clave = @VALOR AND CODEMPRESA = empresa. The callers put SQL into
''' every slot (expressions, joins, extra predicates, a trailing "--" that cuts the rest off), so the
''' slots are used as given; only the looked-up value travels as a parameter, as text.
''' </summary>
Public Class Funcion

    Private ser As New BD.ABD

    ''' <summary>
    ''' Runs one query on its own connection and returns its rows. A value, when given, is sent as
    ''' the text parameter @VALOR. Errors give an empty table.
    ''' </summary>
    Private Function Consultar(ByVal sql As String, ByVal valor As Object, ByVal ParamArray parametros() As SqlParameter) As DataTable
        Dim dt As New DataTable
        Dim sqlc As New SqlConnection
        Try
            ser.Abrir(sqlc)
            Dim cmd As New SqlCommand(sql, sqlc)
            If Not valor Is Nothing Then
                cmd.Parameters.AddWithValue("@VALOR", Texto(valor))
            End If
            cmd.Parameters.AddRange(parametros)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dt)
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    Private Function Texto(ByVal valor As Object) As String
        If valor Is Nothing OrElse IsDBNull(valor) Then Return ""
        Return valor.ToString()
    End Function

    ''' <summary>
    ''' The description column for a code, or Nothing when there is none, which the forms read
    ''' as "" and, put in a number, as 0. The column goes inside
    ''' RTRIM( ) AS DESCRIPCION, which a caller may close itself to put a column of its own under
    ''' that name ("'') AS NADA,ISNULL(D.PORCENTAJEDESCUENTO,0").
    ''' </summary>
    Public Function Descripcion_Tabla(ByVal campoDescripcion As String, ByVal tabla As String, ByVal campoCodigo As String, ByVal valorCodigo As Object, ByVal codEmpresa As Long) As String
        Dim dt As DataTable = Consultar("SELECT RTRIM(" & campoDescripcion & ") AS DESCRIPCION FROM " & tabla & " WHERE " & campoCodigo & " = @VALOR AND CODEMPRESA = " & codEmpresa, Texto(valorCodigo))
        If dt.Rows.Count = 0 Then Return Nothing
        Return Texto(dt.Rows(0).Item("DESCRIPCION"))
    End Function

    ''' <summary>
    ''' The value of campoRetorno for the row whose campoBusqueda equals valor, or 0 when there is
    ''' none. codEmpresa may carry more predicates ("1 AND PRODUCTOACTIVO = 1").
    ''' </summary>
    Public Function Validar_Tabla(ByVal campoRetorno As String, ByVal tabla As String, ByVal campoBusqueda As String, ByVal valor As Object, ByVal codEmpresa As String) As Object
        Dim dt As DataTable = Consultar("SELECT " & campoRetorno & " FROM " & tabla & " WHERE " & campoBusqueda & " = @VALOR AND CODEMPRESA = " & codEmpresa, Texto(valor))
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0).Item(0)) Then Return 0
        Return dt.Rows(0).Item(0)
    End Function

    ''' <summary>
    ''' For the "from/to" number boxes of the reports: puts the description of the number typed in
    ''' txt into lbl. Returns "" when the box is empty or the number exists, otherwise the message.
    ''' </summary>
    Public Function descripcion_rango(ByVal txt As TextBox, ByVal lbl As Label, ByVal campoNumero As String, ByVal tabla As String, ByVal campoDescripcion As String, ByVal codEmpresa As Long) As String
        lbl.Text = ""
        If txt.Text.Trim = "" Then Return ""
        Dim dt As DataTable = Consultar("SELECT RTRIM(" & campoDescripcion & ") FROM " & tabla & " WHERE " & campoNumero & " = @VALOR AND CODEMPRESA = " & codEmpresa, txt.Text.Trim)
        If dt.Rows.Count = 0 Then
            Return "El número " & txt.Text.Trim & " no existe"
        End If
        lbl.Text = Texto(dt.Rows(0).Item(0))
        Return ""
    End Function

    ''' <summary>
    ''' Checks the number typed in txt against a table the record depends on: txt.Tag gets the key
    ''' (0 when there is none) and lbl the description. The forms enable cmdGrabar only while a
    ''' record is being entered, so nothing is checked while it is disabled. Returns "" or the
    ''' message for a number that does not exist.
    ''' </summary>
    Public Function validacion_codigo_tabla_dependiente(ByVal cmdGrabar As Button, ByVal txt As TextBox, ByVal lbl As Label, ByVal campoCodigo As String, ByVal tabla As String, ByVal campoDescripcion As String, ByVal campoNumero As String, ByVal codEmpresa As Long) As String
        If Not cmdGrabar.Enabled Then Return ""
        txt.Tag = 0
        lbl.Text = ""
        If txt.Text.Trim = "" Then Return ""
        Dim dt As DataTable = Consultar("SELECT " & campoCodigo & ", RTRIM(" & campoDescripcion & ") FROM " & tabla & " WHERE " & campoNumero & " = @VALOR AND CODEMPRESA = " & codEmpresa, txt.Text.Trim)
        If dt.Rows.Count = 0 Then
            Return "El código " & txt.Text.Trim & " no existe"
        End If
        txt.Tag = dt.Rows(0).Item(0)
        lbl.Text = Texto(dt.Rows(0).Item(1))
        Return ""
    End Function

    ''' <summary>
    ''' Checks that the code typed for a new record is not taken. Only a new record is checked: the
    ''' save button enabled, the code box not locked (it is locked while modifying). A taken code
    ''' is cleared, so the form's own "Ingrese un código" check stops the save.
    ''' </summary>
    Public Function crear_validated_codigo(ByVal cmdGrabar As Button, ByVal txtCodigo As TextBox, ByVal txtDescripcion As TextBox, ByVal campoCodigo As String, ByVal tabla As String, ByVal campoNumero As String, ByVal codEmpresa As Long) As String
        If Not cmdGrabar.Enabled OrElse txtCodigo.ReadOnly OrElse txtCodigo.Text.Trim = "" Then Return ""
        Dim dt As DataTable = Consultar("SELECT " & campoCodigo & " FROM " & tabla & " WHERE " & campoNumero & " = @VALOR AND CODEMPRESA = " & codEmpresa, txtCodigo.Text.Trim)
        If dt.Rows.Count = 0 Then Return ""
        Dim codigo As String = txtCodigo.Text.Trim
        txtCodigo.Text = ""
        Return "El código " & codigo & " ya existe"
    End Function

    ''' <summary>
    ''' True when a row meets the condition. The condition ends in "CODEMPRESA = " and the company
    ''' is appended to it.
    ''' </summary>
    Public Function Validar_NumCodigo(ByVal campo As String, ByVal tabla As String, ByVal condicion As String, ByVal codEmpresa As Long) As Boolean
        Dim dt As DataTable = Consultar("SELECT " & campo & " FROM " & tabla & " WHERE " & condicion & codEmpresa, Nothing)
        Return dt.Rows.Count > 0
    End Function

    ''' <summary>
    ''' The highest value of the column over the whole table, 0 when it is empty.
    ''' </summary>
    Public Function Maximo(ByVal campo As String, ByVal tabla As String) As Long
        Dim dt As DataTable = Consultar("SELECT ISNULL(MAX(" & campo & "), 0) FROM " & tabla, Nothing)
        If dt.Rows.Count = 0 Then Return 0
        Return CLng(dt.Rows(0).Item(0))
    End Function

    ''' <summary>
    ''' The company's rows in priority order (table "Table"): the first one is the default.
    ''' </summary>
    Public Function Predeterminado(ByVal campoCodigo As String, ByVal campoNumero As String, ByVal campoDescripcion As String, ByVal tabla As String, ByVal codEmpresa As Long, ByVal campoOrden As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(Consultar("SELECT " & campoCodigo & ", RTRIM(" & campoNumero & ") AS " & campoNumero & ", RTRIM(" & campoDescripcion & ") AS " & campoDescripcion & " FROM " & tabla & " WHERE CODEMPRESA = @CODEMPRESA ORDER BY " & campoOrden, Nothing, New SqlParameter("@CODEMPRESA", codEmpresa)))
        ds.Tables(0).TableName = "Table"
        Return ds
    End Function

    ''' <summary>
    ''' The two sale rates of a currency for a day-first date (dd/mm/yyyy), table "Table".
    ''' </summary>
    Public Function Moneda_Cotizacion(ByVal codEmpresa As Long, ByVal codMoneda As Long, ByVal fecha As String) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add(Consultar("SELECT COTIZACION1VENTA, COTIZACION2VENTA FROM COTIZACION WHERE CODEMPRESA = @CODEMPRESA AND CODMONEDA = @CODMONEDA AND CONVERT(VARCHAR(10), FECHA, 103) = @FECHA", Nothing, _
                                New SqlParameter("@CODEMPRESA", codEmpresa), New SqlParameter("@CODMONEDA", codMoneda), New SqlParameter("@FECHA", Texto(fecha))))
        ds.Tables(0).TableName = "Table"
        Return ds
    End Function

    ''' <summary>
    ''' True when the company's main currency (the first by PRIORIDAD) is kept with decimals.
    ''' </summary>
    Public Function DecimalPrincipal(ByVal codEmpresa As Long) As Boolean
        Dim dt As DataTable = Consultar("SELECT TOP 1 DECIMALES FROM MONEDA WHERE CODEMPRESA = @CODEMPRESA ORDER BY PRIORIDAD", Nothing, New SqlParameter("@CODEMPRESA", codEmpresa))
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0).Item(0)) Then Return False
        Return CInt(dt.Rows(0).Item(0)) <> 0
    End Function

    ''' <summary>
    ''' 1 when the user may open the module (MODULOS.DESMODULO) of the system, 0 otherwise.
    ''' </summary>
    Public Function Entrar_OpciondeMenu(ByVal codUsuario As Long, ByVal modulo As String, ByVal codEmpresa As Long, ByVal numSistema As Long) As Integer
        Dim dt As DataTable = Consultar("SELECT MU.ENTRAR FROM MODULOUSUARIO MU INNER JOIN MODULOS M ON M.CODMODULO = MU.CODMODULO " & _
                                        "WHERE M.DESMODULO = @MODULO AND M.NUMSISTEMA = @NUMSISTEMA AND MU.CODUSUARIO = @CODUSUARIO AND MU.CODEMPRESA = @CODEMPRESA", Nothing, _
                                        New SqlParameter("@MODULO", Texto(modulo)), New SqlParameter("@NUMSISTEMA", numSistema), New SqlParameter("@CODUSUARIO", codUsuario), New SqlParameter("@CODEMPRESA", codEmpresa))
        If dt.Rows.Count = 0 OrElse IsDBNull(dt.Rows(0).Item(0)) Then Return 0
        If CBool(dt.Rows(0).Item(0)) Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' The user's rights row for the module, read over the tables the caller names, or Nothing.
    ''' </summary>
    Private Function Permisos(ByVal modulo As String, ByVal numSistema As Long, ByVal codUsuario As Long, ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String, ByVal codEmpresa As Long) As DataRow
        Dim dt As DataTable = Consultar("SELECT MU.* FROM " & tablaModuloUsuario & " MU INNER JOIN " & tablaModulos & " M ON M.CODMODULO = MU.CODMODULO " & _
                                        "INNER JOIN " & tablaUsuario & " U ON U.CODUSUARIO = MU.CODUSUARIO INNER JOIN " & tablaSistemas & " S ON S.NUMSISTEMA = M.NUMSISTEMA " & _
                                        "WHERE M.DESMODULO = @MODULO AND S.NUMSISTEMA = @NUMSISTEMA AND U.CODUSUARIO = @CODUSUARIO AND MU.CODEMPRESA = @CODEMPRESA", Nothing, _
                                        New SqlParameter("@MODULO", Texto(modulo)), New SqlParameter("@NUMSISTEMA", numSistema), New SqlParameter("@CODUSUARIO", codUsuario), New SqlParameter("@CODEMPRESA", codEmpresa))
        If dt.Rows.Count = 0 Then Return Nothing
        Return dt.Rows(0)
    End Function

    Private Function Permiso(ByVal fila As DataRow, ByVal columna As String) As Boolean
        If fila Is Nothing OrElse IsDBNull(fila.Item(columna)) Then Return False
        Return CBool(fila.Item(columna))
    End Function

    ''' <summary>
    ''' Enables each navigation and edit button by the user's right. Without a rights row every
    ''' button is disabled and the result is False.
    ''' </summary>
    Public Function Otorgarpermisos_sin_reporte(ByVal modulo As String, ByVal numSistema As Long, ByVal codUsuario As Long, ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String, _
                                                ByVal cmdAnterior As Button, ByVal cmdPrimero As Button, ByVal cmdSiguiente As Button, ByVal cmdUltimo As Button, ByVal cmdEliminar As Button, ByVal cmdBuscar As Button, ByVal cmdNuevo As Button, ByVal cmdModificar As Button, ByVal codEmpresa As Long) As Boolean
        Dim fila As DataRow = Permisos(modulo, numSistema, codUsuario, tablaModulos, tablaUsuario, tablaSistemas, tablaModuloUsuario, codEmpresa)
        cmdAnterior.Enabled = Permiso(fila, "ANTERIOR")
        cmdPrimero.Enabled = Permiso(fila, "PRIMERO")
        cmdSiguiente.Enabled = Permiso(fila, "SIGUIENTE")
        cmdUltimo.Enabled = Permiso(fila, "ULTIMO")
        cmdEliminar.Enabled = Permiso(fila, "ELIMINAR")
        cmdBuscar.Enabled = Permiso(fila, "BUSCAR")
        cmdNuevo.Enabled = Permiso(fila, "NUEVO")
        cmdModificar.Enabled = Permiso(fila, "MODIFICAR")
        Return Not fila Is Nothing
    End Function

    ''' <summary>
    ''' Enables the report button by the user's REPORTE right. Without a rights row it is disabled
    ''' and the result is False.
    ''' </summary>
    Public Function Otorgarpermisos_reportes(ByVal modulo As String, ByVal numSistema As Long, ByVal codUsuario As Long, ByVal tablaModulos As String, ByVal tablaUsuario As String, ByVal tablaSistemas As String, ByVal tablaModuloUsuario As String, ByVal cmdMostrar As Button, ByVal codEmpresa As Long) As Boolean
        Dim fila As DataRow = Permisos(modulo, numSistema, codUsuario, tablaModulos, tablaUsuario, tablaSistemas, tablaModuloUsuario, codEmpresa)
        cmdMostrar.Enabled = Permiso(fila, "REPORTE")
        Return Not fila Is Nothing
    End Function

    ''' <summary>
    ''' Runs the maintenance script Script.sql kept beside the program as one batch. False when the
    ''' file is missing or the batch fails.
    ''' </summary>
    Public Function EjecutarScript() As Boolean
        Dim archivo As String = New Sistema().AppPath(True) & "Script.sql"
        If Not IO.File.Exists(archivo) Then Return False
        Dim sqlc As New SqlConnection
        Try
            ser.Abrir(sqlc)
            Dim cmd As New SqlCommand(IO.File.ReadAllText(archivo), sqlc)
            cmd.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            Return False
        Finally
            ser.Cerrar(sqlc)
        End Try
    End Function

    ''' <summary>
    ''' Records the user's exit from the system in AUDITORIAMOVIMIENTO. A failure is ignored, so
    ''' closing the program never stops here.
    ''' </summary>
    Public Sub SalirSistemas(ByVal sistema As Object, ByVal usuario As String)
        Dim sqlc As New SqlConnection
        Try
            ser.Abrir(sqlc)
            Dim cmd As New SqlCommand("INSERT INTO AUDITORIAMOVIMIENTO(MODULO, NUMERO, DATO1, ALTA, MODIFICACION, BAJA, FECGRA) " & _
                                      "VALUES('Salida del Sistema', @SISTEMA, @USUARIO, 0, 0, 0, GETDATE())", sqlc)
            cmd.Parameters.AddWithValue("@SISTEMA", Texto(sistema))
            cmd.Parameters.AddWithValue("@USUARIO", Texto(usuario))
            cmd.ExecuteNonQuery()
        Catch ex As Exception

        Finally
            ser.Cerrar(sqlc)
        End Try
    End Sub
End Class
