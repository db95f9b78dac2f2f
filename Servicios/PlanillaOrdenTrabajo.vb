' Lets the user pick an Excel workbook and one of its sheets, imports the sheet's rows into the
' public table, and remembers the window state and gradient colours between sessions. Choosing a
' file, by dialog or by typing a path, opens the workbook through Excel automation and fills the
' sheet combo with the sheet names. Accepting passes the path and sheet to
' SentOrdenTrabajo.Importar. Each returned row is copied into shared string fields and appended
' only if its code is not already in the table and Principal.funcion.Validar_Tabla does not report
' it as present. On load the form reads its settings from the XML configuration beside the
' assembly, and on closing it writes them back.
Imports BandaAncha.Principal
Imports FuncionesSQL.FuncionesSql
Imports SentOTFennobex
Imports System.Threading
Imports vbWindowsUI
Imports vbWindowsUI.FlatComboBox
Imports LaMarvin.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.IO


Public Class PlanillaOrdenTrabajo

    ''' <summary>
    ''' Supplies the sheet rows through Importar; one instance serves every import made while the
    ''' form is open.
    ''' </summary>
    Private SentOrdenTrabajo As New SentOTFennobex.Orden
    ''' <summary>
    ''' Path of the chosen workbook, set by the file dialog or by the path box; it keeps its
    ''' previous value when the dialog is cancelled.
    ''' </summary>
    Private directorio As String = ""
    Private Archivos As OpenFileDialog
    ''' <summary>
    ''' Public so the imported rows stay reachable after the dialog closes with OK; its schema is
    ''' built by MakeTableOrdenTrabajo and it is emptied by Limpiar on load.
    ''' </summary>
    Public dtFennobex As New DataTable
    Private FormOrdenTrabajo As New OrdenTrabajo

    Public Orden As String

    ''' <summary>
    ''' Counts rows left out because Validar_Tabla reported their code; it is only ever incremented
    ''' here, so it accumulates across imports on the same form instance.
    ''' </summary>
    Public CONT As Int32

    ''' <summary>
    ''' Carry the current row's cells from LeerArchivo, which fills them column by column, to
    ''' MakeDataSetOrdenTrabajo, which reads them; uno is column 0 or a generated code, dos column
    ''' 1, and so on up to dieciseis for column 15.
    ''' </summary>
    Dim dos, uno, tres, cuatro, cinco, seis, siete, ocho, cero As String
    Dim nueve, diez, once, doce, trece, catorce, quince, dieciseis As String

    ''' <summary>
    ''' Colour names captured in ColorChanged and written back to the configuration in _Closing.
    ''' </summary>
    Dim Color1 As String
    Dim Color2 As String

    ''' <summary>
    ''' MakeTableOrdenTrabajo runs here, before Load, so the table and its columns exist when
    ''' Limpiar clears it and when rows are imported.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

        'Agregar cualquier instrucción de inicialización después de la llamada a InitializeComponent()
        MakeTableOrdenTrabajo()

    End Sub

    ''' <summary>
    ''' Repaints so the gradient shows the new colour at once, then keeps both colour names for
    ''' saving on close.
    ''' </summary>
    Private Sub ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TopLeftColor.ColorChanged, BottomRightColor.ColorChanged

        Me.Refresh()

        Color1 = Me.TopLeftColor.Color.Name.ToString
        Color2 = Me.BottomRightColor.Color.Name.ToString


    End Sub


    ''' <summary>
    ''' Fills the whole client area with a diagonal gradient from the top-left colour to the
    ''' bottom-right colour; a drawing error is swallowed and the brush is still disposed in
    ''' Finally.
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
    ''' The gradient is stretched across the client rectangle, so every pixel changes with the size
    ''' and the whole form must be repainted.
    ''' </summary>
    Private Sub _Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Reads ElriVo.xml from the assembly's folder. Under configuration/Usuario, an add entry
    ''' keyed by the form name sets the window state ("1" means maximized, anything else normal).
    ''' Keys with the form name plus Color1 or Color2 set the gradient colours by name.
    ''' </summary>
    Private Sub Configuraciones()

        Dim asmMiensamblado As System.Reflection.Assembly
        Dim strRutaDirectorio As String
        Dim strRuta As String

        asmMiensamblado = System.Reflection.Assembly.GetExecutingAssembly
        strRuta = asmMiensamblado.Location
        strRutaDirectorio = strRuta
        strRutaDirectorio = Path.GetDirectoryName(strRuta)

        ' The file is looked for beside the executing assembly; XmlDocument.Load throws if it is
        ' absent.
        Dim fic As New FileInfo(strRutaDirectorio & "\ElriVo.xml")

        ' Crear nuevo documento.
        Dim doc As New Xml.XmlDocument
        ' With no resolver, the parser does not fetch any external DTD or entity the file refers
        ' to.
        doc.XmlResolver = Nothing
        ' Cargamos el documento XML.
        doc.Load(fic.FullName)

        Dim nodeList As Xml.XmlNode

        ' Mostramos los nodos que cumplen la condición especificada.
        For Each nodeList In doc("configuration")("Usuario")
            If nodeList.Name = "add" Then
                If nodeList.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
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
    ''' Writes the current window state and colour names back into the existing add entries of
    ''' ElriVo.xml. Keys that are missing from the file are not created.
    ''' </summary>
    Private Sub _Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Dim asmMiensamblado As System.Reflection.Assembly
        Dim strRutaDirectorio As String
        Dim strRuta As String

        asmMiensamblado = System.Reflection.Assembly.GetExecutingAssembly
        strRuta = asmMiensamblado.Location
        strRutaDirectorio = strRuta
        strRutaDirectorio = Path.GetDirectoryName(strRuta)

        Dim fic As New FileInfo(strRutaDirectorio & "\ElriVo.xml")

        ' Crear nuevo documento.
        Dim doc As New Xml.XmlDocument
        doc.XmlResolver = Nothing
        ' Cargamos el documento XML.
        doc.Load(fic.FullName)

        Dim nodeList As Xml.XmlNode

        ' Mostramos los nodos que cumplen la condición especificada.
        For Each nodeList In doc("configuration")("Usuario")
            If nodeList.Name = "add" Then
                If nodeList.Attributes.GetNamedItem("key").Value = Me.Name.ToString Then
                    ' Maximized is stored as 1 and any other state as 0, matching what
                    ' Configuraciones reads back.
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
        doc.Save(fic.FullName)

    End Sub

    ''' <summary>
    ''' Closes the form when Escape, character code 27, is pressed.
    ''' </summary>
    Private Sub Salir(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 27 Then Me.Close()
    End Sub

    ''' <summary>
    ''' Resets the path, the sheet and the imported rows, then puts focus on the browse button,
    ''' ready for a new import.
    ''' </summary>
    Private Sub Limpiar()
        Me.TextBox1.Text = ""
        Me.FlatComboBox1.Text = ""
        Me.dtFennobex.Rows.Clear()
        Me.cmdUbicacion.Focus()

    End Sub


    Private Sub cmdUbicacion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUbicacion.Click

        ' directorio is tested below instead of the dialog result; on cancel it keeps its last
        ' value, so the last chosen workbook is listed again.
        SeleccionarDirectorio()
        ' Leerotro appends sheet names, so the list is cleared first to keep sheets of two
        ' workbooks from mixing.
        Me.FlatComboBox1.Items.Clear()
        Me.TextBox1.Text = directorio
        If directorio <> "" Then
            ' The sheet list is filled before focus moves to it.
            LeerOtroT()
            Me.Refresh()
        End If
        Me.FlatComboBox1.Focus()

    End Sub

    Private Sub LeerOtroT()
        Leerotro(directorio)
    End Sub

    ''' <summary>
    ''' Returns True and stores the chosen file name in directorio when the user confirms; the
    ''' filter offers .xls and .xlsx files.
    ''' </summary>
    Private Function SeleccionarDirectorio() As Boolean

        Archivos = New OpenFileDialog()

        Archivos.Title = "Seleccione el Archivo de origen...."

        Archivos.Filter = "Todos los Archivos de Microsoft Excel(*.xls)|*.xls|(*.xlsx)|*.xlsx"

        ' muestra el cuadro de dialogo

        If Archivos.ShowDialog() = System.Windows.Forms.DialogResult.OK Then

            directorio = Archivos.FileName

            Archivos.Dispose()

            Principal.MDI.Refresh()

            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Starts an Excel instance through late-bound COM, opens the workbook, adds each sheet name in
    ''' workbook order (sheets are indexed from 1), then quits Excel and selects the first name. Any
    ''' error jumps to the handler, which shows the message and quits Excel while ignoring further
    ''' errors.
    ''' </summary>
    Private Sub Leerotro(ByVal PathLibro As String)

        Me.Refresh()

        Dim xlApp As Object
        Dim xlHoja As Object

        On Error GoTo err_Leerotro

        xlApp = CreateObject("Excel.Application")

        With xlApp

            ' Keeps Excel from raising prompts that would block the automation calls.
            .DisplayAlerts = False
            .Workbooks.Open(PathLibro)
            Dim i As Integer

            For i = 1 To .Worksheets.Count
                xlHoja = .Sheets(i)
                xlHoja.Select()

                FlatComboBox1.Items.Add(xlHoja.Name)

            Next
        End With

        xlHoja = Nothing

        xlApp.Quit()

        xlHoja = Nothing
        xlApp = Nothing

        ' Selecting index 0 puts the first sheet's name into the combo text, which
        ' cmdAceptar_Click requires before importing.
        Me.FlatComboBox1.SelectedIndex = 0

        Exit Sub

err_Leerotro:

        MsgBox(Err.Description)
        On Error Resume Next
        xlApp.Quit()

        ' Release reference to Excel.
        xlHoja = Nothing
        xlApp = Nothing

    End Sub

    ''' <summary>
    ''' Lists sheet names the same way as Leerotro, but first checks with Dir that the file exists
    ''' and shows a critical message if it does not.
    ''' </summary>
    Private Sub LeerotroOriginal(ByVal PathLibro As String)
        Dim xlApp As Object
        Dim xlhoja As Object

        'verifica si existe el archivo
        If Len(Dir(PathLibro)) = 0 Then
            MsgBox("El archivo xls que especificó no existe. Verifique la ruta", MsgBoxStyle.Critical)
            Exit Sub
        End If

        Me.Refresh()

        'inicializa el objeto excel
        xlApp = CreateObject("Excel.Application")

        With xlApp
            .DisplayAlerts = False
            .Workbooks.Open(PathLibro)
            Dim i As Integer
            Me.Refresh()
            For i = 1 To .Worksheets.Count
                xlhoja = .Sheets(i)
                xlhoja.Select()

                FlatComboBox1.Items.Add(xlhoja.Name)

            Next

        End With

        xlApp.Quit()
        xlhoja = Nothing
        xlApp = Nothing

        Me.FlatComboBox1.SelectedIndex = 0
        Exit Sub

        'maneja los errores de conexión y selección
ErrorHandlerConn:
        MsgBox(Err.Description)
        On Error Resume Next
        xlApp.Quit()
        xlhoja = Nothing
        xlApp = Nothing
    End Sub

    ''' <summary>
    ''' Answering No only clears the path and sheet. Answering Yes requires both to be filled, runs
    ''' the import, then closes the dialog with OK.
    ''' </summary>
    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Dim stat As MsgBoxResult

        ' The user confirms the sheet layout before any row is read.
        stat = MsgBox("Verifico el orden de la planilla?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Ordenes de Trabajos")

        If stat = MsgBoxResult.Yes Then

            If Me.TextBox1.Text = "" Then
                Mensaje("Ingrese la Ubicación del Archivo", Nothing)
                Me.TextBox1.Focus()

            ElseIf Me.FlatComboBox1.Text = "" Then
                Mensaje("Ingrese el nombre de la Hoja de la Planilla", Nothing)
                Me.FlatComboBox1.Focus()

            Else

                ' The wait cursor covers the whole import, which can take long because each row
                ' may need a database check.
                Me.Cursor = Cursors.WaitCursor

                LeerArchivoT()

                Me.Cursor = Cursors.Default

                Me.TextBox1.Text = ""

                Me.FlatComboBox1.Items.Clear()

                ' A caller using ShowDialog sees OK only after the import has run.
                Me.DialogResult = Windows.Forms.DialogResult.OK

                Me.Close()

            End If
        Else

            Me.TextBox1.Text = ""
            Me.FlatComboBox1.Text = ""

            Exit Sub
        End If

    End Sub

    Private Sub cmdCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelar.Click
        Me.Close()
    End Sub

    Private Sub LeerArchivoT()

        LeerArchivo(Me.TextBox1.Text, Me.FlatComboBox1.Text, "")

    End Sub
    ''' <summary>
    ''' Imports the sheet rows and appends the new ones to the public table. Rows without a code get
    ''' one generated from the current maximum: if Principal.funcion.Maximo returns 120, the first
    ''' such row gets 121 and the next 122. A row is left out and counted in subTeste1 when its code
    ''' is already in the table or Validar_Tabla returns a positive count for it; a popup then
    ''' reports the totals.
    ''' </summary>
    Private Sub LeerArchivo(ByVal libro As String, _
                                ByVal hoja As String, _
                                ByVal rango As String)

        Dim subTeste1 As Integer = 0
        Dim subTeste2 As Integer = 0
        Dim dtGestionT As New DataTable
        Dim contO As Long
        Dim cantar As Integer

        ' Turns on the runtime check that throws when a control is touched from a thread other
        ' than the one that created it.
        CheckForIllegalCrossThreadCalls = True

        contO = Principal.funcion.Maximo("CODORDENTRABAJO", "ORDENTRABAJO")

        contO = contO + 1

        dtGestionT.Clear()

        dtGestionT = SentOrdenTrabajo.Importar(libro, hoja, rango)

        Try

            If dtGestionT.Rows.Count > 0 Then

                For i As Integer = 0 To dtGestionT.Rows.Count - 1

                    'Recorre el detalle según la columna 2

                    If i > 0 Then
                        If IsDBNull(dtGestionT.Rows(i).Item(1)) Then

                            Principal.correcto = 0
                            Exit For
                        Else
                            Principal.correcto = 1
                        End If
                    End If

                    ' contO advances only for rows without a code, so generated codes stay
                    ' consecutive even when rows with their own codes lie between them.
                    If IsDBNull(dtGestionT.Rows(i).Item(0)) Then
                        uno = CStr(contO)
                        contO = contO + 1
                    Else
                        uno = CStr(dtGestionT.Rows(i).Item(0))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(1)) Then
                        dos = ""
                    Else
                        dos = CStr(dtGestionT.Rows(i).Item(1))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(2)) Then
                        tres = ""
                    Else
                        tres = CStr(dtGestionT.Rows(i).Item(2))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(3)) Then
                        cuatro = ""
                    Else
                        cuatro = CStr(dtGestionT.Rows(i).Item(3))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(4)) Then
                        cinco = ""
                    Else
                        cinco = CStr(dtGestionT.Rows(i).Item(4))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(5)) Then
                        seis = ""
                    Else
                        seis = CStr(dtGestionT.Rows(i).Item(5))
                    End If
                    ' From column 6 on, except columns 10 and 11, an empty cell becomes a single
                    ' space rather than an empty string.
                    If IsDBNull(dtGestionT.Rows(i).Item(6)) Then
                        siete = " "
                    Else
                        siete = CStr(dtGestionT.Rows(i).Item(6))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(7)) Then
                        ocho = " "
                    Else
                        ocho = CStr(dtGestionT.Rows(i).Item(7))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(8)) Then
                        nueve = " "
                    Else
                        nueve = CStr(dtGestionT.Rows(i).Item(8))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(9)) Then
                        diez = " "
                    Else
                        diez = CStr(dtGestionT.Rows(i).Item(9))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(10)) Then
                        once = ""
                    Else
                        once = CStr(dtGestionT.Rows(i).Item(10))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(11)) Then
                        doce = ""
                    Else
                        doce = CStr(dtGestionT.Rows(i).Item(11))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(12)) Then
                        trece = " "
                    Else
                        trece = CStr(dtGestionT.Rows(i).Item(12))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(13)) Then
                        catorce = " "
                    Else
                        catorce = CStr(dtGestionT.Rows(i).Item(13))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(14)) Then
                        quince = " "
                    Else
                        quince = CStr(dtGestionT.Rows(i).Item(14))
                    End If
                    If IsDBNull(dtGestionT.Rows(i).Item(15)) Then
                        dieciseis = " "
                    Else
                        dieciseis = CStr(dtGestionT.Rows(i).Item(15))
                    End If

                    ' Reset for each row; the scan compares the code with every row added so far
                    ' and stops at the first match.
                    subTeste2 = 0
                    cantar = dtFennobex.Rows.Count

                    For K As Integer = 1 To cantar
                        If dtFennobex.Rows(K - 1).Item("CodOrdenTrabajo") = uno Then

                            subTeste2 = 1
                            Exit For

                        End If
                    Next
                    If subTeste2 = 1 Then
                        ' The code is already in the imported table, so the row is not added again.
                        subTeste1 = subTeste1 + 1
                    ElseIf Principal.funcion.Validar_Tabla("CODORDENTRABAJO", "ORDENTRABAJO", "NUMORDENTRABAJO", uno, CStr(Principal.EmpCodigo)) > 0 Then

                        ' Validar_Tabla, called with the code and Principal.EmpCodigo, found it,
                        ' so the row is left out and counted in both CONT and subTeste1.
                        CONT = CONT + 1
                        subTeste1 = subTeste1 + 1

                    Else

                        ' Appends a row built from the shared fields filled above.
                        Call MakeDataSetOrdenTrabajo()

                    End If

                Next

                ' The reported count is the table's total rows, not just the rows added by this
                ' import.
                If subTeste1 > 0 Then
                    Call Mensajes("Fueron cargados " & Me.dtFennobex.Rows.Count & " registros.. y  " & subTeste1 & " No fueron ingresados ")
                Else
                    Call Mensajes("Fueron cargados " & Me.dtFennobex.Rows.Count & " registros... ")
                End If
            Else
                Call Mensajes("No hay registros.. que procesar.. verifique..")
            End If
        Catch Ow As Exception

            ' Rows already appended before the failure stay in the table.
            MsgBox(Ow.ToString, MsgBoxStyle.Critical)

        End Try
    End Sub
    ''' <summary>
    ''' Configures WinPopup1 to show the text and hide itself automatically; the literal "0" is
    ''' treated as no message and shows nothing.
    ''' </summary>
    Private Sub Mensajes(ByVal mensaje_desplegar As String)

        If mensaje_desplegar <> "0" Then
            Me.WinPopup1.WinPopupTitulo = "ElriVo"
            Me.WinPopup1.WinPopupMensaje = mensaje_desplegar
            Me.WinPopup1.WinPopupAutoHide = True
            Me.WinPopup1.WinPopupGosthSpeed = 25
            Me.WinPopup1.WinPopupAutoShow = True
            Me.WinPopup1.WinPopupGosth = True
        End If

    End Sub

#Region "ORDEN TRABAJO"

    '' '' '' ''
    '' '' '' ''INICIO DE PROCEDIMIENTOS PARA CONTROL DE ORDEN DE TRABAJO
    '' '' '' ''
    Public Sub MakeTableOrdenTrabajo()
        ' Lin holds the 1-based row position as a 64-bit integer; every other column is a string.
        dtFennobex = New DataTable("dtFennobex")

        Dim Linea As New DataColumn("Lin", GetType(Int64))
        Dim CodigoOrdenTrabajo As New DataColumn("CodOrdenTrabajo", GetType(String))
        Dim NumeroOrdenTrabajo As New DataColumn("NumOrdenTrabajo", GetType(String))
        Dim FechaReclamo As New DataColumn("FechaReclamo", GetType(String))
        Dim Observacion As New DataColumn("Observacion", GetType(String))
        Dim TiposServicios As New DataColumn("TIPOSERVICIO", GetType(String))
        Dim Telefono As New DataColumn("Telefono", GetType(String))
        Dim Ciudad As New DataColumn("Ciudad", GetType(String))
        Dim Celda As New DataColumn("Celda", GetType(String))
        Dim Direccion As New DataColumn("Direccion", GetType(String))
        Dim NroCuenta As New DataColumn("NroCuenta", GetType(String))
        Dim NombreCliente As New DataColumn("NOMBRECLIENTE", GetType(String))
        Dim PlanCliente As New DataColumn("PLANCLIENTE", GetType(String))
        Dim Segmento As New DataColumn("Segmento", GetType(String))

        dtFennobex.Columns.Add(Linea)
        dtFennobex.Columns.Add(CodigoOrdenTrabajo)
        dtFennobex.Columns.Add(NumeroOrdenTrabajo)
        dtFennobex.Columns.Add(FechaReclamo)
        dtFennobex.Columns.Add(Observacion)
        dtFennobex.Columns.Add(TiposServicios)
        dtFennobex.Columns.Add(Telefono)
        dtFennobex.Columns.Add(Ciudad)
        dtFennobex.Columns.Add(Celda)
        dtFennobex.Columns.Add(Direccion)
        dtFennobex.Columns.Add(NroCuenta)
        dtFennobex.Columns.Add(NombreCliente)
        dtFennobex.Columns.Add(PlanCliente)
        dtFennobex.Columns.Add(Segmento)

    End Sub
    ''' <summary>
    ''' Lin is the new 1-based position, and the row is filled by index after Rows.Add, which works
    ''' because the new row is the last one: with three rows present, Lin becomes 4 and the values
    ''' go to index 3. Sheet column 3 goes to TIPOSERVICIO and column 4 to Observacion.
    ''' </summary>
    Public Sub MakeDataSetOrdenTrabajo()

        ' Make the data row

        Dim dRow As DataRow

        Dim existe As Integer

        existe = dtFennobex.Rows.Count + 1

        dRow = dtFennobex.NewRow

        dRow("Lin") = existe

        dtFennobex.Rows.Add(dRow)

        dtFennobex.Rows(existe - 1).Item("CodOrdenTrabajo") = uno
        dtFennobex.Rows(existe - 1).Item("NumOrdenTrabajo") = dos
        dtFennobex.Rows(existe - 1).Item("FechaReclamo") = tres
        dtFennobex.Rows(existe - 1).Item("Observacion") = cinco
        dtFennobex.Rows(existe - 1).Item("TIPOSERVICIO") = cuatro
        dtFennobex.Rows(existe - 1).Item("Telefono") = seis
        dtFennobex.Rows(existe - 1).Item("Ciudad") = siete
        dtFennobex.Rows(existe - 1).Item("Celda") = ocho
        dtFennobex.Rows(existe - 1).Item("Direccion") = nueve
        dtFennobex.Rows(existe - 1).Item("NroCuenta") = diez
        dtFennobex.Rows(existe - 1).Item("NOMBRECLIENTE") = once
        dtFennobex.Rows(existe - 1).Item("PlanCliente") = doce
        dtFennobex.Rows(existe - 1).Item("Segmento") = trece

    End Sub

#End Region


    ''' <summary>
    ''' Enter moves focus on to the sheet combo; a null character is marked handled.
    ''' </summary>
    Private Sub TextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Me.FlatComboBox1.Focus()
        End If
        If KeyAscii = 0 Then

            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Enter moves focus on to the accept button, completing the keyboard path from path box to
    ''' sheet to accept.
    ''' </summary>
    Private Sub FlatComboBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FlatComboBox1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            Me.cmdAceptar.Focus()
        End If
        If KeyAscii = 0 Then

            e.Handled = True

        End If

    End Sub

    ''' <summary>
    ''' Leaving the path box relists the sheets of the typed path, so a typed path works like a
    ''' browsed one; a bad path ends in Leerotro's error message.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated

        directorio = TextBox1.Text
        Me.FlatComboBox1.Items.Clear()
        If directorio <> "" Then
            LeerOtroT()
            Me.Refresh()
        End If
        Me.FlatComboBox1.Focus()

    End Sub
    ''' <summary>
    ''' Runs AsignarEventos on the form, clears the fields and focus, then applies the saved window
    ''' state and colours from the configuration.
    ''' </summary>
    Private Sub PlanillaOrdenTrabajo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call AsignarEventos(Me)
        Call Limpiar()

        Call Configuraciones()

    End Sub


End Class
