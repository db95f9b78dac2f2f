' Keeps the service form's look and basic record flow together: it paints a diagonal gradient from
' two colour pickers and saves the window state and those colours to ElriVo.xml beside the running
' assembly. It also switches the toolbar between browse mode and edit mode, blanks every field and
' grid for a fresh record, and looks up the default currency, its quotation and its decimal
' places. On load, Texto builds the data tables and captions, Limpiar then clears them, and
' HabilitarBotones leaves the form browsing. The CargarDatos flag and the canDecimales count are
' shared between methods and tie their calls together.
#Region "Imports"

Imports System.Data.SqlClient
Imports Funcion.Sql
Imports WinPopup.WinPopup
Imports System.IO
Imports System.Math
Imports System.Xml


#End Region

Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form


#Region "Color de Fondo"

    ''' <summary>
    ''' The colour names are kept in Color1 and Color2 so that _Closing can write them to
    ''' ElriVo.xml, where Configuraciones reads them back with ColorDesdeNombre. Refresh repaints the
    ''' gradient at once.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' The gradient fill covers the whole client area, so base background painting is not called.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim Pincel As System.Drawing.Brush
        ' LinearGradientBrush throws on a rectangle with zero width or height, for example when
        ' the form is minimized; the empty Catch skips painting for that frame instead of raising
        ' an error.
        Try

            Pincel = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(Pincel, Me.ClientRectangle)
        Catch
        Finally
            ' Pincel stays Nothing if the brush constructor threw, so it is only disposed when it
            ' was actually created.
            If Not Pincel Is Nothing Then
                Pincel.Dispose()
            End If
        End Try
    End Sub

#End Region


#Region "Resize()"
    ''' <summary>
    ''' A ForwardDiagonal gradient depends on the size of the client rectangle, so a resize rebuilds
    ''' the styles of all four grids and then repaints the whole form.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            Me.MakeStyleDetalle()
            Me.MakeStyleMaterial()
            MakeStyleIndoor()
            MakeStyleDetalleRetirados()
        Catch ex As Exception
            ' A failure in any style builder is shown to the user, and the remaining builders in
            ' the Try are skipped for this resize.
            MsgBox(ex.ToString)
        End Try
        Me.Refresh()
    End Sub
#End Region

#Region "Configuraciones()"

    ''' <summary>
    ''' Reads the per-user settings from ElriVo.xml in the folder of the running assembly. Only
    ''' "add" nodes under configuration/Usuario are looked at. Load throws if the file is absent,
    ''' and the indexers return Nothing if either element is missing.
    ''' </summary>
    Private Sub Configuraciones()
        Dim assem As System.Reflection.Assembly
        assem = System.Reflection.Assembly.GetExecutingAssembly()
        Dim loc As String = assem.Location
        Dim dir As String = loc

        dir = Path.GetDirectoryName(loc)
        ' The file name is joined to the folder of the executing assembly, not the working
        ' directory, so the settings follow the program's install folder.
        Dim archivo As New FileInfo(dir + "\ElriVo.xml")

        Dim document As New XmlDocument()
        Dim NODO As XmlNode
        document.Load(archivo.FullName)
        ' If either the configuration or the Usuario element is absent, the indexer gives Nothing
        ' and the For Each fails.
        For Each NODO In document("configuration")("Usuario")
            If NODO.Name = "add" Then
                ' Each add node is tested against all three keys. For a form whose Name is ABC,
                ' the keys are ABC, ABCColor1 and ABCColor2. An add node without a key attribute
                ' makes GetNamedItem return Nothing and throws here.
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact string "1" maximizes the form; "0" or any other value opens
                    ' it Normal.
                    If NODO.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Setting the picker's Color raises ColorChanged, so Color1 and Color2 pick up
                    ' the loaded names and the form repaints.
                    TopLeftColor.Color = ColorDesdeNombre(NODO.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(NODO.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If

        Next


    End Sub
#End Region

    ' Mono validates every child when the form closes, which .NET does not do for a dialog; the
    ' form closes without running its Validated handlers.
    Public Overrides Function ValidateChildren() As Boolean
        Return True
    End Function

#Region "Sub _Closing()"
    ''' <summary>
    ''' Writes the window state and colours back to ElriVo.xml on closing. Existing keys are only
    ''' updated and never added, so the file must already hold the three "add" entries for this
    ''' form.
    ''' </summary>
    Private Sub _Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim assem As System.Reflection.Assembly
        assem = System.Reflection.Assembly.GetExecutingAssembly()
        Dim loc As String = assem.Location
        Dim dir As String = loc
        dir = Path.GetDirectoryName(loc)
        Dim archivo As New FileInfo(dir + "\ElriVo.xml")
        Dim Document As New XmlDocument()
        Dim NODO As XmlNode
        Document.Load(archivo.FullName)
        For Each NODO In Document("configuration")("Usuario")
            If NODO.Name = "add" Then
                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' A minimized form is stored as "0", so it reopens Normal rather than
                    ' minimized.
                    If Me.WindowState = FormWindowState.Maximized Then
                        NODO.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        NODO.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If

                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    ' Color1 and Color2 hold whatever names ColorChanged last stored, so the
                    ' colours as last picked are the ones written.
                    NODO.Attributes.GetNamedItem("value").Value = Me.Color1
                End If

                If NODO.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    NODO.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If

        Next
        ' The file is saved in place, so a write error in the program's folder surfaces here while
        ' the form is closing.
        Document.Save(archivo.FullName)
    End Sub
#End Region

#Region "Salir del Formulario (Esc)"
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim KeyAscii As Short
        ' The Escape character has code 27, the same value as Keys.Escape, so the Short from Asc
        ' can be compared with the key enum directly.
        KeyAscii = Asc(e.KeyChar)
        Select Case KeyAscii
            Case System.Windows.Forms.Keys.Escape
                ' While a record is being edited, cmdCancelar is enabled, so Escape first abandons
                ' the edit; only a second Escape in browse mode closes the form.
                If cmdCancelar.Enabled Then
                    Me.Cancelar()
                Else
                    Me.Close()
                End If
        End Select
    End Sub
#End Region

#Region "Habilitar Botones"
    ''' <summary>
    ''' Sets browse mode: record actions and navigation are on, Grabar and Cancelar are off, and the
    ''' detail-line controls are hidden. DeshabilitarBotones sets exactly the opposite of every
    ''' property here, so a control added to one method must be added to the other.
    ''' </summary>
    Sub HabilitarBotones()

        Me.cmdNuevo.Enabled = True
        Me.cmdModificar.Enabled = True
        Me.cmdGrabar.Enabled = False
        Me.cmdCancelar.Enabled = False
        Me.cmdEliminar.Enabled = True
        Me.cmdBuscar.Enabled = True

        Me.cmdPrimero.Enabled = True
        Me.cmdAnterior.Enabled = True
        Me.cmdSiguiente.Enabled = True
        Me.cmdUltimo.Enabled = True

        Me.cmdmostrarIndoor.Enabled = True

        Me.Nuevo1.Visible = False
        Nuevo2.Visible = False
        Me.Volcar1.Visible = False
        Me.Volcar2.Visible = False
        Me.Borrar1.Visible = False
        Me.Borrar2.Visible = False

        Me.VOLCAR3.Visible = False
        Me.Volcar4.Visible = False
        Me.Borrar3.Visible = False
        Me.borrar4.Visible = False
        Me.nuevo3.Visible = False
        Me.nuevo4.Visible = False
    End Sub
#End Region

#Region "Deshabilitar Botones"
    ''' <summary>
    ''' Sets edit mode, the mirror of HabilitarBotones: only Grabar and Cancelar can be used,
    ''' navigation is locked so the current record cannot change mid-edit, and the detail-line
    ''' controls become visible.
    ''' </summary>
    Sub DeshabilitarBotones()

        Me.cmdNuevo.Enabled = False
        Me.cmdModificar.Enabled = False
        Me.cmdGrabar.Enabled = True
        Me.cmdCancelar.Enabled = True
        Me.cmdEliminar.Enabled = False
        Me.cmdBuscar.Enabled = False

        Me.cmdPrimero.Enabled = False
        Me.cmdAnterior.Enabled = False
        Me.cmdSiguiente.Enabled = False
        Me.cmdUltimo.Enabled = False

        Me.cmdmostrarIndoor.Enabled = False

        Me.Nuevo1.Visible = True
        Me.Nuevo2.Visible = True
        Me.Volcar1.Visible = True
        Me.Volcar2.Visible = True
        Me.Borrar1.Visible = True
        Me.Borrar2.Visible = True

        Me.VOLCAR3.Visible = True
        Me.Volcar4.Visible = True
        Me.Borrar3.Visible = True
        Me.borrar4.Visible = True
        Me.nuevo3.Visible = True
        Me.nuevo4.Visible = True

    End Sub
#End Region

#Region "Verificar Datos"
    Private Sub VerificarDatos()
        ' CargarDatos makes this run once per request. Load sets it True, and it is cleared after
        ' binding, so later calls reuse dtCodigo until something sets the flag again.
        If CargarDatos Then
            Me.dtCodigo.Rows.Clear()
            ' The rows are cleared first and then the reference is replaced by the newly queried
            ' table. AsignarDataBinds must run afterwards so that the bindings point at the new
            ' table.
            dtCodigo = SentServicio.DsRecorrerCodigo(EmpCodigo)
            Me.AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub
#End Region

#Region "Limpiar"
    ''' <summary>
    ''' Brings the form back to a blank record. Tags are reset to 0 so that lookup fields carry no
    ''' selected code, grid sources are unbound, and the per-line counters return to zero. It clears
    ''' tables that Texto creates, so Texto must have run first.
    ''' </summary>
    Private Sub Limpiar()

        MostrarPanel = False
        YaMostroPrimerPanel = False

        Me.actualizaDetalle = True

        TextBox3.Tag = 0
        TextBox3.Text = ""

        INSTALACION = 0

        Me.txtFocus.Text = ""

        codcomprobante_aux = 0

        TextBox1.Tag = 0
        TextBox1.Text = ""

        TextBox2.Tag = 0
        TextBox2.Text = ""

        TextBox4.Text = ""
        TextBox5.Text = ""

        TextBox6.Tag = 0
        TextBox6.Text = ""

        TextBox7.Tag = 0
        TextBox7.Text = ""

        TextBox8.Text = ""
        TextBox10.Text = ""

        TextBox11.Tag = 0
        TextBox11.Text = ""
        TextBox16.Text = ""

        TextBox19.Tag = 0
        TextBox19.Text = ""

        TextBox18.Tag = 0
        TextBox18.Text = ""
        TextBox13.Text = ""
        CODIGOLINEA.Text = ""

        'botones detalle y material
        Me.txtFocus.Text = ""
        Panel9.Visible = False
        Panel5.Visible = False


        TextBox12.Tag = 0
        TextBox12.Text = ""
        TextBox9.Text = ""
        ' Whichever panel is visible gets its tab button in bold. If more than one panel is
        ' visible, the later checks win, so Panel1's button takes precedence.
        If Panel4.Visible Then
            Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Bold)
            cmddetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            cmdmaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        End If
        If Panel3.Visible Then
            cmdmaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Bold)
            cmddetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        End If
        If Panel1.Visible Then
            cmddetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Bold)
            cmdmaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular)
            Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        End If
        'botones detalle y material

        Label2.Text = ""
        Label4.Text = ""
        TextBox14.Text = ""
        Label13.Text = ""
        Label15.Text = ""
        Label18.Text = ""
        Label19.Text = ""
        Label20.Text = ""
        Label21.Text = ""
        Label25.Text = ""
        Label34.Text = ""


        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TxtMoneda3.Tag = 0
        TxtMoneda3.Text = ""
        TxtMoneda4.Text = ""
        TxtMoneda5.Tag = 0
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""

        TxtMoneda7.Text = ""
        TxtMoneda8.Text = ""
        TxtMoneda9.Text = ""
        TxtMoneda13.Text = ""
        TxtMoneda10.Text = ""
        TxtMoneda16.Text = ""

        ' TxtMoneda9 uses the quantity precision rather than the amount precision that the
        ' currency methods give the other money fields.
        TxtMoneda9.TxtMonedaDecimales = CANDECIMALESCANTIDAD

        Fecha1.ResetText()
        Fecha2.ResetText()
        DateTimePicker1.ResetText()
        DateTimePicker2.ResetText()

        dtDetalle.Rows.Clear()
        ' With DataSource set to Nothing, the grid is unbound; GrillaSinDatos gives it an empty
        ' table the next time it gets or loses the focus.
        Me.dgDetalle.DataSource = Nothing
        Me.dgDetalle.TableStyles.Clear()

        dtMaterial.Rows.Clear()
        Me.DgMaterial.DataSource = Nothing
        Me.DgMaterial.TableStyles.Clear()

        dtEquiposRetirados.Rows.Clear()
        Me.DGEquiposRetirados.DataSource = Nothing
        Me.DGEquiposRetirados.TableStyles.Clear()

        Me.detIndoor.Rows.Clear()
        Me.dgIndoor.TableStyles.Clear()

        Me.detIndoorRetirados.Rows.Clear()
        Me.DgIndoorRetirado.TableStyles.Clear()

        dr_materiales.Rows.Clear()
        ' The rows are cleared and then a brand-new empty DataTable is assigned, so any columns
        ' that had been added to dr_materiales are dropped as well.
        dr_materiales = New DataTable

        ' The two indoor tables were only emptied above; they are rebuilt here so that their
        ' structure is fresh for the next record.
        MakeTableIndoor()
        MakeTableIndoorRetirados()

        CantidadAux = 0

        DesBloquearControles()

        linea = 0
        estadoDetalle = 0
        EstadoDetalle7 = 0
        ' Each UnSelect has its own Try, so a grid with no usable current row cannot stop the
        ' other grids from being unselected.
        Try
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception

        End Try
        Try
            DgMaterial.UnSelect(DgMaterial.CurrentRowIndex)
        Catch ex As Exception

        End Try
        Try
            DGEquiposRetirados.UnSelect(DGEquiposRetirados.CurrentRowIndex)
        Catch ex As Exception

        End Try

    End Sub

    ' A grid with no data source gets an empty table when it gets or loses the focus, because Mono's
    ' DataGrid fails there unbound.
    Private Sub GrillaSinDatos(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Enter, dgDetalle.Leave, DgMaterial.Enter, DgMaterial.Leave, DGEquiposRetirados.Enter, DGEquiposRetirados.Leave, dgIndoor.Enter, dgIndoor.Leave, DgIndoorRetirado.Enter, DgIndoorRetirado.Leave
        ' The test for Nothing leaves a bound grid's data alone and only fills grids that Limpiar
        ' or Texto left unbound.
        If CType(sender, DataGrid).DataSource Is Nothing Then CType(sender, DataGrid).DataSource = New DataTable
    End Sub
#End Region

#Region "Moneda"
    ''' <summary>
    ''' Loads the currency marked as default by PRIORIDAD into TextBox6: code in Tag, number in
    ''' Text, description in Label4. It then sets decimals and fetches the quotation, in that order,
    ''' because both read TextBox6.Tag.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try

            Dim dt As New System.Data.DataTable

            dt = funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", EmpCodigo, "PRIORIDAD").Tables("Table")
            ' With no default currency, Rows(0) throws. The empty Catch swallows this, and the
            ' Finally then finds TextBox6 blank, since Limpiar left it that way, and warns the
            ' user.
            TextBox6.Tag = dt.Rows(0)("CODMONEDA")
            TextBox6.Text = dt.Rows(0)("NUMMONEDA")
            Label4.Text = dt.Rows(0)("DESMONEDA")

            DecimalMoneda()

            MonedaCotizacion()

        Catch

        Finally
            If TextBox6.Text = "" Then
                Dim mensaje As String
                mensaje = "No existe una moneda predeterminada, por favor ingrese una"
                Dim wp As WinPopup.WinPopup = Nothing
                Principal.Mensaje(mensaje, wp)
            End If
        End Try

    End Sub

    Private Sub MonedaCotizacion()

        Try
            Dim dt As New System.Data.DataTable

            ' Reads the quotation for the currency in TextBox6.Tag at the date in Fecha1, so the
            ' currency must already be set and the date chosen before this is called.
            dt = funcion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox6.Tag), Fecha1.FechaCadena).Tables("Table")
            TxtMoneda1.TextoSQL(dt.Rows(0)("COTIZACION1VENTA"))
            TxtMoneda2.TextoSQL(dt.Rows(0)("COTIZACION2VENTA"))

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            ' OrElse checks for an empty string first, so the numeric comparison with 0 only runs
            ' on text that is present. A missing row or a zero quotation both lead to the same
            ' warning, and after an exception the MsgBox is followed by this warning too.
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then
                Dim mensaje As String
                mensaje = "No existe una cotización cargada para la fecha " + Fecha1.FechaCadena + " , por favor ingrese una"
                Dim wp As WinPopup.WinPopup = Nothing
                Principal.Mensaje(mensaje, wp)
            End If
        End Try
    End Sub

    Private Sub MonedaCotizacionProducto()
        Try
            Dim dt As New System.Data.DataTable

            ' Same lookup as MonedaCotizacion, but for the currency held in TextBox8.Tag, and only
            ' the first selling quotation is kept, in the hidden TxtMoneda16.
            dt = funcion.Moneda_Cotizacion(EmpCodigo, CLng(TextBox8.Tag), Fecha1.FechaCadena).Tables("Table")
            TxtMoneda16.TextoSQL(dt.Rows(0)("COTIZACION1VENTA"))

        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If TxtMoneda16.Text = "" OrElse TxtMoneda16.Text = 0 Then
                Dim mensaje As String
                mensaje = "No existe una cotización cargada para la fecha " + Fecha1.FechaCadena + " , por favor ingrese una"
                Dim wp As WinPopup.WinPopup = Nothing
                Principal.Mensaje(mensaje, wp)
            End If
        End Try
    End Sub

    Private Sub DecimalMoneda()

        ' The company-wide decimal setting fixes the precision of the two quotation fields: 0 when
        ' it is off, CANDECIMALESIMPORTE when it is on.
        If funcion.DecimalPrincipal(EmpCodigo) = False Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        Dim decimales_moneda As String
        decimales_moneda = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox6.Tag, EmpCodigo)
        ' A currency whose DECIMALES column reads "0" sets canDecimales to 0; any other value, for
        ' example "2", gives CANDECIMALESIMPORTE. DecimalMonedaProducto later applies canDecimales
        ' to the line fields.
        If decimales_moneda = "0" Then
            canDecimales = 0
        Else
            canDecimales = CANDECIMALESIMPORTE
        End If

    End Sub

    ''' <summary>
    ''' Looks up the DECIMALES column for the currency code in the Tag of each of six line amount
    ''' fields, then gives all six the count in canDecimales.
    ''' </summary>
    Private Sub DecimalMonedaProducto()
        Dim decimales_monedaProducto As String

        decimales_monedaProducto = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TxtMoneda4.Tag, EmpCodigo)
        If decimales_monedaProducto = "0" Then
            TxtMoneda4.TxtMonedaDecimales = 0
        Else
            TxtMoneda4.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        decimales_monedaProducto = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TxtMoneda6.Tag, EmpCodigo)
        If decimales_monedaProducto = "0" Then
            TxtMoneda6.TxtMonedaDecimales = 0
        Else
            TxtMoneda6.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        decimales_monedaProducto = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TxtMoneda12.Tag, EmpCodigo)
        If decimales_monedaProducto = "0" Then
            TxtMoneda12.TxtMonedaDecimales = 0
        Else
            TxtMoneda12.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        decimales_monedaProducto = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TxtMoneda8.Tag, EmpCodigo)
        If decimales_monedaProducto = "0" Then
            TxtMoneda8.TxtMonedaDecimales = 0
        Else
            TxtMoneda8.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If
        decimales_monedaProducto = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TxtMoneda7.Tag, EmpCodigo)
        If decimales_monedaProducto = "0" Then
            TxtMoneda7.TxtMonedaDecimales = 0
        Else
            TxtMoneda7.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        decimales_monedaProducto = funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TxtMoneda13.Tag, EmpCodigo)
        If decimales_monedaProducto = "0" Then
            TxtMoneda13.TxtMonedaDecimales = 0
        Else
            TxtMoneda13.TxtMonedaDecimales = CANDECIMALESIMPORTE
        End If

        ' The six fields end with the precision that DecimalMoneda chose for the document
        ' currency, so DecimalMoneda must have run first for this to be current.
        TxtMoneda4.TxtMonedaDecimales = canDecimales
        TxtMoneda6.TxtMonedaDecimales = canDecimales
        TxtMoneda12.TxtMonedaDecimales = canDecimales
        TxtMoneda7.TxtMonedaDecimales = canDecimales
        TxtMoneda8.TxtMonedaDecimales = canDecimales
        TxtMoneda13.TxtMonedaDecimales = canDecimales

    End Sub

#End Region

#Region "limpiarDetalle"
    Private Sub limpiarDetalle()
        ' Puts Nuevo1 and Volcar1 back in front of their second images, returning the line buttons
        ' to their starting look before the entry fields for an equipment line are blanked.
        Nuevo1.BringToFront()
        Nuevo2.SendToBack()
        Volcar1.BringToFront()
        Volcar2.SendToBack()

        TextBox11.Text = ""
        TextBox8.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Tag = 0
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""

    End Sub
#End Region

#Region "LIMPIAR DETALLE MATERIAL"
    ''' <summary>
    ''' Same reset as limpiarDetalle, except that TextBox12 is cleared in place of TextBox11.
    ''' </summary>
    Private Sub limpiarDetalleMaterial()
        Nuevo1.BringToFront()
        Nuevo2.SendToBack()
        Volcar1.BringToFront()
        Volcar2.SendToBack()
        TextBox12.Text = ""
        TextBox8.Text = ""
        TxtMoneda3.Text = ""
        TxtMoneda4.Tag = 0
        TxtMoneda4.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Text = ""
    End Sub
#End Region

#Region "LIMPIAR DETALLE RETIRADOS"
    Private Sub limpiarDetalleRetirados()
        ' Restores the front and back order of the four picture boxes that serve the
        ' retired-equipment lines, then blanks that section's entry fields.
        PictureBox4.BringToFront()
        PictureBox5.SendToBack()
        PictureBox1.BringToFront()
        PictureBox2.SendToBack()

        TextBox17.Text = ""
        TextBox15.Text = ""
        TxtMoneda11.Text = ""
        TxtMoneda12.Tag = 0
        TxtMoneda12.Text = ""
    End Sub
#End Region

#Region "Texto()"
    ''' <summary>
    ''' Builds the data tables that Limpiar clears, so this must run before Limpiar. It also adds
    ''' the KeyPress handler, once however often it is called.
    ''' </summary>
    Private Sub Texto()

        ' The two lookup tables are created under their own names; dtCodigo is later emptied and
        ' replaced by VerificarDatos.
        Me.dtCodigo = New System.Data.DataTable("CODIGO")
        Me.dtDescripcion = New System.Data.DataTable("DESCRIPCION")

        Me.MakeTableDetalle()
        Me.MakeTableMaterial()
        Me.MakeTableIndoor()
        Me.MakeTableIndoorRetirados()
        Me.MakeTableRetirados()

        dr_materiales = New DataTable

        Label1.Text = "Sucursal*"
        Label3.Text = "Código de Comprobante"
        Label14.Text = "Cotización 2"

        Label29.Text = "OrdenTrabajo*"
        Label30.Text = "Servicio Nro."
        Label5.Text = "Fecha de Servicio"
        Label7.Text = "Fecha de conformidad"
        Label10.Text = "Nro. de Cuenta"
        Label17.Text = "Cliente"
        Label9.Text = "Teléfono"
        Label6.Text = "Dirección"
        Label8.Text = "Tecnico*"
        Label11.Text = "Producto*"
        Label24.Text = "Producto*"
        Label26.Text = "Cant. Equipos"
        Label32.Text = "Cant. Material"
        Label39.Text = "Cant. Retirada"
        Label31.Text = "Costo Unitario"

        Label27.Text = "Cotización 1"
        Label28.Text = "Costo Unitario"
        Label38.Text = "Costo Unitario"

        Label22.Text = "Conformidad Cliente"
        Label23.Text = "Certificador"
        Label16.Text = "Moneda*"
        Label12.Text = "Empresa"
        Label33.Text = "Deposito"
        Label35.Text = "Tipo Servicio"
        Label37.Text = "Observacion"

        CODIGOLINEA.Visible = False


        ' These amount fields are hidden but still in use: DecimalMonedaProducto sets their
        ' precision, and MonedaCotizacionProducto writes TxtMoneda16.
        TxtMoneda8.Visible = False
        TxtMoneda7.Visible = False
        TxtMoneda9.Visible = False
        TxtMoneda16.Visible = False
        TxtMoneda13.Visible = False
        TxtMoneda6.ReadOnly = True
        cmddetalle.Text = "Equipos/Torres"
        cmdmaterial.Text = "Material Adicional"
        cmdmostrarIndoor.Text = "Ver EQUIPOS (F4)"



        Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox14.Font = New System.Drawing.Font("Microsoft Sans Serif", 12, FontStyle.Bold)
        TextBox14.ForeColor = Color.IndianRed

        ' Runs while TextBox6.Tag still holds whatever the designer or an earlier record left
        ' there. MonedaPredeterminada runs DecimalMoneda again once a currency has been chosen.
        DecimalMoneda()

        cmdGrabar.Text = "&Grabar"
        Tool1.SetToolTip(Me.cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(Me.cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(Me.cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(Me.cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(Me.cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(Me.cmdBuscar, "Busca registros")

        ' Removing before adding keeps exactly one subscription, so Escape does not run Salir
        ' twice after repeated calls.
        RemoveHandler Me.KeyPress, AddressOf Salir
        AddHandler Me.KeyPress, AddressOf Salir
    End Sub
#End Region

#Region "FunciónUniversal de fecha"
    ''' <summary>
    ''' Builds the current date as two-digit day, two-digit month and four-digit year. The slashes
    ''' are joined in as literal text, so the separator is "/" whatever the culture's date settings
    ''' are.
    ''' </summary>
    Private Function funFecha() As String
        Dim fec As String

        fec = Format(Now, "dd")
        fec = fec + "/" + Format(Now, "MM")
        fec = fec + "/" + Format(Now, "yyyy")

        Return fec

    End Function
#End Region

#Region "CODIGO DE LOAD"
    ''' <summary>
    ''' The order matters: Texto creates the tables, Limpiar empties them, and HabilitarBotones sets
    ''' browse mode before the focus moves to cmdNuevo.
    ''' </summary>
    Private Sub ServicioTorvelix_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Texto()
        Limpiar()
        HabilitarBotones()
        Me.cmdNuevo.Focus()

        ' Arms VerificarDatos so that its next call loads the list of codes.
        CargarDatos = True

        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox6.ReadOnly = False
        TextBox14.ReadOnly = False

        HabilitarShow()

        Panel1.Visible = True


        ' Runs after HabilitarBotones so that the restriction for users whose level is not 1 is
        ' not overwritten; such users keep Modificar and Grabar disabled in browse mode.
        If UsuNivel <> 1 Then
            cmdModificar.Enabled = False
            cmdGrabar.Enabled = False
        End If

    End Sub
#End Region

#Region "Controles Menú Principal"
    ''' <summary>
    ''' Each toolbar click only passes control to the matching record method; the search button
    ''' calls BuscarXNumero.
    ''' </summary>
    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Me.Nuevo()
    End Sub
    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
        Me.Modificar()
    End Sub
    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Me.Grabar()
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Cancelar()
    End Sub
    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Me.Eliminar()
    End Sub
    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Me.Primero()
    End Sub
    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Me.Anterior()
    End Sub
    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Me.Siguiente()
    End Sub
    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Me.Ultimo()
    End Sub
    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        Me.BuscarXNumero()
    End Sub
#End Region


    Private Sub Volcar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar2.Click
        ' Writes the marker "linea" into txtFocus and gives it the focus; Limpiar clears this
        ' marker again when the form is reset.
        txtFocus.Text = "linea"
        txtFocus.Focus()
    End Sub

End Class
