Imports System.Data.SqlClient
''' <summary>
''' The row chosen in BuscadoresGrilla: code, number and description, and the four extra columns
''' ("" when the search showed no such column).
''' </summary>
Public Structure parametros
    ''' <summary>
    ''' Filled from the CODIGO column with ToString, so a DBNull key comes back as "".
    ''' </summary>
    Public CodigoBuscar As String
    Public NumeroBuscar As String
    Public DescripcionBuscar As String
    ''' <summary>
    ''' Aceptar resets Campo1 to Campo4 to "" and fills each one only when its opCampo field is set.
    ''' </summary>
    Public Campo1 As String
    Public Campo2 As String
    Public Campo3 As String
    Public Campo4 As String
End Structure

''' <summary>
''' Lookup dialog of MdBuscador.Buscar_Tabla. The table (or join) and the code, number and
''' description columns come from Principal (NombretablaBus, CodigoBus, NumCodigoBus,
''' DescripcionBus); the condition and the extra columns from the fields below. The rows whose
''' description starts with the typed text are listed; the chosen one is left in
''' ResultadoBusqueda with DialogResult OK.
''' </summary>
Public Class BuscadoresGrilla
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the "Buscar" caption only when it is not empty.
    ''' </summary>
    Public Titulo_Buscador As String
    ''' <summary>
    ''' Condition ending in "CODEMPRESA = ", to which the company is added; "" means
    ''' "CODEMPRESA = ". Some callers end it in a "--" comment to cut off the company, so it is
    ''' the last thing on its line.
    ''' </summary>
    Public sentencia_where As String
    ''' <summary>
    ''' Both are inserted as written after "GROUP BY" and "HAVING", each on its own line; "" leaves
    ''' the clause out.
    ''' </summary>
    Public group_by As String
    Public having As String
    ''' <summary>
    ''' Each opCampo is a column expression selected AS CAMPO1 to CAMPO4; its opCampoText is the
    ''' grid header. An empty opCampo means neither a query column nor a grid column.
    ''' </summary>
    Public opCampo1 As String
    Public opCampo2 As String
    Public opCampo3 As String
    Public opCampo4 As String
    Public opCampo1Text As String
    Public opCampo2Text As String
    Public opCampo3Text As String
    Public opCampo4Text As String
    ''' <summary>
    ''' Pre-fills the search box when the form loads.
    ''' </summary>
    Public PrimerasPalabras As String
    Public ResultadoBusqueda As parametros

    Dim ser As New BD.ABD
    ''' <summary>
    ''' Cargar replaces this with a new table on every search, and Aceptar reads whichever table is
    ''' current.
    ''' </summary>
    Dim dtBusqueda As New DataTable("BUSQUEDA")

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents cmdAceptar As System.Windows.Forms.Button
    Friend WithEvents cmdCancelar As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.cmdAceptar = New System.Windows.Forms.Button()
        Me.cmdCancelar = New System.Windows.Forms.Button()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Descripción"
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.TextBox1.Location = New System.Drawing.Point(88, 8)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(520, 20)
        Me.TextBox1.TabIndex = 1
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowSorting = False
        Me.DataGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(8, 36)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.Size = New System.Drawing.Size(600, 300)
        Me.DataGrid1.TabIndex = 2
        '
        'cmdAceptar
        '
        Me.cmdAceptar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAceptar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdAceptar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdAceptar.Location = New System.Drawing.Point(416, 344)
        Me.cmdAceptar.Name = "cmdAceptar"
        Me.cmdAceptar.Size = New System.Drawing.Size(96, 23)
        Me.cmdAceptar.TabIndex = 3
        Me.cmdAceptar.Text = "&Aceptar"
        '
        'cmdCancelar
        '
        Me.cmdCancelar.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelar.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmdCancelar.ForeColor = System.Drawing.Color.SteelBlue
        Me.cmdCancelar.Location = New System.Drawing.Point(512, 344)
        Me.cmdCancelar.Name = "cmdCancelar"
        Me.cmdCancelar.Size = New System.Drawing.Size(96, 23)
        Me.cmdCancelar.TabIndex = 4
        Me.cmdCancelar.Text = "&Cancelar"
        '
        'BuscadoresGrilla
        '
        Me.AcceptButton = Me.cmdAceptar
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancelar
        Me.ClientSize = New System.Drawing.Size(616, 374)
        Me.Controls.Add(Me.cmdCancelar)
        Me.Controls.Add(Me.cmdAceptar)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.MinimizeBox = False
        Me.Name = "BuscadoresGrilla"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Buscar"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

    ''' <summary>
    ''' The grid style is set before the first load so the rows bind to the styled columns.
    ''' </summary>
    Private Sub _Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Titulo_Buscador <> "" Then Me.Text = Titulo_Buscador
        Estilo()
        ' A non-empty text reloads the grid through TextChanged.
        If PrimerasPalabras <> "" Then
            TextBox1.Text = PrimerasPalabras
        Else
            Cargar()
        End If
    End Sub

    ''' <summary>
    ''' MappingName "BUSQUEDA" matches the name of the table Cargar creates, so the style applies.
    ''' CODIGO has no column here and stays hidden, though it remains in the table for Aceptar.
    ''' </summary>
    Private Sub Estilo()
        Dim estilo As New DataGridTableStyle
        estilo.MappingName = "BUSQUEDA"
        estilo.AlternatingBackColor = Color.Wheat
        estilo.SelectionBackColor = Color.LightCoral
        Columna(estilo, "NUMERO", "Número", 90)
        Columna(estilo, "DESCRIPCION", "Descripción", 250)
        If opCampo1 <> "" Then Columna(estilo, "CAMPO1", opCampo1Text, 110)
        If opCampo2 <> "" Then Columna(estilo, "CAMPO2", opCampo2Text, 110)
        If opCampo3 <> "" Then Columna(estilo, "CAMPO3", opCampo3Text, 110)
        If opCampo4 <> "" Then Columna(estilo, "CAMPO4", opCampo4Text, 110)
        DataGrid1.TableStyles.Clear()
        DataGrid1.TableStyles.Add(estilo)
    End Sub

    Private Sub Columna(ByVal estilo As DataGridTableStyle, ByVal campo As String, ByVal titulo As String, ByVal ancho As Integer)
        Dim col As New DataGridTextBoxColumn
        col.MappingName = campo
        col.HeaderText = titulo
        col.Width = ancho
        col.ReadOnly = True
        estilo.GridColumnStyles.Add(col)
    End Sub

    ''' <summary>
    ''' Reads the rows again for the text typed. The text goes in as a parameter and ahead of the
    ''' caller's condition; the company ends that line, and the rest of the query follows on new
    ''' lines.
    ''' </summary>
    Private Sub Cargar()
        Dim sqlc As New SqlConnection
        Dim cmd As New SqlCommand
        Dim sql As String

        ' CodigoBus, NumCodigoBus, DescripcionBus and NombretablaBus are put into the SQL text as
        ' they stand.
        sql = "SELECT " & CodigoBus & " AS CODIGO, " & NumCodigoBus & " AS NUMERO, " & DescripcionBus & " AS DESCRIPCION"
        If opCampo1 <> "" Then sql = sql & ", " & opCampo1 & " AS CAMPO1"
        If opCampo2 <> "" Then sql = sql & ", " & opCampo2 & " AS CAMPO2"
        If opCampo3 <> "" Then sql = sql & ", " & opCampo3 & " AS CAMPO3"
        If opCampo4 <> "" Then sql = sql & ", " & opCampo4 & " AS CAMPO4"
        sql = sql & " FROM " & NombretablaBus & " WHERE "
        ' The search is a prefix match. Typing "tor" shows as "TOR" because the box uppercases,
        ' and @BUSCAR becomes "TOR%".
        If TextBox1.Text.Trim <> "" Then
            sql = sql & DescripcionBus & " LIKE @BUSCAR AND "
            cmd.Parameters.AddWithValue("@BUSCAR", TextBox1.Text.Trim & "%")
        End If
        ' With company 5, an empty condition gives "CODEMPRESA = 5". A condition "X = 1 -- " gives
        ' "X = 1 -- 5", which cuts only the company off, because the line break keeps GROUP BY and
        ' ORDER BY live.
        If sentencia_where = "" Then
            sql = sql & "CODEMPRESA = " & EmpCodigo & vbCrLf
        Else
            sql = sql & sentencia_where & EmpCodigo & vbCrLf
        End If
        If group_by <> "" Then sql = sql & "GROUP BY " & group_by & vbCrLf
        If having <> "" Then sql = sql & "HAVING " & having & vbCrLf
        sql = sql & "ORDER BY " & DescripcionBus

        ' A fresh table drops the rows and columns of the previous query, whose CAMPO columns may
        ' differ.
        dtBusqueda = New DataTable("BUSQUEDA")
        ser.Abrir(sqlc)
        Try
            cmd.Connection = sqlc
            cmd.CommandText = sql
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dtBusqueda)
        Catch ex As Exception
            ' On error the grid is still bound, and it shows the new empty table.
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            ser.Cerrar(sqlc)
        End Try
        DataGrid1.DataSource = dtBusqueda
    End Sub

    Private Sub Aceptar()
        ' With no rows nothing is chosen, and the dialog stays open.
        If dtBusqueda.Rows.Count = 0 Then Exit Sub
        ' Rows are indexed by the grid's current row. This lines up because AllowSorting is False,
        ' so the grid order is the table order.
        Dim fila As DataRow = dtBusqueda.Rows(DataGrid1.CurrentRowIndex)
        ResultadoBusqueda.CodigoBuscar = fila.Item("CODIGO").ToString
        ResultadoBusqueda.NumeroBuscar = fila.Item("NUMERO").ToString
        ResultadoBusqueda.DescripcionBuscar = fila.Item("DESCRIPCION").ToString
        ResultadoBusqueda.Campo1 = ""
        ResultadoBusqueda.Campo2 = ""
        ResultadoBusqueda.Campo3 = ""
        ResultadoBusqueda.Campo4 = ""
        ' The CAMPO columns exist only when their opCampo field is set; reading them otherwise
        ' would throw.
        If opCampo1 <> "" Then ResultadoBusqueda.Campo1 = fila.Item("CAMPO1").ToString
        If opCampo2 <> "" Then ResultadoBusqueda.Campo2 = fila.Item("CAMPO2").ToString
        If opCampo3 <> "" Then ResultadoBusqueda.Campo3 = fila.Item("CAMPO3").ToString
        If opCampo4 <> "" Then ResultadoBusqueda.Campo4 = fila.Item("CAMPO4").ToString
        ' Setting DialogResult closes the modal dialog with OK.
        Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Every change of text, including the pre-fill at load, runs the query again.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Cargar()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' The Down arrow moves the user into the grid. From there Enter fires cmdAceptar, the
        ' AcceptButton.
        If e.KeyCode = Keys.Down Then
            DataGrid1.Focus()
            e.Handled = True
        End If
    End Sub

    Private Sub cmdAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAceptar.Click
        Aceptar()
    End Sub

    ''' <summary>
    ''' A double-click accepts the grid's current row.
    ''' </summary>
    Private Sub DataGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.DoubleClick
        Aceptar()
    End Sub

End Class
