Imports System.Windows.Forms

''' <summary>
''' Funcion.Funcion through the stand-in: the lookups with the SQL fragments the forms pass, the
''' access rights and the small jobs. Rows of companies 4417/4418, codes 441701.., numbers DT...
''' </summary>
Public Class FuncionTests
    Implements IClassFixture(Of FuncionTests.Datos)

    Private Const EMPRESA As Long = 4417
    Private funcion As New Funcion.Funcion

    ''' <summary>
    ''' A branch, two technicians (only DTT1 at reception), an active and an inactive product with a
    ''' customer discount, stock and a unit in stock; two currencies and a rate; a module of system
    ''' 4417 with a user holding some rights, one with none and one with no rights row.
    ''' </summary>
    Public Class Datos
        Public Sub New()
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", 441701, "DT1", "Deposito Prueba", EMPRESA)
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,RECEPCION,CODEMPRESA", 441701, "DTT1", "Tecnico Uno", True, EMPRESA)
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,RECEPCION,CODEMPRESA", 441702, "DTT2", "Tecnico Dos", False, EMPRESA)
            Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,COSTOPP,PRODUCTOACTIVO,CODEMPRESA", 441701, "DTP1", "Modem", 12.5D, 1, EMPRESA)
            Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,COSTOPP,PRODUCTOACTIVO,CODEMPRESA", 441702, "DTP2", "Modem viejo", 10D, 0, EMPRESA)
            Insertar("DESCUENTOPRODUCTO", "CODDESCUENTO,NUMDESCUENTO,PORCENTAJEDESCUENTO,CODEMPRESA", 441701, "DTD", 15D, EMPRESA)
            Insertar("DESCUENTOCLIENTEPRODUCTO", "CODDESCUENTO,CODPRODUCTO,CODEMPRESA", 441701, 441701, EMPRESA)
            Insertar("PRODUCTOSUCURSAL", "CODPRODUCTO,CODSUCURSAL,CANTIDAD,CODEMPRESA", 441701, 441701, 3D, EMPRESA)
            Insertar("EQUIPOSSTOCK", "CODEQUIPO,ESN,CODSUCURSAL,CODPRODUCTO,ESTADO", 441701, "ESN-DT-1", 441701, 441701, 0)
            Insertar("MONEDA", "CODMONEDA,NUMMONEDA,DESMONEDA,DECIMALES,PRIORIDAD,CODEMPRESA", 441702, "USD", "Dolar", 2, 2, EMPRESA)
            Insertar("MONEDA", "CODMONEDA,NUMMONEDA,DESMONEDA,DECIMALES,PRIORIDAD,CODEMPRESA", 441701, "GS", "Guarani", 0, 1, EMPRESA)
            Insertar("MONEDA", "CODMONEDA,NUMMONEDA,DESMONEDA,DECIMALES,PRIORIDAD,CODEMPRESA", 441801, "EUR", "Euro", 2, 1, 4418)
            Insertar("COTIZACION", "CODCOTIZACION,CODMONEDA,FECHA,COTIZACION1VENTA,COTIZACION2VENTA,CODEMPRESA", 441701, 441702, New Date(2031, 3, 15), 7300.5D, 7400D, EMPRESA)
            Insertar("SISTEMAS", "NUMSISTEMA,DESSISTEMA", 4417, "Sistema Prueba")
            Insertar("MODULOS", "CODMODULO,DESMODULO,NUMSISTEMA", 441701, "Técnico - Prueba", 4417)
            Const USUARIO As String = "CODUSUARIO,NUMUSUARIO,DESUSUARIO,NIVEL,CODEMPRESA"
            Insertar("USUARIO", USUARIO, 441701, "DTU1", "Con derechos", 2, EMPRESA)
            Insertar("USUARIO", USUARIO, 441702, "DTU2", "Sin derechos", 3, EMPRESA)
            Insertar("USUARIO", USUARIO, 441703, "DTU3", "Sin fila", 3, EMPRESA)
            Const DERECHOS As String = "CODMODULO,CODUSUARIO,CODEMPRESA,ENTRAR,ANTERIOR,PRIMERO,SIGUIENTE,ULTIMO,ELIMINAR,BUSCAR,NUEVO,MODIFICAR,REPORTE"
            Insertar("MODULOUSUARIO", DERECHOS, 441701, 441701, EMPRESA, True, True, True, False, True, False, True, True, False, True)
            Insertar("MODULOUSUARIO", DERECHOS, 441701, 441702, EMPRESA, False, False, False, False, False, False, False, False, False, False)
        End Sub
    End Class

    ''' <summary>
    ''' The slots take the callers' SQL as given: an expression column, a break-out to a second
    ''' column with a joined table cut off by "---", and a key slot of predicates cut off the same
    ''' way (ServicioTorvelix.Validaciones:118, 123). No row gives Nothing.
    ''' </summary>
    <Fact>
    Public Sub Descripcion_Tabla_AceptaLosFragmentosDeLosFormularios()
        Assert.Equal("Deposito Prueba", funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", 441701L, EMPRESA))
        Assert.Equal("DT1  Deposito Prueba", funcion.Descripcion_Tabla("(RTRIM(NUMSUCURSAL)+'  ' + RTRIM(DESSUCURSAL))", "SUCURSAL", "CODSUCURSAL", "441701", EMPRESA))
        Assert.Null(funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", 449999L, EMPRESA))
        Dim descuento As Decimal = funcion.Descripcion_Tabla("'') AS NADA,ISNULL(D.PORCENTAJEDESCUENTO,0", "DESCUENTOPRODUCTO D, DESCUENTOCLIENTEPRODUCTO DC WHERE DC.CODDESCUENTO = D.CODDESCUENTO AND DC.CODPRODUCTO = " & 441701 & " AND DC.CODEMPRESA = " & EMPRESA & "--- ", "", "", EMPRESA)
        Assert.Equal(15D, descuento)
        Dim existencia As String = funcion.Descripcion_Tabla("'') AS NADA,ISNULL(CANTIDAD,0", "PRODUCTOSUCURSAL", "CODPRODUCTO = " & 441701 & " " & "AND CODSUCURSAL = " & 441701 & " ---", "", EMPRESA)
        Assert.Equal(3D, CDec(existencia))
    End Sub

    ''' <summary>
    ''' The value for a code, 0 when there is none; the company slot may carry more predicates and
    ''' the key slot may end in a comment (ServicioTorvelix.Validaciones:8, ServicioTorvelix.Controles:267).
    ''' </summary>
    <Fact>
    Public Sub Validar_Tabla_DevuelveElValorOCero()
        Assert.Equal(441701L, CLng(funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", "DTP1", EMPRESA & " AND PRODUCTOACTIVO = 1")))
        Assert.Equal(0L, CLng(funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", "DTP2", EMPRESA & " AND PRODUCTOACTIVO = 1")))
        Assert.Equal(441701L, CLng(funcion.Validar_Tabla("CODEQUIPO", "EQUIPOSSTOCK", "ESN = 'ESN-DT-1' AND CODSUCURSAL = 441701 AND ESTADO = 0 AND CODPRODUCTO = 441701 ----", "", EMPRESA)))
    End Sub

    ''' <summary>
    ''' A report's from/to box: the description goes to the label; an unknown number, or one the
    ''' key predicates exclude (a technician not at reception), gives the message and no label.
    ''' </summary>
    <Fact>
    Public Sub descripcion_rango_LlenaLaEtiquetaOAvisa()
        Dim txt As New TextBox
        Dim lbl As New Label
        txt.Text = "DTT1"
        Assert.Equal("", funcion.descripcion_rango(txt, lbl, "RECEPCION = 1 AND NUMTECNICO", "OTTECNICO", "DESTECNICO", EMPRESA))
        Assert.Equal("Tecnico Uno", lbl.Text)
        txt.Text = "DTT2"
        Assert.Equal("El número DTT2 no existe", funcion.descripcion_rango(txt, lbl, "RECEPCION = 1 AND NUMTECNICO", "OTTECNICO", "DESTECNICO", EMPRESA))
        Assert.Equal("", lbl.Text)
    End Sub

    ''' <summary>
    ''' While a record is entered (save button enabled) the typed number gives the key in Tag and
    ''' the description; an unknown one gives Tag 0 and the message. With the button disabled
    ''' (browsing) nothing is checked.
    ''' </summary>
    <Fact>
    Public Sub validacion_codigo_tabla_dependiente_PoneClaveYDescripcion()
        Dim cmdGrabar As New Button
        Dim txt As New TextBox
        Dim lbl As New Label
        txt.Text = "DT1"
        Assert.Equal("", funcion.validacion_codigo_tabla_dependiente(cmdGrabar, txt, lbl, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EMPRESA))
        Assert.Equal(441701L, CLng(txt.Tag))
        Assert.Equal("Deposito Prueba", lbl.Text)
        txt.Text = "DT9"
        Assert.Equal("El código DT9 no existe", funcion.validacion_codigo_tabla_dependiente(cmdGrabar, txt, lbl, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EMPRESA))
        Assert.Equal(0, CInt(txt.Tag))
        Assert.Equal("", lbl.Text)
        cmdGrabar.Enabled = False
        txt.Tag = 5
        Assert.Equal("", funcion.validacion_codigo_tabla_dependiente(cmdGrabar, txt, lbl, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EMPRESA))
        Assert.Equal(5, CInt(txt.Tag))
    End Sub

    ''' <summary>
    ''' A new record's code that is already taken gives the message and is cleared, so the form's
    ''' own check stops the save; a free code passes; a locked code box (modifying) is not checked.
    ''' </summary>
    <Fact>
    Public Sub crear_validated_codigo_RechazaUnCodigoTomado()
        Dim cmdGrabar As New Button
        Dim txtCodigo As New TextBox
        Dim txtDescripcion As New TextBox
        txtCodigo.Text = "DTT1"
        Assert.Equal("El código DTT1 ya existe", funcion.crear_validated_codigo(cmdGrabar, txtCodigo, txtDescripcion, "CODTECNICO", "OTTECNICO", "NUMTECNICO", EMPRESA))
        Assert.Equal("", txtCodigo.Text)
        txtCodigo.Text = "DTT7"
        Assert.Equal("", funcion.crear_validated_codigo(cmdGrabar, txtCodigo, txtDescripcion, "CODTECNICO", "OTTECNICO", "NUMTECNICO", EMPRESA))
        Assert.Equal("DTT7", txtCodigo.Text)
        txtCodigo.Text = "DTT1"
        txtCodigo.ReadOnly = True
        Assert.Equal("", funcion.crear_validated_codigo(cmdGrabar, txtCodigo, txtDescripcion, "CODTECNICO", "OTTECNICO", "NUMTECNICO", EMPRESA))
    End Sub

    ''' <summary>
    ''' Validar_NumCodigo appends the company to a condition ending in "CODEMPRESA = "; Maximo is
    ''' the column's highest value.
    ''' </summary>
    <Fact>
    Public Sub Validar_NumCodigo_y_Maximo()
        Assert.True(funcion.Validar_NumCodigo("NUMTECNICO", "OTTECNICO", "NUMTECNICO = 'DTT1' AND CODEMPRESA = ", EMPRESA))
        Assert.False(funcion.Validar_NumCodigo("NUMTECNICO", "OTTECNICO", "NUMTECNICO = 'DTT1' AND CODEMPRESA = ", 4418))
        Assert.True(funcion.Maximo("CODTECNICO", "OTTECNICO") >= 441702)
    End Sub

    ''' <summary>
    ''' The default currency is the company's first by PRIORIDAD, and its DECIMALES decides whether
    ''' the company works with decimals; the rates are those of the day asked for.
    ''' </summary>
    <Fact>
    Public Sub Monedas_PredeterminadaDecimalesYCotizacion()
        Dim moneda As DataRow = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EMPRESA, "PRIORIDAD").Tables("Table").Rows(0)
        Assert.Equal("441701 GS Guarani", moneda("CODMONEDA") & " " & moneda("NUMMONEDA") & " " & moneda("DESMONEDA"))
        Assert.False(funcion.DecimalPrincipal(EMPRESA))
        Assert.True(funcion.DecimalPrincipal(4418))
        Dim cotizacion As DataTable = funcion.Moneda_Cotizacion(EMPRESA, 441702, "15/03/2031").Tables("Table")
        Assert.Equal(7300.5D, CDec(cotizacion.Rows(0)("COTIZACION1VENTA")))
        Assert.Equal(7400D, CDec(cotizacion.Rows(0)("COTIZACION2VENTA")))
        Assert.Equal(0, funcion.Moneda_Cotizacion(EMPRESA, 441702, "16/03/2031").Tables("Table").Rows.Count)
    End Sub

    ''' <summary>
    ''' A menu option opens (1) only for a user whose rights row for that module and system allows
    ''' it; a row without the right, no row, or another system gives 0.
    ''' </summary>
    <Fact>
    Public Sub Entrar_OpciondeMenu_SoloConElDerecho()
        Assert.Equal(1, funcion.Entrar_OpciondeMenu(441701, "Técnico - Prueba", EMPRESA, 4417))
        Assert.Equal(0, funcion.Entrar_OpciondeMenu(441702, "Técnico - Prueba", EMPRESA, 4417))
        Assert.Equal(0, funcion.Entrar_OpciondeMenu(441703, "Técnico - Prueba", EMPRESA, 4417))
        Assert.Equal(0, funcion.Entrar_OpciondeMenu(441701, "Técnico - Prueba", EMPRESA, 4418))
    End Sub

    ''' <summary>
    ''' Each button follows its right; a user without rights gets every button disabled, and with no
    ''' rights row at all the result is False.
    ''' </summary>
    <Fact>
    Public Sub Otorgarpermisos_HabilitaCadaBotonSegunSuDerecho()
        Dim b(7) As Button
        Dim i As Integer
        For i = 0 To 7
            b(i) = New Button
        Next
        Dim cmdMostrar As New Button
        Assert.True(funcion.Otorgarpermisos_sin_reporte("Técnico - Prueba", 4417, 441701, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), EMPRESA))
        Assert.Equal("True,True,False,True,False,True,True,False", String.Join(",", (From x In b Select x.Enabled).ToArray()))
        Assert.True(funcion.Otorgarpermisos_reportes("Técnico - Prueba", 4417, 441701, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cmdMostrar, EMPRESA))
        Assert.True(cmdMostrar.Enabled)

        Assert.True(funcion.Otorgarpermisos_reportes("Técnico - Prueba", 4417, 441702, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cmdMostrar, EMPRESA))
        Assert.False(cmdMostrar.Enabled)
        Assert.True(funcion.Otorgarpermisos_sin_reporte("Técnico - Prueba", 4417, 441702, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", b(0), b(1), b(2), b(3), b(4), b(5), b(6), b(7), EMPRESA))
        Assert.DoesNotContain(True, From x In b Select x.Enabled)

        cmdMostrar.Enabled = True
        Assert.False(funcion.Otorgarpermisos_reportes("Técnico - Prueba", 4417, 441703, "MODULOS", "USUARIO", "SISTEMAS", "MODULOUSUARIO", cmdMostrar, EMPRESA))
        Assert.False(cmdMostrar.Enabled)
    End Sub

    ''' <summary>
    ''' The maintenance script beside the program runs as one batch; without the file, or when it
    ''' fails, the result is False.
    ''' </summary>
    <Fact>
    Public Sub EjecutarScript_CorreElArchivoJuntoAlPrograma()
        Dim archivo As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Script.sql")
        Try
            IO.File.Delete(archivo)
            Assert.False(funcion.EjecutarScript())
            IO.File.WriteAllText(archivo, "INSERT INTO ZONA (CODZONA, NUMZONA, DESZONA, CODEMPRESA) VALUES (441799, 'DTZ', 'Zona del script', 4417)")
            Assert.True(funcion.EjecutarScript())
            Assert.Equal("Zona del script", funcion.Descripcion_Tabla("DESZONA", "ZONA", "CODZONA", 441799L, EMPRESA))
            IO.File.WriteAllText(archivo, "INSERT INTO TABLA_QUE_NO_EXISTE (X) VALUES (1)")
            Assert.False(funcion.EjecutarScript())
        Finally
            IO.File.Delete(archivo)
        End Try
    End Sub

    <Fact>
    Public Sub SalirSistemas_RegistraLaSalida()
        funcion.SalirSistemas(4417, "Usuario DT 4417")
        Assert.Equal("4417", Valor("SELECT NUMERO FROM AUDITORIAMOVIMIENTO WHERE MODULO = 'Salida del Sistema' AND DATO1 = 'Usuario DT 4417'"))
    End Sub
End Class
