Imports System.Data.SqlClient
Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the detail barcode box loses focus with a value. It resolves the product, rejects
    ''' a barcode already in dtDetalle, and fills description, prices and line code. If the
    ''' product's currency differs from TextBox6.Tag, it converts the prices. An empty box clears
    ''' the detail entry and sends focus to cmdGrabar instead.
    ''' </summary>
    Private Sub TextBox11_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.Validated
        Dim CodProductoValidado As Long
        If TextBox11.Text <> "" Then
            ' The extra text is appended to EmpCodigo, so only active products give a nonzero
            ' code. CodProductoValidado decides the branch further down, separately from the Tag
            ' check.
            CodProductoValidado = funcion.Validar_Tabla("CODPRODUCTO", "PRODUCTOS", "CODIGOBARRA", TextBox11.Text, EmpCodigo & " AND PRODUCTOACTIVO = 1")
            TxtMoneda3.Text = 0
            ' A throwaway Label receives the description from the lookup, and its Text is then
            ' copied into TextBox8.
            Dim label As New Label
            Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox11, label, "CODPRODUCTO", "PRODUCTOS", "DESPRODUCTO", "CODIGOBARRA", EmpCodigo), WinPopup1)
            TextBox8.Text = label.Text

            Linea_ESN = funcion.Validar_Tabla("CODLINEA", "PRODUCTOS", "CODIGOBARRA", TextBox11.Text, EmpCodigo)
            CODIGOLINEA.Text = Linea_ESN
            ' Val turns non-numeric text into 0, so a missing line code only shows the panel if
            ' INDOOR is also 0.
            If Val(Linea_ESN) = INDOOR Then
                MostrarPanel = True
            Else
                MostrarPanel = False
            End If

            ' The Tag is read as the product code here and compared with 0 below, whatever the
            ' lookup above left in it.
            CODPRODUCTO = TextBox11.Tag

            If Not TextBox11.Tag = 0 Then
                Dim X As Integer
                ' For a new row, every row of dtDetalle is scanned by trimmed barcode. If the
                ' product is also in dr_materiales, the form switches to edit mode (estadoDetalle
                ' = 2) on that row. Otherwise it reports a duplicate, starts a new detail and
                ' leaves.
                If estadoDetalle = 0 Then
                    For X = 0 To dtDetalle.Rows.Count - 1
                        If CStr(dtDetalle.Rows(X).Item("CODIGOBARRA")).Trim = TextBox11.Text.Trim Then
                            Dim dt As DataTable = SelectDataTable(dr_materiales, "CODPRODUCTO = " & CStr(dtDetalle.Rows(X).Item("CodProducto")).Trim & " ", "")
                            If dt.Rows.Count > 0 Then
                                Dim fila As DataRow()
                                fila = dtDetalle.Select("CODPRODUCTO = " & CStr(dtDetalle.Rows(X).Item("CodProducto")).Trim & " ", "")
                                For Each dr As DataRow In fila
                                    ' linea is one-based and is overwritten for each matching row,
                                    ' so the last match wins. For example, matches at indexes 1
                                    ' and 4 leave linea = 5.
                                    linea = dtDetalle.Rows.IndexOf(dr) + 1
                                Next
                                estadoDetalle = 2
                            Else
                                Mensaje("Este material ya fue ingresado...", WinPopup1)
                                agregarNuevoDetalle()
                                TextBox11.Focus()
                                Exit Sub
                            End If
                        End If
                    Next
                Else
                    ' In edit mode the row being edited is skipped: with linea = 3, index X = 2 is
                    ' ignored, so re-validating a row's own barcode is not a duplicate.
                    For X = 0 To dtDetalle.Rows.Count - 1
                        If CStr(dtDetalle.Rows(X).Item("CODIGOBARRA")).Trim = TextBox11.Text.Trim And linea <> X + 1 Then
                            Dim dt As DataTable = SelectDataTable(dr_materiales, "CODPRODUCTO = " & CStr(dtDetalle.Rows(X).Item("CodProducto")).Trim & " ", "")
                            If dt.Rows.Count > 0 Then
                                Dim fila As DataRow()
                                fila = dtDetalle.Select("CODPRODUCTO = " & CStr(dtDetalle.Rows(X).Item("CodProducto")).Trim & " ", "")
                                For Each dr As DataRow In fila
                                    linea = dtDetalle.Rows.IndexOf(dr) + 1
                                Next
                                estadoDetalle = 2
                            Else
                                Mensaje("Este material ya fue ingresado...", WinPopup1)
                                agregarNuevoDetalle()
                                TextBox11.Focus()
                                Exit Sub
                            End If
                        End If
                    Next
                    ' This second pass uses linea as the first pass may have changed it, so rows
                    ' are rechecked against the updated edited-row position.
                    For X = 0 To dtDetalle.Rows.Count - 1
                        If CStr(dtDetalle.Rows(X).Item("CODIGOBARRA")).Trim = TextBox11.Text.Trim And linea <> X + 1 Then
                            Dim dt As DataTable = SelectDataTable(dr_materiales, "CODPRODUCTO = " & CStr(dtDetalle.Rows(X).Item("CodProducto")).Trim & " ", "")
                            If dt.Rows.Count > 0 Then
                                Dim fila As DataRow()
                                fila = dtDetalle.Select("CODPRODUCTO = " & CStr(dtDetalle.Rows(X).Item("CodProducto")).Trim & " ", "")
                                For Each dr As DataRow In fila
                                    linea = dtDetalle.Rows.IndexOf(dr) + 1
                                Next
                                estadoDetalle = 2
                            Else
                                Mensaje("Este material ya fue ingresado...", WinPopup1)
                                agregarNuevoDetalle()
                                TextBox11.Focus()
                                Exit Sub
                            End If
                        End If
                    Next
                End If

                DecimalMonedaProducto()
            Else
                ' TxtMoneda3 was set to 0 at the top of this branch, so the conversion sees
                ' numeric text before the box is emptied.
                TxtMoneda3.Text = CDec(TxtMoneda3.Text)
                TxtMoneda3.Text = ""
            End If

            ' Only a code found among active products reaches the pricing steps; otherwise the
            ' detail is cleared and an error is shown.
            If CodProductoValidado <> 0 Then
                TxtMoneda4.ReadOnly = True
                ' Only a new row gets a starting quantity: 1, or CantidadEXTRA when it is above 1.
                ' For example, CantidadEXTRA = 3 gives a quantity of 3. An edited row keeps its
                ' quantity.
                If estadoDetalle = 0 Then
                    Dim cantidadInicial As Decimal = 1
                    TxtMoneda3.Text = cantidadInicial
                    If CantidadEXTRA > 1 Then
                        TxtMoneda3.Text = CantidadEXTRA
                    End If
                End If
                Dim dtProducto As New DataTable
                ' The Tag is overwritten with the validated code before it is passed to the
                ' product query.
                TextBox11.Tag = CodProductoValidado
                dtProducto.Rows.Clear()
                dtProducto = SentServicio.Productos_Datos(TextBox11.Tag, EmpCodigo, CodTecnicoDeposito, TextBox6.Tag)

                ' Adding a second binding to an already bound property throws an
                ' ArgumentException. The Add calls below therefore depend on these properties
                ' being unbound at this point.
                LimpiarDatabinds()
                ' The bindings push the current row of dtProducto into the controls. TextBox8.Tag
                ' receives the product's currency code used in the comparison below.
                TextBox8.DataBindings.Add(New Binding("Text", dtProducto, "DESPRODUCTO"))
                TextBox8.DataBindings.Add(New Binding("Tag", dtProducto, "CODMONEDA"))
                TxtMoneda4.DataBindings.Add(New Binding("Text", dtProducto, "ULTIMOCOSTO"))
                TxtMoneda8.DataBindings.Add(New Binding("Text", dtProducto, "COSTOPP"))
                DecimalMonedaProducto()
                MonedaCotizacionProducto()
                CODIGOLINEA.DataBindings.Add(New Binding("Text", dtProducto, "CODLINEA"))
                LimpiarDatabinds()
                TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                TxtMoneda8.TextoSQL(TxtMoneda8.Text)
                TxtMoneda7.TextoSQL(TxtMoneda7.Text)

                ' The technician cost from COSTOPP becomes the starting total, not quantity times
                ' price.
                Dim CostoProductoTecnico As Decimal = funcion.Validar_Tabla("COSTOPP", "PRODUCTOS", "CODIGOBARRA", TextBox11.Text, EmpCodigo & " AND PRODUCTOACTIVO = 1")
                ' The trailing --- starts a T-SQL line comment, so any text placed after this
                ' piece on the same line is ignored by the server.
                Dim descuento As Decimal = funcion.Descripcion_Tabla("'') AS NADA,ISNULL(D.PORCENTAJEDESCUENTO,0", "DESCUENTOPRODUCTO D, DESCUENTOCLIENTEPRODUCTO DC WHERE DC.CODDESCUENTO = D.CODDESCUENTO AND DC.CODPRODUCTO = " & TextBox11.Tag & " AND DC.CODEMPRESA = " & EmpCodigo & "--- ", "", "", EmpCodigo)
                Dim cantidad As Decimal = TxtMoneda3.Text
                Dim precio As Decimal = TxtMoneda4.Text
                Dim total As Decimal = CostoProductoTecnico

                Dim ExistenciaProductoTecnico As String = funcion.Descripcion_Tabla("'') AS NADA,ISNULL(CANTIDAD,0", "PRODUCTOSUCURSAL", "CODPRODUCTO = " & TextBox11.Tag & " " & "AND CODSUCURSAL = " & CodTecnicoDeposito & " ---", "", EmpCodigo)

                ' Prices are converted only when the product currency differs from the one in
                ' TextBox6.Tag. For example, a price of 10 with TxtMoneda16 = 7 and TxtMoneda1 = 1
                ' becomes 70. A TxtMoneda1 value of 0 throws a DivideByZeroException.
                If TextBox8.Tag <> TextBox6.Tag Then
                    Dim cot As Decimal = TxtMoneda16.Text
                    Dim cotU As Decimal = TxtMoneda1.Text
                    precio = (precio * cot) / cotU
                    total = (total * cot) / cotU
                End If
                TxtMoneda4.TextoSQL(precio)
                TxtMoneda8.TextoSQL(total)
            Else
                limpiarDetalle()
                Mensaje("El codigo de producto no existe", WinPopup1)
                TextBox11.Focus()
            End If
        Else
            ' An empty barcode clears the detail entry and moves focus to the save button.
            limpiarDetalle()
            cmdGrabar.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Same flow for the materials grid: it rejects a barcode already in dtMaterial, fills the
    ''' currency and last cost, and reformats the cost. Barcodes are compared without trimming here.
    ''' </summary>
    Private Sub TextBox12_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.Validated
        If TextBox12.Text <> "" Then
            Dim label As New Label
            Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox12, label, "CODPRODUCTO", "PRODUCTOS", "DESPRODUCTO", "CODIGOBARRA", EmpCodigo), WinPopup1)
            TextBox9.Text = label.Text

            If Not TextBox12.Tag = 0 Then
                ' As with the detail, only a new row defaults to a quantity of 1.
                If estadoDetalle = 0 Then
                    Dim cantidad As Decimal = 1
                    TxtMoneda5.Text = cantidad
                    TxtMoneda5.Text = CDec(TxtMoneda5.Text)
                End If

                Dim X As Integer
                If estadoDetalle = 0 Then
                    For X = 0 To dtMaterial.Rows.Count() - 1
                        If dtMaterial.Rows.Item(X).Item("CODIGOBARRA") = TextBox12.Text Then
                            Mensaje("Este material ya fue ingresado...", WinPopup1)
                            AgregarNuevoMaterial()
                            TextBox12.Focus()
                            Exit Sub
                        End If
                    Next
                Else
                    For X = 0 To dtMaterial.Rows.Count() - 1
                        ' In edit mode the current material row is skipped by comparing linea
                        ' directly with the zero-based index X.
                        If dtMaterial.Rows.Item(X).Item("CODIGOBARRA") = TextBox12.Text And Not linea = X Then
                            Mensaje("Este material ya fue ingresado...", WinPopup1)
                            AgregarNuevoMaterial()
                            TextBox12.Focus()
                            Exit Sub
                        End If
                    Next
                End If
                ' dtDatos is a form field, so the product data stays available after this handler
                ' returns.
                dtDatos = SentServicio.Productos_Datos(TextBox12.Tag, EmpCodigo, CodTecnicoDeposito, TextBox6.Tag)

                LimpiarDatabinds()
                TextBox9.DataBindings.Add(New Binding("Tag", dtDatos, "CODMONEDA"))
                TxtMoneda6.DataBindings.Add(New Binding("Text", dtDatos, "ULTIMOCOSTO"))
                ' The Tag receives the product's currency code, looked up by product code rather
                ' than by barcode.
                TxtMoneda6.Tag = funcion.Validar_Tabla("CODMONEDA", "PRODUCTOS", "CODPRODUCTO", TextBox12.Tag, EmpCodigo)
                DecimalMonedaProducto()

                TxtMoneda6.TextoSQL(TxtMoneda6.Text)
            Else
                limpiarDetalle()
                Mensaje("El codigo de producto no existe", WinPopup1)
                TxtMoneda5.Text = ""
            End If
        Else
            limpiarDetalle()
            cmdGrabar.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Runs only while cmdGrabar is enabled and both quantity and price have text. It checks stock
    ''' for the product, writes quantity times price into TxtMoneda7, and reloads the voucher type
    ''' and INSTALACION. It also records a decoder quantity for the next detail line.
    ''' </summary>
    Private Sub TxtMoneda3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda3.Validated

        If cmdGrabar.Enabled Then


            If TxtMoneda3.Text = "" Or TxtMoneda4.Text = "" Then
                Exit Sub
            End If

            Dim Existencia As Decimal
            Dim codfamilia As Long
            Dim numfamilia As String

            '-----------------CONTROL EXISTENCIA PRODUCTOS---------------------------
            Try

                ' The family number is compared as text below, so "7" and "007" are different
                ' values.
                codfamilia = funcion.Validar_Tabla("CODFAMILIA", "PRODUCTOS", "CODIGOBARRA", TextBox11.Text, EmpCodigo)
                numfamilia = funcion.Descripcion_Tabla("NUMFAMILIA", "FAMILIA", "CODFAMILIA", codfamilia, EmpCodigo)

                Dim cantidadVender As Decimal
                ' When banderita is 1, stock is read for the branch in TextBox1.Tag instead of the
                ' technician's depot.
                If banderita = 1 Then
                    dr = SentServicio.Producto_Sucursal(Val(TextBox11.Tag), TextBox1.Tag)
                    cantidadVender = TxtMoneda3.Text
                Else
                    dr = SentServicio.Producto_Sucursal(Val(TextBox11.Tag), CodTecnicoDeposito)
                    cantidadVender = TxtMoneda3.Text
                End If

                ' Families "7" and "002" skip the stock check and instead make the price editable.
                If numfamilia <> "7" And numfamilia <> "002" Then

                    If Not dr.HasRows Then
                        Mensaje("Este producto no tiene existencia en esta Sucursal...Verifique!!!", WinPopup1)
                        TxtMoneda3.Text = ""
                        TxtMoneda3.Focus()
                        Exit Sub
                    End If

                    ' Each row read is checked. The first row with zero stock, or with less stock
                    ' than requested, clears the quantity and leaves.
                    While dr.Read
                        Existencia = dr("cantidad")
                        If Existencia = 0 Then
                            Mensaje("Este producto no tiene existencia en esta Sucursal...Verifique!!!", WinPopup1)
                            TxtMoneda3.Text = ""
                            TxtMoneda3.Focus()
                            Exit Sub
                        ElseIf cantidadVender > Existencia Then
                            ' Math.Round with no mode rounds halves to the even number, so a stock
                            ' of 2.5 is shown as 2.
                            Mensaje("Este producto no tiene suficiente existencia en esta Sucursal, solamente posee " & Math.Round(Existencia, 0) & " und.", WinPopup1)
                            TxtMoneda3.Text = ""
                            TxtMoneda3.Focus()
                            Exit Sub
                        End If
                    End While
                Else
                    TxtMoneda4.ReadOnly = False
                End If
            Catch ex As Exception
                ' After an exception is shown, execution carries on to the total calculation
                ' below.
                MsgBox(ex.ToString)
            Finally
                ' Finally also runs on the Exit Sub calls inside Try, so the reader is closed on
                ' those paths too.
                dr.Close()
            End Try

            ' A quantity cleared by a failed stock check becomes 0, which makes the total 0.
            If TxtMoneda3.Text.Length = 0 Then
                TxtMoneda3.Text = 0
            End If


            If numfamilia = "7" Or numfamilia = "002" Then
                TxtMoneda4.Focus()
            Else
                If TxtMoneda4.Text.Length = 0 Then
                    TxtMoneda4.Text = 0
                End If
            End If

            Dim cantidad As Decimal = TxtMoneda3.Text
            Dim precio As Decimal = TxtMoneda4.Text
            ' For example, a quantity of 3 at a price of 12.50 gives a total of 37.50.
            Dim total As Decimal = cantidad * precio

            TxtMoneda7.TextoSQL(total)
            Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label25, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo), WinPopup1)
            INSTALACION = funcion.Validar_Tabla("INSTALACION", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox2.Tag, EmpCodigo)
            ' Where other calls pass a single key column, this one passes a LIKE filter followed
            ' by codproducto. A nonzero result therefore ties the product code to a description
            ' containing that word.
            CodDecodificador = funcion.Validar_Tabla("codproducto", "productos", "desproducto like '%decodificador%' and codproducto", TextBox11.Tag, EmpCodigo)

            ' The entered quantity is kept in CantidadEXTRA, which TextBox11_Validated uses as the
            ' starting quantity of the next new detail line.
            If CodDecodificador > 0 Then
                CantidadEXTRA = TxtMoneda3.Text
            End If

        End If

    End Sub
    ''' <summary>
    ''' Stock check for a material quantity, always against the technician's depot and with no
    ''' family exemption. The total goes into TxtMoneda9.
    ''' </summary>
    Private Sub TxtMoneda5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda5.Validated

        If cmdGrabar.Enabled Then

            If TxtMoneda5.Text = "" Or TxtMoneda6.Text = "" Then
                Exit Sub
            End If

            Dim Existencia As Decimal

            '-----------------CONTROL EXISTENCIA PRODUCTOS---------------------------
            Try
                dr = SentServicio.Producto_Sucursal(Val(TextBox12.Tag), CodTecnicoDeposito)
                Dim cantidadVender As Decimal = TxtMoneda5.Text

                ' A product with no stock row for the depot is rejected the same way as one with
                ' zero stock.
                If Not dr.HasRows Then
                    Mensaje("Este producto no tiene existencia en esta Sucursal...Verifique!!!", WinPopup1)
                    TxtMoneda5.Text = ""
                    TxtMoneda5.Focus()
                    Exit Sub
                End If

                While dr.Read
                    Existencia = dr("cantidad")
                    If Existencia = 0 Then
                        Mensaje("Este producto no tiene existencia en esta Sucursal...Verifique!!!", WinPopup1)
                        TxtMoneda5.Text = ""
                        TxtMoneda5.Focus()
                        Exit Sub
                    ElseIf cantidadVender > Existencia Then
                        Mensaje("Este producto no tiene suficiente existencia en esta Sucursal, solamente posee " & Math.Round(Existencia, 0) & " und.", WinPopup1)
                        TxtMoneda5.Text = ""
                        TxtMoneda5.Focus()
                        Exit Sub
                    End If
                End While
            Catch ex As Exception
                MsgBox(ex.ToString)
            Finally
                dr.Close()
            End Try

            ' Empty quantity or cost is treated as 0, so the product below is always computed from
            ' numeric text.
            If TxtMoneda5.Text.Length = 0 Then
                TxtMoneda5.Text = 0
            End If

            If TxtMoneda6.Text.Length = 0 Then
                TxtMoneda6.Text = 0
            End If


            Dim cantidad As Decimal = TxtMoneda5.Text
            Dim precio As Decimal = TxtMoneda6.Text
            Dim total As Decimal = cantidad * precio

            TxtMoneda9.TextoSQL(total)
        End If
    End Sub
    ''' <summary>
    ''' This handler only fills an empty quantity or cost with 0. It does not recompute the total in
    ''' TxtMoneda9.
    ''' </summary>
    Private Sub TxtMoneda6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMoneda6.Validated
        If cmdGrabar.Enabled Then

            If TxtMoneda5.Text.Length = 0 Then
                TxtMoneda5.Text = 0
            End If
            If TxtMoneda6.Text.Length = 0 Then
                TxtMoneda6.Text = 0
            End If
        End If
    End Sub

End Class
