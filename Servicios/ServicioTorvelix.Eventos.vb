' Event handlers for a service-order form that has three tabbed panels (detail lines, materials
' and a third product panel), plus pop-up panels for entering indoor equipment serials (Panel9)
' and removed equipment serials (Panel5). Buttons and Enter keys often do not call the add
' routines directly: they write a token into a hidden textbox (txtFocus, TxtFocus1, txtfocus2) and
' focus it, and that box's GotFocus handler runs the matching action. Grid clicks store a 1-based
' row number in Linea_7, which the CargarLinea routines use to copy that row into the edit fields.
' Lookups go through MdBuscador, whose Campo_clave_tablas result is checked against 0 before any
' of its values are used.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form

#Region " Messages Event Handler "

    Private Sub Nuevo2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Nuevo2.Click
        ' The token must match the literal compared in txtFocus_GotFocus exactly, because the add
        ' routine runs only when focus reaches txtFocus.
        txtFocus.Text = "agregarNuevoDetalle()"
        txtFocus.Focus()
    End Sub

    Private Sub Borrar2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar2.Click
        EliminarDetalle()
    End Sub

    ''' <summary>
    ''' nuevo3 and nuevo4 swap visibility as a hover pair, so only one of them is shown at a time.
    ''' </summary>
    Private Sub Nuevo3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles nuevo3.MouseMove
        nuevo3.Visible = False
        nuevo4.Visible = True
    End Sub

    Private Sub Nuevo4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles nuevo4.MouseLeave
        nuevo3.Visible = True
        nuevo4.Visible = False
    End Sub

    ''' <summary>
    ''' Uses the same token path through txtFocus as Nuevo2_Click.
    ''' </summary>
    Private Sub Nuevo4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles nuevo4.Click
        txtFocus.Text = "agregarNuevoDetalle()"
        txtFocus.Focus()
    End Sub

    Private Sub Zoom3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub

    Private Sub Zoom4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Zoom4_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Runs the search, then returns focus to TextBox11, the first detail field.
        Buscar()
        TextBox11.Focus()
    End Sub

    ''' <summary>
    ''' A blank serial skips the lookup and leaves Tag unchanged. Otherwise the serial is matched in
    ''' EQUIPOSSTOCK against the technician's deposit, state 0 and the current CODPRODUCTO. Single
    ''' quotes are doubled so that a serial such as A'1 becomes A''1 inside the SQL literal.
    ''' </summary>
    Private Sub TextBox19_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox19.Validated
        If TextBox19.Text.Trim.Length > 0 Then
            TextBox19.Tag = Funcion.Validar_Tabla("CODEQUIPO", _
                "EQUIPOSSTOCK", _
                "ESN = '" & Replace(TextBox19.Text.Trim, "'", "''") & "' AND CODSUCURSAL = " & CodTecnicoDeposito & " AND ESTADO = 0 AND CODPRODUCTO = " & CODPRODUCTO & " ----", _
                "", _
                EmpCodigo)

            ' A result of 0 counts as no matching equipment. Any other value counts as found and
            ' loads the indoor data.
            If TextBox19.Tag = 0 Then
                Mensaje(("El EQUIPO " & TextBox19.Text.Trim & " no existe..."), WinPopup1)
                ' Focus goes back to the serial box so the user must correct the serial before
                ' moving on.
                TextBox19.Focus()
            Else
                CargarIndoor()
            End If
        End If
    End Sub

    Private Sub TextBox11_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.GotFocus
        MoverLinea(sender, True)
    End Sub

    Private Sub TextBox11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub dgIndoor_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles dgIndoor.MouseUp
        ' Hit-tests the click point to find the grid row, reads column 0 of that row into Linea_7,
        ' selects the row and loads it into the edit fields. The empty Catch discards any
        ' exception, so a click that does not resolve to a loadable row just ends at the step that
        ' fails.
        Dim info As DataGrid.HitTestInfo
        Dim dgv As DataGrid

        Try
            dgv = CType(sender, DataGrid)
            info = dgv.HitTest(e.X, e.Y)
            ' CargarLineaIndoor reads detIndoor.Rows(Linea_7 - 1). CargarIndoorBinds numbers LIN
            ' from 1, so a value of 3 here maps to Rows(2).
            Linea_7 = dgIndoor.Item(info.Row, 0)
            dgIndoor.Select(info.Row)

            CargarLineaIndoor()
        Catch
        Finally
        End Try
    End Sub

    Private Sub dgDetalle_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgDetalle.KeyDown
        ' The Delete key asks for confirmation, and answering Yes shows a popup message.
        If e.KeyCode = Keys.Delete Then
            If MsgBox("Desea eliminar la linea del Detalle?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Mensaje("Borrando", WinPopup1)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies row Linea_7 - 1 of detIndoor into the indoor edit controls: product code into
    ''' Panel9.Tag, series code into TextBox19.Tag and series number as text. Linea_7 must lie
    ''' between 1 and Rows.Count. EstadoDetalle7 = 2 marks the line as being edited.
    ''' </summary>
    Private Sub CargarLineaIndoor()

        Me.Panel9.Tag = detIndoor.Rows(Linea_7 - 1).Item("CODPRODUCTO")
        Me.TextBox19.Tag = detIndoor.Rows(Linea_7 - 1).Item("CODSERIEINDOOR")
        Me.TextBox19.Text = detIndoor.Rows(Linea_7 - 1).Item("NUMSERIEINDOOR")
        Me.TextBox19.Focus()

        EstadoDetalle7 = 2 'Modificando Linea
    End Sub

    ''' <summary>
    ''' Mirrors CargarLineaIndoor for detIndoorRetirados and Panel5/TextBox18. It shares Linea_7 and
    ''' EstadoDetalle7 with that routine, so Linea_7 must refer to a row of the removed-equipment
    ''' table when this runs.
    ''' </summary>
    Private Sub CargarLineaIndoorRetirado()

        Me.Panel5.Tag = detIndoorRetirados.Rows(Linea_7 - 1).Item("CODPRODUCTO")
        Me.TextBox18.Tag = detIndoorRetirados.Rows(Linea_7 - 1).Item("CODSERIEINDOOR")
        Me.TextBox18.Text = detIndoorRetirados.Rows(Linea_7 - 1).Item("NUMSERIEINDOOR")
        Me.TextBox18.Focus()

        EstadoDetalle7 = 2 'Modificando Linea
    End Sub

    Private Sub DesHabilitarShow()
        cmdmostrarIndoor.Enabled = False
        Button5.Enabled = False
    End Sub

    Private Sub HabilitarShow()
        cmdmostrarIndoor.Enabled = True
        Button5.Enabled = True
    End Sub

    Public Sub BuscarXNumero()
        ' Opens the service search over SERVICIOANTELL joined with branch and voucher type,
        ' showing date, account and branch columns.
        MdBuscador.Buscar_Tabla("SERVICIOANTELL SA INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL " _
            & "INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE= TC.CODCOMPROBANTE ", _
            "SA.NOMBRECONFORMIDADCLIE", "SA.CODSERVICIO", "SA.NUMSERVICIO", "Buscar servicio", "SA.CODEMPRESA = ", _
            "", "", "ISNULL(CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103),'')", "Fec. Servicio", "SA.NROCUENTA", _
            "Cuenta Nº", "ISNULL(S.NUMSUCURSAL,'')", "Sucursal", "", "", "")
        ' A key of 0 means nothing was chosen, and the current record stays. Otherwise the key
        ' goes into TextBox13, where the indoor loaders read it back through Val.
        If MdBuscador.Campo_clave_tablas <> 0 Then
            Me.TextBox13.Text = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar(Val(MdBuscador.Campo_clave_tablas))
            CargarDatos = True
        End If
    End Sub

    Private Sub CargarIndoorBinds()
        ' CLng(Val(...)) turns non-numeric text in TextBox13 into 0 instead of raising an error.
        detIndoor = SentServicio.CargarIndoor(CLng(Val(Me.TextBox13.Text)))
        If detIndoor.Rows.Count > 0 Then
            Dim i As Integer
            For i = 0 To detIndoor.Rows.Count - 1
                ' Renumbers LIN in table order, so three rows get 1, 2 and 3. CargarLineaIndoor
                ' depends on this numbering to map a grid value back to its row.
                detIndoor.Rows(i).Item("LIN") = i + 1
            Next
            ' Bound anew, because Mono's DataGrid keeps the rows it counted before the table was refilled.
            dgIndoor.DataSource = Nothing
            dgIndoor.DataSource = detIndoor
            MakeStyleIndoor()
        Else
            ' With no rows the grid is unbound and no style is applied.
            dgIndoor.DataSource = Nothing
        End If
    End Sub

    Private Sub CargarIndoorRetiradosBinds()
        ' Same load-number-rebind sequence as CargarIndoorBinds, for the removed-equipment table.
        detIndoorRetirados = SentServicio.CargarIndoorRetirados(CLng(Val(Me.TextBox13.Text)))
        If detIndoorRetirados.Rows.Count > 0 Then
            Dim i As Integer
            For i = 0 To detIndoorRetirados.Rows.Count - 1
                detIndoorRetirados.Rows(i).Item("LIN") = i + 1
            Next
            ' Bound anew, because Mono's DataGrid keeps the rows it counted before the table was refilled.
            DgIndoorRetirado.DataSource = Nothing
            DgIndoorRetirado.DataSource = detIndoorRetirados
            MakeStyleIndoorRetirados()
        Else
            DgIndoorRetirado.DataSource = Nothing
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Closes the indoor panel and restores the other panels. If no indoor serial rows exist,
        ' Verificar_Series drops one INDOOR detail line.
        Panel9.Visible = False
        Panel9.BringToFront()
        HabilitarPaneles()
        TextBox11.Focus()
        cmdmostrarIndoor.Enabled = True
        If detIndoor.Rows.Count = 0 Then
            Verificar_Series()
        End If
    End Sub
    Private Sub Panel9_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel9.VisibleChanged
        ' Restyles the indoor grid each time Panel9 is shown or hidden, then repaints the form.
        MakeStyleIndoor()
        Me.Refresh()
    End Sub

    Private Sub _KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Form-level shortcuts; key presses in child controls reach this handler only when the
        ' form's KeyPreview is enabled. Ctrl+Alt+C starts calc.exe.
        If e.Control And e.Alt And e.KeyCode = Keys.C Then
            Dim proc As New Process
            proc.StartInfo.FileName = "calc.exe"
            proc.StartInfo.Arguments = "  "
            proc.Start()
        End If

        ' F4 opens the indoor panel with its serial box disabled and focus on Button6. F6 below
        ' does the same for the removed-equipment panel.
        If e.KeyCode = Keys.F4 Then
            DeshabilitarPaneles()
            Me.Panel9.Visible = True
            Me.Panel9.BringToFront()
            Me.TextBox19.Enabled = False
            Me.Button6.Focus()
        End If

        If e.KeyCode = Keys.F6 Then
            DeshabilitarPaneles()
            Me.Panel5.Visible = True
            Me.Panel5.BringToFront()
            Me.TextBox18.Enabled = False
            Me.Button4.Focus()
        End If

        ' F10 saves only while cmdGrabar is enabled. Exit Sub then skips the remaining shortcut
        ' checks.
        If e.KeyCode = Keys.F10 Then
            If cmdGrabar.Enabled = True Then
                cmdGrabar_Click(sender, e)
                Exit Sub
            End If
        End If

        ' Ctrl+N starts a new record only while cmdGrabar is disabled.
        If e.Control And e.KeyCode = Keys.N Then
            If Not cmdGrabar.Enabled Then
                Nuevo()
            End If
        End If

        ' F9 clears the detail table, fields and bindings, re-enables buttons, then opens the
        ' search. Escape, in the Else branch, closes only Panel9 and re-enables the other panels.
        If e.KeyCode = Keys.F9 Then
            dtDetalle.Clear()
            Limpiar()
            LimpiarDatabinds()
            HabilitarBotones()
            CargarDatos = True
            VerificarDatos()
            Me.cmdNuevo.Focus()
            HabilitarShow()
            Buscar()
        Else
            If e.KeyCode = Keys.Escape Then
                If Me.Panel9.Visible Then
                    If Me.Panel9.Visible = True Then
                        Me.Panel9.Visible = False
                        HabilitarPaneles()
                    Else
                    End If
                Else
                End If
            End If
        End If
    End Sub

    Private Sub txtmoneda3_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtmoneda3.LostFocus
        MoverLinea(sender, False)
    End Sub
    Private Sub txtmoneda4_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtmoneda4.LostFocus
        MoverLinea(sender, False)
    End Sub
    Private Sub TxtMoneda5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.LostFocus
        MoverLinea(sender, False)
    End Sub
    Private Sub TextBox9_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.LostFocus
        MoverLinea(sender, False)
    End Sub
    Private Sub txtmoneda3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtmoneda3.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub txtmoneda4_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtmoneda4.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub txtmoneda5_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtmoneda5.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub txtmoneda6_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtmoneda6.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox9_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox9.GotFocus
        MoverLinea(sender, True)
    End Sub

    ''' <summary>
    ''' Draws Linea1 as a vertical bar 3 px wide and 45 px tall, starting 2 px left of and 25 px
    ''' above the control's location. For a control at (100, 60), the bar sits at (98, 35).
    ''' Objeto.Location is resolved late-bound, so a caller must pass something that has a Location.
    ''' </summary>
    Public Sub MoverLinea(ByVal Objeto As Object, ByVal Mostrar As Boolean)
        Linea1.BringToFront()
        Linea1.Visible = Mostrar
        Linea1.SetBounds(CInt(Objeto.Location.X - 2), CInt(Objeto.Location.Y - 25), 3, 45)

    End Sub

    ''' <summary>
    ''' Sums COSTO × CANTIDAD over every dtDetalle row into TxtMoneda7 and the quantities into
    ''' TxtMoneda9. Rows (cost 10, qty 2) and (cost 5, qty 3) give 35 and 5. Total starts at the
    ''' Decimal default of 0.
    ''' </summary>
    Private Sub MakeTotales()
        Dim Total, Costo, Cantidad, SumCantidad As Decimal
        Dim l As Integer

        SumCantidad = 0

        For l = 1 To dtDetalle.Rows.Count
            Costo = CDec(dtDetalle.Rows(l - 1).Item("COSTO"))
            Cantidad = CDec(dtDetalle.Rows(l - 1).Item("CANTIDAD"))
            Total += Cantidad * Costo
            SumCantidad += Cantidad
        Next
        TxtMoneda7.Text = CStr(Total)
        TxtMoneda7.TextoSQL(TxtMoneda7.Text)
        TxtMoneda9.Text = CStr(SumCantidad)
        TxtMoneda9.TextoSQL(TxtMoneda9.Text)
    End Sub

    Private Sub TxtMoneda4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda4.Validated
        Dim Cantidad, Costo As Decimal
        ' Runs only while saving is enabled. Blank cost or quantity fields are set to "0" first so
        ' CDec gets a number, and the line total is written to TxtMoneda7. For example, cost 12.5
        ' and quantity 4 give 50.
        If cmdGrabar.Enabled Then
            ''Costo 

            If TxtMoneda3.Text.Length = 0 Then
                TxtMoneda3.Text = CStr(0)
            End If

            If TxtMoneda4.Text.Length = 0 Then
                TxtMoneda4.Text = CStr(0)
            End If

            Costo = CDec(TxtMoneda3.Text)
            Cantidad = CDec(TxtMoneda4.Text)
            TxtMoneda7.TextoSQL(CStr(Costo * Cantidad))

        End If

    End Sub

    Private Sub TextBox19_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox19.KeyPress
        Dim intAsc As Short = Asc(e.KeyChar)
        ' Enter on an empty serial moves to Button6. With a serial typed in, it moves to the add
        ' button pbAgregarIndoor instead.
        If intAsc = 13 Then
            If TextBox19.Text.Trim.Length = 0 Then
                Button6.Focus()
            Else
                pbAgregarIndoor.Focus()
            End If
        End If

        ' The asterisk (42) opens the equipment lookup, filtered by deposit, state 0 and the
        ' product in TextBox11.Tag, but only when the box is editable. Setting Handled keeps the
        ' asterisk out of the text.
        If intAsc = 42 And Not TextBox19.ReadOnly Then
            MdBuscador.Buscar_Tabla("EQUIPOSSTOCK S LEFT OUTER JOIN COMPRAS C ON S.CODCOMPRA = C.CODCOMPRA", "ISNULL(CONVERT(VARCHAR(10),C.FECHACOMPRA,103),'')", _
                                    "S.CODEQUIPO", "S.ESN", "Buscar EQUIPOS", _
                                    "S.CODSUCURSAL = " & CodTecnicoDeposito & " AND S.ESTADO = 0 AND CODPRODUCTO = " & Me.TextBox11.Tag & " ----AND CODEMPRESA = ", _
                                    "", "", "", "", "", "", "", "", "", "", "")

            ' On a selection, the equipment key goes into Tag and the displayed number into Text,
            ' the same pair that TextBox19_Validated and CargarLineaIndoor use.
            If Not MdBuscador.Campo_clave_tablas = "0" Then
                Me.TextBox19.Tag = Val(MdBuscador.Campo_clave_tablas)
                Me.TextBox19.Text = MdBuscador.Campo_numero_tablas
            End If
            e.Handled = True
        End If

        If intAsc = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox8_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox8.KeyPress

        Dim intAsc As Short = Asc(e.KeyChar)
        ' Enter moves on to the cost field.
        If intAsc = 13 Then TxtMoneda3.Focus()

        If intAsc = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox8_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.GotFocus
        MoverLinea(sender, True)
    End Sub
    Private Sub TextBox8_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox8.LostFocus
        MoverLinea(sender, False)
    End Sub

    Private Sub txtFocus_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFocus.GotFocus
        ' The order of these checks matters. "linea" commits the current line and rewrites the
        ' token to "agregarNuevoDetalle()", so the second If also fires in the same pass and opens
        ' a fresh line. "nolimpiar" only returns focus, and any other text does nothing.
        If txtFocus.Text = "linea" Then
            txtFocus.Text = "agregarNuevoDetalle()"
            AgregarDetalle()
            TextBox11.Focus()
        End If

        If txtFocus.Text = "agregarNuevoDetalle()" Then
            agregarNuevoDetalle()
            TextBox11.Focus()
        End If

        If txtFocus.Text = "nolimpiar" Then
            TextBox11.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Scans dtDetalle, and when detIndoor is empty, deletes the first row whose CODLINEA equals
    ''' INDOOR and then stops, so each call removes at most one row. j always equals i + 1, so
    ''' Rows(j - 1) is Rows(i). Any exception ends the scan silently.
    ''' </summary>
    Public Sub Verificar_Series()
        Try
            Dim j As Integer = 0

            For i As Integer = 0 To dtDetalle.Rows.Count - 1

                j = j + 1

                If dtDetalle.Rows(j - 1).Item("CODLINEA") = INDOOR And detIndoor.Rows.Count = 0 Then
                    Mensaje("El EQUIPO se eliminarará por no tener número de serie", WinPopup1)
                    dtDetalle.Rows(j - 1).Delete()
                    Exit Sub
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same check as Verificar_Series, applied to dtEquiposRetirados and detIndoorRetirados.
    ''' </summary>
    Public Sub Verificar_Series_Retirados()
        Try
            Dim j As Integer = 0

            For i As Integer = 0 To dtEquiposRetirados.Rows.Count - 1

                j = j + 1

                If dtEquiposRetirados.Rows(j - 1).Item("CODLINEA") = INDOOR And detIndoorRetirados.Rows.Count = 0 Then
                    Mensaje("El EQUIPO se eliminarará por no tener número de serie", WinPopup1)
                    dtEquiposRetirados.Rows(j - 1).Delete()
                    Exit Sub
                End If

            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Tab selection: the chosen button turns bold, its panel is shown and the other two of
    ''' Panel1/Panel3/Panel4 are hidden. cmddetalle maps to Panel1 and TextBox11, cmdmaterial to
    ''' Panel3 and TextBox12, and Button1 to Panel4 and TextBox17.
    ''' </summary>
    Private Sub cmddetalle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmddetalle.Click
        cmddetalle.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        cmdmaterial.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        Button1.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        Me.Panel1.Visible = True
        Me.Panel3.Visible = False
        Me.Panel4.Visible = False
        TextBox11.Focus()
    End Sub

    Private Sub cmdmaterial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdmaterial.Click
        Panel3.Visible = True
        Panel1.Visible = False
        Panel4.Visible = False
        cmdmaterial.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        cmddetalle.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        Button1.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        TextBox12.Focus()
    End Sub

    Private Sub borrar4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles borrar4.Click
        EliminarMaterial()
    End Sub

    ''' <summary>
    ''' Same token protocol as txtFocus_GotFocus, but for materials. It reuses the literal
    ''' "agregarNuevoDetalle()" as the token that triggers AgregarNuevoMaterial.
    ''' </summary>
    Private Sub TxtFocus1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtFocus1.GotFocus
        If TxtFocus1.Text = "linea" Then
            TxtFocus1.Text = "agregarNuevoDetalle()"
            AgregarMaterial()
            TextBox12.Focus()
        End If

        If TxtFocus1.Text = "agregarNuevoDetalle()" Then
            AgregarNuevoMaterial()
            TextBox12.Focus()
        End If

        If TxtFocus1.Text = "nolimpiar" Then
            TextBox12.Focus()
        End If
    End Sub

    Private Sub TextBox5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.TextChanged

    End Sub

    Private Sub TextBox16_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox16.TextChanged

    End Sub

    Private Sub TextBox16_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox16.KeyPress

    End Sub

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged

    End Sub

    Private Sub TxtMoneda3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda3.TextChanged

    End Sub

    Private Sub TextBox11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged

    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub Volcar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Volcar1.Click

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Button1.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Bold)
        cmddetalle.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        cmdmaterial.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular)
        Panel4.Visible = True
        Panel3.Visible = False
        Panel1.Visible = False
        TextBox17.Focus()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub TxtMoneda11_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda11.KeyDown
        ' The arrow keys move between TextBox17, TxtMoneda11 and TxtMoneda12. Setting Handled
        ' stops the key from also moving the caret.
        Select Case e.KeyCode
            Case Keys.Up
                TextBox17.Focus()
                e.Handled = True

            Case Keys.Down
                TxtMoneda12.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda11_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda11.KeyPress
        Dim intAsc As Short = Asc(e.KeyChar)
        ' Enter puts the "linea" token into txtfocus2 and focuses it, following the token pattern
        ' of txtFocus and TxtFocus1.
        If intAsc = 13 Then
            txtfocus2.Text = "linea"
            txtfocus2.Focus()
        End If

        If intAsc = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TxtMoneda11_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtMoneda11.TextChanged

    End Sub

    Private Sub TextBox17_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox17.KeyDown
        ' Same arrow navigation, but Handled is not set here.
        Select Case e.KeyCode
            Case Keys.Up
                TextBox15.Focus()
            Case Keys.Down
                TxtMoneda11.Focus()

        End Select
    End Sub

    Private Sub TextBox17_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox17.KeyPress
        Dim intAsc As Short = Asc(e.KeyChar)


        ' Characters missing from StringCadena are swallowed by setting intAsc to 0. Enter and the
        ' asterisk therefore act only if StringCadena contains them.
        If InStr(StringCadena, Chr(intAsc), CompareMethod.Binary) = 0 Then
            intAsc = 0
        Else
            ' In this single-line If, both statements after Then are conditional, so Enter moves
            ' focus and is consumed.
            If intAsc = 13 Then TxtMoneda11.Focus() : intAsc = 0
            If intAsc = 42 Then
                ' The asterisk opens a product search. A selection stores the product key in Tag,
                ' the barcode as text and the description in TextBox15.
                MdBuscador.Buscar_Tabla("PRODUCTOS", "DESPRODUCTO", "CODPRODUCTO", "CODIGOBARRA", "Buscar Comprobante", "", "", "", "", "", "", "", "", "", "", "", "")

                If MdBuscador.Campo_clave_tablas <> 0 Then
                    TextBox17.Tag = MdBuscador.Campo_clave_tablas
                    TextBox17.Text = MdBuscador.Campo_numero_tablas
                    TextBox15.Text = MdBuscador.Campo_descripcion_tablas
                End If
                intAsc = 0
            End If
        End If

        If intAsc = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox17_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox17.TextChanged

    End Sub

#End Region

End Class
