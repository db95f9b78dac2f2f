Imports System.Windows.Forms
''' <summary>
''' The report screens driven as a user does: the criteria boxes, Mostrar, and
''' the rows of the DataSet the viewer was given (Principal.reporte), over rows of their own:
''' branches IN1/IN2, orders 8801/8802 and services 880001.. of company 1, in June 2032. Dates
''' are typed day-first, as under the es-PY setting that scripts/test gives.
''' </summary>
Public Class InformesTests
    Implements IClassFixture(Of InformesTests.Datos)

    Private Const DESDE As String = "01/06/2032"
    Private Const HASTA As String = "30/06/2032"

    ''' <summary>
    ''' Orders 8801 (IN1, pending, with a detail line) and 8802 (IN2, done); services 880001 (IN1,
    ''' voucher INA, type INS1, signed by the client, a material line and travel 10) and 880002
    ''' (IN2, INB, INS2, unsigned); Fennobex services 880001 and 880010 (not in Torvelix) on sheet
    ''' 8801 and 880002 on sheet 8802.
    ''' </summary>
    Public Class Datos
        Public Sub New()
            Dim junio As New Date(2032, 6, 1)
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", 8801, "IN1", "Informes Norte", 1)
            Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", 8802, "IN2", "Informes Sur", 1)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,CODEMPRESA", 8801, "INA", "Informe A", 1)
            Insertar("TIPOCOMPROBANTE", "CODCOMPROBANTE,NUMTIPOCOMPRO,DESCOMPROBANTE,CODEMPRESA", 8802, "INB", "Informe B", 1)
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,RECEPCION,CODEMPRESA", 8801, "INT1", "Tecnico Uno", 0, 1)
            Insertar("OTTECNICO", "CODTECNICO,NUMTECNICO,DESTECNICO,RECEPCION,CODEMPRESA", 8802, "INT2", "Tecnico Dos", 1, 1)
            Insertar("TIPOSERVICIO", "CODTIPOSERV,NUMTIPOSERV,DESTIPOSERV,CODEMPRESA", 8801, "INS1", "Instalacion Inf", 1)
            Insertar("TIPOSERVICIO", "CODTIPOSERV,NUMTIPOSERV,DESTIPOSERV,CODEMPRESA", 8802, "INS2", "Reparacion Inf", 1)
            Const OT As String = "CODORDENTRABAJO,NUMORDENTRABAJO,CODTIPOSERV,CODSUCURSAL,CODCOMPROBANTE,CODTECNICO,NOMBRECLIENTE,ESTADO,FECHARECLAMO,FECHACONTACTO,CODEMPRESA"
            Insertar("ORDENTRABAJO", OT, 8801, "8801", 8801, 8801, 8801, 8801, "Cliente Norte", 0, junio.AddDays(4).AddHours(10), junio.AddDays(5), 1)
            Insertar("ORDENTRABAJO", OT, 8802, "8802", 8802, 8802, 8802, 8802, "Cliente Sur", 1, junio.AddDays(9), junio.AddDays(10), 1)
            Insertar("ORDENTRABAJODETALLE", "CODORDENTRABAJO,DESORDENDETALLE,CODEMPRESA", 8801, "Sin senal Inf", 1)
            Insertar("PRODUCTOS", "CODPRODUCTO,CODIGOBARRA,DESPRODUCTO,CODEMPRESA", 8801, "INX1", "Cable Inf", 1)
            Const SA As String = "CODSERVICIO,CODEMPRESA,CODSUCURSAL,CODCOMPROBANTE,NUMSERVICIO,CODTECNICO,CODORDENTRABAJO,VIATICO,NOMBRECONFORMIDADCLIE,FECHASERVICIO,FECHACONFORMIDAD"
            Insertar("SERVICIOANTELL", SA, 8801, 1, 8801, 8801, 880001, 8801, 8801, 10D, "Ana Inf", junio.AddDays(4).AddHours(9.5), junio.AddDays(5))
            Insertar("SERVICIOANTELL", SA, 8802, 1, 8802, 8802, 880002, 8802, 8802, 0D, " ", junio.AddDays(11).AddHours(18), junio.AddDays(12))
            Insertar("DETALLESERVICIO", "CODSERVICIO,LINEANUMERO,CODPRODUCTO,CANTIDAD,COSTO", 8801, 1, 8801, 2D, 5D)
            Const ST As String = "CODSERVICIOFENNOBEX,CODPLANILLAFENNOBEX,CODSERVICIO,NUMSERVICIO,FECHAGESTION,FECHACIERRE,COSTOFIJO,CODEMPRESA"
            Insertar("SERVICIOFENNOBEX", ST, 8801, 8801, 8801, 880001, junio.AddDays(3), junio.AddDays(4), 150D, 1)
            Insertar("SERVICIOFENNOBEX", ST, 8802, 8801, Nothing, 880010, junio.AddDays(7), junio.AddDays(8), 80D, 1)
            Insertar("SERVICIOFENNOBEX", ST, 8803, 8802, 8802, 880002, junio.AddDays(11), junio.AddDays(12), 90D, 1)
        End Sub
    End Class

    ''' <summary>The pending orders of both branches by claim date, with their detail lines;
    ''' then all the orders of a technician range.</summary>
    <Fact>
    Public Sub RangoOrdenTrabajoFecha_PendientesPorFechaDeReclamo()
        Using p As New Pantallas
            Dim form As New Servicios.RangoOrdenTrabajoFecha
            form.Show()
            Criterios(form.TextBox1, "IN1", form.TextBox2, "IN2", form.Fecha1, DESDE, form.Fecha2, HASTA)
            form.RadioButton1.Checked = True
            form.FlatRadioButton3.Checked = True
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("8801", Lista(ds.Tables("Ordenes"), "NUMORDENTRABAJO"))
            Assert.Equal("Sin senal Inf", Lista(ds.Tables("Detalle"), "DESORDENDETALLE"))
            Criterios(form.TextBox9, "INT2", form.TextBox10, "INT2")
            form.FlatRadioButton5.Checked = True
            Assert.Equal("8802", Lista(Mostrar(form.cmdMostrar).Tables("Ordenes"), "NUMORDENTRABAJO"))
        End Using
    End Sub

    ''' <summary>The services of the number range by service date, with their material lines.</summary>
    <Fact>
    Public Sub ServicioPorFecha_ServiciosDelRangoConDetalle()
        Using p As New Pantallas
            Dim form As New Servicios.ServicioPorFecha
            form.Show()
            Criterios(form.TextBox1, "IN1", form.TextBox2, "IN2", form.TextBox5, "880001", form.TextBox6, "880002", form.Fecha1, DESDE, form.Fecha2, HASTA)
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880001,880002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
            Assert.Equal("8801", Lista(ds.Tables("Detalle"), "CODSERVICIO"))
        End Using
    End Sub

    ''' <summary>Services in both Torvelix and Fennobex, with the cost on each side.</summary>
    <Fact>
    Public Sub CostoFennobexVsTorvelix_CostosDeAmbosLados()
        Using p As New Pantallas
            Dim form As New Servicios.CostoFennobexVsTorvelix
            form.Show()
            Criterios(form.TextBox1, "IN1", form.TextBox2, "IN2", form.TextBox5, "880001", form.TextBox6, "880002", form.Fecha1, DESDE, form.Fecha2, HASTA)
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.IsType(Of Reportes.infCostoFennobexvssTorvelix)(Servicios.Principal.reporte)
            Assert.Equal("880001,880002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
            Assert.Equal("20,0", Lista(ds.Tables("Servicios"), "COSTOTORVELIX"))
            Assert.Equal("150,90", Lista(ds.Tables("Servicios"), "COSTOFENNOBEX"))
        End Using
    End Sub

    ''' <summary>The material lines of the services of the branch range, with their amounts.</summary>
    <Fact>
    Public Sub CostosMateriales_LineasConImporte()
        Using p As New Pantallas
            Dim form As New Servicios.CostosMateriales
            form.Show()
            Criterios(form.TextBox1, "IN1", form.TextBox2, "IN2", form.Fecha1, DESDE, form.Fecha2, HASTA)
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880001", Lista(ds.Tables("Materiales"), "NUMSERVICIO"))
            Assert.Equal("10", Lista(ds.Tables("Materiales"), "IMPORTE"))
        End Using
    End Sub

    ''' <summary>The services of a voucher type by conformity date.</summary>
    <Fact>
    Public Sub InfControlConformidad_PorComprobante()
        Using p As New Pantallas
            Dim form As New Servicios.InfControlConformidad
            form.Show()
            Criterios(form.TextBox1, "IN1", form.TextBox2, "IN2", form.TextBox3, "INB", form.TextBox4, "INB", form.Fecha1, DESDE, form.Fecha2, HASTA)
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        End Using
    End Sub

    ''' <summary>"Con Conformidad" keeps the services the client signed.</summary>
    <Fact>
    Public Sub InfClienteConformidad_ConConformidad()
        Using p As New Pantallas
            Dim form As New Servicios.InfClienteConformidad
            form.Show()
            Criterios(form.TextBox1, "IN1", form.TextBox2, "IN2", form.TextBox5, "880001", form.TextBox6, "880002", form.Fecha1, DESDE, form.Fecha2, HASTA)
            form.RadioButton1.Checked = True
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880001", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
            Assert.Equal("Ana Inf", Lista(ds.Tables("Servicios"), "CONFORME"))
        End Using
    End Sub

    ''' <summary>"Resumido" counts the services per service type.</summary>
    <Fact>
    Public Sub RealizadosPorTipoServicio_ResumenPorTipo()
        Using p As New Pantallas
            Dim form As New Servicios.RealizadosPorTipoServicio
            form.Show()
            Criterios(form.TextBox1, "IN1", form.TextBox2, "IN2", form.TextBox3, "INS1", form.TextBox4, "INS2", form.Fecha1, DESDE, form.Fecha2, HASTA)
            form.RadioButton4.Checked = True
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.IsType(Of Reportes.InfResumenServiciosPorTipo)(Servicios.Principal.reporte)
            Assert.Equal("INS1,INS2", Lista(ds.Tables("Resumen"), "NUMTIPOSERV"))
            Assert.Equal("1,1", Lista(ds.Tables("Resumen"), "CANTIDAD"))
        End Using
    End Sub

    ''' <summary>Fennobex services by closing date, with the Torvelix number (0 when none).</summary>
    <Fact>
    Public Sub InfServicioFennobex_PorFechaDeCierre()
        Using p As New Pantallas
            Dim form As New Servicios.InfServicioFennobex
            form.Show()
            Criterios(form.TextBox5, "880001", form.TextBox6, "880010", form.Fecha1, DESDE, form.Fecha2, HASTA)
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880001,880010,880002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
            Assert.Equal("880001,0,880002", Lista(ds.Tables("Servicios"), "NUMSERVICIOANTELL"))
        End Using
    End Sub

    ''' <summary>The services of one sheet.</summary>
    <Fact>
    Public Sub InfPlanillaFennobex_ServiciosDeLaPlanilla()
        Using p As New Pantallas
            Dim form As New Servicios.InfPlanillaFennobex
            form.Show()
            Criterios(form.TextBox5, "8801", form.TextBox6, "8801", form.Fecha1, DESDE, form.Fecha2, HASTA)
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880001,880010", Lista(ds.Tables("Planillas"), "NUMSERVICIO"))
        End Using
    End Sub

    ''' <summary>The Detalle box alone chooses the detail or the summary per sheet; the title box
    ''' gives the title flag.</summary>
    <Fact>
    Public Sub InfPlanillaFennobex_DetalleSegunLaCasillaDetalle()
        Using p As New Pantallas
            Dim form As New Servicios.InfPlanillaFennobex
            form.Show()
            Criterios(form.TextBox5, "8801", form.TextBox6, "8801", form.Fecha1, DESDE, form.Fecha2, HASTA)
            form.CheckBox1.Checked = False
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("8801|2|1", Lista(ds.Tables("Planillas"), "CODPLANILLAFENNOBEX") & "|" & Lista(ds.Tables("Planillas"), "CANTIDAD") & "|" & Lista(ds.Tables("Encabezado"), "TITULO"))
            form.CheckBox1.Checked = True
            form.FlatCheckBox1.Checked = False
            ds = Mostrar(form.cmdMostrar)
            Assert.Equal("880001,880010|0", Lista(ds.Tables("Planillas"), "NUMSERVICIO") & "|" & Lista(ds.Tables("Encabezado"), "TITULO"))
        End Using
    End Sub

    ''' <summary>Fennobex services by number.</summary>
    <Fact>
    Public Sub InfFennobexPorNroServicio_PorNumero()
        Using p As New Pantallas
            Dim form As New Servicios.InfFennobexPorNroServicio
            form.Show()
            Criterios(form.TextBox5, "880002", form.TextBox6, "880010")
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880002,880010", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
        End Using
    End Sub

    ''' <summary>Only the Fennobex services recorded in Torvelix, with the Torvelix technician.</summary>
    <Fact>
    Public Sub InfServicioFennobexEnTorvelix_SoloLosRegistrados()
        Using p As New Pantallas
            Dim form As New Servicios.InfServicioFennobexEnTorvelix
            form.Show()
            Criterios(form.TextBox5, "880001", form.TextBox6, "880010", form.Fecha1, DESDE, form.Fecha2, HASTA)
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880001,880002", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
            Assert.Equal("Tecnico Uno,Tecnico Dos", Lista(ds.Tables("Servicios"), "DESTECNICO"))
        End Using
    End Sub

    ''' <summary>"Solo Fennobex" keeps the Fennobex services missing from Torvelix.</summary>
    <Fact>
    Public Sub InfServicioCostoFennobexEnTorvelix_SoloFennobex()
        Using p As New Pantallas
            Dim form As New Servicios.InfServicioCostoFennobexEnTorvelix
            form.Show()
            Criterios(form.TextBox5, "880001", form.TextBox6, "880010", form.Fecha1, DESDE, form.Fecha2, HASTA)
            form.RadioButton2.Checked = True
            Dim ds As DataSet = Mostrar(form.cmdMostrar)
            Assert.Equal("880010", Lista(ds.Tables("Servicios"), "NUMSERVICIO"))
            Assert.Equal("0", Lista(ds.Tables("Servicios"), "COSTOTORVELIX"))
        End Using
    End Sub

    ''' <summary>
    ''' From a report: "*" in a number box opens the lookup over the services of the company;
    ''' the row chosen puts its number in the box.
    ''' </summary>
    <Fact>
    Public Sub Asterisco_BuscaElServicioYLoPoneEnElCriterio()
        Using p As New Pantallas
            p.Respuesta = Sub(f As Form)
                              If TypeOf f Is Servicios.BuscadoresGrilla Then
                                  CType(f, Servicios.BuscadoresGrilla).TextBox1.Text = "ANA INF"
                                  CType(f, Servicios.BuscadoresGrilla).cmdAceptar.PerformClick()
                              End If
                          End Sub
            Dim form As New Servicios.ServicioPorFecha
            form.Show()
            Pantallas.Llamar(form, "TextBox5_KeyPress", form.TextBox5, New KeyPressEventArgs("*"c))
            Assert.Equal("880001", form.TextBox5.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Mostrar refuses a range whose "to" is below its "from" and opens no report. Numbers compare
    ''' by value (10 to 9 is refused, though "9" sorts after "10"), codes as text, dates as dates;
    ''' each form checks the pairs listed for it.
    ''' </summary>
    <Fact>
    Public Sub Mostrar_RechazaHastaMenorQueDesde()
        Dim pares As New Dictionary(Of String, String()) From {
            {"Sucursal", New String() {"TextBox1", "TextBox2", "IN2", "IN1"}},
            {"Comprobante", New String() {"TextBox3", "TextBox4", "INB", "INA"}},
            {"Numero", New String() {"TextBox5", "TextBox6", "10", "9"}},
            {"Tecnico", New String() {"TextBox9", "TextBox10", "INT2", "INT1"}},
            {"Fecha", New String() {"Fecha1", "Fecha2", "02/06/2032", "01/06/2032"}}}
        Dim casos As New Dictionary(Of Form, String) From {
            {New Servicios.RangoOrdenTrabajoFecha, "Sucursal Comprobante Numero Tecnico Fecha"},
            {New Servicios.ServicioPorFecha, "Sucursal Comprobante Numero Tecnico Fecha"},
            {New Servicios.CostoFennobexVsTorvelix, "Sucursal Comprobante Numero Fecha"},
            {New Servicios.CostosMateriales, "Sucursal Comprobante Numero Fecha"},
            {New Servicios.InfControlConformidad, "Sucursal Comprobante Numero Fecha"},
            {New Servicios.InfClienteConformidad, "Sucursal Comprobante Numero Fecha"},
            {New Servicios.RealizadosPorTipoServicio, "Sucursal Comprobante Numero Fecha"},
            {New Servicios.InfServicioFennobex, "Sucursal Comprobante Numero Fecha"},
            {New Servicios.InfPlanillaFennobex, "Sucursal Numero Fecha"},
            {New Servicios.InfFennobexPorNroServicio, "Numero"},
            {New Servicios.InfServicioFennobexEnTorvelix, "Numero"},
            {New Servicios.InfServicioCostoFennobexEnTorvelix, "Numero"}}
        Using p As New Pantallas
            For Each caso As KeyValuePair(Of Form, String) In casos
                caso.Key.Show()
                For Each nombre As String In caso.Value.Split(" "c)
                    Dim par() As String = pares(nombre)
                    Dim hasta As Control = caso.Key.Controls.Find(par(1), True)(0)
                    Criterios(caso.Key.Controls.Find(par(0), True)(0), par(2), hasta, par(3))
                    p.Mensajes.Clear()
                    Servicios.Principal.reporte = Nothing
                    CType(caso.Key.Controls.Find("cmdMostrar", True)(0), Button).PerformClick()
                    Dim esperado As String = If(nombre = "Fecha", "La fecha desde debe ser Menor", "El Hasta no puede ser menor al desde. Favor Verifique....")
                    Assert.Equal(caso.Key.Name & " " & nombre & ": " & esperado, caso.Key.Name & " " & nombre & ": " & p.Mensajes.FirstOrDefault)
                    Assert.Null(Servicios.Principal.reporte)
                    hasta.Text = par(2)
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Esc closes a report screen, which writes its window state to its settings file
    ''' (ServicioPorFecha keeps it in OndaNet.xml); the screen opens again as it was left.
    ''' </summary>
    <Fact>
    Public Sub Escape_CierraYGuardaElEstadoDeLaVentana()
        Dim archivo As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "OndaNet.xml")
        Dim original As String = IO.File.ReadAllText(archivo)
        Try
            Using p As New Pantallas
                ' As in the program, the screen is a child of the main window.
                Dim principal As New Form With {.IsMdiContainer = True}
                principal.Show()
                Dim form As New Servicios.ServicioPorFecha With {.MdiParent = principal}
                form.Show()
                form.WindowState = FormWindowState.Maximized
                Pantallas.Llamar(form, "OnKeyPress", New KeyPressEventArgs(ChrW(27)))
                Assert.True(form.IsDisposed)
                form = New Servicios.ServicioPorFecha With {.MdiParent = principal}
                form.Show()
                Assert.Equal(FormWindowState.Maximized, form.WindowState)
            End Using
        Finally
            IO.File.WriteAllText(archivo, original)
        End Try
    End Sub

    ''' <summary>Sets the text of each box: box, text, box, text...</summary>
    Private Shared Sub Criterios(ByVal ParamArray cajas() As Object)
        For i As Integer = 0 To cajas.Length - 1 Step 2
            CType(cajas(i), Control).Text = CStr(cajas(i + 1))
        Next
    End Sub

    ''' <summary>Mostrar, and the DataSet of the report it opened.</summary>
    Private Shared Function Mostrar(ByVal boton As Button) As DataSet
        Servicios.Principal.reporte = Nothing
        boton.PerformClick()
        Return Servicios.Principal.reporte.DataSource
    End Function

    ''' <summary>The column's values in row order, comma separated; numbers without trailing zeros.</summary>
    Private Shared Function Lista(ByVal dt As DataTable, ByVal columna As String) As String
        Return String.Join(",", (From r As DataRow In dt.Rows Select If(TypeOf r(columna) Is Decimal, CDec(r(columna)).ToString("0.##", Globalization.CultureInfo.InvariantCulture), r(columna).ToString())).ToArray())
    End Function
End Class
