' Manages the line grids of the service form: equipment lines in dtDetalle and dgDetalle, retired
' equipment in dtEquiposRetirados, and materials in dtMaterial. The add methods check the product
' and quantity inputs, rebuild the table and its grid style, bind the grid with its last row
' selected, then clear the inputs for the next entry. The grid click handlers store the picked
' line in the shared Linea field, set estadoDetalle to 2 and copy the line into the inputs, and
' the delete methods rely on those values. Linea holds the 1-based LIN value for the equipment
' grid but the 0-based row index for the materials grid. Deleting an INDOOR equipment line also
' removes its serial rows from detIndoor or detIndoorRetirados and renumbers what is left.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Data.OleDb


Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds the read-only style for the materials grid, with columns for line number, barcode,
    ''' product, quantity and cost.
    ''' </summary>
    Private Sub MakeStyleMaterial()
        Dim tsConsulta As New DataGridTableStyle
        ' The style only applies to a bound table whose TableName matches this mapping name.
        tsConsulta.MappingName = "dtmaterial"
        tsConsulta.AlternatingBackColor = Color.LightGray
        tsConsulta.AllowSorting = False
        tsConsulta.ReadOnly = True

        Dim TcNo As New DataGridTextBoxColumn
        TcNo.MappingName = "LIN"
        TcNo.HeaderText = "Nº"
        TcNo.Width = 42
        tsConsulta.GridColumnStyles.Add(TcNo)

        TcNo = New DataGridTextBoxColumn
        TcNo.MappingName = "CODIGOBARRA"
        TcNo.HeaderText = "Material"
        TcNo.Width = 95
        tsConsulta.GridColumnStyles.Add(TcNo)

        TcNo = New DataGridTextBoxColumn
        TcNo.MappingName = "DESPRODUCTO"
        TcNo.HeaderText = "Producto"
        ' The product column takes the width left over, measured from the form's width when the
        ' style is built. For example, a form 1000 wide gives a column 400 wide, next to 291 for
        ' the four fixed columns.
        TcNo.Width = Me.Width - 600
        tsConsulta.GridColumnStyles.Add(TcNo)

        TcNo = New DataGridTextBoxColumn
        TcNo.MappingName = "CANTIDAD"
        TcNo.HeaderText = "Cantidad"
        TcNo.Width = 72
        tsConsulta.GridColumnStyles.Add(TcNo)

        TcNo = New DataGridTextBoxColumn
        TcNo.MappingName = "COSTO"
        TcNo.HeaderText = "Costo"
        TcNo.Width = 82
        tsConsulta.GridColumnStyles.Add(TcNo)


        With tsConsulta
            .SelectionBackColor = Color.LightCoral
        End With
        Me.DgMaterial.ReadOnly = True
        ' Clearing first lets this run again on every add without adding a second style for the
        ' same mapping.
        Me.DgMaterial.TableStyles.Clear()
        Me.DgMaterial.TableStyles.Add(tsConsulta)
    End Sub

    Private Sub AgregarDetalle()
        ' The checks run in order and stop at the first failure. CDec runs only after IsNumeric
        ' has passed, so a non-numeric quantity gets a message and never reaches the conversion.
        If TextBox11.Text = "" Then
            Mensaje("Ingrese un Producto", WinPopup1)
            TextBox11.Focus()
        ElseIf Not IsNumeric(TxtMoneda3.Text) Then
            Mensaje("Ingrese la cantidad", WinPopup1)
            TxtMoneda3.Focus()
        ElseIf CDec(TxtMoneda3.Text) = 0 Then
            Mensaje("La cantidad no puede ser 0", WinPopup1)
            TxtMoneda3.Focus()
        Else
            MakeDatasetDetalle()
            MakeStyleDetalle()

            ' Binds the grid and moves the current cell to the last row, so the line just added is
            ' shown. An empty table unbinds the grid and drops its style.
            If dtDetalle.Rows.Count <> 0 Then
                dgDetalle.DataSource = dtDetalle
                Dim y As Integer = dtDetalle.Rows.Count - 1
                Dim tc As New DataGridCell(y, 0)
                dgDetalle.CurrentCell = tc
            Else
                dgDetalle.TableStyles.Clear()
                dgDetalle.DataSource = Nothing
            End If
            ' Keeps the quantity that was accepted in the shared CantidadAux.
            CantidadAux = CDec(TxtMoneda3.Text)
            ' MostrarPanel is set by CargarLinea from the loaded line's CodLinea. When it and
            ' Linea_ESN both match INDOOR, the form switches to the serial entry panel before the
            ' inputs are reset.
            If MostrarPanel = True Then
                If Val(Linea_ESN) = INDOOR Then
                    Mensaje("Estas Ingresando la Linea EQUIPOS", WinPopup1)
                    DeshabilitarPaneles()
                    Panel2.Enabled = True
                    Panel9.Visible = True
                    TextBox19.Text = ""
                    TextBox19.Enabled = True
                    TextBox19.Focus()
                End If
            End If
            ' Runs in every valid case, after any panel switch.
            agregarNuevoDetalle()
        End If
    End Sub
    ''' <summary>
    ''' Works like AgregarDetalle but for retired equipment, using TextBox17 and TxtMoneda11 and the
    ''' serial panel Panel5 with TextBox18.
    ''' </summary>
    Private Sub AgregarDetalleRetirados()
        If TextBox17.Text = "" Then
            Mensaje("Ingrese un Producto", WinPopup1)
            TextBox17.Focus()
        ElseIf Not IsNumeric(TxtMoneda11.Text) Then
            Mensaje("Ingrese la cantidad", WinPopup1)
            TxtMoneda11.Focus()
        ElseIf CDec(TxtMoneda11.Text) = 0 Then
            Mensaje("La cantidad no puede ser 0", WinPopup1)
            TxtMoneda11.Focus()
        Else
            MakeDatasetDetalleRetirados()
            MakeStyleDetalleRetirados()

            If dtEquiposRetirados.Rows.Count <> 0 Then
                Me.DGEquiposRetirados.DataSource = dtEquiposRetirados
                Dim y As Integer = dtEquiposRetirados.Rows.Count - 1
                Dim tc As New DataGridCell(y, 0)
                Me.DGEquiposRetirados.CurrentCell = tc
            Else
                Me.DGEquiposRetirados.TableStyles.Clear()
                DGEquiposRetirados.DataSource = Nothing
            End If
            CantidadAux = CDec(TxtMoneda11.Text)
            If MostrarPanel = True Then
                If Val(Linea_ESN) = INDOOR Then
                    Mensaje("Estas Ingresando la Linea EQUIPOS", WinPopup1)
                    DeshabilitarPaneles()
                    Panel2.Enabled = True
                    Panel5.Visible = True
                    TextBox18.Text = ""
                    TextBox18.Enabled = True
                    TextBox18.Focus()
                End If
            End If
            agregarNuevoDetalleRetirado()
        End If
    End Sub
    ''' <summary>
    ''' Works like AgregarDetalle for materials, but has no serial panel step.
    ''' </summary>
    Private Sub AgregarMaterial()
        If TextBox12.Text = "" Then
            Mensaje("Ingrese un Producto", WinPopup1)
            TextBox12.Focus()
        ElseIf Not IsNumeric(TxtMoneda5.Text) Then
            Mensaje("Ingrese la cantidad", WinPopup1)
            TxtMoneda5.Focus()
        ElseIf CDec(TxtMoneda5.Text) = 0 Then
            Mensaje("La cantidad no puede ser 0", WinPopup1)
            TxtMoneda5.Focus()
        Else
            MakeDatasetMaterial()
            MakeStyleMaterial()
            If dtMaterial.Rows.Count <> 0 Then
                Me.DgMaterial.DataSource = dtMaterial
                Dim z As Integer = dtMaterial.Rows.Count - 1
                Dim tc As New DataGridCell(z, 0)
                Me.DgMaterial.CurrentCell = tc
            Else
                Me.DgMaterial.TableStyles.Clear()
                DgMaterial.DataSource = Nothing
            End If
            AgregarNuevoMaterial()
        End If
    End Sub
    ''' <summary>
    ''' Clears the equipment inputs and puts the cursor back on the product box.
    ''' </summary>
    Public Sub agregarNuevoDetalle()
        limpiarDetalle()
        TextBox11.Focus()

    End Sub
    Public Sub agregarNuevoDetalleRetirado()
        limpiarDetalleRetirados()
        TextBox17.Focus()
    End Sub
    ''' <summary>
    ''' Resets the material inputs after an add or delete. The product code goes back into
    ''' TextBox12.Tag as 0.
    ''' </summary>
    Private Sub AgregarNuevoMaterial()
        ' Brings VOLCAR3 and Borrar3 in front of Volcar4 and borrar4 where they share the same
        ' spot.
        VOLCAR3.BringToFront()
        Volcar4.SendToBack()
        Borrar3.BringToFront()
        borrar4.SendToBack()
        TextBox9.Text = ""
        TextBox12.Tag = 0
        TextBox12.Text = ""
        TxtMoneda5.Text = ""
        TxtMoneda6.Tag = 0
        TxtMoneda6.Text = ""
        ' cmdGrabar is enabled only while the record is being edited. Otherwise focus goes to
        ' cmdNuevo.
        If cmdGrabar.Enabled = True Then
            TextBox12.Focus()
        Else
            cmdNuevo.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Copies the selected material row into the inputs. Linea is used directly as the 0-based
    ''' index into dtMaterial.Rows, as dgmaterial_MouseUp sets it.
    ''' </summary>
    Private Sub CargarLineaMaterial()
        ' The Tag holds the internal product code and the Text shows the barcode.
        TextBox12.Tag = dtMaterial.Rows(Linea).Item("CODPRODUCTO")
        TextBox12.Text = dtMaterial.Rows(Linea).Item("CODIGOBARRA")
        TextBox9.Text = dtMaterial.Rows(Linea).Item("DESPRODUCTO")
        TxtMoneda5.TextoSQL(CStr(CDec(dtMaterial.Rows(Linea).Item("CANTIDAD"))))
    End Sub
    Private Sub EliminarMaterial()
        If Linea >= 0 Then
            ' An empty TextBox12, or a product typed rather than loaded by a click on a line (which
            ' sets estadoDetalle to 2), means no material line is loaded, so the call only clears the
            ' selection and returns without a prompt or refresh. UnSelect is wrapped because
            ' CurrentRowIndex can be -1 on an empty grid.
            If TextBox12.Text = "" Or estadoDetalle <> 2 Then
                Try
                    Me.DgMaterial.UnSelect(Me.DgMaterial.CurrentRowIndex)
                Catch ex As Exception

                Finally
                    TextBox1.Focus()
                End Try
                Exit Sub
            End If
            Dim Respuesta As Integer
            Respuesta = MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Servicios")
            If Respuesta = MsgBoxResult.Yes Then
                Dim ds As New DataSet
                Dim paso As Integer
                ' The row index is saved before Linea is reset to 0.
                paso = Me.Linea
                ' With Linea at 0, EliminarSudDetalle skips its serial prompt and only rebinds
                ' dgDetalle and focuses TextBox11.
                Linea = 0
                EliminarSudDetalle()
                Try
                    ' Removes the row by its 0-based index. An out-of-range index shows a message,
                    ' and the method goes on to renumber and refresh.
                    dtMaterial.Rows(paso).Delete()
                Catch ex As Exception
                    Mensaje("Seleccione una Linea!", WinPopup1)
                End Try
                For x As Integer = 0 To dtMaterial.Rows.Count - 1
                    dtMaterial.Rows(x).Item("LIN") = x + 1
                Next
                estadoDetalle = 0
            Else
                DgMaterial.UnSelect(DgMaterial.CurrentRowIndex)
            End If
        End If
        If dtMaterial.Rows.Count <> 0 Then
            Me.DgMaterial.DataSource = dtMaterial
            Dim y As Integer = dtMaterial.Rows.Count - 1
            Dim tc As New DataGridCell(y, 0)
            Me.DgMaterial.CurrentCell = tc
        Else
            Me.DgMaterial.TableStyles.Clear()
            DgMaterial.DataSource = Nothing
        End If
        AgregarNuevoMaterial()
    End Sub
    ''' <summary>
    ''' Deletes the equipment line loaded by CargarLinea, after the user confirms, together with its
    ''' matching INDOOR serial row.
    ''' </summary>
    Private Sub EliminarDetalle()
        ' Cleared at the start so codSerieIndoor holds a serial only when this call removed one.
        codSerieIndoor = ""
        If Linea >= 0 Then
            If TextBox11.Text = "" Then
                Try
                    Me.dgDetalle.UnSelect(Me.dgDetalle.CurrentRowIndex)
                Catch ex As Exception

                Finally
                    TextBox1.Focus()
                End Try
                Exit Sub
            End If
            Dim Respuesta As Integer
            Respuesta = MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Servicios")
            If Respuesta = MsgBoxResult.Yes Then

                Dim ds As New DataSet
                Dim paso As Integer
                ' Linea holds the LIN value taken from grid column 0, which is 1-based. For
                ' example, LIN 3 maps to row index 2.
                paso = Linea - 1
                Dim pase2 As Integer
                pase2 = Linea - 1
                Linea = 0
                Dim codProducto As String
                Try
                    ' The product code is read before the delete, because it is needed afterwards
                    ' to find the serial row.
                    codProducto = dtDetalle.Rows(pase2).Item("CODPRODUCTO")
                    dtDetalle.Rows(paso).Delete()
                Catch ex As Exception
                    Mensaje("Seleccione una Linea!", WinPopup1)
                End Try
                For x As Integer = 0 To dtDetalle.Rows.Count - 1
                    dtDetalle.Rows(x).Item("LIN") = x + 1
                Next

                If detIndoor.DefaultView.Count > 0 Then
                    ' Looks up the product line for the barcode still in TextBox11, since
                    ' limpiarDetalle only runs later.
                    Linea_ESN = funcion.Validar_Tabla("CODLINEA", "PRODUCTOS", "CODIGOBARRA", TextBox11.Text, EmpCodigo)

                    Dim paso2a As Integer
                    Dim ListaActualizacion1 As Boolean = False
                    If Val(Linea_ESN) = INDOOR Then
                        ' Scans the whole view without stopping, so if several serial rows share
                        ' the product, the last one in view order is the one removed.
                        ' EstadoDetalle7 and Linea_7 are set only when a match is found.
                        For x As Integer = 0 To detIndoor.DefaultView.Count - 1
                            If detIndoor.DefaultView.Item(x).Item("CODPRODUCTO") = codProducto Then
                                EstadoDetalle7 = 1
                                paso2a = x
                                ListaActualizacion1 = True
                                Linea_7 = 0
                            End If
                        Next
                        ' The serial is saved in codSerieIndoor before its row is deleted.
                        If ListaActualizacion1 Then
                            codSerieIndoor = detIndoor.DefaultView.Item(paso2a).Item("CodSerieIndoor")
                            detIndoor.DefaultView.Item(paso2a).Delete()
                        End If
                        ' Renumbers the remaining serial rows to 1..n.
                        For x As Integer = 0 To detIndoor.DefaultView.Count - 1
                            detIndoor.DefaultView.Item(x).Item("LIN") = x + 1
                        Next
                        ' When no serial rows remain, the indoor grid is unbound and its style
                        ' dropped.
                        If detIndoor.DefaultView.Count = 0 Then
                            Me.dgIndoor.TableStyles.Clear()
                            dgIndoor.DataSource = Nothing
                        End If
                    End If
                End If
                estadoDetalle = 0
            Else
                dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                TextBox11.Focus()
            End If
            limpiarDetalle()
        End If
        If dtDetalle.Rows.Count <> 0 Then
            Me.dgDetalle.DataSource = dtDetalle
            Dim y As Integer = dtDetalle.Rows.Count - 1
            Dim tc As New DataGridCell(y, 0)
            Me.dgDetalle.CurrentCell = tc
        Else
            Me.dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        agregarNuevoDetalle()
    End Sub
    ''' <summary>
    ''' Mirrors EliminarDetalle for retired equipment, using TextBox17, detIndoorRetirados,
    ''' DgIndoorRetirado and codSerieIndoorRet.
    ''' </summary>
    Private Sub EliminarDetalleRetirados()
        codSerieIndoorRet = ""
        If Linea >= 0 Then
            If TextBox17.Text = "" Then
                Try
                    Me.DGEquiposRetirados.UnSelect(Me.DGEquiposRetirados.CurrentRowIndex)
                Catch ex As Exception

                Finally
                    TextBox1.Focus()
                End Try
                Exit Sub
            End If
            Dim Respuesta As Integer
            Respuesta = MsgBox("¿Desea eliminar este detalle?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Servicios")
            If Respuesta = MsgBoxResult.Yes Then

                Dim ds As New DataSet
                Dim paso As Integer
                paso = Linea - 1
                Dim pase2 As Integer
                pase2 = Linea - 1
                Linea = 0
                Dim codProducto As String

                Try
                    codProducto = dtEquiposRetirados.Rows(pase2).Item("CODPRODUCTO")
                    dtEquiposRetirados.Rows(paso).Delete()
                Catch ex As Exception
                    Mensaje("Seleccione una Linea!", WinPopup1)
                End Try
                For x As Integer = 0 To dtEquiposRetirados.Rows.Count - 1
                    dtEquiposRetirados.Rows(x).Item("LIN") = x + 1
                Next

                If detIndoorRetirados.DefaultView.Count > 0 Then
                    Linea_ESN = funcion.Validar_Tabla("CODLINEA", "PRODUCTOS", "CODIGOBARRA", TextBox17.Text, EmpCodigo)

                    Dim paso2a As Integer
                    Dim ListaActualizacion1 As Boolean = False
                    If Val(Linea_ESN) = INDOOR Then
                        For x As Integer = 0 To detIndoorRetirados.DefaultView.Count - 1
                            If detIndoorRetirados.DefaultView.Item(x).Item("CODPRODUCTO") = codProducto Then
                                EstadoDetalle7 = 1
                                paso2a = x
                                ListaActualizacion1 = True
                                Linea_7 = 0
                            End If
                        Next
                        If ListaActualizacion1 Then
                            codSerieIndoorRet = detIndoorRetirados.DefaultView.Item(paso2a).Item("CodSerieIndoor")
                            detIndoorRetirados.DefaultView.Item(paso2a).Delete()
                        End If
                        For x As Integer = 0 To detIndoorRetirados.DefaultView.Count - 1
                            detIndoorRetirados.DefaultView.Item(x).Item("LIN") = x + 1
                        Next
                        If detIndoorRetirados.DefaultView.Count = 0 Then
                            Me.DgIndoorRetirado.TableStyles.Clear()
                            DgIndoorRetirado.DataSource = Nothing
                        End If
                    End If
                End If
                estadoDetalle = 0
            Else
                DGEquiposRetirados.UnSelect(DGEquiposRetirados.CurrentRowIndex)
                TextBox17.Focus()
            End If
            limpiarDetalleRetirados()
        End If
        If dtEquiposRetirados.Rows.Count <> 0 Then
            Me.DGEquiposRetirados.DataSource = dtEquiposRetirados
            Dim y As Integer = dtEquiposRetirados.Rows.Count - 1
            Dim tc As New DataGridCell(y, 0)
            Me.DGEquiposRetirados.CurrentCell = tc
        Else
            Me.DGEquiposRetirados.TableStyles.Clear()
            DGEquiposRetirados.DataSource = Nothing
        End If
        agregarNuevoDetalleRetirado()
    End Sub
    ''' <summary>
    ''' Removes every equipment line for the given product code, with no prompt, then renumbers,
    ''' refreshes and clears the inputs.
    ''' </summary>
    Private Sub EliminarDetalleComprobante(ByVal codproducto As Long)
        Try
            Dim I As Long
            ' The filter compares against the code as a number, so the view holds only that
            ' product's lines.
            dtDetalle.DefaultView.RowFilter = "CODPRODUCTO = " & codproducto & " "
            Dim A As Long = dtDetalle.DefaultView.Count - 1
            For I = 0 To A
                If I <= A Then
                    dtDetalle.DefaultView.Delete(I)
                    A = A - 1
                    I = I - 1
                Else
                    Exit For
                End If


            Next
            ' The filter is cleared so the grid and the renumbering see all rows again.
            dtDetalle.DefaultView.RowFilter = ""

        Catch ex As Exception
            Mensaje("Seleccione una Linea!", WinPopup1)
        End Try
        ' Renumbers LIN over all rows once the filter is gone.
        For x As Integer = 0 To dtDetalle.Rows.Count - 1
            dtDetalle.Rows(x).Item("LIN") = x + 1
        Next
        estadoDetalle = 0
        limpiarDetalle()
        If dtDetalle.Rows.Count <> 0 Then
            Me.dgDetalle.DataSource = dtDetalle
            Dim y As Integer = dtDetalle.Rows.Count - 1
            Dim tc As New DataGridCell(y, 0)
            Me.dgDetalle.CurrentCell = tc
        Else
            Me.dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        agregarNuevoDetalle()
    End Sub

    ''' <summary>
    ''' Used for a material delete. With Linea at 0, it only refreshes the equipment grid and
    ''' focuses TextBox11.
    ''' </summary>
    Sub EliminarSudDetalle()
        If Linea = 0 Then

        Else
            Dim Respuesta As Integer
            ' With a nonzero Linea, it asks whether to delete the equipment line Linea - 1 along
            ' with every serial row whose CodProducto equals TextBox11.Tag.
            Respuesta = MsgBox("¿Desea eliminar las series del equipo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "Servicios")
            If Respuesta = MsgBoxResult.Yes Then

                Dim ds As New DataSet
                Dim paso As Integer
                paso = Linea - 1
                Linea = 0
                Try
                    dtDetalle.Rows(paso).Delete()
                    detIndoor.DefaultView.RowFilter = "CodProducto = " & TextBox11.Tag & " "

                    Dim x As Long
                    Dim A As Long = detIndoor.DefaultView.Count - 1
                    A = detIndoor.DefaultView.Count - 1
                    ' Uses the same step-back deletion as EliminarDetalleComprobante: it removes
                    ' index 0 of the filtered view until the count check A fails.
                    For x = 0 To A
                        If x <= A Then
                            detIndoor.DefaultView.Delete(x)
                            A = A - 1
                            x = x - 1
                        Else
                            Exit For
                        End If
                    Next
                    detIndoor.DefaultView.RowFilter = ""
                    ' The serial rows are renumbered over the whole table. If none remain, the
                    ' indoor grid is unbound.
                    If detIndoor.Rows.Count = 0 Then
                        dgIndoor.DataSource = Nothing
                    Else
                        For y As Integer = 0 To detIndoor.Rows.Count - 1
                            detIndoor.Rows(y).Item("LIN") = y + 1
                        Next
                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            End If
            ' The inputs are cleared whether the user answered yes or no, but Linea is reset to 0
            ' only on yes.
            limpiarDetalle()
        End If
        If dtDetalle.Rows.Count <> 0 Then
            Me.dgDetalle.DataSource = dtDetalle
            Dim y As Integer = dtDetalle.Rows.Count - 1
            Dim tc As New DataGridCell(y, 0)
            Me.dgDetalle.CurrentCell = tc
        Else
            Me.dgDetalle.TableStyles.Clear()
            dgDetalle.DataSource = Nothing
        End If
        Me.TextBox11.Focus()
    End Sub
    ''' <summary>
    ''' A left click while editing loads the clicked equipment line into the inputs. Otherwise focus
    ''' moves to cmdNuevo.
    ''' </summary>
    Private Sub dgDetalle_MouseUp(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.MouseEventArgs) _
      Handles dgDetalle.MouseUp
        If cmdGrabar.Enabled = False Or e.Button = MouseButtons.Right Then
            cmdNuevo.Focus()
        Else
            Try
                Dim myGrid As DataGrid = CType(sender, DataGrid)
                ' Get the HitTestInfo object for the mouse click.
                Dim hti As DataGrid.HitTestInfo = _
                myGrid.HitTest(e.X, e.Y)
                ' Linea takes the value in grid column 0 of the clicked row, which is the value
                ' CargarLinea turns into an index with - 1. A click outside any row makes this
                ' throw, and the empty Catch leaves Linea unchanged.
                Linea = Me.dgDetalle.Item(hti.Row, 0)
                Me.dgDetalle.Select(hti.Row)
                CargarLinea()
            Catch ex As Exception
            End Try
        End If


    End Sub
    ''' <summary>
    ''' Loads the clicked material line while editing, and always returns focus to TextBox6.
    ''' </summary>
    Private Sub dgmaterial_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DgMaterial.MouseUp
        If cmdGrabar.Enabled = False Then
            cmdNuevo.Focus()
        Else
            Dim i As Integer
            Try
                Dim myGrid As DataGrid = CType(sender, DataGrid)
                ' Get the HitTestInfo object for the mouse click.
                Dim hti As DataGrid.HitTestInfo = _
                myGrid.HitTest(e.X, e.Y)
                ' Keeps the previous Linea so it can be restored if the click is not on a valid
                ' row.
                i = Linea
                ' Linea takes the grid's own row index, which lines up with dtMaterial.Rows
                ' because sorting is turned off in MakeStyleMaterial.
                Linea = hti.Row
                Me.DgMaterial.Select(hti.Row)
                ' EliminarMaterial deletes only when estadoDetalle is 2, which marks a line loaded
                ' by a click.
                estadoDetalle = 2
                CargarLineaMaterial()
            Catch ex As Exception
                Linea = i
            Finally
                TextBox6.Focus()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies equipment row Linea - 1 into the inputs. Linea must be the 1-based LIN set by
    ''' dgDetalle_MouseUp.
    ''' </summary>
    Private Sub CargarLinea()
        TextBox11.Text = dtDetalle.Rows(Linea - 1).Item("CodigoBarra")
        TextBox11.Tag = dtDetalle.Rows(Linea - 1).Item("CodProducto")
        TextBox8.Text = dtDetalle.Rows(Linea - 1).Item("DESPRODUCTO")
        CODIGOLINEA.Text = dtDetalle.Rows(Linea - 1).Item("CodLinea")
        ' Marks whether the line belongs to INDOOR, which AgregarDetalle checks before opening the
        ' serial panel.
        If CODIGOLINEA.Text = INDOOR Then
            MostrarPanel = True
        Else
            MostrarPanel = False
        End If
        Dim cantidadx As Decimal = dtDetalle.Rows(Linea - 1).Item("Cantidad")
        Dim costox As Decimal = dtDetalle.Rows(Linea - 1).Item("Costo")
        TxtMoneda3.Text = cantidadx
        TxtMoneda4.Text = costox
        TxtMoneda4.TextoSQL(TxtMoneda4.Text)
        TxtMoneda8.TextoSQL(TxtMoneda8.Text)
        TxtMoneda3.Focus()
        codSerieIndoor = ""
        ' Marks the line as loaded from the grid and clears any serial carried over from an
        ' earlier delete.
        estadoDetalle = 2

    End Sub
End Class
