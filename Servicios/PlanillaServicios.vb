''' <summary>
''' Imports service work orders from a sheet of an Excel workbook and hands them to
''' SentServicio.InsertarPlanilla, together with the chosen currency, its exchange rates and the
''' date. The user picks a workbook with cmdUbicacion or TextBox1, Leerotro lists its sheets in
''' FlatComboBox1, and cmdAceptar runs LeerArchivo. LeerArchivo reads the sheet through
''' SentServicio.Importar and fills three linked tables: dtCabecera with one header row per accepted
''' order, dtDetalle with product lines and dtIndoor with serial-numbered equipment, all tied
''' together by CodServicio. The values for each row pass through private fields that the Make*
''' methods read, so those methods depend on the order in which LeerArchivo calls them. Window state
''' and gradient colours are loaded from ElriVo.xml on Load and written back on closing.
''' </summary>
Public Class PlanillaServicios
    Inherits System.Windows.Forms.Form
    Private SentServicio As New SentServicioTorvelix.Servicio
    Private directorio As String = ""
    Private Archivos As OpenFileDialog
    Public dtFennobex As New DataTable
    Public dtCabecera As New DataTable
    Public dtDetalle As New DataTable
    Public dtIndoor As New DataTable

    Private FormServicio As New ServicioTorvelix

    Public Orden As String
    Public CONT As Integer
    '=====================
    Private CodTecnico As String
    Private CodOT As String
    Private Conforme As String
    Private Certificacion As String
    Private EmpInstaladora As String
    Private TipoServicio As String
    Private CodSucursal As String
    Private OT As String
    Private Contrato As String
    Private CodComprobante As String
    Private FechaServicio As Date
    Private FechaConforme As Date
    ''' <summary>
    ''' Product codes, kept as text, found for the DECO and SMART columns. The lookup uses the
    ''' column name rather than the cell, so every row gets the same values from a given sheet.
    ''' </summary>
    Private Deco As String
    Private Smart As String
    '=================
    Private CodServicio As Long
    Private CodProducto As Long
    Private CantidadProducto As Long
    Private CodEquipo As Long
    '==================
    Private DPTO As String
    Private DesTipoServicio As String
    '================
    Private ESNDecoNuevo As String
    Private ESNDecoRetirado As String
    Private ESNSmartNuevo As String
    Private ESNSmartRetirado As String
    Private ListaESNDecoNuevo As Array
    Private ListaESNDecoRetirado As Array
    Private ListaESNSmartNuevo As Array
    Private ListaESNSmartRetirado As Array
    '================
    Private Color1 As String
    Private Color2 As String
    ''' <summary>
    ''' Set by DecimalMoneda from the currency's DECIMALES column: 0 when that column holds "0",
    ''' otherwise Principal.CANDECIMALESIMPORTE.
    ''' </summary>
    Private canDecimales As Integer

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The three tables get their columns before Load runs, replacing the instances from the
        ' field initializers, so LeerArchivo can clear and fill them.
        MakeDataTableCabecera()
        MakeDataTableDetalle()
        MakeDataTableIndoor()
    End Sub

    Private Sub ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        ' Refresh repaints the gradient at once with the new colour.
        Me.Refresh()
        ' These names are saved on closing and read back in Configuraciones.
        Color1 = TopLeftColor.Color.Name.ToString
        Color2 = BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from TopLeftColor to BottomRightColor
    ''' instead of a plain background. LinearGradientBrush throws on a rectangle with zero width or
    ''' height, as when the form is minimised. The empty Catch then leaves the background unpainted,
    ''' and Finally still disposes any brush that was created.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim myBrush As Drawing.Brush
        Try
            myBrush = New Drawing2D.LinearGradientBrush(Me.ClientRectangle, Me.TopLeftColor.Color, Me.BottomRightColor.Color, Drawing2D.LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(myBrush, Me.ClientRectangle)

        Catch ex As Exception
        Finally
            If Not (myBrush Is Nothing) Then
                myBrush.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The gradient is laid out across ClientRectangle, so any size change needs a full repaint;
    ''' otherwise areas painted at the old size would keep the old gradient.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Reads ElriVo.xml next to the executing assembly. Under configuration/Usuario, "add" entries
    ''' keyed by the form name hold the window state ("1" means maximised), and keys Name &amp;
    ''' "Color1" and Name &amp; "Color2" hold the colour names.
    ''' </summary>
    Private Sub Configuraciones()

        Dim RutaArchXML As String
        RutaArchXML = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim ArchivoXML As New System.IO.FileInfo(RutaArchXML & "\" & "ElriVo.xml")
        Dim objeto As New System.Xml.XmlDocument
        objeto.Load(ArchivoXML.FullName)
        Dim nodo As Xml.XmlNode
        Dim nodos As Xml.XmlNode
        ' Only the direct children of configuration/Usuario are scanned. A missing file or section
        ' raises an exception out of this method.
        nodos = objeto("configuration")("Usuario")

        For Each nodo In nodos
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Any stored value other than "1" restores the normal window state.
                    If nodo.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If

                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    Me.TopLeftColor.Color() = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    Me.BottomRightColor.Color() = ColorDesdeNombre(nodo.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next nodo
    End Sub
    ''' <summary>
    ''' Mirrors Configuraciones. It reloads ElriVo.xml, overwrites the values of the entries whose
    ''' keys match this form, and saves the file. Only existing entries are changed: if a key is
    ''' absent from the file, nothing is added for it.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim RutaArchXML As String

        RutaArchXML = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

        Dim ArchivoXML As New System.IO.FileInfo(RutaArchXML & "\" & "ElriVo.xml")
        Dim objeto As New System.Xml.XmlDocument
        objeto.Load(ArchivoXML.FullName)
        Dim nodo As Xml.XmlNode
        Dim nodos As Xml.XmlNode
        nodos = objeto("configuration")("Usuario")

        For Each nodo In nodos
            If nodo.Name = "add" Then
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodo.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodo.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color1" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.Color1
                End If
                If nodo.Attributes.GetNamedItem("key").Value = Me.Name.ToString & "Color2" Then
                    nodo.Attributes.GetNamedItem("value").Value = Me.Color2
                End If
            End If
        Next nodo
        ' Saving to the same path rewrites the whole file, including the entries for other forms,
        ' which were loaded and are written back unchanged.
        objeto.Save(ArchivoXML.FullName)
    End Sub

    ''' <summary>
    ''' Closes the form on Escape, character code 27.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim keyascii As Short
        keyascii = Asc(e.KeyChar)
        If keyascii = 27 Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Resets the inputs for a new import. TextBox3 is set to a fixed currency number and
    ''' TextBox3_Validated is called directly, so the currency's code, description and exchange
    ''' rates are looked up the same way as when the user leaves the box.
    ''' </summary>
    Private Sub Limpiar()
        TextBox1.Text = ""
        ' A Tag of 0 means no currency is resolved; cmdAceptar refuses to import in that state.
        TextBox1.Tag = 0
        TextBox3.Text = ""
        TextBox3.Tag = 0
        Label7.Text = ""
        TxtMoneda1.Text = ""
        TxtMoneda2.Text = ""
        TextBox3.Text = "GS"
        TextBox3_Validated(Nothing, Nothing)
        FlatComboBox1.Text = ""
        dtFennobex.Rows.Clear()
        Fecha1.Focus()
    End Sub
    ''' <summary>
    ''' The result of SeleccionarDirectorio is not checked. When the dialog is cancelled, directorio
    ''' keeps its previous value, so TextBox1 shows the last chosen path and that workbook's sheets
    ''' are listed again. The list is cleared first so that sheets from an earlier workbook do not
    ''' remain.
    ''' </summary>
    Private Sub cmdUbicacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUbicacion.Click
        SeleccionarDirectorio()
        FlatComboBox1.Items.Clear()
        TextBox1.Text = directorio
        If directorio <> "" Then
            ' The sheet list is filled before the form is refreshed.
            LeerOtroT()
            Me.Refresh()
        End If
        FlatComboBox1.Focus()
    End Sub
    Private Sub LeerOtroT()
        Leerotro(directorio)
    End Sub
    ''' <summary>
    ''' Shows a file dialog for .xls or .xlsx files and stores the chosen path in directorio.
    ''' Returns True only when the user confirms with OK.
    ''' </summary>
    Private Function SeleccionarDirectorio() As Boolean
        Archivos = New OpenFileDialog
        Archivos.Title = "Seleccione el Archivo de origen...."
        Archivos.Filter = "Todos los Archivos de Microsoft Excel(*.xls)|*.xls|(*.xlsx)|*.xlsx"
        If Archivos.ShowDialog() = DialogResult.OK Then
            directorio = Archivos.FileName
            Archivos.Dispose()
            Principal.MDI.Refresh()
            Return (True)
        Else
            Return (False)
        End If

    End Function

    ''' <summary>
    ''' Lists every sheet of the workbook at PathLibro in FlatComboBox1 by starting Excel through
    ''' COM late binding. DisplayAlerts is turned off so Excel raises no dialogs while it opens the
    ''' workbook and quits. Excel collections are indexed from 1. Any error jumps to err_Leerotro,
    ''' which shows the message and quits Excel. Resume Next there keeps a failing Quit, such as
    ''' when CreateObject itself failed, from raising again.
    ''' </summary>
    Private Sub Leerotro(ByVal PathLibro As String)
        Dim XL As Object
        Dim WrkB As Object
        Dim Libro As Object

        On Error GoTo err_Leerotro
        Me.Refresh()
        XL = CreateObject("Excel.Application")
        With XL
            .DisplayAlerts = False
            .Workbooks.Open(PathLibro)
            For i As Integer = 1 To .Worksheets.Count
                WrkB = .Sheets(i)
                Libro = WrkB
                Libro.Select()
                FlatComboBox1.Items.Add(Libro.Name)
            Next
        End With
        ' Quit closes the hidden Excel instance started above. The variables are then cleared so
        ' the form keeps no reference to it.
        XL.Quit()
        WrkB = Nothing
        Libro = Nothing
        XL = Nothing
        ' The first sheet becomes the default choice for the import.
        FlatComboBox1.SelectedIndex = 0
        Exit Sub
err_Leerotro:
        MsgBox(Err.Description)
        On Error Resume Next
        XL.Quit()
        WrkB = Nothing
        Libro = Nothing
    End Sub
    
    ''' <summary>
    ''' Same sheet listing as Leerotro, but it first checks that the file exists. Dir gives a
    ''' zero-length result when no file matches PathLibro; the method then reports this and stops
    ''' before starting Excel.
    ''' </summary>
    Private Sub LeerotroOriginal(ByVal PathLibro As String)
        Dim XL As Object
        Dim WrkB As Object
        Dim Libro As Object

        If Len(Dir(PathLibro)) = 0 Then
            MsgBox("El archivo xls que especificó no existe. Verifique la ruta", MsgBoxStyle.Critical)
            Exit Sub
        End If
        Me.Refresh()
        XL = CreateObject("Excel.Application")
        With XL

            .DisplayAlerts = False
            Me.Refresh()
            .Workbooks.Open(PathLibro)

            For i As Integer = 1 To .Worksheets.Count
                WrkB = .Sheets(i)
                Libro = WrkB
                Libro.Select()
                FlatComboBox1.Items.Add(Libro.Name)
            Next
        End With
        XL.Quit()
        WrkB = Nothing
        Libro = Nothing
        XL = Nothing
        FlatComboBox1.SelectedIndex = 0
        Exit Sub
manejador:
        MsgBox(Err.Description)
        On Error Resume Next
        XL.Quit()
        WrkB = Nothing
        Libro = Nothing
    End Sub

    ''' <summary>
    ''' Asks the user to confirm the sheet layout, then checks the inputs in this order: file path,
    ''' sheet name, currency. The first missing one is reported and gets focus. After the import,
    ''' the path and the sheet list are cleared whatever LeerArchivo did, so the next import starts
    ''' by choosing a file again. Answering No only clears the path and sheet text.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        If MsgBox("Verifico el orden de la planilla?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Ordenes de Trabajos") = MsgBoxResult.Yes Then
            If TextBox1.Text = "" Then

                Principal.Mensaje("Ingrese la Ubicación del Archivo", WinPopup1)
                TextBox1.Focus()
                Exit Sub
            End If
            If FlatComboBox1.Text = "" Then
                Principal.Mensaje("Ingrese el nombre de la Hoja de la Planilla", WinPopup1)
                FlatComboBox1.Focus()
                Exit Sub
            End If
            If TextBox3.Tag = 0 Then
                Principal.Mensaje("Falta Moneda, favor verificaque", WinPopup1)
                TextBox3.Focus()
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' The import returns before the cursor reset and clearing below run.
            LeerArchivoT()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            TextBox1.Text = ""

            FlatComboBox1.Items.Clear()
        Else
            TextBox1.Text = ""
            FlatComboBox1.Text = ""
        End If
    End Sub
    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub
    Private Sub LeerArchivoT()
        ' Reads the sheet chosen in FlatComboBox1 from the workbook whose path is in TextBox1.
        LeerArchivo(TextBox1.Text, FlatComboBox1.Text, "")
    End Sub
    ''' <summary>
    ''' Builds the three import tables from the sheet and, after confirmation, inserts them. Row 0
    ''' of the imported table labels each column's kind (CABECERA, TIPOS_SERVICIO, DECO, SMART or
    ''' MATERIALES); rows from 1 on are orders. For header columns, the column name says which field
    ''' the cell fills. For DECO, SMART and material columns, the column name is looked up as a
    ''' product barcode. A row is dropped (Orden = 1) when its technician, order or a material
    ''' column is unknown, and those names are gathered for the prompts below.
    ''' </summary>
    Private Sub LeerArchivo(ByVal libro As String, ByVal hoja As String, ByVal rango As String)
        Dim Orden As Integer
        Dim Fila As Long
        Dim Columna As Long
        Dim Orden_Trabajo As String
        Dim Codigo_Servicio As String
        Dim ColumName As String
        Dim NumColumn As Integer
        Dim TextoColumn As String
        Dim Producto As String
        Dim datos As String
        Dim dtprueba As New DataTable
        Dim FilasDetalle As Integer
        Dim FilasIndoor As Integer
        ' New service codes continue from the highest CodServicio already stored. If the largest
        ' is 120, the first accepted row gets 121 and the next 122. A rejected row does not
        ' advance the counter, so the following accepted row reuses its number.
        Dim CodDetalle As Long = Principal.funcion.Maximo("CodServicio", "SERVICIOANTELL")
        CodDetalle += 1
        dtprueba.Clear()
        ' Each import starts from empty tables, so rows from an earlier run are never inserted
        ' again.
        dtCabecera.Rows.Clear()
        dtDetalle.Rows.Clear()
        dtIndoor.Rows.Clear()
        dtprueba = SentServicio.Importar(libro, hoja, rango)
        Try
            If dtprueba.Rows.Count > 0 Then

                ' Fila starts at 1 because row 0 holds the column kinds, not an order. A table
                ' with only that row passes the Count > 0 test, builds no header rows and ends at
                ' the "no records" message below.
                For Fila = 1 To (dtprueba.Rows.Count - 1)
                    ' Rows whose OT is already stored as NUMSERVICIO for this company are skipped
                    ' entirely and add nothing to the lists of unknown names. Single quotes in the
                    ' OT are doubled so the value stays one SQL string literal.
                    If Not (Principal.funcion.Validar_NumCodigo("NUMSERVICIO", "SERVICIOANTELL", "NUMSERVICIO = '" & Replace(dtprueba.Rows(Fila).Item("OT") & "", "'", "''") & "' AND CODEMPRESA = ", Principal.EmpCodigo)) Then
                        Orden = 0
                        ' Table sizes are recorded before the row's columns are read, so the
                        ' detail and equipment rows of a rejected row can be trimmed back
                        ' afterwards.
                        FilasDetalle = dtDetalle.Rows.Count
                        FilasIndoor = dtIndoor.Rows.Count
                        Certificacion = Nothing
                        Contrato = Nothing
                        CodServicio = CodDetalle

                        For Columna = 0 To dtprueba.Columns.Count - 1
                            NumColumn = Columna
                            ColumName = dtprueba.Columns(NumColumn).ColumnName
                            ' The kind comes from row 0 of the same column and is upper-cased, so
                            ' the match ignores case. CStr on a blank (DBNull) cell in row 0
                            ' throws, and the Catch then reports it and ends the import.
                            Codigo_Servicio = CStr(dtprueba.Rows(0).Item(ColumName)).ToUpper

                            Select Case Codigo_Servicio
                                Case "CABECERA"
                                    TextoColumn = ColumName.ToUpper
                                    Select Case TextoColumn
                                        Case "TECNICO"
                                            ' Validar_Tabla returning a zero code is treated as an
                                            ' unknown technician. The technician's branch,
                                            ' CodSucursal, is looked up here too and used later by
                                            ' MakeDataSetIndoor. The TECNICO column must therefore
                                            ' come before the serial columns for equipment to be
                                            ' checked against this row's branch.
                                            CodTecnico = Principal.funcion.Validar_Tabla("CodTecnico", "OTTecnico", "DesTecnico", dtprueba.Rows(Fila).Item(ColumName), Principal.EmpCodigo)
                                            CodSucursal = Principal.funcion.Validar_Tabla("CodSucursalPertenece", "OTTecnico", "DesTecnico", dtprueba.Rows(Fila).Item(ColumName), Principal.EmpCodigo)

                                            If CDbl(CodTecnico) = 0 Then
                                                ' datos starts as Nothing, so the list begins with a
                                                ' separator: unknown technicians T1 and T2 give ",
                                                ' T1, T2".
                                                datos = datos + ", " + dtprueba.Rows(Fila).Item(ColumName)
                                                Orden = 1
                                            End If
                                        Case "OT"
                                            ' OT keeps the sheet's order number for the header row
                                            ' and CodOT its code. A zero code rejects the row and
                                            ' adds the number to Orden_Trabajo.
                                            CodOT = Principal.funcion.Validar_Tabla("CodOrdenTrabajo", "OrdenTrabajo", "NumOrdenTrabajo", dtprueba.Rows(Fila).Item(ColumName), Principal.EmpCodigo)
                                            OT = dtprueba.Rows(Fila).Item(ColumName)
                                            If CDbl(CodOT) = 0 Then
                                                Orden_Trabajo = Orden_Trabajo + ", " + dtprueba.Rows(Fila).Item(ColumName)
                                                Orden = 1
                                            End If
                                        Case "FECHA ASISTIDA"
                                            ' The same cell fills both the service date and the
                                            ' conformity date.
                                            FechaServicio = dtprueba.Rows(Fila).Item(ColumName)
                                            FechaConforme = dtprueba.Rows(Fila).Item(ColumName)

                                        Case "CERTIFICACION"
                                            ' A blank certificate or contract cell leaves the
                                            ' value at the Nothing set at the start of the row.
                                            If Not IsDBNull(dtprueba.Rows(Fila).Item(ColumName)) Then
                                                Certificacion = dtprueba.Rows(Fila).Item(ColumName)
                                            End If
                                        Case "EMPINSTALADORA"
                                            ' This fills the installer field of the header row.
                                            EmpInstaladora = dtprueba.Rows(Fila).Item(ColumName) & ""
                                        Case "CONTRATO"
                                            If Not IsDBNull(dtprueba.Rows(Fila).Item(ColumName)) Then
                                                Contrato = dtprueba.Rows(Fila).Item(ColumName)
                                            End If
                                    End Select
                                Case "TIPOS_SERVICIO"
                                    If dtprueba.Rows(Fila).Item(ColumName) = "SI" Then
                                    End If
                                Case "DECO"
                                    ' The column name, not the cell, is passed as the barcode, so
                                    ' a given DECO column yields the same product code for every
                                    ' row. Deco keeps that code as text for MakeDataSetDetalles.
                                    CodProducto = Principal.funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", ColumName, Principal.EmpCodigo)
                                    Deco = CodProducto
                                Case "SMART"
                                    CodProducto = Principal.funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", ColumName, Principal.EmpCodigo)
                                    Smart = CodProducto
                                Case "MATERIALES"
                                    ' A blank cell or one holding "0" means the material was not
                                    ' used on this order, and the column adds nothing.
                                    If Not (IsDBNull(dtprueba.Rows(Fila).Item(ColumName))) Then
                                        If dtprueba.Rows(Fila).Item(ColumName) <> "0" Then
                                            CodProducto = Principal.funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", ColumName, Principal.EmpCodigo)
                                            ' A column name that is not a known barcode is either
                                            ' one of the serial columns or an unknown product. The
                                            ' NUEVO serial columns hold one or more serials
                                            ' separated by "/"; "A1/B2", for example, gives two
                                            ' entries. The RETIRADO columns match a case but add
                                            ' nothing. Any other unknown name rejects the row and
                                            ' is added to Producto.
                                            If CodProducto = 0 Then
                                                If Not IsDBNull(dtprueba.Rows(Fila).Item(ColumName)) Then
                                                    Select Case UCase(ColumName)
                                                        Case "SERIAL DECO NUEVO"
                                                            ESNDecoNuevo = dtprueba.Rows(Fila).Item(ColumName)
                                                            ListaESNDecoNuevo = Split(ESNDecoNuevo, "/")
                                                        Case "SERIAL DECO RETIRADO"

                                                        Case "SERIAL SMART NUEVO"
                                                            ESNSmartNuevo = dtprueba.Rows(Fila).Item(ColumName)
                                                            ListaESNSmartNuevo = Split(ESNSmartNuevo, "/")

                                                        Case "SERIAL SMART RETIRADO"

                                                        Case Else
                                                            Producto = Producto & ", " & ColumName
                                                            Orden = 1
                                                    End Select
                                                End If
                                            Else
                                                ' For a known product the cell holds the quantity,
                                                ' converted to Long on assignment.
                                                CantidadProducto = dtprueba.Rows(Fila).Item(ColumName)
                                            End If
                                            ' A detail line is added for every other material
                                            ' column as long as the row is still accepted. Once
                                            ' the row is rejected, later columns add no lines, and
                                            ' lines added before that are trimmed when the row
                                            ' ends.
                                            If UCase(ColumName) <> "SERIAL DECO RETIRADO" And UCase(ColumName) <> "SERIAL SMART RETIRADO" Then
                                                If Orden = 0 Then
                                                    Call MakeDataSetDetalles()
                                                End If
                                            End If


                                        End If
                                    End If
                            End Select
                        Next
                        ' An accepted row gets its header row and moves the code counter on. A
                        ' rejected row has every detail and equipment row it added removed, back
                        ' to the sizes recorded at its start. Example: with 5 detail rows before
                        ' the row, 2 added and then an unknown order number, the loop removes rows
                        ' until 5 remain.
                        If Orden = 0 Then

                            Call MakeDataSetCabecera()
                            CodDetalle = CodDetalle + 1
                        Else
                            While dtDetalle.Rows.Count > FilasDetalle
                                dtDetalle.Rows.RemoveAt(dtDetalle.Rows.Count - 1)
                            End While
                            While dtIndoor.Rows.Count > FilasIndoor
                                dtIndoor.Rows.RemoveAt(dtIndoor.Rows.Count - 1)
                            End While
                        End If
                    End If
                Next Fila
            Else
                Principal.Mensaje("No hay registros.. que procesar.. verifique..", WinPopup1)
            End If

            ' Each prompt lists the names that were dropped. Answering No stops before anything is
            ' inserted; Yes goes on with only the accepted rows.
            If Len(datos) > 0 Then
                If (MsgBox("Los tecnicos " & datos & " no existen asi que serán excluidos de la importancion, desea continuar de todos modos? ", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Servicios Talleria")) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

            If Len(Producto) > 0 Then
                If (MsgBox("Los Productos " & Producto & " no existen asi que serán excluidos de la importancion, desea continuar de todos modos? ", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Servicios Talleria")) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            If Len(Orden_Trabajo) > 0 Then
                If (MsgBox("Las Ordenes de trabajo " & Orden_Trabajo & " no existen asi que serán excluidos de la importancion, desea continuar de todos modos?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Servicios Talleria")) = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If
            If dtCabecera.Rows.Count > 0 Then

                ' The count shown comes from dtprueba, so it covers every row read from the sheet,
                ' including row 0 and rows skipped as already imported.
                If MsgBox("Fueron cargados " & CStr(dtprueba.Rows.Count) & " registros. Desea insertarlos ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Servicios LORRERIX") = MsgBoxResult.Yes Then
                    ' InsertarPlanilla receives the three tables, the currency code from
                    ' TextBox3.Tag, the user, both exchange rates, the company and the date text.
                    ' The text it returns is shown as a popup.
                    Principal.Mensaje(SentServicio.InsertarPlanilla(dtCabecera, dtDetalle, dtIndoor, TextBox3.Tag, Principal.UsuCodigo, TxtMoneda1.Text, TxtMoneda2.Text, Principal.EmpCodigo, Fecha1.Text), WinPopup1)
                Else
                    Exit Sub
                End If
            Else
                Principal.Mensaje("No hay registros.. que procesar.. verifique..", WinPopup1)
            End If


        Catch ex As Exception
            ' Any exception while reading rows or inserting ends the import with its message.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Shows mensaje_desplegar in the WinPopup1 popup with auto-hide and fading. The text "0" is
    ''' treated as nothing to show.
    ''' </summary>
    Private Sub Mensajes(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25

            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Defines the header table. Lin is a 1-based line number, and all other fields are stored as
    ''' strings.
    ''' </summary>
    Public Sub MakeDataTableCabecera()

        ' Create a new DataTable named Cabecera.
        dtCabecera = New DataTable("Cabecera")

        Dim column As DataColumn

        ' Create new DataColumn, set DataType, ColumnName 
        ' and add to DataTable
        column = New DataColumn("Lin", GetType(Long))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("CodServicio", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("CodTecnico", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("CodSucursal", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("CodOT", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("OT", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("FechaServicio", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("Conforme", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("FechaConforme", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("Certificacion", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("Contrato", GetType(String))
        dtCabecera.Columns.Add(column)

        column = New DataColumn("EmpInstaladora", GetType(String))
        dtCabecera.Columns.Add(column)

    End Sub
    ''' <summary>
    ''' Appends one header row from the current field values. The row is added first and then filled
    ''' through index Lin - 1. That index is its position because rows are only appended at the end
    ''' and the table was emptied at the start of the import. Example: with 3 rows present, the new
    ''' row gets Lin 4 and is filled at index 3.
    ''' </summary>
    Public Sub MakeDataSetCabecera()

        Dim row As DataRow
        Dim CntLinea As Integer = dtCabecera.Rows.Count + 1
        row = dtCabecera.NewRow
        row.Item("Lin") = CntLinea
        dtCabecera.Rows.Add(row)
        dtCabecera.Rows(CntLinea - 1)("CodServicio") = CodServicio
        dtCabecera.Rows(CntLinea - 1)("CodTecnico") = CodTecnico
        dtCabecera.Rows(CntLinea - 1)("CodOT") = CodOT
        dtCabecera.Rows(CntLinea - 1)("CodSucursal") = CodSucursal
        dtCabecera.Rows(CntLinea - 1)("OT") = OT
        dtCabecera.Rows(CntLinea - 1)("FechaServicio") = FechaServicio
        dtCabecera.Rows(CntLinea - 1)("Conforme") = Conforme
        dtCabecera.Rows(CntLinea - 1)("FechaConforme") = FechaConforme
        dtCabecera.Rows(CntLinea - 1)("Certificacion") = Certificacion
        dtCabecera.Rows(CntLinea - 1)("Contrato") = Contrato
        dtCabecera.Rows(CntLinea - 1)("EmpInstaladora") = EmpInstaladora


    End Sub
    ''' <summary>
    ''' Detail lines: one product per row with its quantity, linked to the header by CodServicio.
    ''' </summary>
    Public Sub MakeDataTableDetalle()

        dtDetalle = New DataTable("Detalle")

        Dim column As DataColumn
        
        column = New DataColumn("Lin", GetType(Long))
        dtDetalle.Columns.Add(column)

        column = New DataColumn("CodServicio", GetType(String))
        dtDetalle.Columns.Add(column)

        column = New DataColumn("CodProducto", GetType(String))
        dtDetalle.Columns.Add(column)

        column = New DataColumn("Cantidad", GetType(String))
        dtDetalle.Columns.Add(column)


    End Sub
    ''' <summary>
    ''' Adds one product line for the current column, using the CodProducto and CantidadProducto set
    ''' by LeerArchivo. When CodProducto, Deco and Smart are all zero there is nothing to record and
    ''' the call does nothing. For a serial column CodProducto is 0, so the line's product is
    ''' replaced by Deco or Smart, each serial is offered as an equipment row, and the quantity
    ''' becomes the number of serials. Both product fields are zeroed afterwards so the next column
    ''' starts clean.
    ''' </summary>
    Public Sub MakeDataSetDetalles()

        Dim row As DataRow
        Dim CntLinea As Integer = dtDetalle.Rows.Count + 1
        Dim CntLinIndoor As Integer
        If Not (CodProducto = 0 And CDbl(Deco) = 0 And CDbl(Smart) = 0) Then
            row = dtDetalle.NewRow
            row.Item("Lin") = CntLinea
            dtDetalle.Rows.Add(row)
            dtDetalle.Rows(CntLinea - 1)("CodServicio") = CodServicio
            dtDetalle.Rows(CntLinea - 1)("CodProducto") = CodProducto
            If Not (ESNDecoNuevo Is Nothing) Then
                ' After the loop, CntLinIndoor equals the list length: "S1/S2/S3" runs from 0 to 2
                ' and leaves 3. That becomes the quantity even when MakeDataSetIndoor skips a
                ' serial it cannot match.
                For CntLinIndoor = 0 To (ListaESNDecoNuevo.Length - 1)
                    Call MakeDataSetIndoor(ListaESNDecoNuevo(CntLinIndoor), Deco)
                Next
                dtDetalle.Rows(CntLinea - 1)("CodProducto") = Deco
                CantidadProducto = CntLinIndoor
                ' Clearing the string marks the list as used, so a later column in the same row
                ' does not add the same serials again.
                ESNDecoNuevo = Nothing
            End If
            If Not (ESNSmartNuevo Is Nothing) Then
                For CntLinIndoor = 0 To (ListaESNSmartNuevo.Length - 1)
                    Call MakeDataSetIndoor(ListaESNSmartNuevo(CntLinIndoor), Smart)
                Next
                dtDetalle.Rows(CntLinea - 1)("CodProducto") = Smart
                CantidadProducto = CntLinIndoor
                ESNSmartNuevo = Nothing
            End If

            dtDetalle.Rows(CntLinea - 1)("Cantidad") = CantidadProducto
            CodProducto = 0
            CantidadProducto = 0

        End If


    End Sub
    ''' <summary>
    ''' Equipment rows: one per serial number, with its product and the equipment code from Equipos.
    ''' </summary>
    Public Sub MakeDataTableIndoor()

        dtIndoor = New DataTable("Indoor")
        Dim column As DataColumn

        column = New DataColumn("Lin", GetType(Long))
        dtIndoor.Columns.Add(column)

        column = New DataColumn("CodServicio", GetType(String))
        dtIndoor.Columns.Add(column)

        column = New DataColumn("CodProducto", GetType(String))
        dtIndoor.Columns.Add(column)

        column = New DataColumn("ESN", GetType(String))
        dtIndoor.Columns.Add(column)

        column = New DataColumn("CodEquipo", GetType(String))
        dtIndoor.Columns.Add(column)

    End Sub

    ''' <summary>
    ''' Adds an equipment row only when Validar_NumCodigo matches equipment with this product code
    ''' and serial in the branch CodSucursal for the company; a serial that does not match adds
    ''' nothing. Single quotes in the serial are doubled to keep it inside the SQL literal. The
    ''' second lookup passes the serial inside the column argument and Codigo as the value. The row
    ''' index follows the same Lin - 1 pattern as the other tables.
    ''' </summary>
    Public Sub MakeDataSetIndoor(ByVal ESN As String, ByVal Codigo As Long)

        Dim row As DataRow
        Dim Contador As Integer = dtIndoor.Rows.Count + 1

        If Principal.funcion.Validar_NumCodigo("CodEquipo", "Equipos", "CodProducto = " & Codigo & " and ESN = '" & Replace(ESN, "'", "''") & "' AND CODSUCURSAL = " & CodSucursal & " AND CODEMPRESA = ", Principal.EmpCodigo) Then
            CodEquipo = Principal.funcion.Validar_Tabla("CodEquipo", "Equipos", "ESN = '" & Replace(ESN, "'", "''") & "' AND CODPRODUCTO", Codigo, Principal.EmpCodigo)

            row = dtIndoor.NewRow
            row.Item("Lin") = Contador
            dtIndoor.Rows.Add(row)
            dtIndoor.Rows(Contador - 1)("CodServicio") = CodServicio
            dtIndoor.Rows(Contador - 1)("CodProducto") = Codigo
            dtIndoor.Rows(Contador - 1)("ESN") = ESN
            dtIndoor.Rows(Contador - 1)("CodEquipo") = CodEquipo
        End If

    End Sub




    ''' <summary>
    ''' Enter (13) moves on to the sheet list. A character code of 0 is marked handled.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim keyascii As Short
        keyascii = Asc(e.KeyChar)
        If keyascii = 13 Then
            FlatComboBox1.Focus()
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub
    ''' <summary>
    ''' Enter moves focus to the accept button.
    ''' </summary>
    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim keyascii As Short
        keyascii = Asc(e.KeyChar)
        If keyascii = 13 Then
            cmdAceptar.Focus()
        End If
        If keyascii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' A path typed into TextBox1 is handled like one chosen in the dialog: the sheet list is
    ''' rebuilt from it when the box is left. Leaving the box empty only clears the list.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        directorio = TextBox1.Text
        FlatComboBox1.Items.Clear()
        If directorio <> "" Then
            LeerOtroT()
            Me.Refresh()
        End If
        FlatComboBox1.Focus()
    End Sub

    Private Sub PlanillaServicios_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Principal.AsignarEventos(Me)
        ' Limpiar runs before Configuraciones, so the currency lookup happens before the saved
        ' window state and colours are applied.
        Limpiar()
        Configuraciones()
    End Sub


    ''' <summary>
    ''' Resolves the currency number typed in TextBox3; cmdAceptar and the rate lookups then read
    ''' the currency code from TextBox3.Tag. When the box is left empty, the default currency is
    ''' filled in instead. That path loads decimals and rates itself, which is why this method exits
    ''' early.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.Validated
        Principal.Mensaje(Principal.funcion.validacion_codigo_tabla_dependiente(cmdAceptar, TextBox3, Label7, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", Principal.EmpCodigo))
        If TextBox3.Text = "" Then
            Call MonedaPredeterminada()
            Exit Sub
        End If
        Call DecimalMoneda()
        Call MonedaCotizacion()
    End Sub

    ''' <summary>
    ''' Fills TextBox3 from the first row of the default-currency table returned by Predeterminado,
    ''' then loads its decimals and rates. Any failure, such as an empty table, is caught without a
    ''' message, and Finally then warns when TextBox3 is still blank.
    ''' </summary>
    Private Sub MonedaPredeterminada()
        Try
            Dim dtMon As New DataTable

            dtMon = Principal.funcion.Predeterminado("CODMONEDA", "NUMMONEDA", "DESMONEDA", "MONEDA", Principal.EmpCodigo, "PRIORIDAD").Tables("Table")
            TextBox3.Tag = dtMon.Rows(0)("CODMONEDA")
            TextBox3.Text = dtMon.Rows(0)("NUMMONEDA")
            Label7.Text = dtMon.Rows(0)("DESMONEDA")
            Call DecimalMoneda()
            Call MonedaCotizacion()
        Catch
        Finally
            If TextBox3.Text = "" Then
                Principal.Mensaje("No existe una moneda predeterminada, por favor ingrese una")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' TxtMoneda1 and TxtMoneda2 show decimals only when the company setting allows them, while
    ''' canDecimales follows the chosen currency's own DECIMALES flag.
    ''' </summary>
    Private Sub DecimalMoneda()
        If Not (Principal.funcion.DecimalPrincipal(Principal.EmpCodigo)) Then
            TxtMoneda1.TxtMonedaDecimales = 0
            TxtMoneda2.TxtMonedaDecimales = 0
        Else
            TxtMoneda1.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
            TxtMoneda2.TxtMonedaDecimales = Principal.CANDECIMALESIMPORTE
        End If

        If Principal.funcion.Descripcion_Tabla("DECIMALES", "MONEDA", "CODMONEDA", TextBox3.Tag, Principal.EmpCodigo) = "0" Then
            canDecimales = 0
        Else
            canDecimales = Principal.CANDECIMALESIMPORTE
        End If

    End Sub

    ''' <summary>
    ''' Loads the two selling rates for the currency in TextBox3.Tag on the date in Fecha1 into
    ''' TxtMoneda1 and TxtMoneda2. When no rate row exists, the exception text is shown. Finally
    ''' warns when the first rate is blank or zero.
    ''' </summary>
    Private Sub MonedaCotizacion()

        Try
            Dim dtMon As New DataTable

            dtMon = Principal.funcion.Moneda_Cotizacion(Principal.EmpCodigo, TextBox3.Tag, Fecha1.FechaCadena).Tables("Table")
            TxtMoneda1.TextoSQL(dtMon.Rows(0)("COTIZACION1VENTA"))
            TxtMoneda2.TextoSQL(dtMon.Rows(0)("COTIZACION2VENTA"))


        Catch ex As Exception
            MsgBox(ex.ToString)
        Finally
            If TxtMoneda1.Text = "" OrElse TxtMoneda1.Text = 0 Then
                Principal.Mensaje("No existe una cotización cargada para la fecha " & Fecha1.FechaCadena & " , por favor ingrese una", WinPopup1)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Enter moves to the currency box, and '*' (42) shows the message that Fecha1 reports.
    ''' </summary>
    Private Sub Fecha1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Fecha1.KeyPress
        Dim keyascii As Short
        keyascii = Asc(e.KeyChar)

        If keyascii = 13 Then

            TextBox3.Focus()

        End If

        If keyascii = 42 Then
            Principal.Mensaje(Fecha1.Mensaje, WinPopup1)
        End If

    End Sub

    ''' <summary>
    ''' Up goes back to TxtMoneda1 and Down moves to TextBox3. Handled keeps the date control from
    ''' also acting on the key.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus() : e.Handled = True : Exit Sub
            Case Keys.Down
                TextBox3.Focus() : e.Handled = True : Exit Sub


        End Select

    End Sub

    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        ' Shows whatever message Fecha1 reports once its value is validated.
        Principal.Mensaje(Fecha1.Mensaje, WinPopup1)
    End Sub

    ''' <summary>
    ''' Enter moves to the file path box, following the field order date, currency, path, sheet,
    ''' accept.
    ''' </summary>
    Private Sub TextBox3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox3.KeyPress
        Dim keyascii As Short

        keyascii = Asc(e.KeyChar)

        If keyascii = 13 Then

            TextBox1.Focus()

        End If

        If keyascii = 0 Then e.Handled = True

    End Sub

    Private Sub BottomRightColor_ColorChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomRightColor.ColorChanged

    End Sub

    Private Sub Fecha1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fecha1.TextChanged

    End Sub
End Class
