Imports System.Drawing.Drawing2D
Imports System.IO

''' <summary>
''' Import dialog of a Fennobex service sheet. The sheet names come from Excel, and Aceptar reads
''' the chosen sheet into the public dtFennobex, which the caller takes after ShowDialog returns.
''' </summary>
Public Class PlanillaServicioFennobex

    ''' <summary>
    ''' ServicioTel lives as long as the form and is used only by LeerArchivo, whose Importar call
    ''' turns the workbook path, sheet name and range into the DataTable that CargarPlanilla copies.
    ''' </summary>
    Private ServicioTel As New SentServicioFennobex.ServicioFennobex
    ''' <summary>
    ''' Despite its name, directorio holds the full path of the chosen file. It changes only when
    ''' the open dialog returns OK, so after a cancelled dialog it still holds the earlier path.
    ''' </summary>
    Private directorio As String = ""
    Private Archivos As OpenFileDialog
    ''' <summary>
    ''' MakeDataSetServicioFennobex assigns a new table here, so a reference taken before that call
    ''' keeps pointing at the old table. Callers should read this field after ShowDialog returns.
    ''' </summary>
    Public dtFennobex As New DataTable

    ''' <summary>
    ''' Color1 and Color2 hold the names of the two gradient colours. Only ColorChanged fills them,
    ''' and _Closing writes them into the Color1 and Color2 entries of ElriVo.xml.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    ''' <summary>
    ''' The columns of dtFennobex are built here, so the table exists with its schema before Load
    ''' calls Limpiar, which clears only rows.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier instrucción de inicialización después de la llamada a InitializeComponent()
        MakeDataSetServicioFennobex()

    End Sub

    ''' <summary>
    ''' Color.Name gives a known name such as "Red", or eight hex digits for a custom colour. That
    ''' text is what _Closing stores and Configuraciones later passes to ColorDesdeNombre.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged
        Me.Refresh()
        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString
    End Sub

    ''' <summary>
    ''' The whole client area is filled with a diagonal gradient instead of the default background.
    ''' The brush constructor throws on an empty rectangle, for example when the window is
    ''' minimized, and the empty Catch then just skips the fill.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim br As Brush
        Try
            br = New LinearGradientBrush(ClientRectangle, TopLeftColor.Color, BottomRightColor.Color, LinearGradientMode.ForwardDiagonal)
            e.Graphics.FillRectangle(br, ClientRectangle)
        Catch
        Finally
            If Not br Is Nothing Then
                br.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A gradient depends on the client size, so the whole form is repainted on every resize.
    ''' Otherwise only the newly exposed strips would be redrawn and the old gradient would stay in
    ''' the rest.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Window state and colours from the entries of ElriVo.xml keyed by the form name, as in the
    ''' other forms.
    ''' </summary>
    Private Sub Configuraciones()
        Dim strRutaDirectorio As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim fic As New FileInfo(strRutaDirectorio & "\ElriVo.xml")
        Dim doc As New Xml.XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities that the settings file
        ' might reference.
        doc.XmlResolver = Nothing
        doc.Load(fic.FullName)

        Dim nodeList As Xml.XmlNode
        ' Only add entries under configuration/Usuario are read. If ElriVo.xml is missing, Load
        ' throws, and the exception leaves the Load handler.
        For Each nodeList In doc("configuration")("Usuario")
            If nodeList.Name = "add" Then
                If nodeList.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Only the exact text "1" maximizes. "0", an empty value or any other text
                    ' leaves the form Normal.
                    If nodeList.Attributes.GetNamedItem("value").Value = "1" Then
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                    End If
                End If
                If nodeList.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    Me.TopLeftColor.Color = ColorDesdeNombre(nodeList.Attributes.GetNamedItem("value").Value.ToString)
                End If
                If nodeList.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    Me.BottomRightColor.Color = ColorDesdeNombre(nodeList.Attributes.GetNamedItem("value").Value.ToString)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the window state and colours back into the entries that ElriVo.xml already has.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim strRutaDirectorio As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim fic As New FileInfo(strRutaDirectorio & "\ElriVo.xml")
        Dim doc As New Xml.XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(fic.FullName)

        Dim nodeList As Xml.XmlNode
        For Each nodeList In doc("configuration")("Usuario")
            If nodeList.Name = "add" Then
                If nodeList.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    If Me.WindowState = FormWindowState.Maximized Then
                        nodeList.Attributes.GetNamedItem("value").Value = "1"
                    Else
                        nodeList.Attributes.GetNamedItem("value").Value = "0"
                    End If
                End If
                If nodeList.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color1" Then
                    nodeList.Attributes.GetNamedItem("value").Value = Color1
                End If
                If nodeList.Attributes.GetNamedItem("key").Value = Me.Name.ToString + "Color2" Then
                    nodeList.Attributes.GetNamedItem("value").Value = Color2
                End If
            End If
        Next
        ' Save rewrites the whole file from the document loaded above, so entries for other forms
        ' are written back as they were read.
        doc.Save(fic.FullName)
    End Sub

    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Character 27 is Escape; KeyPreview is on, so it is seen from any control.
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Rows are cleared but the columns are kept, so CargarPlanilla can add rows without rebuilding
    ''' the schema.
    ''' </summary>
    Private Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.FlatComboBox1.Text = ""
        Me.dtFennobex.Rows.Clear()
        Me.cmdUbicacion.Focus()
    End Sub

    Private Sub cmdUbicacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUbicacion.Click
        SeleccionarDirectorio()
        ' The list is emptied before reading, so it holds only the sheets of the newly chosen
        ' workbook. The return value of SeleccionarDirectorio is not used; the test on directorio
        ' decides, and a cancelled dialog re-reads the previously chosen file.
        Me.FlatComboBox1.Items.Clear()
        Me.TextBox1.Text = directorio
        If directorio <> "" Then
            Leerotro(directorio)
            Me.Refresh()
        End If
        Me.FlatComboBox1.Focus()
    End Sub

    Private Function SeleccionarDirectorio() As Boolean
        Archivos = New OpenFileDialog()
        Archivos.Title = "Seleccione el Archivo de origen...."
        ' The filter is made of description|pattern pairs. Here there are two, and the .xls entry
        ' comes first, so it is the one selected by default.
        Archivos.Filter = "Todos los Archivos de Microsoft Excel(*.xls)|*.xls|(*.xlsx)|*.xlsx"

        ' muestra el cuadro de dialogo
        If Archivos.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            directorio = Archivos.FileName
            Archivos.Dispose()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Fills the sheet list with the names of the workbook's sheets, read through Excel.
    ''' </summary>
    Private Sub Leerotro(ByVal PathLibro As String)
        ' Excel is reached late-bound through Object, so the project needs no Excel interop
        ' reference. Every member call is resolved at run time.
        Dim xlApp As Object
        Dim xlHoja As Object

        Me.Refresh()
        Try
            xlApp = CreateObject("Excel.Application")
            With xlApp
                ' With alerts off, the hidden Excel instance cannot stop on a prompt while the
                ' workbook is opened or closed.
                .DisplayAlerts = False
                .Workbooks.Open(PathLibro)
                Dim i As Integer
                ' Excel collections are 1-based.
                For i = 1 To .Worksheets.Count
                    xlHoja = .Sheets(i)
                    xlHoja.Select()
                    FlatComboBox1.Items.Add(xlHoja.Name)
                Next
            End With
            xlApp.Quit()
            ' Selecting index 0 puts the first sheet's name into FlatComboBox1.Text, so the
            ' empty-name check in cmdAceptar_Click passes unless the user clears it.
            Me.FlatComboBox1.SelectedIndex = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Servicios de Fennobex")
            If Not xlApp Is Nothing Then xlApp.Quit()
        End Try

        ' Release reference to Excel.
        xlHoja = Nothing
        xlApp = Nothing
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim stat As MsgBoxResult

        ' Yes goes on to validate and import. No clears the path and sheet text but keeps the
        ' dialog open.
        stat = MsgBox("Verifico el orden de la planilla?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Servicios de Fennobex")

        If stat = MsgBoxResult.Yes Then
            If Me.TextBox1.Text = "" Then
                Mensaje("Ingrese la Ubicación del Archivo", Nothing)
                Me.TextBox1.Focus()
            ElseIf Me.FlatComboBox1.Text = "" Then
                Mensaje("Ingrese el nombre de la Hoja de la Planilla", Nothing)
                Me.FlatComboBox1.Focus()
            Else
                Me.Cursor = Cursors.WaitCursor
                LeerArchivo(Me.TextBox1.Text, Me.FlatComboBox1.Text, "")
                Me.Cursor = Cursors.Default

                Me.TextBox1.Text = ""
                Me.FlatComboBox1.Items.Clear()
                ' DialogResult is set to OK before Close, so ShowDialog returns OK even when
                ' LeerArchivo added no rows. The caller then finds dtFennobex empty.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            End If
        Else
            Me.TextBox1.Text = ""
            Me.FlatComboBox1.Text = ""
        End If
    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        ' cmdCancelar carries DialogResult.Cancel, so the dialog returns Cancel.
        Me.Close()
    End Sub

    Private Sub LeerArchivo(ByVal libro As String, ByVal hoja As String, ByVal rango As String)
        Dim dtPlanilla As DataTable

        dtPlanilla = ServicioTel.Importar(libro, hoja, rango)
        ' Importar gives Nothing when the workbook is not found, after its own message.
        If Not dtPlanilla Is Nothing Then CargarPlanilla(dtPlanilla)
    End Sub

    ''' <summary>
    ''' The sheet's first row holds the column names Insertar reads: NumServicio, TipoSolicitud,
    ''' RESPONSABLE, NroCuenta, ESTADO, COSTOFIJO, Conformidad and FechaGestion. Each sheet row
    ''' becomes one line of dtFennobex; empty cells become "" (COSTOFIJO 0).
    ''' </summary>
    Private Sub CargarPlanilla(ByVal dtPlanilla As DataTable)
        Dim dRow As DataRow

        Try
            ' Lin continues from the rows already in dtFennobex: with 3 rows present, the first
            ' sheet row gets Lin 4. If a named column is missing, an ArgumentException reaches the
            ' Catch, and the rows added before it stay.
            For i As Integer = 0 To dtPlanilla.Rows.Count - 1
                dRow = dtFennobex.NewRow
                dRow("Lin") = dtFennobex.Rows.Count + 1
                ' The key is given by Insertar when the sheet is saved.
                dRow("CodServicioFennobex") = "0"
                dRow("NUMSERVICIO") = Celda(dtPlanilla.Rows(i), "NumServicio")
                dRow("TipoSolicitud") = Celda(dtPlanilla.Rows(i), "TipoSolicitud")
                dRow("NroCuenta") = Celda(dtPlanilla.Rows(i), "NroCuenta")
                ' COSTOFIJO goes into a Double column. A cell such as "12.5" is converted, while
                ' text that cannot become a Double throws, and the Catch ends the import at that
                ' row.
                If IsDBNull(dtPlanilla.Rows(i).Item("COSTOFIJO")) Then
                    dRow("COSTOFIJO") = 0
                Else
                    dRow("COSTOFIJO") = dtPlanilla.Rows(i).Item("COSTOFIJO")
                End If
                dRow("ESTADO") = Celda(dtPlanilla.Rows(i), "ESTADO")
                dRow("RESPONSABLE") = Celda(dtPlanilla.Rows(i), "RESPONSABLE")
                dRow("Conformidad") = Celda(dtPlanilla.Rows(i), "Conformidad")
                dRow("FechaGestion") = Celda(dtPlanilla.Rows(i), "FechaGestion")
                dtFennobex.Rows.Add(dRow)
            Next
        Catch Ow As Exception
            MsgBox(Ow.ToString, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' DBNull becomes "" and any other value goes through CStr, so 1234 becomes "1234" and a date
    ''' becomes text in the current culture's format. A column name missing from the row throws from
    ''' fila.Item.
    ''' </summary>
    Private Function Celda(ByVal fila As DataRow, ByVal columna As String) As String
        If IsDBNull(fila.Item(columna)) Then
            Return ""
        Else
            Return CStr(fila.Item(columna))
        End If
    End Function

    ''' <summary>
    ''' Builds the empty dtFennobex with the columns ServiciosFENNOBEX copies into its detail.
    ''' </summary>
    Public Sub MakeDataSetServicioFennobex()
        ' These column names are the keys CargarPlanilla writes to, so renaming one means changing
        ' both places. Lin is Int64, COSTOFIJO is Double and all the others are String.
        dtFennobex = New DataTable("dtFennobex")

        dtFennobex.Columns.Add(New DataColumn("Lin", GetType(Int64)))
        dtFennobex.Columns.Add(New DataColumn("CodServicioFennobex", GetType(String)))
        dtFennobex.Columns.Add(New DataColumn("NUMSERVICIO", GetType(String)))
        dtFennobex.Columns.Add(New DataColumn("TipoSolicitud", GetType(String)))
        dtFennobex.Columns.Add(New DataColumn("NroCuenta", GetType(String)))
        dtFennobex.Columns.Add(New DataColumn("COSTOFIJO", GetType(Double)))
        dtFennobex.Columns.Add(New DataColumn("ESTADO", GetType(String)))
        dtFennobex.Columns.Add(New DataColumn("RESPONSABLE", GetType(String)))
        dtFennobex.Columns.Add(New DataColumn("Conformidad", GetType(String)))
        dtFennobex.Columns.Add(New DataColumn("FechaGestion", GetType(String)))
    End Sub

    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        ' Enter (13) moves focus to the sheet list.
        If Asc(e.KeyChar) = 13 Then Me.FlatComboBox1.Focus()
    End Sub

    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        ' Enter (13) moves focus to the Aceptar button.
        If Asc(e.KeyChar) = 13 Then Me.cmdAceptar.Focus()
    End Sub

    ''' <summary>
    ''' AsignarEventos runs first and Limpiar resets the fields. Configuraciones comes last, so the
    ''' saved window state and colours are applied after the reset.
    ''' </summary>
    Private Sub PlanillaServicioFennobex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)
        Call Limpiar()
        Call Configuraciones()
    End Sub

End Class
