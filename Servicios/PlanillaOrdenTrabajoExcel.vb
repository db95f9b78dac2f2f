' Handles keyboard navigation, per-field code validation and a detail grid of rows fetched through
' OTFennobex for the form. Arrow keys move focus around a fixed ring of boxes and date controls,
' and Enter jumps ahead. A few boxes also drop any keystroke whose character is not in
' StringCadena. CargarDetalle rebuilds the shared dtDetalle table with MakeTableServicioFennobex,
' fills it from DsRecorrerFilas and binds it to dgdetalle. A click on the grid stores the row's
' Lin value in linea, and CargarLinea copies that row back into the edit controls. The two share
' state: CargarLinea relies on linea being a 1-based row number into the current dtDetalle.
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports LaMarvin.Windows.Forms
Imports Reportes

Partial Public Class PlanillaOrdenTrabajoExcel
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' A keystroke whose character is not in StringCadena is swallowed. Enter moves focus to
    ''' TextBox8. An asterisk (code 42) opens a lookup on TIPORECLAMO. Enter and the asterisk only
    ''' act if StringCadena contains them, because the filter runs first.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim KeyAscii As Int16 = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Zeroing KeyAscii marks the key as consumed. It also stops the asterisk test below
            ' from firing on the same key.
            If KeyAscii = 13 Then TextBox8.Focus() : KeyAscii = 0
            If KeyAscii = 42 Then
                Buscar_Tabla("TIPORECLAMO", "DESTIPORECLAMO", "CODTIPORECLAMO", "NUMTIPORECLAMO", "Buscar Reclamo", "", "", "", "", "", "", "", "", "", "", "", "")
                ' The three assignments belong to the single-line If. When the lookup leaves
                ' Campo_clave_tablas at zero, nothing is copied and the box keeps its previous
                ' Tag, Text and label.
                If Campo_clave_tablas <> 0 Then TextBox18.Tag = Campo_clave_tablas : TextBox18.Text = Campo_numero_tablas : Label32.Text = Campo_descripcion_tablas
                KeyAscii = 0
            End If
        End If
        ' Setting Handled keeps the character out of the box, so filtered and consumed keys never
        ' reach the text.
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Uses the same filter as TextBox18 but has no lookup. Enter jumps to TextBox14, one step past
    ''' TextBox13, which is where the Down arrow would go.
    ''' </summary>
    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim KeyAscii As Int16 = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox14.Focus() : KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter takes the same step as the Down arrow, to Fecha1.
    ''' </summary>
    Private Sub TextBox20_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox20.KeyPress
        Dim KeyAscii As Int16 = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then Fecha1.Focus() : KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Enter takes the same step as the Down arrow, to TextBox2.
    ''' </summary>
    Private Sub TextBox21_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox21.KeyPress
        Dim KeyAscii As Int16 = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = 13 Then TextBox2.Focus() : KeyAscii = 0
        End If
        If KeyAscii = 0 Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The Up/Down handlers form one ring of focus: TextBox16, TextBox5, TextBox1, TextBox21,
    ''' TextBox2, TextBox3, TextBox20, Fecha1, Fecha2, TextBox7, TextBox4, TextBox13, TextBox14,
    ''' TextBox15, TextBox18, TextBox8, TextBox12, TextBox11, TextBox10, TextBox9 and back to
    ''' TextBox16. If you change one target, change the opposite key on the neighbour too, or Up and
    ''' Down stop undoing each other.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox5.Focus() : e.Handled = True
            Case Keys.Down : TextBox21.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox21.Focus() : e.Handled = True
            Case Keys.Down : TextBox3.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox2.Focus() : e.Handled = True
            Case Keys.Down : TextBox20.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox20.Focus() : e.Handled = True
            Case Keys.Down : Fecha2.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Fecha1.Focus() : e.Handled = True
            Case Keys.Down : TextBox7.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : Fecha2.Focus() : e.Handled = True
            Case Keys.Down : TextBox4.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Down from here goes straight to TextBox13. TextBox19 and TextBox17 are reached only by
    ''' pressing Up from TextBox13, and Up from TextBox17 comes back here.
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox7.Focus() : e.Handled = True
            Case Keys.Down : TextBox13.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox16.Focus() : e.Handled = True
            Case Keys.Down : TextBox1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox8_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox8.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox18.Focus() : e.Handled = True
            Case Keys.Down : TextBox12.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox9_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox9.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox10.Focus() : e.Handled = True
            Case Keys.Down : TextBox16.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox11.Focus() : e.Handled = True
            Case Keys.Down : TextBox9.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox12.Focus() : e.Handled = True
            Case Keys.Down : TextBox10.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox8.Focus() : e.Handled = True
            Case Keys.Down : TextBox11.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox13_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox13.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox19.Focus() : e.Handled = True
            Case Keys.Down : TextBox14.Focus() : e.Handled = True
        End Select
    End Sub
    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox13.Focus() : e.Handled = True
            Case Keys.Down : TextBox15.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox15_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox15.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox14.Focus() : e.Handled = True
            Case Keys.Down : TextBox18.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox16_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox16.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox9.Focus() : e.Handled = True
            Case Keys.Down : TextBox5.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' This is a side branch of the ring. Up returns to TextBox4, and Down leads through TextBox19
    ''' back to TextBox13.
    ''' </summary>
    Private Sub TextBox17_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox4.Focus() : e.Handled = True
            Case Keys.Down : TextBox19.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox15.Focus() : e.Handled = True
            Case Keys.Down : TextBox8.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox19_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox19.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox17.Focus() : e.Handled = True
            Case Keys.Down : TextBox13.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox20_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox20.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox3.Focus() : e.Handled = True
            Case Keys.Down : Fecha1.Focus() : e.Handled = True
        End Select
    End Sub

    Private Sub TextBox21_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox21.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : TextBox1.Focus() : e.Handled = True
            Case Keys.Down : TextBox2.Focus() : e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Each Validated handler passes the same kind of arguments to
    ''' validacion_codigo_tabla_dependiente: the save button, the edited box, its label, four column
    ''' and table names, and EmpCodigo. The result is shown through Mensaje.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label13, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label2, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo), WinPopup1)
    End Sub

    ''' <summary>
    ''' The date controls carry their own Mensaje value, which is passed on unchanged.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, WinPopup1)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, WinPopup1)
    End Sub

    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label15, "CODTECNICO", "OTTECNICO", "DESTECNICO", " NUMTECNICO", EmpCodigo), WinPopup1)
    End Sub

    ''' <summary>
    ''' This field passes Nothing where the other fields pass WinPopup1.
    ''' </summary>
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label24, "CODSEGMENTO", "SEGMENTOCLIENTE", "DESSEGMENTO", "NUMSEGMENTO", EmpCodigo), Nothing)
    End Sub
    Private Sub TextBox8_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox8, Label23, "CODCELDA", "CELDAASIGNADA", "DESCELDA", "NUMCELDA", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox9_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox9, Label35, "CODPLANCLIENTE", "PLANCLIENTES", "DESPLANCLIENTE", "NUMPLANCLIENTE", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox16_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox16, Label29, "CODTIPOSERV", "TIPOSERVICIO", "DESTIPOSERV", "NUMTIPOSERV", EmpCodigo), WinPopup1)
    End Sub

    ''' <summary>
    ''' Runs the check on the same TIPORECLAMO table and Label32 that the asterisk lookup in
    ''' TextBox18_KeyPress fills.
    ''' </summary>
    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox18, Label32, "CODTIPORECLAMO", "TIPORECLAMO", "DESTIPORECLAMO", "NUMTIPORECLAMO", EmpCodigo), WinPopup1)
    End Sub


    ''' <summary>
    ''' Rebuilds dtDetalle from the rows DsRecorrerFilas returns for the numeric value of
    ''' TextBox3.Tag, then binds the table to dgdetalle. dtDetalle must already exist when this
    ''' runs, because its rows are cleared before MakeTableServicioFennobex replaces it with a fresh
    ''' empty table.
    ''' </summary>
    Private Sub CargarDetalle()
        Dim dRow As DataRow
        Dim dt As DataTable
        dt = New DataTable
        Me.Refresh()

        dt.Rows.Clear()
        ' Val turns the Tag into a number. CargarLinea fills that Tag with CodOrdenTrabajo. The
        ' returned table replaces the empty one created above.
        dt = OTFennobex.DsRecorrerFilas(Val(TextBox3.Tag))
        Me.Refresh()
        dtDetalle.Rows.Clear()
        MakeTableServicioFennobex()

        ' Each source row becomes one dtDetalle row whose Lin is its 1-based position, so three
        ' source rows give Lin 1, 2 and 3. The row is added before its fields are set, so index
        ' iNro - 1 points at the row just added. Every column named below must exist in the source
        ' table.
        For i As Integer = 0 To dt.Rows.Count - 1
            Dim iNro As Integer
            iNro = dtDetalle.Rows.Count + 1
            dRow = dtDetalle.NewRow
            dRow("Lin") = iNro
            dtDetalle.Rows.Add(dRow)
            dtDetalle.Rows(iNro - 1).Item("CodOrdenTrabajo") = dt.Rows(i).Item("CodOrdenTrabajo")
            dtDetalle.Rows(iNro - 1).Item("NumOrdenTrabajo") = dt.Rows(i).Item("NumOrdenTrabajo")
            dtDetalle.Rows(iNro - 1).Item("FechaContacto") = dt.Rows(i).Item("FechaContacto")
            dtDetalle.Rows(iNro - 1).Item("FechaReclamo") = dt.Rows(i).Item("FechaReclamo")
            dtDetalle.Rows(iNro - 1).Item("Observacion") = dt.Rows(i).Item("Observacion")
            dtDetalle.Rows(iNro - 1).Item("TIPOSERVICIO") = dt.Rows(i).Item("TIPOSERVICIO")
            dtDetalle.Rows(iNro - 1).Item("Telefono") = dt.Rows(i).Item("Telefono")
            dtDetalle.Rows(iNro - 1).Item("Ciudad") = dt.Rows(i).Item("Ciudad")
            dtDetalle.Rows(iNro - 1).Item("Celda") = dt.Rows(i).Item("Celda")
            dtDetalle.Rows(iNro - 1).Item("Direccion") = dt.Rows(i).Item("Direccion")
            dtDetalle.Rows(iNro - 1).Item("NroCuenta") = dt.Rows(i).Item("NroCuenta")
            dtDetalle.Rows(iNro - 1).Item("NOMBRECLIENTE") = dt.Rows(i).Item("NOMBRECLIENTE")
            ' DataTable column lookup ignores case, so PLANCLIENTE finds the PlanCLIENTE column.
            dtDetalle.Rows(iNro - 1).Item("PLANCLIENTE") = dt.Rows(i).Item("PLANCLIENTE")
            dtDetalle.Rows(iNro - 1).Item("Segmento") = dt.Rows(i).Item("Segmento")
        Next
        MakeStyleDetalle()
        ' With rows present, the current cell moves to the last row, column 0. For example, 3 rows
        ' give DataGridCell(2, 0), because campCol holds a row index.
        If dtDetalle.Rows.Count > 0 Then
            dgdetalle.DataSource = dtDetalle
            Dim campCol As Integer = dtDetalle.Rows.Count - 1 : Dim dgCell As New DataGridCell(campCol, 0) : dgdetalle.CurrentCell = dgCell
        Else
            ' With no rows, the grid's table styles are dropped and the grid is unbound, so it
            ' shows nothing.
            dgdetalle.TableStyles().Clear()
            dgdetalle.DataSource = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Puts Volcar1 and Borrar1 above their second images and clears the entry through Limpiar.
    ''' Focus then goes to TextBox2 when saving is enabled, or to cmdNuevo otherwise.
    ''' </summary>
    Sub AgregarNuevoDetalle()
        Volcar1.BringToFront()
        Volcar2.SendToBack()
        Borrar1.BringToFront()
        Borrar2.SendToBack()
        Limpiar()
        If cmdGrabar.Enabled = True Then
            TextBox2.Focus()
        Else : cmdNuevo.Focus()
        End If
    End Sub

    Private Sub AgregarServicio()


    End Sub

    Public Sub AgregarDetalle()
        ' Sr is local, so only the side effects of MakeDataSetServicioFennobex remain after this
        ' method.
        Dim Sr As PlanillaServicioFennobex : Sr = New PlanillaServicioFennobex
        Sr.MakeDataSetServicioFennobex()

        ' Nothing converts to 0 for an Integer, so this tests for a non-empty table. The binding
        ' that follows mirrors the end of CargarDetalle.
        If dtDetalle.Rows.Count <> Nothing Then
            dgdetalle.DataSource = dtDetalle
            Dim campCol As Integer = dtDetalle.Rows.Count - 1 : Dim dgCell As New DataGridCell(campCol, 0) : dgdetalle.CurrentCell = dgCell

        Else
            dgdetalle.TableStyles().Clear()
            dgdetalle.DataSource = Nothing
        End If
        ' Resets the button images, the entry fields and focus after the grid has been rebound.
        AgregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' Each image pair acts as a hover effect. Moving over the first image hides it and shows the
    ''' second, and leaving the second swaps them back. AgregarNuevoDetalle sets the z-order so the
    ''' first image of each pair starts on top.
    ''' </summary>
    Private Sub Volcar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Volcar1.MouseMove
        Volcar1.Visible = False : Volcar2.Visible = True
    End Sub

    Private Sub Volcar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Volcar2.MouseLeave
        Volcar1.Visible = True : Volcar2.Visible = False
    End Sub

    Private Sub Borrar1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Borrar1.MouseMove
        Borrar1.Visible = False : Borrar2.Visible = True
    End Sub

    Private Sub Borrar2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.MouseLeave
        Borrar1.Visible = True : Borrar2.Visible = False
    End Sub

    ''' <summary>
    ''' Loads the clicked grid row into the edit controls. It then sets Label36 to a status from
    ''' Validar_Tabla on SERVICIOANTELL, using the number now in TextBox3.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgdetalle.MouseUp
        ' Any exception in this block is caught and ignored. A failed click therefore shows no
        ' message and leaves whatever was already set.
        Try
            Dim dg As DataGrid = CType(sender, DataGrid)
            Dim dgHitTestInfo As DataGrid.HitTestInfo = dg.HitTest(e.X, e.Y)
            linea = dgdetalle.Item(dgdetalle.CurrentCell)
            ' linea takes the value in grid column 0 of the clicked row. CargarLinea treats it as
            ' a 1-based Lin number, so column 0 must show Lin for the right row to load.
            linea = dgdetalle.Item(dgHitTestInfo.Row, 0)
            ' Highlights the clicked row so it matches the values about to be loaded.
            dgdetalle.Select(dgHitTestInfo.Row)
            CargarLinea()
            ' A result of 2 gives CANCELADO, any other positive result gives EJECUTADO, and zero
            ' or less gives PENDIENTE. For example, 5 gives EJECUTADO and 0 gives PENDIENTE. When
            ' the first result is not 2, the lookup runs a second time.
            If funcion.Validar_Tabla("CODSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", TextBox3.Text, EmpCodigo) = 2 Then
                Label36.Text = "CANCELADO"
            Else
                If funcion.Validar_Tabla("CODSERVICIO", "SERVICIOANTELL", "NUMSERVICIO", TextBox3.Text, EmpCodigo) > 0 Then
                    Label36.Text = "EJECUTADO"
                Else
                    Label36.Text = "PENDIENTE"
                End If
            End If
        Catch m As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Replaces dtDetalle with a new, empty table: Lin as Int64, then fourteen text columns. The
    ''' column names must match those CargarDetalle copies and CargarLinea reads. Every column
    ''' except Lin is String, so copied values are stored as text. A grid still bound to the old
    ''' table keeps showing it until it is rebound.
    ''' </summary>
    Private Sub MakeTableServicioFennobex()
        Dim Lineas As DataColumn, CodOrdenTrabajo As DataColumn, NumOrdenTrabajo As DataColumn, FechaContacto As DataColumn
        Dim FechaReclamo As DataColumn, Observacion As DataColumn, TIPOSERVICIO As DataColumn, Telefono As DataColumn, Ciudad As DataColumn
        Dim Celda As DataColumn, Direccion As DataColumn, NroCuenta As DataColumn, NOMBRECLIENTE As DataColumn, PlanCLIENTE As DataColumn, Segmento As DataColumn
        dtDetalle = New DataTable("dtDetalle")
        Lineas = New DataColumn("Lin", GetType(System.Int64))
        CodOrdenTrabajo = New DataColumn("CodOrdenTrabajo", GetType(System.String))
        NumOrdenTrabajo = New DataColumn("NumOrdenTrabajo", GetType(System.String))
        FechaContacto = New DataColumn("FechaContacto", GetType(System.String))
        FechaReclamo = New DataColumn("FechaReclamo", GetType(System.String))
        Observacion = New DataColumn("Observacion", GetType(System.String))
        TIPOSERVICIO = New DataColumn("TIPOSERVICIO", GetType(System.String))
        Telefono = New DataColumn("Telefono", GetType(System.String))
        Ciudad = New DataColumn("Ciudad", GetType(System.String))
        Celda = New DataColumn("Celda", GetType(System.String))
        Direccion = New DataColumn("Direccion", GetType(System.String))
        NroCuenta = New DataColumn("NroCuenta", GetType(System.String))
        NOMBRECLIENTE = New DataColumn("NOMBRECLIENTE", GetType(System.String))
        PlanCLIENTE = New DataColumn("PlanCLIENTE", GetType(System.String))
        Segmento = New DataColumn("Segmento", GetType(System.String))

        dtDetalle.Columns.Add(Lineas)
        dtDetalle.Columns.Add(CodOrdenTrabajo)
        dtDetalle.Columns.Add(NumOrdenTrabajo)
        dtDetalle.Columns.Add(FechaContacto)
        dtDetalle.Columns.Add(FechaReclamo)
        dtDetalle.Columns.Add(Observacion)
        dtDetalle.Columns.Add(TIPOSERVICIO)
        dtDetalle.Columns.Add(Telefono)
        dtDetalle.Columns.Add(Ciudad)
        dtDetalle.Columns.Add(Celda)
        dtDetalle.Columns.Add(Direccion)
        dtDetalle.Columns.Add(NroCuenta)
        dtDetalle.Columns.Add(NOMBRECLIENTE)
        dtDetalle.Columns.Add(PlanCLIENTE)
        dtDetalle.Columns.Add(Segmento)
    End Sub

    ''' <summary>
    ''' Copies row linea - 1 of dtDetalle back into the edit controls, reversing the mapping in
    ''' CargarDetalle, so linea 1 reads row 0. A linea outside 1 to the row count makes the row
    ''' index fail. TextBox3.Tag receives CodOrdenTrabajo, which is the value CargarDetalle reads
    ''' through Val on its next run.
    ''' </summary>
    Private Sub CargarLinea()
        TextBox3.Tag = dtDetalle.Rows(linea - 1).Item("CodOrdenTrabajo")
        TextBox3.Text = dtDetalle.Rows(linea - 1).Item("NumOrdenTrabajo")
        ' FechaReclamo goes to Fecha1 and FechaContacto to Fecha2. The upper-case FECHARECLAMO
        ' still matches because column lookup ignores case.
        Fecha1.Text = dtDetalle.Rows(linea - 1).Item("FECHARECLAMO")
        Fecha2.Text = dtDetalle.Rows(linea - 1).Item("FechaContacto")
        TextBox5.Text = dtDetalle.Rows(linea - 1).Item("Observacion")
        TextBox16.Text = dtDetalle.Rows(linea - 1).Item("TIPOSERVICIO")
        TextBox13.Text = dtDetalle.Rows(linea - 1).Item("Telefono")
        TextBox15.Text = dtDetalle.Rows(linea - 1).Item("Ciudad")
        TextBox8.Text = dtDetalle.Rows(linea - 1).Item("Celda")
        TextBox14.Text = dtDetalle.Rows(linea - 1).Item("Direccion")
        ' TextBox21 gets the account number here. Its Enter key and Down arrow both move on to
        ' TextBox2.
        TextBox21.Text = dtDetalle.Rows(linea - 1).Item("NroCuenta")
        TextBox4.Text = dtDetalle.Rows(linea - 1).Item("NOMBRECLIENTE")
        TextBox9.Text = dtDetalle.Rows(linea - 1).Item("PlanCLIENTE")
        TextBox10.Text = dtDetalle.Rows(linea - 1).Item("Segmento")

    End Sub

End Class
