' Loads three in-memory tables on the service form (detail lines, materials and withdrawn
' equipment) for the record number in TextBox13, and builds the grid layouts that show them. Each
' loader fetches rows through SentServicio and copies every row, field by field, into the entry
' controls. It then calls a MakeDataset method that copies those same controls into a DataTable
' row, so the controls are the only path from query result to table. The loaders clear and append
' to dtDetalle, dtMaterial and dtEquiposRetirados but never create them; the MakeTable methods
' build them with the column names the loaders write. The MakeDataset methods share the class
' fields estadoDetalle, linea, i and newRow1, and each MakeStyle method's MappingName must equal
' its table's name for the grid to apply it.
Imports System.Data.SqlClient
Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form

    'Detalle
    Private Sub CargarDetalle()
        limpiarDetalle()


        ' Val reads only the leading number of TextBox13, so an empty or non-numeric box yields 0;
        ' the same value drives both queries in this method.
        dr = SentServicio.drDetalle(Val(TextBox13.Text))

        dtDetalle.Rows.Clear()

        Try


            Dim cantidadValor As Decimal
            Dim costodetalle As Decimal


            ' First pass: each reader row is pushed into the entry controls and handed to
            ' MakeDatasetIndoor, then the fields are cleared for the next row; any exception
            ' inside the loop is caught with no message and simply ends the pass.
            While dr.Read
                TextBox11.Text = dr.Item("CODIGOBARRA")
                TextBox11.Tag = dr.Item("CODPRODUCTO")
                TextBox8.Text = dr.Item("DESPRODUCTO")
                TextBox8.Tag = dr.Item("CODMONEDA")
                CODIGOLINEA.Text = dr.Item("CODLINEA")
                DecimalMonedaProducto()
                DecimalMoneda()
                TxtMoneda3.TextoSQL(dr.Item("CANTIDAD"))
                cantidadValor = CDec(TxtMoneda3.Text)
                TxtMoneda4.TextoSQL(dr.Item("COSTO"))
                TxtMoneda4.TextoSQL(CDec(dtDetalle.Rows(linea).Item("COSTO")))
                costodetalle = CDec(TxtMoneda4.Text)
                MakeDatasetIndoor()
                limpiarDetalle()
            End While
        Catch ex As Exception

        End Try
        ' Closed after the Try so the reader is released even when the loop stopped on a swallowed
        ' exception.
        dr.Close()

        MakeStyleIndoor()

        Dim dt As New DataTable

        ' Second pass over a DataTable, which holds all rows at once, so the reader above must
        ' already be closed and its data copied.
        dt = SentServicio.DsRecorrerDetalle(Val(TextBox13.Text))
        agregarNuevoDetalle()
        ' Discards whatever the first pass left in dtDetalle, so the table ends up holding only
        ' the rows of this query.
        dtDetalle.Rows.Clear()

        Dim totalLinea As Decimal
        Dim i As Integer
        Try
            ' Each row is written into exactly the controls MakeDatasetDetalle reads (TextBox11
            ' Tag and Text, TxtMoneda4 Tag and Text, TextBox8, TxtMoneda3, CODIGOLINEA), so the
            ' copies must come before the call; here the currency code goes to TxtMoneda4.Tag
            ' rather than TextBox8.Tag as in the first pass.
            For i = 0 To dt.Rows.Count - 1
                TextBox11.Tag = dt.Rows(i).Item("CODPRODUCTO")
                TextBox11.Text = dt.Rows(i).Item("CODIGOBARRA")
                TxtMoneda4.Tag = dt.Rows(i).Item("CODMONEDA")
                TextBox8.Text = dt.Rows(i).Item("DESPRODUCTO")
                TxtMoneda3.Text = dt.Rows(i).Item("CANTIDAD")
                TxtMoneda4.TextoSQL(dt.Rows(i).Item("COSTO"))
                CODIGOLINEA.Text = dt.Rows(i).Item("CODLINEA")
                DecimalMonedaProducto()
                ' Appends unless estadoDetalle is 2; with three rows already present the new row
                ' gets LIN 4 at index 3.
                MakeDatasetDetalle()
                agregarNuevoDetalle()
            Next
        Catch ex As Exception
            ' Shows the full exception text; rows added before the failure stay in dtDetalle and
            ' are still bound in Finally.
            MsgBox(ex.ToString)
        Finally
            dt.Dispose()
            ' The style is rebuilt on every load, which is why MakeStyleDetalle clears the grid's
            ' styles first.
            MakeStyleDetalle()
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                ' Puts the current cell on the last row's first column so the newest line is
                ' selected; with 5 rows that is row index 4, column 0.
                Dim pos As Integer = dtDetalle.Rows.Count - 1
                Dim cGrid2 As New DataGridCell(pos, 0)
                dgDetalle.CurrentCell = cGrid2
            Else
                ' With no rows the grid loses its styles and binding, so it shows nothing instead
                ' of a stale table.
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If

            agregarNuevoDetalle()
        End Try
        ' Leaves disabled the three boxes that receive CODIGOBARRA in the three loaders, whichever
        ' list was loaded.
        TextBox11.Enabled = False
        TextBox12.Enabled = False
        TextBox17.Enabled = False

    End Sub
    ''' <summary>
    ''' Loads the materials for the record in TextBox13 in a single pass over a DataTable, using
    ''' TextBox12, TxtMoneda6, TextBox9 and TxtMoneda5 as the buffer MakeDatasetMaterial reads;
    ''' materials carry no CODLINEA and no reader pass runs first.
    ''' </summary>
    Private Sub Cargarmaterial()

        Dim dt As New DataTable

        dt = SentServicio.DsRecorrerMaterial(Val(TextBox13.Text))
        AgregarNuevoMaterial()
        ' Cleared after AgregarNuevoMaterial and before the loop so the table holds only the rows
        ' of this query.
        dtMaterial.Rows.Clear()
        Try
            Dim i As Integer

            ' The controls are filled before DecimalMonedaProducto and MakeDatasetMaterial, so
            ' both see the current row's values.
            For i = 0 To dt.Rows.Count - 1


                TextBox12.Tag = dt.Rows(i).Item("CODPRODUCTO")
                TextBox12.Text = dt.Rows(i).Item("CODIGOBARRA")
                TxtMoneda6.Tag = dt.Rows(i).Item("CODMONEDA")
                TextBox9.Text = dt.Rows(i).Item("DESPRODUCTO")
                TxtMoneda5.Text = dt.Rows(i).Item("CANTIDAD")
                TxtMoneda6.TextoSQL(dt.Rows(i).Item("COSTO"))
                DecimalMonedaProducto()
                MakeDatasetMaterial()
                AgregarNuevoMaterial()

            Next
        Catch ex As Exception
            ' Rows appended before an exception remain and are bound in Finally.
            MsgBox(ex.ToString)
        Finally
            dt.Dispose()
            MakeStyleMaterial()
            If dtMaterial.Rows.Count <> 0 Then
                ' Bound anew, because Mono's DataGrid keeps the rows it counted before the table was refilled.
                DgMaterial.DataSource = Nothing
                DgMaterial.DataSource = dtMaterial
                Dim pos As Integer = dtMaterial.Rows.Count - 1
                Dim cGrid2 As New DataGridCell(pos, 0)
                ' Selects the last material row, e.g. index 2 when three rows were loaded.
                DgMaterial.CurrentCell = cGrid2

            Else
                DgMaterial.TableStyles.Clear()
                DgMaterial.DataSource = Nothing
            End If

            AgregarNuevoMaterial()
        End Try
    End Sub


    'Equipos Retirados
    Private Sub CargarDetalleRetirados()
        ' Mirrors CargarDetalle for withdrawn equipment, using TextBox17, TextBox15, TxtMoneda11
        ' and TxtMoneda12 as the buffer, and the shared CODIGOLINEA box.
        limpiarDetalleRetirados()


        dr = SentServicio.drDetalleRetirados(Val(TextBox13.Text))

        dtEquiposRetirados.Rows.Clear()

        Try


            Dim cantidadValor As Decimal
            Dim costodetalle As Decimal


            ' Exceptions inside this loop are caught silently and only stop the pass; the reader
            ' is closed after the Try.
            While dr.Read
                TextBox17.Text = dr.Item("CODIGOBARRA")
                TextBox17.Tag = dr.Item("CODPRODUCTO")
                TextBox15.Text = dr.Item("DESPRODUCTO")
                TextBox15.Tag = dr.Item("CODMONEDA")
                CODIGOLINEA.Text = dr.Item("CODLINEA")
                DecimalMonedaProducto()
                DecimalMoneda()
                TxtMoneda11.TextoSQL(dr.Item("CANTIDAD"))
                cantidadValor = CDec(TxtMoneda11.Text)
                TxtMoneda12.TextoSQL(dr.Item("COSTO"))
                TxtMoneda12.TextoSQL(CDec(dtEquiposRetirados.Rows(linea).Item("COSTO")))
                costodetalle = CDec(TxtMoneda12.Text)
                MakeDatasetIndoorRetirado()
                limpiarDetalleRetirados()
            End While
        Catch ex As Exception

        End Try
        dr.Close()

        MakeStyleIndoorRetirados()

        Dim dt As New DataTable

        ' Second pass; the table is cleared after the query so only its rows remain.
        dt = SentServicio.DsRecorrerDetalleRetirados(Val(TextBox13.Text))
        agregarNuevoDetalleRetirado()
        dtEquiposRetirados.Rows.Clear()

        Dim totalLinea As Decimal
        Dim i As Integer
        Try
            ' Fills the controls read by MakeDatasetDetalleRetirados before calling it; the
            ' currency code goes to TxtMoneda12.Tag.
            For i = 0 To dt.Rows.Count - 1
                TextBox17.Tag = dt.Rows(i).Item("CODPRODUCTO")
                TextBox17.Text = dt.Rows(i).Item("CODIGOBARRA")
                TxtMoneda12.Tag = dt.Rows(i).Item("CODMONEDA")
                TextBox15.Text = dt.Rows(i).Item("DESPRODUCTO")
                TxtMoneda11.Text = dt.Rows(i).Item("CANTIDAD")
                TxtMoneda12.TextoSQL(dt.Rows(i).Item("COSTO"))
                CODIGOLINEA.Text = dt.Rows(i).Item("CODLINEA")
                DecimalMonedaProducto()
                ' MakeDatasetDetalleRetirados checks the same estadoDetalle and linea as the
                ' detail table, so an edit pending on either table decides which branch runs here.
                MakeDatasetDetalleRetirados()
                agregarNuevoDetalleRetirado()
            Next
        Catch ex As Exception
            ' Rows added before a failure stay in dtEquiposRetirados and are bound in Finally.
            MsgBox(ex.ToString)
        Finally
            dt.Dispose()
            MakeStyleDetalleRetirados()
            If dtEquiposRetirados.Rows.Count <> 0 Then
                ' Bound anew, because Mono's DataGrid keeps the rows it counted before the table was refilled.
                DGEquiposRetirados.DataSource = Nothing
                DGEquiposRetirados.DataSource = dtEquiposRetirados
                Dim pos As Integer = dtEquiposRetirados.Rows.Count - 1
                Dim cGrid2 As New DataGridCell(pos, 0)

                ' Selects the last row so the newest withdrawn item is current.
                DGEquiposRetirados.CurrentCell = cGrid2
            Else
                DGEquiposRetirados.TableStyles.Clear()
                DGEquiposRetirados.DataSource = Nothing
            End If

            agregarNuevoDetalleRetirado()
        End Try
        ' Same three boxes CargarDetalle disables, set in a different order with the same result.
        TextBox17.Enabled = False
        TextBox12.Enabled = False
        TextBox11.Enabled = False
    End Sub

    ''' <summary>
    ''' Creates a new dtDetalle, replacing any earlier table; the name must stay "dtDetalle" to
    ''' match MakeStyleDetalle's MappingName. COSTO and CANTIDAD are strings because they receive
    ''' the Text of the TxtMoneda controls, while CODMONEDA is Int64, so the Tag assigned to it is
    ''' converted on assignment and a value that cannot convert raises an error.
    ''' </summary>
    Private Sub MakeTableDetalle()
        dtDetalle = New DataTable("dtDetalle")
        dtDetalle.Clear()
        Dim linea As New DataColumn("LIN", GetType(System.Int64))
        'codItem
        Dim codProducto As New DataColumn("CODPRODUCTO", GetType(System.String))
        ' Named CodLinea, yet the MakeDataset methods write "CODLINEA"; it resolves because
        ' DataTable column lookup by name ignores case when no exact match exists.
        Dim codLinea As New DataColumn("CodLinea", GetType(System.String))
        'cod de barra
        Dim codigoProducto As New DataColumn("CODIGOBARRA", GetType(System.String))
        'moneda
        Dim CodMoneda As New DataColumn("CODMONEDA", GetType(System.Int64))
        Dim costo As New DataColumn("COSTO", GetType(System.String))

        Dim desProducto As New DataColumn("DESPRODUCTO", GetType(System.String))

        Dim canProducto As New DataColumn("CANTIDAD", GetType(System.String))

        ' Columns take the order they are added here, not the order declared; the grid shows only
        ' the styled columns (LIN, CODIGOBARRA, DESPRODUCTO, CANTIDAD, COSTO), so the code columns
        ' stay hidden.
        dtDetalle.Columns.Add(linea)
        dtDetalle.Columns.Add(codProducto)
        dtDetalle.Columns.Add(codLinea)
        dtDetalle.Columns.Add(codigoProducto)
        dtDetalle.Columns.Add(desProducto)
        dtDetalle.Columns.Add(CodMoneda)
        dtDetalle.Columns.Add(costo)
        dtDetalle.Columns.Add(canProducto)

    End Sub

    ''' <summary>
    ''' Same schema as dtDetalle; its name must equal the MappingName set in
    ''' MakeStyleDetalleRetirados.
    ''' </summary>
    Private Sub MakeTableRetirados()
        dtEquiposRetirados = New DataTable("dtEquiposRetirados")
        dtEquiposRetirados.Clear()
        Dim linea As New DataColumn("LIN", GetType(System.Int64))
        'codItem
        Dim codProducto As New DataColumn("CODPRODUCTO", GetType(System.String))
        Dim codLinea As New DataColumn("CodLinea", GetType(System.String))
        'cod de barra
        Dim codigoProducto As New DataColumn("CODIGOBARRA", GetType(System.String))
        'moneda
        Dim CodMoneda As New DataColumn("CODMONEDA", GetType(System.Int64))
        Dim costo As New DataColumn("COSTO", GetType(System.String))

        Dim desProducto As New DataColumn("DESPRODUCTO", GetType(System.String))

        Dim canProducto As New DataColumn("CANTIDAD", GetType(System.String))

        dtEquiposRetirados.Columns.Add(linea)
        dtEquiposRetirados.Columns.Add(codProducto)
        dtEquiposRetirados.Columns.Add(codLinea)
        dtEquiposRetirados.Columns.Add(codigoProducto)
        dtEquiposRetirados.Columns.Add(desProducto)
        dtEquiposRetirados.Columns.Add(CodMoneda)
        dtEquiposRetirados.Columns.Add(costo)
        dtEquiposRetirados.Columns.Add(canProducto)

    End Sub
    ''' <summary>
    ''' Like the detail tables but without CodLinea, and with CODPRODUCTO as Int64, so the Tag
    ''' copied into it must convert to a number.
    ''' </summary>
    Private Sub MakeTableMaterial()
        dtMaterial = New DataTable("dtmaterial")
        dtMaterial.Clear()

        Dim linea As New DataColumn("LIN", GetType(System.Int64))
        Dim codProducto As New DataColumn("CODPRODUCTO", GetType(System.Int64))

        Dim codigoProducto As New DataColumn("CODIGOBARRA", GetType(System.String))
        Dim CodMoneda As New DataColumn("CODMONEDA", GetType(System.Int64))

        Dim costo As New DataColumn("COSTO", GetType(System.String))
        Dim description As New DataColumn("DESPRODUCTO", GetType(System.String))
        Dim canProducto As New DataColumn("CANTIDAD", GetType(System.String))

        dtMaterial.Columns.Add(linea)
        dtMaterial.Columns.Add(codProducto)
        dtMaterial.Columns.Add(codigoProducto)
        dtMaterial.Columns.Add(description)
        dtMaterial.Columns.Add(CodMoneda)
        dtMaterial.Columns.Add(costo)
        dtMaterial.Columns.Add(canProducto)

    End Sub
    'Detalles
    Private Sub MakeDatasetDetalle()

        ' With estadoDetalle 2 the row at linea - 1 is overwritten, linea being 1-based like LIN
        ' (linea 3 edits index 2); both fields then reset to 0 so the next call appends. Otherwise
        ' a row numbered Rows.Count + 1 is added and filled at index i - 1, where i and newRow1
        ' are class fields, not locals.
        If estadoDetalle = 2 Then ' 2 = editar

            dtDetalle.Rows(linea - 1).Item("CODPRODUCTO") = TextBox11.Tag
            dtDetalle.Rows(linea - 1).Item("CODIGOBARRA") = TextBox11.Text
            dtDetalle.Rows(linea - 1).Item("CODMONEDA") = TxtMoneda4.Tag
            dtDetalle.Rows(linea - 1).Item("DESPRODUCTO") = TextBox8.Text
            dtDetalle.Rows(linea - 1).Item("COSTO") = TxtMoneda4.Text
            dtDetalle.Rows(linea - 1).Item("CANTIDAD") = TxtMoneda3.Text
            dtDetalle.Rows(linea - 1).Item("CODLINEA") = CODIGOLINEA.Text
            linea = 0
            estadoDetalle = 0


        Else
            i = dtDetalle.Rows.Count + 1
            newRow1 = dtDetalle.NewRow

            ' LIN is set before Add, so a row never enters the table without its number.
            newRow1("LIN") = i
            dtDetalle.Rows.Add(newRow1)

            dtDetalle.Rows(i - 1).Item("CODPRODUCTO") = TextBox11.Tag
            dtDetalle.Rows(i - 1).Item("CODIGOBARRA") = TextBox11.Text
            dtDetalle.Rows(i - 1).Item("CODMONEDA") = TxtMoneda4.Tag
            dtDetalle.Rows(i - 1).Item("DESPRODUCTO") = TextBox8.Text
            dtDetalle.Rows(i - 1).Item("COSTO") = TxtMoneda4.Text
            dtDetalle.Rows(i - 1).Item("CANTIDAD") = TxtMoneda3.Text
            dtDetalle.Rows(i - 1).Item("CODLINEA") = CODIGOLINEA.Text
        End If
    End Sub

    'Equipos Retirados
    Private Sub MakeDatasetDetalleRetirados()

        ' Same edit and append rules as MakeDatasetDetalle, on dtEquiposRetirados; the shared
        ' estadoDetalle is reset here too after an edit.
        If estadoDetalle = 2 Then ' 2 = editar

            dtEquiposRetirados.Rows(linea - 1).Item("CODPRODUCTO") = TextBox17.Tag
            dtEquiposRetirados.Rows(linea - 1).Item("CODIGOBARRA") = TextBox17.Text
            dtEquiposRetirados.Rows(linea - 1).Item("CODMONEDA") = TxtMoneda12.Tag
            dtEquiposRetirados.Rows(linea - 1).Item("DESPRODUCTO") = TextBox15.Text
            dtEquiposRetirados.Rows(linea - 1).Item("COSTO") = TxtMoneda12.Text
            dtEquiposRetirados.Rows(linea - 1).Item("CANTIDAD") = TxtMoneda11.Text
            dtEquiposRetirados.Rows(linea - 1).Item("CODLINEA") = CODIGOLINEA.Text
            linea = 0
            estadoDetalle = 0


        Else
            i = dtEquiposRetirados.Rows.Count + 1
            newRow1 = dtEquiposRetirados.NewRow

            newRow1("LIN") = i
            dtEquiposRetirados.Rows.Add(newRow1)

            dtEquiposRetirados.Rows(i - 1).Item("CODPRODUCTO") = TextBox17.Tag
            dtEquiposRetirados.Rows(i - 1).Item("CODIGOBARRA") = TextBox17.Text
            dtEquiposRetirados.Rows(i - 1).Item("CODMONEDA") = TxtMoneda12.Tag
            dtEquiposRetirados.Rows(i - 1).Item("DESPRODUCTO") = TextBox15.Text
            dtEquiposRetirados.Rows(i - 1).Item("COSTO") = TxtMoneda12.Text
            dtEquiposRetirados.Rows(i - 1).Item("CANTIDAD") = TxtMoneda11.Text
            dtEquiposRetirados.Rows(i - 1).Item("CODLINEA") = CODIGOLINEA.Text
        End If
    End Sub

    ''' <summary>
    ''' Same edit and append logic on dtDetalle, but product code and barcode come from TextBox17
    ''' while currency, description, cost and quantity come from the detail controls TxtMoneda4,
    ''' TextBox8 and TxtMoneda3.
    ''' </summary>
    Private Sub MakeDatasetRetirados()

        If estadoDetalle = 2 Then ' 2 = editar

            dtDetalle.Rows(linea - 1).Item("CODPRODUCTO") = TextBox17.Tag
            dtDetalle.Rows(linea - 1).Item("CODIGOBARRA") = TextBox17.Text
            dtDetalle.Rows(linea - 1).Item("CODMONEDA") = TxtMoneda4.Tag
            dtDetalle.Rows(linea - 1).Item("DESPRODUCTO") = TextBox8.Text
            dtDetalle.Rows(linea - 1).Item("COSTO") = TxtMoneda4.Text
            dtDetalle.Rows(linea - 1).Item("CANTIDAD") = TxtMoneda3.Text
            dtDetalle.Rows(linea - 1).Item("CODLINEA") = CODIGOLINEA.Text
            linea = 0
            estadoDetalle = 0


        Else
            i = dtDetalle.Rows.Count + 1
            newRow1 = dtDetalle.NewRow

            newRow1("LIN") = i
            dtDetalle.Rows.Add(newRow1)

            dtDetalle.Rows(i - 1).Item("CODPRODUCTO") = TextBox17.Tag
            dtDetalle.Rows(i - 1).Item("CODIGOBARRA") = TextBox17.Text
            dtDetalle.Rows(i - 1).Item("CODMONEDA") = TxtMoneda4.Tag
            dtDetalle.Rows(i - 1).Item("DESPRODUCTO") = TextBox8.Text
            dtDetalle.Rows(i - 1).Item("COSTO") = TxtMoneda4.Text
            dtDetalle.Rows(i - 1).Item("CANTIDAD") = TxtMoneda3.Text
            dtDetalle.Rows(i - 1).Item("CODLINEA") = CODIGOLINEA.Text
        End If
    End Sub
    Private Sub MakeDatasetMaterial()
        ' Here linea is a 0-based index, unlike the detail tables: linea 2 edits the third row. No
        ' CODLINEA is written since dtMaterial has no such column.
        If estadoDetalle = 2 Then ' 2 = editar
            dtMaterial.Rows(linea).Item("CODPRODUCTO") = TextBox12.Tag
            dtMaterial.Rows(linea).Item("CODIGOBARRA") = TextBox12.Text
            dtMaterial.Rows(linea).Item("CODMONEDA") = TxtMoneda6.Tag
            dtMaterial.Rows(linea).Item("DESPRODUCTO") = TextBox9.Text
            dtMaterial.Rows(linea).Item("COSTO") = TxtMoneda6.Text
            dtMaterial.Rows(linea).Item("CANTIDAD") = TxtMoneda5.Text
            linea = 0
            estadoDetalle = 0
        Else
            ' Appends with LIN equal to the new row count, e.g. 1 for an empty table, and fills it
            ' at index i - 1.
            i = dtMaterial.Rows.Count + 1
            newRow1 = dtMaterial.NewRow

            newRow1("LIN") = i
            dtMaterial.Rows.Add(newRow1)

            dtMaterial.Rows(i - 1).Item("CODPRODUCTO") = TextBox12.Tag
            dtMaterial.Rows(i - 1).Item("CODIGOBARRA") = TextBox12.Text
            dtMaterial.Rows(i - 1).Item("CODMONEDA") = TxtMoneda6.Tag
            dtMaterial.Rows(i - 1).Item("COSTO") = TxtMoneda6.Text
            dtMaterial.Rows(i - 1).Item("DESPRODUCTO") = TextBox9.Text
            dtMaterial.Rows(i - 1).Item("CANTIDAD") = TxtMoneda5.Text
        End If
    End Sub
    ''' <summary>
    ''' Builds the read-only, unsortable layout for dgDetalle; it takes effect only while the bound
    ''' table is named dtDetalle.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim Style As New DataGridTableStyle
        Style.MappingName = "dtDetalle"
        Style.AlternatingBackColor = Color.LightGray
        ' With sorting off, the grid keeps the table's row order, which the LIN numbering follows.
        Style.AllowSorting = False
        Style.ReadOnly = True

        Dim textColumn As DataGridTextBoxColumn
        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "LIN"
        textColumn.HeaderText = "Nº"
        textColumn.Width = 42
        Style.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "CODIGOBARRA"
        textColumn.HeaderText = "Material"
        textColumn.Width = 95
        Style.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "DESPRODUCTO"
        textColumn.HeaderText = "Producto"
        ' The product column takes the form width minus 600 at call time and does not follow later
        ' resizes; a 1000-pixel form gives 400 px beside the 291 px of the fixed columns.
        textColumn.Width = Me.Width - 600
        Style.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "CANTIDAD"
        textColumn.HeaderText = "Cantidad"
        textColumn.Width = 72
        Style.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "COSTO"
        textColumn.HeaderText = "Costo"
        textColumn.Width = 82
        Style.GridColumnStyles.Add(textColumn)


        Style.SelectionBackColor = Color.LightCoral
        dgDetalle.ReadOnly = True
        ' Cleared before Add because the grid's style collection rejects a second style with the
        ' same MappingName, and this runs on every load.
        dgDetalle.TableStyles.Clear()

        dgDetalle.TableStyles.Add(Style)
    End Sub

    'Equipos Retirados
    Private Sub MakeStyleDetalleRetirados()
        ' Same layout as MakeStyleDetalle for DGEquiposRetirados; the MappingName must equal the
        ' name given in MakeTableRetirados.
        Dim Style As New DataGridTableStyle
        Style.MappingName = "dtEquiposRetirados"
        Style.AlternatingBackColor = Color.LightGray
        Style.AllowSorting = False
        Style.ReadOnly = True

        Dim textColumn As DataGridTextBoxColumn
        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "LIN"
        textColumn.HeaderText = "Nº"
        textColumn.Width = 42
        Style.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "CODIGOBARRA"
        textColumn.HeaderText = "Material"
        textColumn.Width = 95
        Style.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "DESPRODUCTO"
        textColumn.HeaderText = "Producto"
        ' Width is derived from the form width when called, as in the detail grid.
        textColumn.Width = Me.Width - 600
        Style.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "CANTIDAD"
        textColumn.HeaderText = "Cantidad"
        textColumn.Width = 72
        Style.GridColumnStyles.Add(textColumn)

        textColumn = New DataGridTextBoxColumn
        textColumn.MappingName = "COSTO"
        textColumn.HeaderText = "Costo"
        textColumn.Width = 82
        Style.GridColumnStyles.Add(textColumn)


        Style.SelectionBackColor = Color.LightCoral

        DGEquiposRetirados.ReadOnly = True
        ' Cleared first so repeated loads replace the style rather than adding a duplicate
        ' mapping.
        DGEquiposRetirados.TableStyles.Clear()
        DGEquiposRetirados.TableStyles.Add(Style)
    End Sub

End Class
