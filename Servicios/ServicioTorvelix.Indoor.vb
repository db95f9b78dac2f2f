' Keeps two serial-number lists for a service form: equipment added under the product in TextBox11
' (detIndoor, shown in dgIndoor) and removed equipment under the product in TextBox17
' (detIndoorRetirados, shown in DgIndoorRetirado). Each list is an in-memory DataTable, built the
' first time a row is added and restyled after every change. Adding a serial goes through
' CargarIndoor or CargarIndoorRetirado, which check the per-product count and reject duplicates,
' then MakeDatasetIndoor or MakeDatasetIndoorRetirado, which either overwrite the row at Linea_7
' or append a new numbered row. Linea_7 and EstadoDetalle7 are shared by the add and delete paths,
' so both lists rely on them. cmdmostrarIndoor opens Panel9 and locks the main inputs; Button6
' closes it, and for installations it also adds five fixed accessory products to dtDetalle.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports BD.BaseDato
Imports SentEmpresa.ClsEmpresa
Imports SentParametros
Imports SentPedidoMateriales
Imports System.Data.OleDb
Imports System.DateTime
Imports WinPopup
Imports CrystalDecisions.Windows.Forms


Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies one dtDetalle row into the removed-equipment inputs. linea is 1-based, so linea = 3
    ''' reads row index 2, and linea = 0 would raise an index error. MostrarPanel becomes True only
    ''' when the row's line code equals Principal.INDOOR.
    ''' </summary>
    Private Sub CargarLineaRetirados()

        TextBox17.Text = dtDetalle.Rows(linea - 1)("CodigoBarra")
        TextBox17.Tag = dtDetalle.Rows(linea - 1)("CodProducto")
        TextBox15.Text = dtDetalle.Rows(linea - 1)("DESPRODUCTO")
        CODIGOLINEA.Text = dtDetalle.Rows(linea - 1)("CodLinea")
        If CODIGOLINEA.Text = Principal.INDOOR Then
            MostrarPanel = True
        Else
            MostrarPanel = False
        End If
        ' Quantity and cost are converted to Decimal before they are shown, so a DBNull cell fails
        ' here instead of showing blank text.
        Dim Canti As Decimal = dtDetalle.Rows(linea - 1)("Cantidad")
        Dim Costo As Decimal = dtDetalle.Rows(linea - 1)("Costo")

        TxtMoneda11.Text = Canti
        TxtMoneda12.Text = Costo

        TxtMoneda12.TextoSQL(TxtMoneda4.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)

        TxtMoneda11.Focus()
        codSerieIndoorRet = ""
        estadoDetalle = 2

    End Sub

    Private Sub dgDetalle_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgDetalle.Scroll

    End Sub

    ''' <summary>
    ''' Focus moves off the scrolled grid: to cmdNuevo when saving is disabled, otherwise back to
    ''' the TextBox12 entry box.
    ''' </summary>
    Private Sub dgmaterial_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles DgMaterial.Scroll
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
        Else
            TextBox12.Focus()
        End If
    End Sub

#Region "MOSTRAR EVENTO BOTONES"

    ''' <summary>
    ''' Each pair in this region swaps images on hover: MouseMove on the first control hides it and
    ''' shows the second, and MouseLeave on the second restores the first.
    ''' </summary>
    Private Sub Volcar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        Volcar1.Visible = False
        Volcar2.Visible = True
    End Sub

    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True
        Volcar2.Visible = False
    End Sub

    Private Sub Borrar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        Borrar1.Visible = False
        Borrar2.Visible = True
    End Sub

    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True
        Borrar2.Visible = False
    End Sub

    Private Sub Volcar3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles VOLCAR3.MouseMove
        VOLCAR3.Visible = False
        Volcar4.Visible = True
    End Sub

    Private Sub Volcar4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar4.MouseLeave
        VOLCAR3.Visible = True
        Volcar4.Visible = False
    End Sub

    Private Sub Borrar3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar3.MouseMove
        Borrar3.Visible = False
        borrar4.Visible = True
    End Sub

    Private Sub Borrar4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles borrar4.MouseLeave
        Borrar3.Visible = True
        borrar4.Visible = False
    End Sub

#End Region

    ''' <summary>
    ''' Locks the header and detail inputs while the equipment panel is open. HabilitarPaneles
    ''' re-enables the same controls and also enables Panel9 and Panel5.
    ''' </summary>
    Private Sub DeshabilitarPaneles()

        TextBox1.Enabled = False
        TextBox2.Enabled = False
        TextBox3.Enabled = False
        TextBox4.Enabled = False
        TextBox5.Enabled = False
        Fecha1.Enabled = False
        Fecha2.Enabled = False
        TextBox6.Enabled = False
        TextBox7.Enabled = False
        TextBox8.Enabled = False
        TextBox9.Enabled = False
        TextBox10.Enabled = False
        TextBox11.Enabled = False
        TextBox12.Enabled = False
        TextBox17.Enabled = False
        TxtMoneda1.Enabled = False
        TxtMoneda2.Enabled = False
        TxtMoneda3.Enabled = False
        TxtMoneda4.Enabled = False
        TxtMoneda5.Enabled = False
        TxtMoneda6.Enabled = False
        dgDetalle.Enabled = False
        Panel2.Enabled = False
        cmdmostrarIndoor.Enabled = False
        Button5.Enabled = False
    End Sub

    ''' <summary>
    ''' Adds the serial typed in TextBox19 to detIndoor under the product in TextBox11.Tag. An empty
    ''' serial only returns focus. When not editing (EstadoDetalle7 = 0), the check counts rows for
    ''' this product through the view filter. For example, with CantidadAux = 3 and three rows
    ''' already present for the product, a fourth serial is refused.
    ''' </summary>
    Private Sub CargarIndoor()
        If TextBox19.Text.Trim.Length = 0 Then
            TextBox19.Focus()
        Else
            detIndoor.DefaultView.RowFilter = "CodProducto = " & TextBox11.Tag & ""
            Dim CantidadIndoor As Integer = detIndoor.DefaultView.Count
            If CantidadIndoor = CantidadAux And EstadoDetalle7 = 0 Then
                Principal.Mensaje("La cantidad de EQUIPO cargada no puede superar a la Cantidad de existencia...", WinPopup1)
                ' The filter is reset on every path because dgIndoor shows detIndoor's
                ' DefaultView, and a leftover filter would hide the other products' rows.
                detIndoor.DefaultView.RowFilter = ""
                TextBox19.Text = ""
                TextBox19.Focus()

            Else

                detIndoor.DefaultView.RowFilter = ""
                Dim i As Integer
                ' The duplicate check covers all rows, for any product, and compares TextBox19.Tag
                ' with CODSERIEINDOOR. The first match stops the add.
                For i = 0 To detIndoor.Rows.Count - 1
                    If TextBox19.Tag = detIndoor.Rows(i).Item("CodSerieIndoor") Then
                        Principal.Mensaje("EQUIPO ya fue cargado en el detalle...", WinPopup1)
                        TextBox19.Focus()
                        Exit Sub
                    End If
                Next

                ' Order matters: the row is written first, then the style is rebuilt and the table
                ' is bound. Only then can CurrentCell point at a row that exists.
                MakeDatasetIndoor()
                MakeStyleIndoor()
                dgIndoor.DataSource = detIndoor
                ' Moves the grid cursor to the last row. For example, after a third row is
                ' appended it points at index 2.
                Dim posUltimaFila As Integer = detIndoor.Rows.Count - 1
                Dim dataGridCell As New DataGridCell(posUltimaFila, 0)
                dgIndoor.CurrentCell = dataGridCell

                TextBox19.Text = ""
                TextBox19.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as CargarIndoor, applied to detIndoorRetirados with TextBox18 and TextBox17. Here
    ''' a duplicate is found by comparing the typed text with NUMSERIEINDOOR, not the Tag with
    ''' CODSERIEINDOOR.
    ''' </summary>
    Private Sub CargarIndoorRetirado()
        If TextBox18.Text.Trim.Length = 0 Then
            TextBox18.Focus()
        Else
            detIndoorRetirados.DefaultView.RowFilter = "CodProducto = " & TextBox17.Tag & ""
            Dim CantidadIndoor As Integer = detIndoorRetirados.DefaultView.Count
            If CantidadIndoor = CantidadAux And EstadoDetalle7 = 0 Then
                Principal.Mensaje("La cantidad de EQUIPO cargada no puede superar a la Cantidad de existencia...", WinPopup1)
                detIndoorRetirados.DefaultView.RowFilter = ""
                TextBox18.Text = ""
                TextBox18.Focus()

            Else

                detIndoorRetirados.DefaultView.RowFilter = ""
                Dim i As Integer
                For i = 0 To detIndoorRetirados.Rows.Count - 1
                    If TextBox18.Text = detIndoorRetirados.Rows(i).Item("NUMSERIEINDOOR") Then
                        Principal.Mensaje("EQUIPO ya fue cargado en el detalle...", WinPopup1)
                        TextBox18.Focus()
                        Exit Sub
                    End If
                Next

                MakeDatasetIndoorRetirado()
                MakeStyleIndoorRetirados()
                DgIndoorRetirado.DataSource = detIndoorRetirados
                Dim posUltimaFila As Integer = detIndoorRetirados.Rows.Count - 1
                Dim dataGridCell As New DataGridCell(posUltimaFila, 0)
                DgIndoorRetirado.CurrentCell = dataGridCell

                TextBox18.Text = ""
                TextBox18.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The table is rebuilt whenever it has no rows, which also replaces an existing empty table.
    ''' With EstadoDetalle7 = 2 the row at Linea_7 is overwritten and both markers return to 0;
    ''' otherwise a row is appended.
    ''' </summary>
    Private Sub MakeDatasetIndoor()
        If detIndoor.Rows.Count = 0 Then MakeTableIndoor()
        If EstadoDetalle7 = 2 Then
            ' CODPRODUCTO is assigned twice in this branch, so the value kept is TextBox11.Tag,
            ' written after the serial code.
            detIndoor.Rows(Linea_7 - 1)("CODPRODUCTO") = Panel9.Tag
            detIndoor.Rows(Linea_7 - 1)("CODSERIEINDOOR") = TextBox19.Tag
            detIndoor.Rows(Linea_7 - 1)("CODPRODUCTO") = TextBox11.Tag
            ' The description is looked up with Descripcion_Tabla, which receives the column, the
            ' table, the key column, the product code and Principal.EmpCodigo.
            detIndoor.Rows(Linea_7 - 1)("DESPRODUCTO") = Principal.funcion.Descripcion_Tabla("DESPRODUCTO", "PRODUCTOS", "CODPRODUCTO", TextBox11.Tag, Principal.EmpCodigo)
            detIndoor.Rows(Linea_7 - 1)("NUMSERIEINDOOR") = TextBox19.Text
            ' Each serial row stands for one unit. CANTIDAD is a String column, so the 1 is stored
            ' as text.
            detIndoor.Rows(Linea_7 - 1)("CANTIDAD") = 1
            Linea_7 = 0
            EstadoDetalle7 = 0
        Else
            Dim registro As DataRow
            ' id is taken before the add, so LIN equals the new row's 1-based position. For
            ' example, two existing rows give LIN 3 at index 2, and the fields are then written
            ' through that index.
            Dim id As Integer = detIndoor.Rows.Count + 1
            registro = detIndoor.NewRow
            'Paso la cantidad de lineas
            registro("LIN") = id
            detIndoor.Rows.Add(registro)
            detIndoor.Rows(id - 1)("CODPRODUCTO") = TextBox11.Tag
            detIndoor.Rows(id - 1)("CODSERIEINDOOR") = TextBox19.Tag
            detIndoor.Rows(id - 1)("DESPRODUCTO") = Principal.funcion.Descripcion_Tabla("DESPRODUCTO", "PRODUCTOS", "CODPRODUCTO", TextBox11.Tag, Principal.EmpCodigo)
            detIndoor.Rows(id - 1)("NUMSERIEINDOOR") = TextBox19.Text
            detIndoor.Rows(id - 1)("CANTIDAD") = 1
        End If
    End Sub

    ''' <summary>
    ''' Mirrors MakeDatasetIndoor for removed equipment, using Panel5, TextBox17 and TextBox18. In
    ''' the edit branch, the last CODPRODUCTO assignment (TextBox17.Tag) is the value kept.
    ''' </summary>
    Private Sub MakeDatasetIndoorRetirado()
        If detIndoorRetirados.Rows.Count = 0 Then MakeTableIndoorRetirados()

        If EstadoDetalle7 = 2 Then
            detIndoorRetirados.Rows(Linea_7 - 1)("CODPRODUCTO") = Panel5.Tag
            detIndoorRetirados.Rows(Linea_7 - 1)("CODSERIEINDOOR") = TextBox18.Tag
            detIndoorRetirados.Rows(Linea_7 - 1)("CODPRODUCTO") = TextBox17.Tag
            detIndoorRetirados.Rows(Linea_7 - 1)("DESPRODUCTO") = Principal.funcion.Descripcion_Tabla("DESPRODUCTO", "PRODUCTOS", "CODPRODUCTO", TextBox17.Tag, Principal.EmpCodigo)
            detIndoorRetirados.Rows(Linea_7 - 1)("NUMSERIEINDOOR") = TextBox18.Text
            detIndoorRetirados.Rows(Linea_7 - 1)("CANTIDAD") = 1
            Linea_7 = 0
            EstadoDetalle7 = 0
        Else
            Dim registro As DataRow
            Dim id As Integer = detIndoorRetirados.Rows.Count + 1
            registro = detIndoorRetirados.NewRow
            'Paso la cantidad de lineas
            registro("LIN") = id
            detIndoorRetirados.Rows.Add(registro)
            detIndoorRetirados.Rows(id - 1)("CODPRODUCTO") = TextBox17.Tag
            detIndoorRetirados.Rows(id - 1)("CODSERIEINDOOR") = TextBox18.Tag
            detIndoorRetirados.Rows(id - 1)("DESPRODUCTO") = Principal.funcion.Descripcion_Tabla("DESPRODUCTO", "PRODUCTOS", "CODPRODUCTO", TextBox17.Tag, Principal.EmpCodigo)
            detIndoorRetirados.Rows(id - 1)("NUMSERIEINDOOR") = TextBox18.Text
            detIndoorRetirados.Rows(id - 1)("CANTIDAD") = 1
        End If
    End Sub

    ''' <summary>
    ''' Creates a new detIndoor with six columns. The table name INDOOR must equal the MappingName
    ''' in MakeStyleIndoor, or the grid ignores that style. Column order in the table does not
    ''' matter for display, because the style sets the grid order.
    ''' </summary>
    Private Function MakeTableIndoor()

        detIndoor = New DataTable("INDOOR")

        Dim linea As DataColumn

        Dim codEquipoIndoor As DataColumn

        Dim codigo As DataColumn

        Dim numSerie As DataColumn

        Dim Cantidad As DataColumn

        Dim desProducto As DataColumn

        linea = New DataColumn("LIN", GetType(Int64))
        codEquipoIndoor = New DataColumn("CODSERIEINDOOR", GetType(String))
        codigo = New DataColumn("CODPRODUCTO", GetType(String))
        numSerie = New DataColumn("NUMSERIEINDOOR", GetType(String))
        desProducto = New DataColumn("DESPRODUCTO", GetType(String))
        Cantidad = New DataColumn("CANTIDAD", GetType(String))

        detIndoor.Columns.Add(linea)
        detIndoor.Columns.Add(codEquipoIndoor)
        detIndoor.Columns.Add(numSerie)
        detIndoor.Columns.Add(codigo)
        detIndoor.Columns.Add(desProducto)
        detIndoor.Columns.Add(Cantidad)

    End Function

    ''' <summary>
    ''' Same schema as MakeTableIndoor. The name INDOORRETIRADOS must match
    ''' MakeStyleIndoorRetirados.
    ''' </summary>
    Private Function MakeTableIndoorRetirados()

        detIndoorRetirados = New DataTable("INDOORRETIRADOS")

        Dim linea As DataColumn

        Dim codEquipoIndoor As DataColumn

        Dim codigo As DataColumn

        Dim numSerie As DataColumn

        Dim Cantidad As DataColumn

        Dim desProducto As DataColumn

        linea = New DataColumn("LIN", GetType(Int64))
        codEquipoIndoor = New DataColumn("CODSERIEINDOOR", GetType(String))
        codigo = New DataColumn("CODPRODUCTO", GetType(String))
        numSerie = New DataColumn("NUMSERIEINDOOR", GetType(String))
        desProducto = New DataColumn("DESPRODUCTO", GetType(String))
        Cantidad = New DataColumn("CANTIDAD", GetType(String))

        detIndoorRetirados.Columns.Add(linea)
        detIndoorRetirados.Columns.Add(codEquipoIndoor)
        detIndoorRetirados.Columns.Add(numSerie)
        detIndoorRetirados.Columns.Add(codigo)
        detIndoorRetirados.Columns.Add(desProducto)
        detIndoorRetirados.Columns.Add(Cantidad)

    End Function

    ''' <summary>
    ''' Builds a read-only style with sorting turned off, so grid rows stay in the order of
    ''' detIndoor.Rows. LIN numbering and the row lookups through Linea_7 both depend on that order.
    ''' </summary>
    Private Function MakeStyleIndoor()

        Dim dataGridTableStyle As New DataGridTableStyle
        dataGridTableStyle.MappingName = "INDOOR"
        dataGridTableStyle.AlternatingBackColor = Color.LightGray
        dataGridTableStyle.AllowSorting = False
        dataGridTableStyle.ReadOnly = True

        Dim col As New DataGridTextBoxColumn

        col.MappingName = "LIN"
        col.HeaderText = "Nº"
        col.Width = 50
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "CODPRODUCTO"
        col.HeaderText = "Código"
        ' False converts to 0, so the code columns get zero width: they stay in the data but are
        ' not visible.
        col.Width = False
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "CODSERIEINDOOR"
        col.HeaderText = "CodSerieIndoor"
        col.Width = False
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "NUMSERIEINDOOR"
        col.HeaderText = "Serie"
        col.Width = 107
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "DESPRODUCTO"
        col.HeaderText = "Descripción"
        col.Width = 269
        col.ReadOnly = True
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "CANTIDAD"
        col.HeaderText = "Cantidad"
        col.Width = 76
        dataGridTableStyle.GridColumnStyles.Add(col)

        dataGridTableStyle.SelectionBackColor = Color.PaleGreen
        dgIndoor.ReadOnly = True
        ' Existing styles are cleared before adding, because the style collection refuses a second
        ' style with the same MappingName. This function is called again after every add and every
        ' delete.
        dgIndoor.TableStyles.Clear()

        dgIndoor.TableStyles.Add(dataGridTableStyle)

    End Function

    ''' <summary>
    ''' Same layout as MakeStyleIndoor, mapped to INDOORRETIRADOS and applied to DgIndoorRetirado.
    ''' </summary>
    Private Function MakeStyleIndoorRetirados()

        Dim dataGridTableStyle As New DataGridTableStyle
        dataGridTableStyle.MappingName = "INDOORRETIRADOS"
        dataGridTableStyle.AlternatingBackColor = Color.LightGray
        dataGridTableStyle.AllowSorting = False
        dataGridTableStyle.ReadOnly = True

        Dim col As New DataGridTextBoxColumn

        col.MappingName = "LIN"
        col.HeaderText = "Nº"
        col.Width = 50
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "CODPRODUCTO"
        col.HeaderText = "Código"
        col.Width = False
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "CODSERIEINDOOR"
        col.HeaderText = "CodSerieIndoor"
        col.Width = False
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "NUMSERIEINDOOR"
        col.HeaderText = "Serie"
        col.Width = 107
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "DESPRODUCTO"
        col.HeaderText = "Descripción"
        col.Width = 269
        col.ReadOnly = True
        dataGridTableStyle.GridColumnStyles.Add(col)

        col = New DataGridTextBoxColumn
        col.MappingName = "CANTIDAD"
        col.HeaderText = "Cantidad"
        col.Width = 76
        dataGridTableStyle.GridColumnStyles.Add(col)

        dataGridTableStyle.SelectionBackColor = Color.PaleGreen
        DgIndoorRetirado.ReadOnly = True
        DgIndoorRetirado.TableStyles.Clear()

        DgIndoorRetirado.TableStyles.Add(dataGridTableStyle)

    End Function

    ''' <summary>
    ''' Makes the product and price entry boxes read-only, so they can still be focused and copied
    ''' but not edited. DesBloquearControles undoes exactly this set.
    ''' </summary>
    Private Sub BloquearControles()
        TextBox11.ReadOnly = True
        TextBox10.ReadOnly = True
        TextBox12.ReadOnly = True
        TxtMoneda3.ReadOnly = True
        TextBox17.ReadOnly = True

    End Sub

    Private Sub DesBloquearControles()
        TextBox11.ReadOnly = False
        TextBox10.ReadOnly = False
        TextBox12.ReadOnly = False
        TxtMoneda3.ReadOnly = False
        TextBox17.ReadOnly = False
    End Sub

    ''' <summary>
    ''' Re-enables the controls that DeshabilitarPaneles locked, and also Panel9 and Panel5.
    ''' </summary>
    Private Sub HabilitarPaneles()

        TextBox1.Enabled = True
        TextBox3.Enabled = True
        TextBox4.Enabled = True
        TextBox5.Enabled = True
        TextBox10.Enabled = True
        TextBox6.Enabled = True
        Fecha1.Enabled = True
        Fecha2.Enabled = True
        TextBox2.Enabled = True
        TextBox7.Enabled = True
        TextBox8.Enabled = True
        TextBox9.Enabled = True
        TextBox11.Enabled = True
        TextBox12.Enabled = True
        TextBox10.Enabled = True
        TextBox17.Enabled = True
        TxtMoneda1.Enabled = True
        TxtMoneda2.Enabled = True
        TxtMoneda3.Enabled = True
        TxtMoneda4.Enabled = True
        TxtMoneda5.Enabled = True
        TxtMoneda6.Enabled = True
        Panel2.Enabled = True
        Panel9.Enabled = True
        Panel5.Enabled = True

        dgDetalle.Enabled = True
        cmdmostrarIndoor.Enabled = True
        Button5.Enabled = True
    End Sub


    ''' <summary>
    ''' Closes the equipment panel. HabilitarPaneles runs before the branch, so the branch mostly
    ''' decides where focus lands: the product box when saving is enabled, otherwise cmdNuevo.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim i As Long
        Dim j As Long
        Dim ExisteLinea As Long = 0
        Panel9.Visible = False
        HabilitarPaneles()
        If cmdGrabar.Enabled = True Then
            HabilitarPaneles()
            TextBox11.Focus()
        Else
            Panel2.Enabled = True
            cmdNuevo.Focus()
        End If
        cmdmostrarIndoor.Enabled = True

        ' An empty serial list does not block closing: Verificar_Series runs and a warning is
        ' shown, but the panel is already hidden.
        If detIndoor.Rows.Count = 0 Then
            Verificar_Series()
            Principal.Mensaje("Debe ingresar la serie del EQUIPO", WinPopup1)
        End If

        ' For installations, each of the five accessories is loaded into TextBox11 in turn. If
        ' dtDetalle already has that product, its quantity is increased; if not, txtFocus receives
        ' the marker text "linea" and the focus. limpiarDetalle clears the inputs before the next
        ' accessory.
        If INSTALACION = 1 Then

            For i = 0 To 4
                ExisteLinea = 0
                Select Case i
                    Case Is = 0
                        AsignarDetalle("TARJETA")
                    Case Is = 1
                        AsignarDetalle("HDMI")
                    Case Is = 2
                        AsignarDetalle("AUDIO/VIDEO")
                    Case Is = 3
                        AsignarDetalle("CONTROL")
                    Case Is = 4
                        AsignarDetalle("FUENTE")
                End Select
                ' When dtDetalle is empty the loop does not run, so ExisteLinea stays 0 and the
                ' txtFocus path is taken.
                For j = 0 To Val(dtDetalle.Rows.Count) - 1

                    If dtDetalle.Rows(j).Item("CODPRODUCTO") = TextBox11.Tag Then
                        ' Only the first matching row is increased, because of Exit For. For
                        ' example, CANTIDAD 2 with CantidadEXTRA 1 becomes 3.
                        dtDetalle.Rows(j)("CANTIDAD") = dtDetalle.Rows(j)("CANTIDAD") + CantidadEXTRA
                        ExisteLinea = 1
                        Exit For

                    End If
                Next
                If ExisteLinea = 0 Then
                    txtFocus.Text = "linea"
                    txtFocus.Focus()
                End If
                limpiarDetalle()
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Puts a fixed product code in TextBox11 for each accessory name, then calls
    ''' TextBox11_Validated directly with Nothing arguments. This runs the same lookup as manual
    ''' entry. An unknown name leaves TextBox11 unchanged.
    ''' </summary>
    Private Sub AsignarDetalle(ByVal Detalle As String)
        Select Case Detalle
            Case "TARJETA"

                TextBox11.Text = "110100028"
                TextBox11_Validated(Nothing, Nothing)
            Case "HDMI"

                TextBox11.Text = "10100045"
                TextBox11_Validated(Nothing, Nothing)
            Case "AUDIO/VIDEO"

                TextBox11.Text = "10100038"
                TextBox11_Validated(Nothing, Nothing)
            Case "CONTROL"

                TextBox11.Text = "110100107"
                TextBox11_Validated(Nothing, Nothing)
            Case "FUENTE"

                TextBox11.Text = "CABALIFUE"
                TextBox11_Validated(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' Same code table as AsignarDetalle, but it fills TextBox17 and runs TextBox17_Validated, for
    ''' removed equipment.
    ''' </summary>
    Private Sub AsignarDetalleRetirados(ByVal Detalle As String)
        Select Case Detalle
            Case "TARJETA"

                TextBox17.Text = "110100028"
                TextBox17_Validated(Nothing, Nothing)
            Case "HDMI"

                TextBox17.Text = "10100045"
                TextBox17_Validated(Nothing, Nothing)
            Case "AUDIO/VIDEO"

                TextBox17.Text = "10100038"
                TextBox17_Validated(Nothing, Nothing)
            Case "CONTROL"

                TextBox17.Text = "110100107"
                TextBox17_Validated(Nothing, Nothing)
            Case "FUENTE"

                TextBox17.Text = "CABALIFUE"
                TextBox17_Validated(Nothing, Nothing)
        End Select
    End Sub

    ''' <summary>
    ''' The main inputs are locked before Panel9 is shown and brought to the front, so only the
    ''' panel's controls accept input. TextBox19 is enabled here because DeshabilitarPaneles does
    ''' not cover it.
    ''' </summary>
    Private Sub cmdmostrarIndoor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdmostrarIndoor.Click
        DeshabilitarPaneles()
        Panel9.Visible = True
        Panel9.BringToFront()
        TextBox19.Enabled = True
        Button6.Focus()

    End Sub

    Private Sub EliminarIndoor()
        If Linea_7 <> 0 Then
            Dim MENSAJE = New frmMensaje
            MENSAJE.lblMensaje.Text = "Desea eliminar el Detalle " & detIndoor.Rows(Linea_7 - 1)("NUMSERIEINDOOR") & " "
            MENSAJE.ShowDialog()
            If MENSAJE.DialogResult = Windows.Forms.DialogResult.Yes Then

                Dim x As Integer
                Dim ds As New DataSet
                x = Linea_7 - 1
                detIndoor.Rows(x).Delete()
                EstadoDetalle7 = 1
                Linea_7 = 0
                For x = 0 To detIndoor.Rows.Count - 1
                    detIndoor.Rows(x)("LIN") = x + 1
                Next
                ' When the last row is gone, the grid is unbound and its styles are cleared.
                ' MakeStyleIndoor then adds the style back for the next add.
                If detIndoor.Rows.Count = 0 Then
                    dgIndoor.TableStyles.Clear()
                    dgIndoor.DataSource = Nothing

                End If
                MakeStyleIndoor()
                TextBox19.Text = ""
                TextBox19.Focus()
            Else
                ' Declining keeps the selected line in edit mode. The next CargarIndoor then skips
                ' the count check and overwrites row Linea_7 instead of appending.
                EstadoDetalle7 = 2
            End If
            ' Dispose is called because a form shown with ShowDialog is not disposed when it
            ' closes.
            MENSAJE.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as EliminarIndoor, applied to detIndoorRetirados, DgIndoorRetirado and TextBox18.
    ''' It uses the same Linea_7 and EstadoDetalle7 markers.
    ''' </summary>
    Private Sub EliminarIndoorRetirado()
        If Linea_7 <> 0 Then
            Dim MENSAJE = New frmMensaje
            MENSAJE.lblMensaje.Text = "Desea eliminar el Detalle " & detIndoorRetirados.Rows(Linea_7 - 1)("NUMSERIEINDOOR") & " "
            MENSAJE.ShowDialog()
            If MENSAJE.DialogResult = Windows.Forms.DialogResult.Yes Then

                Dim x As Integer
                Dim ds As New DataSet
                x = Linea_7 - 1
                detIndoorRetirados.Rows(x).Delete()
                EstadoDetalle7 = 1
                Linea_7 = 0
                For x = 0 To detIndoorRetirados.Rows.Count - 1
                    detIndoorRetirados.Rows(x)("LIN") = x + 1
                Next
                If detIndoorRetirados.Rows.Count = 0 Then
                    DgIndoorRetirado.TableStyles.Clear()
                    DgIndoorRetirado.DataSource = Nothing

                End If
                MakeStyleIndoorRetirados()
                TextBox18.Text = ""
                TextBox18.Focus()
            Else
                EstadoDetalle7 = 2
            End If
            MENSAJE.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The image buttons call the same routines as the keyboard flow, so deleting and adding keep
    ''' identical rules.
    ''' </summary>
    Private Sub pbEliminarIndoor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbEliminarIndoor.Click
        EliminarIndoor()
    End Sub

    Private Sub pbAgregarIndoor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAgregarIndoor.Click
        CargarIndoor()
    End Sub

#Region "Mover botones"

    ''' <summary>
    ''' Same hover swap as the region above, for the Nuevo image pair.
    ''' </summary>
    Private Sub Nuevo1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Nuevo1.MouseMove
        Nuevo1.Visible = False
        Nuevo2.Visible = True
    End Sub

    Private Sub Nuevo2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Nuevo2.MouseLeave
        Nuevo1.Visible = True
        Nuevo2.Visible = False
    End Sub

#End Region

End Class
