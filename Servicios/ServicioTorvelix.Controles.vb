Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Math
Imports Funcion
Imports System.IO.File
Imports System.Data
Imports Reportes

Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the barcode box loses focus after a valid entry. It resolves the barcode to an
    ''' active product of the company, fills the description, line, cost and price of the current
    ''' removed-equipment line, and refuses a barcode already present in dtEquiposRetirados. An
    ''' empty box clears the line instead.
    ''' </summary>
    Private Sub TextBox17_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox17.Validated

        Dim CodProductoValidado As Long

        If TextBox17.Text <> "" Then

            ' The text after EmpCodigo adds the active-product condition to the company argument.
            ' A result of 0 sends the handler to the "does not exist" branch further down.
            CodProductoValidado = funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", TextBox17.Text, EmpCodigo & " AND PRODUCTOACTIVO = 1")

            ' This label is never placed on the form. It only receives the description found by
            ' the lookup, which is then copied into TextBox15.
            Dim etiqueta As New Label
            ' The quantity is reset before anything else, so a rejected or unknown barcode never
            ' keeps the quantity of the previous product.
            TxtMoneda3.Text = 0

            ' Mensaje ignores Nothing, "" and "0", so the popup appears only when the validation
            ' returns real text.
            Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox17, etiqueta, "CODPRODUCTO", "PRODUCTOS", "DESPRODUCTO", "CODIGOBARRA", EmpCodigo), WinPopup1)

            TextBox15.Text = etiqueta.Text

            Linea_ESN = funcion.Validar_Tabla("CODLINEA", "PRODUCTOS", "CODIGOBARRA", TextBox17.Text, EmpCodigo)
            ' INDOOR comes from CodLineaIndoor in ElriVo.xml, read at start-up. MostrarPanel
            ' records whether this product belongs to that line.
            If Val(Linea_ESN) = INDOOR Then
                MostrarPanel = True
            Else
                MostrarPanel = False
            End If
            ' CODPRODUCTO keeps the product for TextBox18_Validated, which uses it to filter the
            ' equipment serials.
            CODPRODUCTO = TextBox17.Tag

            If Not TextBox17.Tag = 0 Then
                'verificamos que la ESN no este cargada en cada estado
                If estadoDetalle = 0 Then
                    ' For a new line (estadoDetalle = 0), any existing row with the same barcode
                    ' counts as a repeat.
                    For i As Integer = 0 To dtEquiposRetirados.Rows.Count - 1
                        If dtEquiposRetirados.Rows(i).Item("CODIGOBARRA") = TextBox17.Text Then
                            Mensaje("Este material ya fue ingresado...", WinPopup1)
                            ' On a repeat, a fresh line is started and focus returns to the
                            ' barcode, and Exit Sub skips the cost loading below.
                            agregarNuevoDetalleRetirado()
                            TextBox17.Focus()
                            Exit Sub
                        End If
                    Next
                Else
                    For i As Integer = 0 To dtEquiposRetirados.Rows.Count - 1
                        If dtEquiposRetirados.Rows(i).Item("CODIGOBARRA") = TextBox17.Text And Not linea = i + 1 Then
                            Mensaje("Este material ya fue ingresado...", WinPopup1)
                            agregarNuevoDetalleRetirado()
                            TextBox17.Focus()
                            Exit Sub
                        End If
                    Next
                    For i As Integer = 0 To dtEquiposRetirados.Rows.Count - 1
                        If dtEquiposRetirados.Rows(i).Item("CODIGOBARRA") = TextBox17.Text And Not linea = i + 1 Then
                            Mensaje("Este material ya fue ingresado...", WinPopup1)
                            agregarNuevoDetalleRetirado()
                            TextBox17.Focus()
                            Exit Sub
                        End If
                    Next
                End If
                DecimalMonedaProducto()
            Else
                TxtMoneda3.Text = CDec(TxtMoneda3.Text)
                TxtMoneda3.Text = ""
            End If


            ' A Long used as a condition is True for any non-zero code, so only a found, active
            ' product reaches this branch.
            If CodProductoValidado Then
                TxtMoneda12.ReadOnly = True
                ' On a new line the quantity defaults to 1, or to CantidadEXTRA when that is above
                ' 1. For example, CantidadEXTRA = 3 gives 3, while 0 or 1 gives 1.
                If estadoDetalle = 0 Then
                    Dim cantidad As New Decimal(1)
                    TxtMoneda3.Text = cantidad
                    'Consultamos si existe Cantidad extras
                    If CantidadEXTRA > 1 Then
                        TxtMoneda3.Text = CantidadEXTRA
                    End If
                End If

                Dim dtMaterialesServicio2 As New DataTable
                Dim CostoProductoTecnico As Decimal, descuento As Decimal, cantidadIngresada As Decimal, precio As Decimal, total As Decimal


                TextBox17.Tag = CodProductoValidado

                dtMaterialesServicio2.Rows.Clear()
                ' The product row is read for the technician's depot (CodTecnicoDeposito).
                ' TextBox6.Tag is the currency later compared with the product's CODMONEDA.
                dtMaterialesServicio2 = SentServicio.Productos_Datos(TextBox17.Tag, EmpCodigo, CodTecnicoDeposito, TextBox6.Tag)

                ' The boxes are filled through bindings to the returned table. LimpiarDatabinds
                ' runs before, because binding the same property twice throws in WinForms, and
                ' again after, so the values are read from the boxes below.
                LimpiarDatabinds()
                TextBox15.DataBindings.Add(New Binding("Text", dtMaterialesServicio2, "DESPRODUCTO"))
                TextBox15.DataBindings.Add(New Binding("Tag", dtMaterialesServicio2, "CODMONEDA"))
                TxtMoneda12.DataBindings.Add(New Binding("Text", dtMaterialesServicio2, "ULTIMOCOSTO"))
                TxtMoneda13.DataBindings.Add(New Binding("Text", dtMaterialesServicio2, "COSTOPP"))
                TxtMoneda12.Tag = funcion.Validar_Tabla("CODMONEDA", "PRODUCTOS", "CODPRODUCTO", TextBox17.Tag, EmpCodigo)
                DecimalMonedaProducto()
                DecimalMonedaProducto()
                CODIGOLINEA.DataBindings.Add(New Binding("Text", dtMaterialesServicio2, "CODLINEA"))

                LimpiarDatabinds()
                TxtMoneda12.TextoSQL(TxtMoneda12.Text)
                TxtMoneda13.TextoSQL(TxtMoneda13.Text)
                ' total starts from the COSTOPP of the product found by barcode, not from price
                ' times quantity.
                CostoProductoTecnico = funcion.Validar_Tabla("COSTOPP", "PRODUCTOS", "CODIGOBARRA", TextBox17.Text, EmpCodigo & " AND PRODUCTOACTIVO = 1")
                descuento = funcion.Descripcion_Tabla("'') AS NADA,ISNULL(D.PORCENTAJEDESCUENTO,0", "DESCUENTOPRODUCTO D, DESCUENTOCLIENTEPRODUCTO DC WHERE DC.CODDESCUENTO = D.CODDESCUENTO AND DC.CODPRODUCTO = " & TextBox17.Tag & " AND DC.CODEMPRESA = " & EmpCodigo & "--- ", "", "", EmpCodigo)
                cantidadIngresada = CDec(TxtMoneda3.Text)
                precio = CDec(TxtMoneda12.Text)
                total = CostoProductoTecnico


                Dim ExistenciaProductoTecnico As String = funcion.Descripcion_Tabla("'') AS NADA,ISNULL(CANTIDAD,0", "PRODUCTOSUCURSAL", "CODPRODUCTO = " & TextBox17.Tag & " " & "AND CODSUCURSAL = " & CodTecnicoDeposito & " ---", "", EmpCodigo)

                ' When the product's currency (TextBox15.Tag) differs from TextBox6.Tag, price and
                ' cost are converted. For example, price 10 with TxtMoneda16 = 3.5 and TxtMoneda1
                ' = 1 becomes 35. An empty box fails the Decimal conversion, and a 0 in TxtMoneda1
                ' raises DivideByZeroException.
                If TextBox15.Tag <> TextBox6.Tag Then
                    Dim ValorCambio As Decimal = TxtMoneda16.Text
                    Dim ValorMoneda As Decimal = TxtMoneda1.Text

                    precio = precio * ValorCambio / ValorMoneda
                    total = total * ValorCambio / ValorMoneda
                End If

                TxtMoneda12.TextoSQL(precio)
                TxtMoneda8.TextoSQL(total)


            Else
                ' An unknown barcode clears the line, reports it and keeps the focus on the
                ' barcode box.
                limpiarDetalle()
                Mensaje("El codigo de producto no existe", WinPopup1)
                TextBox17.Focus()
                Exit Sub
            End If


        Else
            ' An empty barcode clears the line and moves on to saving.
            limpiarDetalle()
            cmdGrabar.Focus()
        End If


    End Sub

    Private Sub TxtMoneda11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda11.Validated

    End Sub

    ''' <summary>
    ''' txtfocus2 carries a command word. A click writes the word and focuses this box, so the
    ''' control being left validates first and the command runs afterwards.
    ''' </summary>
    Private Sub txtfocus2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtfocus2.GotFocus
        ' "linea" stores the current line and then becomes "agregarNuevoDetalle()". The next If
        ' therefore matches too, and a new blank line follows in the same call.
        If txtfocus2.Text = "linea" Then
            txtfocus2.Text = "agregarNuevoDetalle()"
            AgregarDetalleRetirados()
            TextBox17.Focus()
        End If

        ' The word stays in the box, so focusing txtfocus2 again starts another new line.
        If txtfocus2.Text = "agregarNuevoDetalle()" Then
            agregarNuevoDetalleRetirado()
            TextBox17.Focus()
        End If

        If txtfocus2.Text = "nolimpiar" Then

            TextBox17.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Asks for a new blank removed-equipment line through txtfocus2.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        txtfocus2.Text = "agregarNuevoDetalle()"
        txtfocus2.Focus()

    End Sub

    ''' <summary>
    ''' PictureBox3 and PictureBox5 swap visibility to show a hover state. The pairs 1/2 and 4/6
    ''' below work the same way.
    ''' </summary>
    Private Sub PictureBox3_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.MouseLeave
        PictureBox5.Visible = True
        PictureBox3.Visible = False

    End Sub

    Private Sub PictureBox5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox5.MouseMove
        PictureBox5.Visible = False
        PictureBox3.Visible = True

    End Sub


    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        PictureBox1.Visible = False
        PictureBox2.Visible = True
    End Sub

    ''' <summary>
    ''' Asks txtfocus2 to store the current line and then open a new one.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        txtfocus2.Text = "linea"
        txtfocus2.Focus()
    End Sub

    Private Sub PictureBox2_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.MouseLeave
        PictureBox1.Visible = True
        PictureBox2.Visible = False
    End Sub

    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        EliminarDetalleRetirados()
    End Sub

    Private Sub PictureBox4_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.MouseLeave
        PictureBox6.Visible = True
        PictureBox4.Visible = False
    End Sub

    Private Sub PictureBox6_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox6.MouseMove
        PictureBox6.Visible = False
        PictureBox4.Visible = True

    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged
    End Sub

    Private Sub Panel4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel4.Paint
    End Sub

    Private Sub TextBox18_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox18.KeyDown

    End Sub

    ''' <summary>
    ''' Enter leaves the serial box, which raises its Validated. Focus goes to Button4 when
    ''' TextBox19 is empty and to PictureBox8 otherwise.
    ''' </summary>
    Private Sub TextBox18_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBox18.KeyPress
        Dim nAscii As Short = Asc(e.KeyChar)

        If nAscii = 13 Then

            If TextBox19.Text.Trim.Length = 0 Then

                Button4.Focus()

            Else

                PictureBox8.Focus()
            End If

        End If
        ' "*" opens the equipment search, unless the box is read-only. The search is limited to
        ' stock of the technician's depot with ESTADO = 1 for the product in TextBox17.Tag.
        If nAscii = 42 And TextBox18.ReadOnly = False Then
            MdBuscador.Buscar_Tabla("EQUIPOSSTOCK S LEFT OUTER JOIN COMPRAS C ON S.CODCOMPRA = C.CODCOMPRA", _
              "ISNULL(CONVERT(VARCHAR(10),C.FECHACOMPRA,103),'')", "S.CODEQUIPO", "S.ESN", "Buscar EQUIPOS", _
             "S.CODSUCURSAL = " + CStr(CodTecnicoDeposito) + " AND S.ESTADO = 1 AND CODPRODUCTO = " & TextBox17.Tag & " ----AND CODEMPRESA = ", _
             "", "", "", "", "", "", "", "", "", "", "")
            ' "0" means nothing was chosen. Otherwise the key goes into the Tag and the serial
            ' into the text.
            If MdBuscador.Campo_clave_tablas <> "0" Then
                TextBox18.Tag = Val(MdBuscador.Campo_clave_tablas)
                TextBox18.Text = MdBuscador.Campo_numero_tablas
            End If
            ' Marking the key handled keeps "*" out of the box.
            e.Handled = True
        End If

        If nAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    Private Sub TextBox18_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.TextChanged
    End Sub

    Private Sub TextBox18_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox18.Validated
        'Buscar en la tabla equipos stock 
        If TextBox18.Text.Trim.Length > 0 Then

            ' The serial is searched with quotes doubled, so it can sit inside a SQL literal. The
            ' search covers the depot, ESTADO = 0 and the product saved in CODPRODUCTO.
            TextBox18.Tag = funcion.Validar_Tabla("CODEQUIPO", "EQUIPOSSTOCK", "ESN = '" & TextBox18.Text.Trim.Replace("'", "''") & "' AND CODSUCURSAL = " & _
                                    CodTecnicoDeposito & " AND ESTADO = 0 AND CODPRODUCTO = " & CODPRODUCTO & " ----", "", EmpCodigo)
            ' A match means the equipment is already in the branch and is refused. With no match,
            ' the serial is loaded as a removed indoor unit.
            If TextBox18.Tag > 0 Then


                Mensaje("El EQUIPO " & TextBox18.Text.Trim & " ya existe en la sucursal...", WinPopup1)
                TextBox18.Focus()
            Else
                CargarIndoorRetirado()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens the indoor serial panel over the other panels, which are disabled while it is shown.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        DeshabilitarPaneles()
        Panel5.Visible = True
        Panel5.BringToFront()
        TextBox18.Enabled = True
        Button4.Focus()
    End Sub

    ''' <summary>
    ''' Closes the serial panel. Focus returns to the detail when editing is active, or to cmdNuevo
    ''' otherwise.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim i As Long
        Dim hay As Long
        Dim indice As Long
        hay = 0
        Panel5.Visible = False
        HabilitarPaneles()
        If cmdGrabar.Enabled Then
            HabilitarPaneles()
            TextBox17.Focus()

        Else
            Panel2.Enabled = True
            cmdNuevo.Focus()
        End If
        cmdmostrarIndoor.Enabled = True
        Button5.Enabled = True

        ' With no serial loaded, the series are checked and the user is told a serial is required.
        If detIndoorRetirados.Rows.Count = 0 Then
            Verificar_Series_Retirados()
            Mensaje("Debe ingresar la serie del EQUIPO", WinPopup1)
        End If
        ' For an installation, five accessories are added in turn. An accessory already in the
        ' list gets CantidadEXTRA added to its quantity (for example, 1 + 2 = 3), and a missing
        ' one is stored as a new line through the txtfocus2 command.
        If (INSTALACION = 1) Then


            For i = 0 To 4
                hay = 0
                Select Case i
                    Case 0
                        AsignarDetalle("TARJETA")
                    Case 1
                        AsignarDetalle("HDMI")
                    Case 2
                        AsignarDetalle("AUDIO/VIDEO")
                    Case 3
                        AsignarDetalle("CONTROL")
                    Case 4
                        AsignarDetalle("FUENTE")
                End Select
                ' The comparison uses TextBox17.Tag as AsignarDetalle leaves it for the current
                ' accessory.
                For indice = 0 To Val(dtEquiposRetirados.Rows.Count) - 1
                    If dtEquiposRetirados.Rows(indice).Item("CODPRODUCTO") = TextBox17.Tag Then
                        dtEquiposRetirados.Rows(indice).Item("CANTIDAD") += CantidadEXTRA
                        hay = 1
                        Exit For
                    End If

                Next

                If hay = 0 Then
                    txtfocus2.Text = "linea"
                    txtfocus2.Focus()

                End If
                ' The detail is cleared after each accessory, so the next one starts from an empty
                ' line.
                limpiarDetalleRetirados()
            Next
        End If

    End Sub

    Private Sub PictureBox8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox8.Click
        CargarIndoorRetirado()
    End Sub


    Private Sub PictureBox7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        EliminarIndoorRetirado()

    End Sub

    Private Sub dgIndoor_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgIndoor.Navigate

    End Sub

    ''' <summary>
    ''' Loads the clicked indoor row. Column 0 gives Linea_7. A click off the rows makes the read
    ''' fail, and the empty Catch drops it.
    ''' </summary>
    Private Sub DgIndoorRetirado_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DgIndoorRetirado.MouseUp
        Dim dg As DataGrid
        Dim hti As DataGrid.HitTestInfo
        Try
            dg = CType(sender, DataGrid)
            hti = dg.HitTest(e.X, e.Y)
            Linea_7 = DgIndoorRetirado.Item(hti.Row, 0)
            DgIndoorRetirado.Select(hti.Row)
            CargarLineaIndoor()
        Catch
        Finally
        End Try

    End Sub

    Private Sub DgIndoorRetirado_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles DgIndoorRetirado.Navigate

    End Sub

    ''' <summary>
    ''' Closes the serial panel without adding accessories. It still checks the series when none is
    ''' loaded, but shows no message.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Panel5.Visible = False
        Panel5.BringToFront()
        HabilitarPaneles()
        TextBox17.Focus()
        cmdmostrarIndoor.Enabled = True
        Button5.Enabled = True


        If detIndoorRetirados.Rows.Count = 0 Then
            Verificar_Series_Retirados()
        End If
    End Sub


    Private Sub TextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub

    ''' <summary>
    ''' Returns a new table with dt's columns that holds copies of the rows matching filter, in sort
    ''' order. dt itself is left unchanged, and an empty filter copies every row.
    ''' </summary>
    Public Function SelectDataTable(ByVal dt As DataTable, ByVal filter As String, ByVal sort As String) As DataTable
        Dim dtTemp As DataTable = dt.Clone()

        Dim drArray As DataRow() = dt.[Select](filter, sort)
        For Each dr As DataRow In drArray

            dtTemp.ImportRow(dr)
        Next

        Return dtTemp
    End Function

    Private Sub Panel5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel5.Paint

    End Sub

    Private Sub dgDetalle_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgDetalle.Navigate

    End Sub

    Private Sub TextBox14_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox14.TextChanged

    End Sub


    Private Sub TextBox10_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.TextChanged

    End Sub

    ''' <summary>
    ''' Rows can be picked only while cmdGrabar is enabled and with a button other than the right
    ''' one. Otherwise focus just goes to cmdNuevo.
    ''' </summary>
    Private Sub DGEquiposRetirados_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DGEquiposRetirados.MouseUp

        If Not cmdGrabar.Enabled Or e.Button = Windows.Forms.MouseButtons.Right Then
            cmdNuevo.Focus()
        Else
            Dim dg As DataGrid
            Dim hti As DataGrid.HitTestInfo
            Try
                dg = CType(sender, DataGrid)
                hti = dg.HitTest(e.X, e.Y)
                ' Column 0 holds the 1-based line number that the duplicate check in
                ' TextBox17_Validated compares with linea.
                linea = DGEquiposRetirados.Item(hti.Row, 0)
                DGEquiposRetirados.Select(hti.Row)
                CargarLineaRetirados()
            Catch ex As Exception
            End Try
        End If

    End Sub

    Private Sub DGEquiposRetirados_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles DGEquiposRetirados.Navigate


    End Sub

    Private Sub Borrar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Borrar1.Click

    End Sub

    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click


    End Sub
End Class
