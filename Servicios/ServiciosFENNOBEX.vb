' Windows form that manages sheets of service lines. It walks through saved sheets one at a time,
' shows each sheet's lines in a grid, imports new lines from a modal dialog, and passes a new
' sheet to ServicioTel for insertion or deletion. VerificarDatos fetches sheet codes into
' dtCodigo. Navigation moves the form's BindingContext over that table, and AsignarDataBinds
' copies the current code into TextBox6.Tag so CargarDetalle can fill dtDetalle from it. A click
' on a grid row reads its Lin value into linea, and CargarLinea copies that row into the entry
' fields. The caption of cmdGrabar serves as the mode flag, CargarDatos marks when dtCodigo must
' be fetched again, and window state and colours go through an XML file at load and close.
Imports System.ComponentModel

Public Class ServiciosFENNOBEX
    ''' <summary>
    ''' Every database read, insert and delete in this form goes through this one instance:
    ''' DsRecorrerCodigo for the sheet list, DsRecorrerDescripcion and DsRecorrerDescripcion2 for
    ''' lines, and Insertar and Eliminar for saving.
    ''' </summary>
    Dim ServicioTel As New SentServicioFennobex.ServicioFennobex
    ''' <summary>
    ''' While True, the next VerificarDatos call fetches dtCodigo again. It starts True so the first
    ''' load fetches. VerificarDatos clears it, and Grabar, Cancelar, Eliminar and BuscarXNumero set
    ''' it again so the next navigation sees fresh data.
    ''' </summary>
    Dim CargarDatos As Boolean = True
    ''' <summary>
    ''' Sheet list the navigation buttons walk through. Texto creates it empty, and it must exist
    ''' before VerificarDatos clears its rows; it is then replaced by the fetched table.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Result of a search by sheet and service number, bound field by field in
    ''' AsignarDataBindsBuscar. Texto also creates it empty, before its first Clear.
    ''' </summary>
    Dim dtDescripcion As DataTable
    ''' <summary>
    ''' This field is public and is replaced on every MakeTableServicioFennobex call. A reference
    ''' taken from outside therefore points at a table the form no longer uses after the next clear
    ''' or load.
    ''' </summary>
    Public dtDetalle As New DataTable
    Dim dtLinea As DataTable
    Dim Color1, Color2 As String
    ''' <summary>
    ''' Lin value of the selected grid line. It is 1-based, so 0 means no line is selected.
    ''' CargarLinea reads Rows(linea - 1) and EliminarLinea deletes that row.
    ''' </summary>
    Dim linea As Integer
    ''' <summary>
    ''' Chooses between updating and appending in MakeDatasetDetalle: 2 updates in place, and any
    ''' other value appends. Limpiar, Cancelar and EliminarLinea reset it to 0.
    ''' </summary>
    Dim estadoDetalle As Integer
    Dim newRow1 As DataRow
    Dim i, canDecimales As Integer
    Dim dias As Decimal
    Dim directorio As String = ""
    Dim Archivos As OpenFileDialog
    Dim dos, tres, cuatro, seis, siete, ocho, nueve As String
    Dim cero, uno, cinco As Decimal
    Dim actualizaDetalle As Boolean

    Public Sub New()
        MyBase.New()
        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()
        'Agregue cualquier inicialización después de llamar a InitializeComponent()
        Limpiar()
        Me.MakeTableServicioFennobex()
        AsignarEventos(Me)
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged, TopLeftColor.ColorChanged
        ' Color.Name gives the known-colour name, which Configuraciones turns back into a colour
        ' with ColorDesdeNombre. Color1 and Color2 are set only here, so they hold values only after
        ' a picker has changed.
        Color1 = TopLeftColor.Color.Name.ToString()
        Color2 = BottomRightColor.Color.Name.ToString()
        ' Refresh repaints the whole form so OnPaintBackground draws the gradient again with the
        ' new colours.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Paints the client area with a diagonal gradient, from TopLeftColor in the top-left corner to
    ''' BottomRightColor in the bottom-right, in place of a flat back colour.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim brush As Brush
        Try
            ' LinearGradientBrush throws for a rectangle with zero width or height, as when the
            ' form is minimized. The empty Catch drops that error and leaves the background
            ' unpainted for that pass. Finally disposes the brush only when it was created.
            brush = New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, System.Drawing.Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(brush, Me.ClientRectangle)
        Catch
        Finally
            If Not brush Is Nothing Then
                brush.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' The gradient depends on the client size, so each resize repaints the whole form rather than
    ''' only the newly exposed strip.
    ''' </summary>
    Private Sub _Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

#Region "PROCEDIMIENTOS"
    ''' <summary>
    ''' Reads the window state and colours from the XML file beside the executing assembly, taken
    ''' from add elements under configuration/Usuario. With Name "ServiciosFENNOBEX", the keys are
    ''' "ServiciosFENNOBEX" ("1" maximizes, anything else gives Normal), "ServiciosFENNOBEXColor1" and
    ''' "ServiciosFENNOBEXColor2". A missing file or Usuario element, or an add element without key
    ''' or value, throws out of this method and so out of Load.
    ''' </summary>
    Private Sub Configuraciones()
        Dim assem As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim miRuta As String = assem.Location
        Dim directorio As String = System.IO.Path.GetDirectoryName(miRuta)
        Dim archivo As New System.IO.FileInfo(directorio & "\OndaNet.xml")
        Dim doc As New System.Xml.XmlDocument
        doc.Load(archivo.FullName)
        ' Each add element is tested against all three keys in turn, so the order of the keys in
        ' the file does not matter.
        For Each nodo As System.Xml.XmlNode In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    TopLeftColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    BottomRightColor.Color = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString())
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the same three keys that Configuraciones reads. The window key gets "1" when
    ''' maximized and "0" otherwise, and the colour keys get Color1 and Color2. Only add elements
    ''' already in the file are updated; a key that is not there is not created. The file is loaded
    ''' and saved as a whole, so other sections are kept. A failure to read or write it throws out
    ''' of the Closing handler.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim assem As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim miRuta As String = assem.Location
        Dim directorio As String = System.IO.Path.GetDirectoryName(miRuta)
        Dim archivo As New System.IO.FileInfo(directorio & "\OndaNet.xml")
        Dim doc As New System.Xml.XmlDocument
        doc.Load(archivo.FullName)
        For Each nodo As System.Xml.XmlNode In doc("configuration")("Usuario")
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        doc.Save(archivo.FullName)
    End Sub

    ''' <summary>
    ''' Escape, character 27, cancels the current edit when one is open, that is when cmdCancelar is
    ''' enabled, and otherwise closes the form. Cancelar still asks for confirmation first.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim numero As Short = Asc(e.KeyChar)

        If numero = 27 Then
            If cmdCancelar.Enabled Then
                Cancelar()
            Else
                Me.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Browse state: new, delete, search and the four navigation buttons are on, and save and
    ''' cancel are off. cmdModificar is not touched here, so it keeps whatever DeshabilitarBotones
    ''' or the designer left.
    ''' </summary>
    Public Sub HabilitarBotones()
        cmdNuevo.Enabled = True
        cmdGrabar.Enabled = False
        cmdCancelar.Enabled = False
        cmdEliminar.Enabled = True
        cmdBuscar.Enabled = True
        cmdPrimero.Enabled = True
        cmdAnterior.Enabled = True
        cmdSiguiente.Enabled = True
        cmdUltimo.Enabled = True
    End Sub

    ''' <summary>
    ''' Edit state used by Nuevo: only save and cancel stay on. Salir tests cmdCancelar.Enabled and
    ''' dgDetalle_MouseUp tests cmdGrabar.Enabled to tell editing from browsing.
    ''' </summary>
    Public Sub DeshabilitarBotones()
        cmdNuevo.Enabled = False
        cmdModificar.Enabled = False
        cmdGrabar.Enabled = True
        cmdCancelar.Enabled = True
        cmdEliminar.Enabled = False
        cmdBuscar.Enabled = False
        cmdPrimero.Enabled = False
        cmdAnterior.Enabled = False
        cmdSiguiente.Enabled = False
        cmdUltimo.Enabled = False
    End Sub

    ''' <summary>
    ''' Every navigation method calls this first, so a reload happens lazily on the first move after
    ''' something has set CargarDatos.
    ''' </summary>
    Private Sub VerificarDatos()
        'ME trae informacion de la tabla de la Base solo cuando CargarDatos es True
        If CargarDatos Then
            ' The old table's rows are cleared before the reference is replaced. dtCodigo must
            ' already exist, which Texto ensures when it runs before the first call.
            dtCodigo.Rows.Clear()
            dtCodigo = ServicioTel.DsRecorrerCodigo(EmpCodigo)
            'Los amarra a los controles Text
            Call AsignarDataBinds()
            CargarDatos = False
        End If
    End Sub

    ''' <summary>
    ''' Returns the form to an empty sheet: entry fields, code Tags (set to 0), line selection and
    ''' dtDetalle. It does not touch dtCodigo or the buttons, so callers set the button state
    ''' themselves.
    ''' </summary>
    Private Sub Limpiar()
        actualizaDetalle = True
        TextBox2.Tag = 0
        TextBox2.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox6.Tag = 0
        TextBox6.Text = ""
        TextBox13.Text = ""
        TextBox17.Tag = 0
        TextBox17.Text = ""
        TextBox7.Text = ""

        Fecha1.Text = ""
        Fecha2.Text = ""
        Fecha3.Text = ""
        TxtMoneda1.Text = ""
        TextBox13.Text = ""
        Label11.Text = ""

        linea = 0
        estadoDetalle = 0
        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
        ' The rows are cleared first, then MakeTableServicioFennobex swaps in a new table, and the
        ' grid is unbound so it holds no reference to the old one.
        dtDetalle.Rows.Clear()
        dgDetalle.DataSource = Nothing
        dgDetalle.TableStyles.Clear()
        MakeTableServicioFennobex()
        ' The row index may not be valid once the grid has no data source. Any exception from
        ' UnSelect is ignored so clearing always finishes.
        Try
            dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
        Catch ex As Exception
        End Try
    End Sub

    ' A grid with no data source gets an empty table when it gets or loses the focus, because Mono's
    ' DataGrid fails there unbound.
    Private Sub GrillaSinDatos(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Enter, dgDetalle.Leave
        If CType(sender, DataGrid).DataSource Is Nothing Then CType(sender, DataGrid).DataSource = New DataTable
    End Sub

    ''' <summary>
    ''' One-time setup called from Load. It creates the empty dtCodigo and dtDescripcion that later
    ''' Clear calls expect, disables the fields that are filled from data or lookups, and sets
    ''' captions, fonts and tooltips.
    ''' </summary>
    Private Sub Texto()
        dtCodigo = New DataTable("CODIGO")
        dtDescripcion = New DataTable("DESCRIPCION")
        ' TextBox2, TextBox4, TextBox6, TextBox7, TextBox13 and TxtMoneda1 are disabled here.
        ' CargarLinea, the bindings and the lookups set their values.
        TextBox2.Enabled = False
        TextBox4.Enabled = False
        TextBox6.Enabled = False
        TextBox7.Enabled = False
        TextBox13.Enabled = False
        TxtMoneda1.Enabled = False
        MakeTableServicioFennobex()

        Label3.Text = "Nro. Solicitud" 'Cargar Label

        Label3.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Label4.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        Label20.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        TextBox2.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        TextBox2.ForeColor = Color.IndianRed
        TextBox6.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        TextBox6.ForeColor = Color.IndianRed
        TextBox17.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Bold)
        TextBox17.ForeColor = Color.IndianRed

        Label13.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        Label13.ForeColor = Color.IndianRed
        LinkLabel1.Font = New Font("Microsoft Sans Serif", 13, FontStyle.Bold)
        LinkLabel1.ForeColor = Color.Blue
        cmdGrabar.Text = "&Grabar"
        Tool1.SetToolTip(cmdEliminar, "Elimina un registro")
        Tool1.SetToolTip(cmdPrimero, "Se ubica en el primer registro")
        Tool1.SetToolTip(cmdAnterior, "Se ubica en el registro anterior al actual")
        Tool1.SetToolTip(cmdSiguiente, "Se ubica en el siguiente registro al actual")
        Tool1.SetToolTip(cmdUltimo, "Se ubica en el último registro")
        Tool1.SetToolTip(cmdBuscar, "Busca registros")
        ' The form's own KeyPress goes to Salir, which gives Escape its cancel-or-close behaviour.
        AddHandler KeyPress, AddressOf Salir
    End Sub

    ''' <summary>
    ''' Builds today's date as a two-digit day, two-digit month and four-digit year joined by
    ''' slashes, whatever the regional short date format. Day 5 of month 3 gives "05/03/" followed
    ''' by the year.
    ''' </summary>
    Private Function funFecha() As String
        Dim fecha As String
        fecha = Format(Now, "dd")
        fecha = fecha & "/" & Format(Now, "MM")
        fecha = fecha & "/" & Format(Now, "yyyy")
        funFecha = fecha
    End Function

#End Region

#Region "EVENTOS DEL FORMULARIO"

    ''' <summary>
    ''' The order matters. Texto must create dtCodigo before VerificarDatos clears it.
    ''' Configuraciones may throw on a missing settings file and stop the remaining steps.
    ''' VerificarDatos loads the sheet list and shows the first sheet's lines before focus goes to
    ''' cmdNuevo.
    ''' </summary>
    Private Sub ServiciosFENNOBEX_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AsignarEventos(Me)
        Texto()
        Limpiar()
        Configuraciones()
        HabilitarBotones()
        VerificarDatos()
        cmdNuevo.Focus()
    End Sub

    ''' <summary>
    ''' The import dialog is modal, so its dtFennobex is read only after it closes. Imported lines
    ''' are appended after any lines already in dtDetalle.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim dt As New DataTable
        dt.Rows.Clear()
        Dim objPlanillaFennobex As New PlanillaServicioFennobex
        objPlanillaFennobex.ShowDialog()

        dt = objPlanillaFennobex.dtFennobex

        Dim i As Integer
        ' Each imported row is appended with Lin set to the current row count plus one. This keeps
        ' Lin equal to the row's position plus one, which CargarLinea relies on.
        For i = 0 To dt.Rows.Count - 1
            Dim newRow1 As DataRow
            Dim a As Integer

            a = dtDetalle.Rows.Count + 1

            newRow1 = dtDetalle.NewRow
            newRow1("Lin") = a

            dtDetalle.Rows.Add(newRow1)
            dtDetalle.Rows(a - 1).Item("CodServicioFennobex") = dt.Rows(i).Item("CodServicioFennobex")
            dtDetalle.Rows(a - 1).Item("NUMSERVICIO") = dt.Rows(i).Item("NUMSERVICIO")
            dtDetalle.Rows(a - 1).Item("TipoSolicitud") = dt.Rows(i).Item("TipoSolicitud")
            dtDetalle.Rows(a - 1).Item("NroCuenta") = dt.Rows(i).Item("NroCuenta")
            dtDetalle.Rows(a - 1).Item("COSTOFIJO") = dt.Rows(i).Item("COSTOFIJO")
            dtDetalle.Rows(a - 1).Item("ESTADO") = dt.Rows(i).Item("ESTADO")
            dtDetalle.Rows(a - 1).Item("RESPONSABLE") = dt.Rows(i).Item("RESPONSABLE")
            dtDetalle.Rows(a - 1).Item("Conformidad") = dt.Rows(i).Item("Conformidad")
            dtDetalle.Rows(a - 1).Item("FechaGestion") = dt.Rows(i).Item("FechaGestion")

            ' A line with both NUMSERVICIO and TipoSolicitud empty is dropped. A row just added is
            ' removed from Rows at once by Delete, so the next row reuses its Lin. With three
            ' imported rows and the second one blank, the kept rows get Lin 1 and 2.
            If dtDetalle.Rows(a - 1).Item("NUMSERVICIO") = "" And dtDetalle.Rows(a - 1).Item("TipoSolicitud") = "" Then
                dtDetalle.Rows(a - 1).Delete()
            End If
        Next
        MakeStyleDetalle()
        If dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = dtDetalle
            ' The count shown is the size of the whole of dtDetalle, so lines that were already
            ' present before this import are counted too.
            Mensaje("Se ingresaron correctamente " & dtDetalle.Rows.Count & " servicios de Fennobex", WinPopup1)
            Dim x As Integer
            x = dtDetalle.Rows.Count - 1
            ' The last row becomes the current cell, so the newest line is in view.
            Dim c As New DataGridCell(x, 0)
            dgDetalle.CurrentCell = c
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        ' The dialog is disposed only after its table has been read and copied.
        objPlanillaFennobex.Dispose()
        Fecha3.Focus()
    End Sub

    Private Sub cmdNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNuevo.Click
        Nuevo()
    End Sub

    Private Sub cmdModificar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModificar.Click
    End Sub

    Private Sub cmdGrabar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGrabar.Click
        Grabar()
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Cancelar()
    End Sub

    Private Sub cmdEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEliminar.Click
        Eliminar()
    End Sub

    Private Sub cmdPrimero_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrimero.Click
        Primero()
    End Sub

    Private Sub cmdAnterior_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnterior.Click
        Anterior()
    End Sub

    Private Sub cmdSiguiente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSiguiente.Click
        Siguiente()
    End Sub

    Private Sub cmdUltimo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUltimo.Click
        Ultimo()
    End Sub

    Private Sub cmdBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuscar.Click
        BuscarXNumero()
    End Sub

    ''' <summary>
    ''' Starts a new sheet: edit buttons on, form emptied, import link enabled, save mode
    ''' "&amp;Grabar", and today's short date as the default closing date in Fecha2.
    ''' </summary>
    Private Sub Nuevo()
        DeshabilitarBotones()
        Limpiar()
        LinkLabel1.Enabled = True
        cmdGrabar.Text = "&Grabar"
        Fecha2.Text = Now.ToShortDateString
    End Sub

    ''' <summary>
    ''' Checks the closing date, the start date and the detail, in that order, and stops at the
    ''' first one missing. In "&amp;Grabar" mode the whole of dtDetalle goes to Insertar with both
    ''' dates. In "&amp;Grabar Mod." mode nothing is sent and the method only returns to browse
    ''' mode. After a save, the sheet list is fetched again and the position moves to the sheet that
    ''' matches Campo_clave_tablas.
    ''' </summary>
    Private Sub Grabar()
        If Fecha2.FechaCadena = "" Then
            Mensaje("Ingrese la fecha de cierre de servicios", WinPopup1)
            Fecha2.Focus()
            Exit Sub
        End If
        If Fecha3.FechaCadena = "" Then
            Mensaje("Ingrese la fecha de inicio", WinPopup1)
            Fecha3.Focus()
            Exit Sub
        End If
        ' An empty detail sends the user to AgregarNuevoDetalle. That runs Limpiar, which also
        ' clears the two dates just checked.
        If dtDetalle.Rows.Count = 0 Then
            Mensaje("Ingrese el detalle de servicios", WinPopup1)
            AgregarNuevoDetalle()
            Exit Sub
        End If

        ' The value returned by Validar_Tabla, looked up with TextBox2.Tag, is stored in
        ' TextBox17.Tag and passed to Insertar through Val.
        TextBox17.Tag = funcion.Validar_Tabla("CODSERVICIO", "SERVICIOANTELL", "CODSERVICIO", TextBox2.Tag, EmpCodigo())

        If cmdGrabar.Text = "&Grabar" Then
            ' A failed insert exits before HabilitarBotones. The form stays in edit mode with its
            ' data, so the user can retry.
            If ServicioTel.Insertar(dtDetalle, UsuCodigo, EmpCodigo, Fecha3.FechaCadena, Fecha2.FechaCadena, Val(TextBox17.Tag), SucCodigo) Then
                LinkLabel1.Enabled = False
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Exit Sub
            End If
        Else

        End If

        HabilitarBotones()
        cmdNuevo.Focus()

        ' Setting CargarDatos here makes VerificarDatos below fetch the list again, so the new
        ' sheet is in dtCodigo.
        CargarDatos = True
        TextBox2.ReadOnly = False
        ' Leaving "Mod." mode keeps the current sheet on screen. The insert path instead clears
        ' the form, reloads with actualizaDetalle False, and positions on the last sheet.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            Limpiar()
            actualizaDetalle = False

            VerificarDatos()

            actualizaDetalle = True

            '  the Binding for the new row and set the Position
            BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
            ' Display the data for the added record and load the
            '  detail records
            AsignarDataBinds()

        End If


        ' Campo_clave_tablas holds the result of the last lookup. The loop takes the first sheet
        ' whose codPlanillaFennobex equals it, and this overrides the last-record position set
        ' above.
        Dim i As Long
        ' With four sheets and no match, the loop ends with i at 5 and the position is set to 4.
        ' The CurrencyManager limits a position past the end to the last row, here 3.
        For i = 1 To dtCodigo.Rows.Count
            If dtCodigo.Rows(i - 1).Item("codPlanillaFennobex") = Campo_clave_tablas Then
                Exit For
            End If
        Next

        BindingContext(dtCodigo).Position = i - 1
        AsignarDataBinds()

    End Sub

    ''' <summary>
    ''' Asks first, and answering No leaves everything as it was. In "&amp;Grabar Mod." mode the
    ''' loaded sheet and its lines stay on screen and only the line selection is dropped. Otherwise
    ''' the form is cleared and, because CargarDatos is now True, the list is fetched again and its
    ''' first sheet shown.
    ''' </summary>
    Private Sub Cancelar()
        If MsgBox("¿Desea cancelar la operación?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Compra") = MsgBoxResult.Yes Then
            Mensaje("Operación Cancelada", WinPopup1)
            HabilitarBotones()
            CargarDatos = True
            TextBox2.ReadOnly = False
            LinkLabel1.Enabled = False
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
                linea = 0
                estadoDetalle = 0
                Try
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                Catch ex As Exception
                End Try
            Else
                Limpiar()
                VerificarDatos()
            End If
            cmdNuevo.Focus()
        Else

        End If
    End Sub

    ''' <summary>
    ''' Sends ServicioTel.Eliminar the sheet code from TextBox6.Tag, both dates, the line code in
    ''' TextBox2.Tag and the whole of dtDetalle. Only on success is the form cleared and the list
    ''' fetched again. On failure the sheet shown is kept.
    ''' </summary>
    Private Sub Eliminar()
        If MsgBox("Esta seguro de eliminar los datos?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Servicio Fennobex") = MsgBoxResult.Yes Then
            If ServicioTel.Eliminar(Val(TextBox6.Tag), Fecha2.FechaCadena, Fecha3.FechaCadena, Val(TextBox2.Tag), dtDetalle, UsuCodigo, EmpCodigo, SucCodigo) Then
                Limpiar()
                CargarDatos = True
                VerificarDatos()
                Mensaje("Registro Eliminado", WinPopup1)
            Else
                Mensaje("Registro no eliminado", WinPopup1)
            End If
        Else
        End If
        cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Besides moving to the first sheet, this is the only navigation step that checks
    ''' registration. It uses the account number in TextBox4 and sets TextBox17 and Label13 from the
    ''' result of Validar_Tabla.
    ''' </summary>
    Private Sub Primero()
        VerificarDatos()
        BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
        If funcion.Validar_Tabla("CODSERVICIO", "SERVICIOANTELL", "NROCUENTA", TextBox4.Text, EmpCodigo()) > 0 Then
            TextBox17.Text = TextBox2.Text
            Label13.Text = "REGISTRADO"
        Else
            TextBox17.Text = ""
            Label13.Text = "NO REGISTRADO"
        End If

    End Sub

    ''' <summary>
    ''' The position changes through the form's BindingContext, whose CurrencyManager keeps it
    ''' inside the table. Anterior on the first sheet, or Siguiente on the last, leaves the position
    ''' unchanged, and the lines of that sheet are reloaded anyway.
    ''' </summary>
    Private Sub Anterior()
        VerificarDatos()
        With BindingContext(dtCodigo)
            .Position = .Position - 1
        End With

        AsignarDataBinds()
    End Sub

    Private Sub Siguiente()
        VerificarDatos()
        With BindingContext(dtCodigo)
            .Position = .Position + 1
        End With

        AsignarDataBinds()
    End Sub

    Private Sub Ultimo()
        VerificarDatos()

        BindingContext(dtCodigo).Position = BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
#End Region

#Region "Controles Text"
    ''' <summary>
    ''' Removes the bindings from the form and every field. A field keeps the value it last received
    ''' but no longer follows the position in dtCodigo or dtDescripcion. Both binding methods call
    ''' this before and after binding, so the bindings serve only as a one-time copy.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        DataBindings.Clear()

        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox17.DataBindings.Clear()
        TxtMoneda1.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        Label11.DataBindings.Clear()

        Fecha1.DataBindings.Clear()
        Fecha2.DataBindings.Clear()
        Fecha3.DataBindings.Clear()

        Fecha1.Refresh()
        Fecha2.Refresh()
        Fecha3.Refresh()

    End Sub

    Private Sub AsignarDataBinds()
        LimpiarDatabinds()

        ' The binding copies the current sheet's code into TextBox6.Tag, which CargarDetalle reads
        ' next. The binding is removed right after, and the code stays in the Tag.
        TextBox6.DataBindings.Add(New Binding("Tag", dtCodigo, "CODPLANILLAFENNOBEX"))
        Dim i As Integer = TextBox6.Tag
        'Funcion que ba a cargar el detalle de este registro
        CargarDetalle()

        LimpiarDatabinds()

    End Sub

    ''' <summary>
    ''' Loads one search result with DsRecorrerDescripcion2 and copies its first row into the entry
    ''' fields through temporary bindings. CargarDetalle2 then fills the grid from TextBox6.Tag,
    ''' which BuscarXNumero set before this call, and selects the line whose NUMSERVICIO matches.
    ''' </summary>
    Private Sub AsignarDataBindsBuscar(ByVal PLANILLA As Long, ByVal SERVINUM As String)
        LimpiarDatabinds()

        dtDescripcion.Rows.Clear()
        dtDescripcion = ServicioTel.DsRecorrerDescripcion2(PLANILLA, SERVINUM)
        TextBox17.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSERVICIO"))
        TextBox17.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSERVICIOANTELL"))
        Fecha1.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAGESTION"))
        Fecha2.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHACIERRE"))
        TextBox2.DataBindings.Add(New Binding("Text", dtDescripcion, "NUMSERVICIO"))
        TextBox2.DataBindings.Add(New Binding("Tag", dtDescripcion, "CODSERVICIOFENNOBEX"))
        TextBox7.DataBindings.Add(New Binding("Text", dtDescripcion, "TIPOSOLICITUD"))
        TextBox3.DataBindings.Add(New Binding("Text", dtDescripcion, "CONFORMIDAD"))
        TextBox4.DataBindings.Add(New Binding("Text", dtDescripcion, "NROCUENTA"))
        TextBox13.DataBindings.Add(New Binding("Text", dtDescripcion, "ESTADO"))
        TxtMoneda1.DataBindings.Add(New Binding("Text", dtDescripcion, "COSTOFIJO"))
        Fecha3.DataBindings.Add(New Binding("Text", dtDescripcion, "FECHAINICIO"))
        TxtMoneda1.TextoSQL(TxtMoneda1.Text)
        CargarDetalle2()
        LimpiarDatabinds()
    End Sub

    ''' <summary>
    ''' Keys not found in StringCadena are swallowed, so Enter and "*" are acted on only when
    ''' StringCadena contains them. Enter moves to TextBox2. "*" opens the lookup when the box is
    ''' editable. Afterwards, a nonzero Campo_clave_tablas counts as a pick and is copied into the
    ''' Tag and the two texts. The "*" itself is never typed.
    ''' </summary>
    Private Sub TextBox6_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox6.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else

            If keyascii = 13 Then
                TextBox2.Focus()
            End If

            If keyascii = 42 And TextBox6.ReadOnly = False Then
                MdBuscador.Buscar_Tabla("SERVICIOFENNOBEX", "NUMSERVICIO", "CODPLANILLAFENNOBEX", "CODPLANILLAFENNOBEX", "Buscar Servicio Fennobex", "", "", "", "", "", "", "", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox6.Tag = Campo_clave_tablas
                    TextBox6.Text = Campo_numero_tablas
                    TextBox2.Text = Campo_descripcion_tablas
                End If
                keyascii = 0
            End If
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Uses the same StringCadena filter as TextBox6_KeyPress. Enter goes to TextBox3, and a pick
    ''' from the "*" lookup fills the Tag and Text of this box only.
    ''' </summary>
    Private Sub TextBox17_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim keyascii As Integer = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else

            If keyascii = 13 Then
                TextBox3.Focus()
            End If

            If keyascii = 42 And TextBox17.ReadOnly = False Then
                MdBuscador.Buscar_Tabla("SERVICIOANTELL", "EMPRESAINSTALADORA", "CODSERVICIO", "NUMSERVICIO", "Buscar Servicio Torvelix", "", "", "", "", "", "", "", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox17.Tag = Campo_clave_tablas
                    TextBox17.Text = Campo_numero_tablas
                End If
                keyascii = 0
            End If
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter moves to Fecha3, and "*" shows the control's own Mensaje text with no popup. The key
    ''' still reaches the control, since e.Handled is not set here.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)

        If keyascii = 13 Then
            Fecha3.Focus()
        End If

        If keyascii = 42 Then
            Mensaje(Fecha1.Mensaje, Nothing)
        End If

    End Sub

    Private Sub Fecha2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha2.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)

        If keyascii = 13 Then
            cmdGrabar.Focus()
        End If

        If keyascii = 42 Then
            Mensaje(Fecha2.Mensaje, Nothing)
        End If

    End Sub

    Private Sub Fecha3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha3.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)

        If keyascii = 13 Then
            Fecha2.Focus()
        End If

        If keyascii = 42 Then
            Mensaje(Fecha3.Mensaje, Nothing)
        End If

    End Sub

    ''' <summary>
    ''' A pick from this lookup sets the line code in TextBox2.Tag, which Grabar later passes to
    ''' Validar_Tabla.
    ''' </summary>
    Private Sub TextBox2_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox2.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(keyascii)) = 0 Then
            keyascii = 0
        Else

            If keyascii = 13 Then
                TextBox3.Focus()
            End If

            If keyascii = 42 And TextBox2.ReadOnly = False Then

                MdBuscador.Buscar_Tabla("SERVICIOFENNOBEX", "FECHAINICIO", "CODSERVICIOFENNOBEX", "NUMSERVICIO", "Buscar Servicio Fennobex", "", "", "", "", "", "", "", "", "", "", "", "")

                If Campo_clave_tablas <> 0 Then
                    TextBox2.Tag = Campo_clave_tablas
                    TextBox2.Text = Campo_numero_tablas
                End If
                keyascii = 0
            End If
        End If

        If keyascii = 0 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Enter walks the same order as the Down arrow: TextBox3, TextBox4, TextBox7, TextBox13,
    ''' TxtMoneda1, Fecha3, Fecha2, then cmdGrabar.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)

        If keyascii = 13 Then
            TextBox4.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The registration check runs on every key press, not only on Enter, and it looks at
    ''' TextBox2.Text, not TextBox4. A match copies TextBox2.Text into TextBox17. No match changes
    ''' only Label13, whereas CargarDetalle2 and dgDetalle_MouseUp also empty TextBox17.
    ''' </summary>
    Private Sub TextBox4_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox4.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)

        If keyascii = 13 Then
            TextBox7.Focus()
        End If


        If funcion.Validar_Tabla("CODSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", TextBox2.Text, EmpCodigo()) > 0 Then
            TextBox17.Text = TextBox2.Text
            Label13.Text = "REGISTRADO"
        Else
            Label13.Text = "NO REGISTRADO"
        End If
    End Sub

    Private Sub TextBox7_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox7.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)

        If keyascii = 13 Then
            TextBox13.Focus()
        End If

    End Sub

    Private Sub TextBox13_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBox13.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)

        If keyascii = 13 Then
            TxtMoneda1.Focus()
        End If

    End Sub

    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim keyascii As Short = Asc(e.KeyChar)

        If keyascii = 13 Then
            Fecha3.Focus()
        End If

    End Sub

    ''' <summary>
    ''' The arrow handlers form one vertical chain: TextBox6, TextBox2, TextBox3, TextBox4,
    ''' TextBox7, TextBox13, TxtMoneda1, Fecha3, Fecha2, cmdGrabar. Up from Fecha3 passes through
    ''' Fecha1 before TxtMoneda1, but Down from TxtMoneda1 goes straight to Fecha3. Handled stops
    ''' the arrow from also moving the caret.
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox2.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox3.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox4.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox7.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox13.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TextBox13.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub FECHA1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Fecha1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha3.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub Fecha3_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Fecha3.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Fecha2.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                Fecha3.Focus()
                e.Handled = True
            Case Keys.Down
                cmdGrabar.Focus()
                e.Handled = True
        End Select

    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles TxtMoneda1.KeyDown

        Select Case e.KeyCode

            Case Keys.Up
                TextBox13.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha3.Focus()
                e.Handled = True
        End Select

    End Sub

    ''' <summary>
    ''' When focus leaves TextBox6, validacion_codigo_tabla_dependiente receives the save button,
    ''' the box, Label15 and the table and column names. Whatever text it returns is shown through
    ''' Mensaje.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox6, Me.Label15, "CODPLANILLAFENNOBEX", "SERVICIOFENNOBEX", "RESPONSABLE", "NUMSERVICIO", EmpCodigo), WinPopup1)
    End Sub

    ''' <summary>
    ''' Runs the same check for TextBox17, writing to Label11 and using its own table and columns.
    ''' </summary>
    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox17, Me.Label11, "CODSERVICIO", "SERVICIOANTELL", "EMPRESAINSTALADORA", "NUMSERVICIO", EmpCodigo), WinPopup1)
    End Sub

    ''' <summary>
    ''' Fills dtDetalle with the lines of the sheet whose code is in TextBox6.Tag. Rows are copied
    ''' one by one and numbered 1 to n in Lin, since lines from the database carry no Lin. Column
    ''' lookup by name falls back to a case-insensitive match, so "FECHAINICIO" finds FechaInicio.
    ''' </summary>
    Private Sub CargarDetalle()

        Dim dtLinea As New DataTable
        Me.Refresh()
        dtLinea.Rows.Clear()
        ' Val turns the Tag into a number. An empty form, with Tag 0, asks for the lines of sheet
        ' 0.
        dtLinea = ServicioTel.DsRecorrerDescripcion(Val(TextBox6.Tag))
        Me.Refresh()
        ' MakeTableServicioFennobex replaces the table, so the grid keeps showing the old rows
        ' until DataSource is set below.
        dtDetalle.Rows.Clear()
        MakeTableServicioFennobex()

        Dim z As Integer
        For z = 0 To dtLinea.Rows.Count - 1
            Dim newRow1 As DataRow
            Dim a As Integer

            a = dtDetalle.Rows.Count + 1

            newRow1 = dtDetalle.NewRow
            newRow1("Lin") = a

            dtDetalle.Rows.Add(newRow1)

            dtDetalle.Rows(a - 1).Item("CodServicioFennobex") = dtLinea.Rows(z).Item("CodServicioFennobex")
            dtDetalle.Rows(a - 1).Item("NUMSERVICIO") = dtLinea.Rows(z).Item("NUMSERVICIO")
            dtDetalle.Rows(a - 1).Item("TipoSolicitud") = dtLinea.Rows(z).Item("TipoSolicitud")
            dtDetalle.Rows(a - 1).Item("NroCuenta") = dtLinea.Rows(z).Item("NroCuenta")
            dtDetalle.Rows(a - 1).Item("COSTOFIJO") = dtLinea.Rows(z).Item("COSTOFIJO")
            dtDetalle.Rows(a - 1).Item("ESTADO") = dtLinea.Rows(z).Item("ESTADO")
            dtDetalle.Rows(a - 1).Item("RESPONSABLE") = dtLinea.Rows(z).Item("RESPONSABLE")
            dtDetalle.Rows(a - 1).Item("Conformidad") = dtLinea.Rows(z).Item("Conformidad")
            dtDetalle.Rows(a - 1).Item("FechaGestion") = dtLinea.Rows(z).Item("FechaGestion")
            dtDetalle.Rows(a - 1).Item("FechaInicio") = dtLinea.Rows(z).Item("FECHAINICIO")
            dtDetalle.Rows(a - 1).Item("FechaCierre") = dtLinea.Rows(z).Item("FECHACIERRE")
        Next

        MakeStyleDetalle()
        ' With lines, the last one becomes the current cell. With none, the grid is unbound and
        ' its styles removed, and GrillaSinDatos handles the unbound grid when it gets focus.
        If dtDetalle.Rows.Count > 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim x As Integer
            x = dtDetalle.Rows.Count - 1
            Dim c As New DataGridCell(x, 0)
            dgDetalle.CurrentCell = c
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Loads the lines the way CargarDetalle does, but instead of selecting the last row it selects
    ''' the line found by the search.
    ''' </summary>
    Private Sub CargarDetalle2()
        'Para el buscar, cargar los datos del registro del dgDetalle
        Dim dtLinea As New DataTable
        Me.Refresh()
        dtLinea.Rows.Clear()
        dtLinea = ServicioTel.DsRecorrerDescripcion(Val(TextBox6.Tag))
        Me.Refresh()
        dtDetalle.Rows.Clear()
        MakeTableServicioFennobex()

        Dim z As Integer
        For z = 0 To dtLinea.Rows.Count - 1
            Dim newRow1 As DataRow
            Dim a As Integer

            a = dtDetalle.Rows.Count + 1

            newRow1 = dtDetalle.NewRow
            newRow1("Lin") = a

            dtDetalle.Rows.Add(newRow1)

            dtDetalle.Rows(a - 1).Item("CodServicioFennobex") = dtLinea.Rows(z).Item("CodServicioFennobex")
            dtDetalle.Rows(a - 1).Item("NUMSERVICIO") = dtLinea.Rows(z).Item("NUMSERVICIO")
            dtDetalle.Rows(a - 1).Item("TipoSolicitud") = dtLinea.Rows(z).Item("TipoSolicitud")
            dtDetalle.Rows(a - 1).Item("NroCuenta") = dtLinea.Rows(z).Item("NroCuenta")
            dtDetalle.Rows(a - 1).Item("COSTOFIJO") = dtLinea.Rows(z).Item("COSTOFIJO")
            dtDetalle.Rows(a - 1).Item("ESTADO") = dtLinea.Rows(z).Item("ESTADO")
            dtDetalle.Rows(a - 1).Item("RESPONSABLE") = dtLinea.Rows(z).Item("RESPONSABLE")
            dtDetalle.Rows(a - 1).Item("Conformidad") = dtLinea.Rows(z).Item("Conformidad")
            dtDetalle.Rows(a - 1).Item("FechaGestion") = dtLinea.Rows(z).Item("FechaGestion")
            dtDetalle.Rows(a - 1).Item("FechaInicio") = dtLinea.Rows(z).Item("FECHAINICIO")
            dtDetalle.Rows(a - 1).Item("FechaCierre") = dtLinea.Rows(z).Item("FECHACIERRE")
        Next

        MakeStyleDetalle()
        If dtDetalle.Rows.Count > 0 Then
            dgDetalle.DataSource = dtDetalle
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If

        Dim i As Long
        ' Takes the first line whose NUMSERVICIO equals Campo_numero_tablas. Column 0 of the grid
        ' style is Lin, so the current cell yields the Lin value. A match in the third row selects
        ' cell (2, 0), gives linea 3, and CargarLinea reads Rows(2). Without a match nothing is
        ' selected, and the entry fields keep the bound values.
        For i = 1 To dtDetalle.Rows.Count
            If dtDetalle.Rows(i - 1).Item("NUMSERVICIO") = Campo_numero_tablas Then
                Dim c As New DataGridCell(i - 1, 0)
                dgDetalle.CurrentCell = c

                BindingContext(dgDetalle.DataSource).Position = i - 1

                linea = dgDetalle(dgDetalle.CurrentCell)
                CargarLinea()
                If funcion.Validar_Tabla("CODSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", TextBox2.Text, EmpCodigo()) > 0 Then
                    TextBox17.Text = TextBox2.Text
                    Label13.Text = "REGISTRADO"
                Else
                    Label13.Text = "NO REGISTRADO"
                    TextBox17.Text = ""
                End If
                Exit For

            End If
        Next

    End Sub

    ''' <summary>
    ''' Clears the form through Limpiar, dtDetalle included, then focuses TextBox6 while editing or
    ''' cmdNuevo while browsing, with cmdGrabar.Enabled as the test.
    ''' </summary>
    Public Sub AgregarNuevoDetalle()
        Limpiar()
        If cmdGrabar.Enabled Then
            TextBox6.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Clears only the line entry fields and dates. Unlike Limpiar it keeps dtDetalle, the grid,
    ''' TextBox6 and linea, which lets EliminarLinea call it after removing a line.
    ''' </summary>
    Private Sub AgregarServicio()
        TextBox2.Tag = 0
        TextBox2.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""

        TextBox13.Text = ""
        TextBox17.Tag = 0
        TextBox17.Text = ""
        TextBox7.Text = ""

        Fecha1.Text = ""
        Fecha2.Text = ""
        Fecha3.Text = ""
        TxtMoneda1.Text = ""
        TextBox13.Text = ""
        Label11.Text = ""

        Fecha1.ResetText()
        Fecha2.ResetText()
        Fecha3.ResetText()
    End Sub

    ''' <summary>
    ''' Has a new PlanillaServicioFennobex run MakeDataSetServicioFennobex, shows dtDetalle with its
    ''' last line current or unbinds the grid when it is empty, and ends in AgregarNuevoDetalle.
    ''' </summary>
    Public Sub AgregarDetalle()

        Dim objplanilla As New PlanillaServicioFennobex
        objplanilla.MakeDataSetServicioFennobex()

        If dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim x As Integer
            x = dtDetalle.Rows.Count - 1
            Dim c As New DataGridCell(x, 0)
            dgDetalle.CurrentCell = c
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        AgregarNuevoDetalle()
    End Sub

    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgDetalle.MouseUp
        ' Grabar and Cancelar test this caption as their only mode flag. "&Grabar" inserts a new
        ' sheet; "&Grabar Mod." marks a line picked from the grid while browsing. The caption is
        ' set before the Try, so the mode changes even when the click hits no row.
        If Not cmdGrabar.Enabled Then cmdGrabar.Text = "&Grabar Mod."
        Try
            Dim dg As DataGrid = sender
            ' HitTest maps the click to a grid row. A click outside the rows gives row -1, the
            ' indexer then throws, and the empty Catch ends the handler before CargarLinea,
            ' leaving the entry fields unchanged.
            Dim hti As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)

            linea = dgDetalle(dgDetalle.CurrentCell.RowNumber, 0)
            ' Column 0 is Lin, so linea becomes the 1-based number that CargarLinea expects. This
            ' replaces the value read from the current cell on the line before.
            linea = dgDetalle(hti.Row, 0)
            dgDetalle.Select(hti.Row)

            CargarLinea()

            If funcion.Validar_Tabla("CODSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", TextBox2.Text, EmpCodigo()) > 0 Then
                TextBox17.Text = TextBox2.Text
                Label13.Text = "REGISTRADO"
            Else
                Label13.Text = "NO REGISTRADO"
                TextBox17.Text = ""
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new empty dtDetalle with twelve line columns and replaces the field, leaving any
    ''' earlier rows behind. Lin is Long and COSTOFIJO is Double. Every other column, the dates
    ''' included, holds String.
    ''' </summary>
    Private Sub MakeTableServicioFennobex()

        dtDetalle = New DataTable("dtDetalle")
        Dim lin As New DataColumn("Lin", GetType(Long))
        Dim CODSERVICIOFENNOBEX As New DataColumn("CODSERVICIOFENNOBEX", GetType(String))
        Dim NUMSERVICIO As New DataColumn("NUMSERVICIO", GetType(String))
        Dim TipoSolicitud As New DataColumn("TipoSolicitud", GetType(String))
        Dim NroCuenta As New DataColumn("NroCuenta", GetType(String))
        Dim COSTOFIJO As New DataColumn("COSTOFIJO", GetType(Double))
        Dim ESTADO As New DataColumn("ESTADO", GetType(String))
        Dim RESPONSABLE As New DataColumn("RESPONSABLE", GetType(String))
        Dim Conformidad As New DataColumn("Conformidad", GetType(String))
        Dim FechaInicio As New DataColumn("FechaInicio", GetType(String))
        Dim FechaCierre As New DataColumn("FechaCierre", GetType(String))
        Dim FechaGestion As New DataColumn("FechaGestion", GetType(String))

        dtDetalle.Columns.Add(lin)
        dtDetalle.Columns.Add(CODSERVICIOFENNOBEX)
        dtDetalle.Columns.Add(NUMSERVICIO)
        dtDetalle.Columns.Add(TipoSolicitud)
        dtDetalle.Columns.Add(NroCuenta)
        dtDetalle.Columns.Add(COSTOFIJO)
        dtDetalle.Columns.Add(ESTADO)
        dtDetalle.Columns.Add(RESPONSABLE)
        dtDetalle.Columns.Add(Conformidad)
        dtDetalle.Columns.Add(FechaGestion)
        dtDetalle.Columns.Add(FechaInicio)
        dtDetalle.Columns.Add(FechaCierre)
    End Sub

    Private Sub CargarLinea()
        ' linea is the 1-based Lin value, so Lin 1 reads Rows(0). Each value is converted to
        ' String for a Text property, and converting DBNull throws InvalidCastException. Every
        ' field read here, except the two dates, which are skipped when empty, must therefore hold
        ' a value.
        TextBox2.Tag = dtDetalle.Rows(linea - 1).Item("CODSERVICIOFENNOBEX")
        TextBox2.Text = dtDetalle.Rows(linea - 1).Item("NUMSERVICIO")
        TextBox7.Text = dtDetalle.Rows(linea - 1).Item("TipoSolicitud")


        TextBox4.Text = dtDetalle.Rows(linea - 1).Item("NroCuenta")

        TextBox13.Text = dtDetalle.Rows(linea - 1).Item("ESTADO")
        TxtMoneda1.TextoSQL(dtDetalle.Rows(linea - 1).Item("COSTOFIJO"))
        TextBox3.Text = dtDetalle.Rows(linea - 1).Item("CONFORMIDAD")
        Fecha1.Text = dtDetalle.Rows(linea - 1).Item("FECHAGESTION")
        If Not IsDBNull(dtDetalle.Rows(linea - 1).Item("FECHAINICIO")) Then Fecha3.Text = dtDetalle.Rows(linea - 1).Item("FECHAINICIO")
        If Not IsDBNull(dtDetalle.Rows(linea - 1).Item("FECHACIERRE")) Then Fecha2.Text = dtDetalle.Rows(linea - 1).Item("FECHACIERRE")

    End Sub

    ''' <summary>
    ''' For these columns to apply, MappingName "dtDetalle" must equal the table name set in
    ''' MakeTableServicioFennobex. Each call rebuilds the style and replaces the previous one, so the
    ''' designer's DataGridTableStyle1 is gone after the first call.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim textCol As DataGridTextBoxColumn
        ' CODSERVICIOFENNOBEX, FechaInicio and FechaCierre get no column style, so the grid does
        ' not show them, though CargarLinea still reads them.
        Dim TableStyle As New DataGridTableStyle
        TableStyle.MappingName = "dtDetalle"
        TableStyle.AlternatingBackColor = Color.Wheat
        TableStyle.AllowSorting = False
        TableStyle.ReadOnly = True

        ' LIN must stay the first column style, because dgDetalle_MouseUp and CargarDetalle2 read
        ' column 0 of a row as its Lin number.
        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "LIN"
        textCol.HeaderText = "Linea"
        textCol.Width = 36
        TableStyle.GridColumnStyles.Add(textCol)

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "NUMSERVICIO"
        textCol.HeaderText = "N° Servicio"
        textCol.Width = 70
        textCol.ReadOnly = True
        TableStyle.GridColumnStyles.Add(textCol)

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "NROSOLICITUD"
        textCol.HeaderText = "N° Solicitud"
        textCol.Width = 66
        textCol.ReadOnly = True
        TableStyle.GridColumnStyles.Add(textCol)

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "TIPOSOLICITUD"
        textCol.HeaderText = "Tipo Solicitud"
        textCol.Width = 150
        textCol.ReadOnly = True
        TableStyle.GridColumnStyles.Add(textCol)

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "NROCUENTA"
        textCol.HeaderText = "N° Cuenta"
        textCol.Width = 60
        textCol.ReadOnly = True
        TableStyle.GridColumnStyles.Add(textCol)

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "ESTADO"
        textCol.HeaderText = "Concepto"
        textCol.Width = 155
        textCol.ReadOnly = True
        textCol.Alignment = HorizontalAlignment.Left
        TableStyle.GridColumnStyles.Add(textCol)

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "COSTOFIJO"
        textCol.HeaderText = "Valor Concepto"
        textCol.Width = 85
        textCol.ReadOnly = True
        textCol.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(textCol)

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "RESPONSABLE"
        textCol.HeaderText = "Partner"
        textCol.Width = 80
        textCol.ReadOnly = True
        textCol.Alignment = HorizontalAlignment.Right
        TableStyle.GridColumnStyles.Add(textCol)

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "CONFORMIDAD"
        textCol.HeaderText = "Conformidad"
        textCol.Width = 66
        textCol.ReadOnly = True
        TableStyle.GridColumnStyles.Add(textCol)

        TableStyle.SelectionBackColor = System.Drawing.Color.LightCoral
        TableStyle.PreferredRowHeight = 25

        textCol = New DataGridTextBoxColumn
        textCol.MappingName = "FECHAGESTION"
        textCol.HeaderText = "Fecha Gestion"
        textCol.Width = 80
        textCol.ReadOnly = True
        TableStyle.GridColumnStyles.Add(textCol)

        TableStyle.ReadOnly = True

        ' The grid and its style are read-only, so lines change only through code such as the
        ' loads, the import and EliminarLinea, never by typing in cells.
        dgDetalle.ReadOnly = True
        Me.dgDetalle.TableStyles.Clear()
        dgDetalle.TableStyles.Add(TableStyle)


    End Sub

    ''' <summary>
    ''' Opens the search. A pick sets TextBox6 before AsignarDataBindsBuscar runs, so CargarDetalle2
    ''' loads that sheet. CargarDatos is then set so the next navigation fetches dtCodigo again
    ''' rather than moving within a list that does not match the screen.
    ''' </summary>
    Private Sub BuscarXNumero()
        MdBuscador.Buscar_Tabla("SERVICIOFENNOBEX ST", "CAST(ST.TIPOSOLICITUD AS VARCHAR)", "ST.CODPLANILLAFENNOBEX", "ST.NUMSERVICIO", "Buscar servicio", "ST.CODEMPRESA = ", "", "", "ST.ESTADO", "Concepto", "ST.COSTOFIJO", "Valor Concepto", "", "", "", "", "")

        If Campo_clave_tablas <> 0 Then
            TextBox6.Tag = Campo_clave_tablas
            TextBox6.Text = Campo_numero_tablas
            AsignarDataBindsBuscar(Campo_clave_tablas, Campo_numero_tablas)
            CargarDatos = True
        End If
    End Sub
#End Region

#Region " LINEA "

    ''' <summary>
    ''' Refills the entry fields from the line numbered by linea.
    ''' </summary>
    Private Sub Volcar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CargarLinea()
    End Sub

    Private Sub Borrar2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        EliminarLinea()
    End Sub
    Private Sub EliminarLinea()
        If linea >= 0 Then
            If MsgBox("Desea eliminar esta fila del detalle?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Servicio Fennobex") = MsgBoxResult.Yes Then
                Dim ds As New DataSet
                Dim i As Integer
                i = linea - 1
                linea = 0
                Try
                    dtDetalle.Rows(i).Delete()
                Catch ex As Exception
                    Mensaje("Seleccione una Linea!", WinPopup1)
                End Try
                estadoDetalle = 0
                Dim x As Integer
                For x = 0 To dtDetalle.Rows.Count - 1
                    dtDetalle.Rows(x).Item("Lin") = x + 1
                Next
            Else
                ' Answering No only removes the grid highlight. The grid is still restyled and the
                ' entry fields cleared below.
                dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
            End If
        End If

        MakeStyleDetalle()
        If dtDetalle.Rows.Count <> 0 Then
            dgDetalle.DataSource = dtDetalle
            Dim x As Integer
            x = dtDetalle.Rows.Count - 1
            Dim c As New DataGridCell(x, 0)
            dgDetalle.CurrentCell = c
        Else
            dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        AgregarServicio()
    End Sub

    ''' <summary>
    ''' estadoDetalle 2 overwrites an existing row from the entry controls and resets the line
    ''' state. Any other value appends a new row numbered count plus one, using the class fields i
    ''' and newRow1. COSTOFIJO is a Double column, so TxtMoneda1.Text is parsed on assignment and
    ''' must hold a number.
    ''' </summary>
    Private Sub MakeDatasetDetalle()

        If estadoDetalle = 2 Then
            dtDetalle.Rows(linea).Item("CODSERVICIOFENNOBEX") = TextBox2.Tag
            dtDetalle.Rows(linea).Item("CONFORMIDAD") = TextBox3.Text
            dtDetalle.Rows(linea).Item("NUMSERVICIO") = TextBox2.Text
            dtDetalle.Rows(linea).Item("FECHAGESTION") = Fecha1.Text
            dtDetalle.Rows(linea).Item("TIPOSOLICITUD") = TextBox7.Text
            dtDetalle.Rows(linea).Item("NROCUENTA") = TextBox4.Text

            dtDetalle.Rows(linea).Item("ESTADO") = TextBox13.Text
            dtDetalle.Rows(linea).Item("COSTOFIJO") = TxtMoneda1.Text
            dtDetalle.Rows(linea).Item("FECHAINICIO") = Fecha3.Text
            dtDetalle.Rows(linea).Item("FECHACIERRE") = Fecha2.Text
            linea = 0
            estadoDetalle = 0
        Else

            i = dtDetalle.Rows.Count + 1
            newRow1 = dtDetalle.NewRow
            newRow1("LIN") = i

            dtDetalle.Rows.Add(newRow1)
            dtDetalle.Rows(i - 1).Item("CODSERVICIOFENNOBEX") = TextBox2.Tag
            dtDetalle.Rows(i - 1).Item("CODSERVICIO") = TextBox17.Tag
            dtDetalle.Rows(i - 1).Item("CONFORMIDAD") = TextBox3.Text
            dtDetalle.Rows(i - 1).Item("NUMSERVICIO") = TextBox2.Text
            dtDetalle.Rows(i - 1).Item("FECHAGESTION") = Fecha1.Text
            dtDetalle.Rows(i - 1).Item("TIPOSOLICITUD") = TextBox7.Text
            dtDetalle.Rows(i - 1).Item("NROCUENTA") = TextBox4.Text

            dtDetalle.Rows(i - 1).Item("ESTADO") = TextBox13.Text
            dtDetalle.Rows(i - 1).Item("COSTOFIJO") = TxtMoneda1.Text
            dtDetalle.Rows(linea).Item("FECHAINICIO") = Fecha3.Text
            dtDetalle.Rows(linea).Item("FECHACIERRE") = Fecha2.Text
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Runs the same dependent-code check for the line code in TextBox2, writing to Label11, the
    ''' label TextBox17_Validated also uses.
    ''' </summary>
    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(Me.cmdGrabar, Me.TextBox2, Me.Label11, "CODSERVICIOFENNOBEX", "SERVICIOFENNOBEX", "RESPONSABLE", "NUMSERVICIO", EmpCodigo), WinPopup1)
    End Sub

    ''' <summary>
    ''' When focus leaves the date control, its own Mensaje text is shown in the WinPopup1 popup.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, WinPopup1)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, WinPopup1)
    End Sub

    Private Sub dgDetalle_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate

    End Sub
End Class
