' Handles keyboard input and field validation for a service-entry form. KeyPress handlers filter
' typed characters and turn Enter into focus moves. KeyDown handlers link the Up and Down arrows
' through a fixed order of controls. Validated handlers look up typed codes in database tables and
' show their descriptions in labels. The header fields (sucursal, comprobante, orden de trabajo,
' dates, técnico, moneda) carry their looked-up codes in Tag while Text keeps what was typed.
' Later handlers read those Tag values, so TextBox1 and TextBox2 must be validated before the
' técnico check and the material preload can use them.
Option Strict Off
Option Explicit On

Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Any character not found in StringCadena sets KeyAscii to 0, and that suppresses the key. For
    ''' example, a letter missing from StringCadena makes InStr return 0, so e.Handled is set. Enter
    ''' only moves focus to TxtMoneda2 if Chr(13) is itself in StringCadena, because the filter runs
    ''' first.
    ''' </summary>
    Private Sub TxtMoneda1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda1.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            ' Keys.Enter has the value 13, the same as the carriage-return character code, so
            ' comparing a character code with the enum matches the Enter key.
            If KeyAscii = Keys.Enter Then
                TxtMoneda2.Focus()
                KeyAscii = 0
            End If
        End If
        ' KeyAscii is a local copy and changing it does not change e.KeyChar. Setting e.Handled is
        ' what stops the character from reaching the box.
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Every key press here, even a rejected one, enables cmddetalle and shows Panel1. Enter moves
    ''' focus to TextBox11, makes cmddetalle bold and sets cmdmaterial back to regular weight, so
    ''' the detail button appears as the active one.
    ''' </summary>
    Private Sub TxtMoneda2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda2.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        cmddetalle.Enabled = True
        Panel1.Visible = True
        If InStr(StringCadena, Chr(KeyAscii)) = 0 Then
            KeyAscii = 0
        Else
            If KeyAscii = Keys.Enter Then
                TextBox11.Focus()
                cmddetalle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
                cmdmaterial.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular)
                KeyAscii = 0
            End If
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter writes the marker text "linea" into txtFocus before focusing it, so whatever runs on
    ''' txtFocus can tell where it came from. TextBox2 validation uses the same marker when it
    ''' preloads materials. Other keys pass through without filtering.
    ''' </summary>
    Private Sub TxtMoneda3_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda3.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            txtFocus.Text = "linea"
            txtFocus.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Works the same way as TxtMoneda3: Enter sets the "linea" marker on txtFocus and moves focus
    ''' there.
    ''' </summary>
    Private Sub TxtMoneda4_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda4.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            txtFocus.Text = "linea"
            txtFocus.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Uses TxtFocus1 rather than txtFocus as the marker target, so Enter here follows a separate
    ''' path from TxtMoneda3 and TxtMoneda4.
    ''' </summary>
    Private Sub TxtMoneda5_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda5.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtFocus1.Text = "linea"
            TxtFocus1.Focus()
        End If
        If KeyAscii = 0 Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter first runs the TxtMoneda5 validation code directly and then calls AgregarMaterial.
    ''' This way the TxtMoneda5 value is processed before the line is added, even if TxtMoneda5
    ''' never lost focus.
    ''' </summary>
    Private Sub TxtMoneda6_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMoneda6.KeyPress
        Dim KeyAscii As Short = Asc(e.KeyChar)
        If KeyAscii = 13 Then
            TxtMoneda5_Validated(sender, e)
            AgregarMaterial()
        End If
        ' Character code 42 is '*'. It shows Fecha1.Mensaje through Principal.Mensaje with no
        ' popup target, and the '*' is still typed into the box.
        If KeyAscii = 42 Then
            Principal.Mensaje(Fecha1.Mensaje, Nothing)
        End If
    End Sub


    ''' <summary>
    ''' Each KeyDown handler sends Up and Down to fixed neighbours, and setting e.Handled stops the
    ''' box from also acting on the arrow. Going down, the chain runs TextBox1, TextBox2, TextBox14,
    ''' TextBox10, Fecha1, Fecha2, TxtMoneda10, TextBox7, TextBox3, TextBox4, TextBox5, TextBox6,
    ''' TxtMoneda1, TxtMoneda2, TextBox11. Reordering a field means editing the handlers of both of
    ''' its neighbours.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox14.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox7.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox4.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Up and Down are taken here for moving between fields, with e.Handled set, so they do not
    ''' reach the Fecha1 control itself.
    ''' </summary>
    Private Sub Fecha1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox10.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha2.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Fecha2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Fecha2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha1.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda10.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TXTMONEDA10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                Fecha2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox7.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox3.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox4.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox6.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub Textbox6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox5.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda1.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox7_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox7.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda10.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox3.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox10_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox10.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox14.Focus()
                e.Handled = True
            Case Keys.Down
                Fecha1.Focus()
                e.Handled = True
        End Select
    End Sub
    ''' <summary>
    ''' Down from TextBox11 returns to TxtMoneda1 and Up goes to TextBox8. This is the one step that
    ''' does not continue forward in the chain.
    ''' </summary>
    Private Sub TextBox11_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox11.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox8.Focus()
            Case Keys.Down
                TxtMoneda1.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda1.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox6.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda2.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' TextBox12 starts a second chain for the material line: cmdmaterial above it, then
    ''' TxtMoneda5, then TxtMoneda6, which leads down to TextBox1.
    ''' </summary>
    Private Sub TextBox12_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox12.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                cmdmaterial.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda5.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TextBox14_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox14.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox2.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox10.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda2.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda1.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox11.Focus()
                e.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' TxtMoneda3 and TxtMoneda4 form a short loop under TextBox11: TextBox11, TxtMoneda3,
    ''' TxtMoneda4, then back to TextBox11.
    ''' </summary>
    Private Sub TxtMoneda3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda3.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox11.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda4.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda4.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda3.Focus()
            Case Keys.Down
                TextBox11.Focus()
        End Select
    End Sub

    Private Sub TxtMoneda5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda5.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TextBox12.Focus()
                e.Handled = True
            Case Keys.Down
                TxtMoneda6.Focus()
                e.Handled = True
        End Select
    End Sub

    Private Sub TxtMoneda6_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtMoneda6.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                TxtMoneda5.Focus()
                e.Handled = True
            Case Keys.Down
                TextBox1.Focus()
                e.Handled = True
        End Select
    End Sub


    ''' <summary>
    ''' The validation helper receives cmdGrabar, the box, the label that receives the description,
    ''' the key column, the table, the description column, the number column and the company code.
    ''' It returns a message that Mensaje shows in WinPopup1. TextBox2 and TextBox7 validation later
    ''' read TextBox1.Tag as the sucursal code.
    ''' </summary>
    Private Sub TextBox1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox1, Label13, "CODSUCURSAL", "SUCURSAL", "DESSUCURSAL", "NUMSUCURSAL", EmpCodigo), WinPopup1)
    End Sub

    Private Sub TextBox2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.Validated

        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox2, Label25, "CODCOMPROBANTE", "TIPOCOMPROBANTE", "DESCOMPROBANTE", "NUMTIPOCOMPRO", EmpCodigo), WinPopup1)
        ' Reads the INSTALACION and VERIFICAPRODUCTOS flags for the comprobante whose code is in
        ' TextBox2.Tag. This happens on every validation, before the preload check.
        INSTALACION = Principal.funcion.Validar_Tabla("INSTALACION", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox2.Tag, EmpCodigo)

        VERIFICAPRODUCTOS = Principal.funcion.Validar_Tabla("VERIFICAPRODUCTOS", "MATERIALESSERVICIOS", "CODCOMPROBANTE", TextBox2.Tag, EmpCodigo)
        ' Materials are preloaded only while cmdGrabar is enabled and linea is 0.
        If cmdGrabar.Enabled = True And linea = 0 Then

            ' codcomprobante_aux remembers the comprobante whose materials were last preloaded,
            ' and 0 means none yet. For example, if the user picks comprobante 5 and then 7, the
            ' first pass stores 5. The second pass removes from the detail every product in the
            ' list loaded for 5 and then stores 7.
            If codcomprobante_aux = 0 Then
                codcomprobante_aux = TextBox2.Tag
            Else
                If TextBox2.Tag <> codcomprobante_aux Then
                    ' This loop reads dr_materiales from the previous preload. It has to run
                    ' before that table is replaced with the new comprobante's materials.
                    For i = 0 To dr_materiales.Rows.Count - 1
                        EliminarDetalleComprobante(CLng(dr_materiales.Rows(i)("codproducto")))
                    Next
                    codcomprobante_aux = TextBox2.Tag

                End If
            End If
            Try

                ' Fetches the materials tied to the comprobante, the company and the sucursal held
                ' in TextBox1.Tag.
                dr_materiales = SentServicio.ExisteMaterialesComprobante(TextBox2.Tag, EmpCodigo, TextBox1.Tag)

                If dr_materiales.Rows.Count > 0 Then
                    Dim j As Integer

                    For j = 0 To dr_materiales.Rows.Count - 1
                        Dim dr_aux As DataTable
                        ' Checks dtDetalle with a filter such as "CODPRODUCTO = 123 ", so only
                        ' products not yet in the detail are loaded. Products already present are
                        ' skipped.
                        dr_aux = SelectDataTable(dtDetalle, "CODPRODUCTO = " & CStr(dr_materiales.Rows(j)("CodProducto")).Trim() & " ", "")
                        If dr_aux.Rows.Count = 0 Then
                            ' Fills the line fields with the product, its barcode, its
                            ' description, the currency code and last cost, and the product's line
                            ' code.
                            TextBox11.Tag = dr_materiales.Rows(j)("CODPRODUCTO")
                            TextBox11.Text = dr_materiales.Rows(j)("CODIGOBARRA")
                            TextBox8.Text = dr_materiales.Rows(j)("DESPRODUCTO")
                            TxtMoneda4.Tag = dr_materiales.Rows(j)("CODMONEDA")
                            TxtMoneda4.Text = dr_materiales.Rows(j)("ULTIMOCOSTO")
                            CODIGOLINEA.Text = dr_materiales.Rows(j)("CODLINEA")
                            Linea_ESN = funcion.Validar_Tabla("CODLINEA", "PRODUCTOS", "CODIGOBARRA", TextBox11.Text, CStr(EmpCodigo))
                            TxtMoneda4.TextoSQL(TxtMoneda4.Text)
                            ' Sets the quantity to 1 and raises banderita. It then moves focus to
                            ' txtFocus with the "linea" marker, the same path as pressing Enter in
                            ' TxtMoneda3, so each new row is handled like a hand-entered line.
                            TxtMoneda3.Text = 1
                            banderita = 1
                            txtFocus.Text = "linea"
                            txtFocus.Focus()
                        End If
                    Next
                    ' banderita is 1 only if at least one row was loaded. It is reset here, and
                    ' focus then moves on to the orden de trabajo box.
                    If banderita = 1 Then
                        banderita = 0
                        TextBox10.Focus()

                    End If
                End If

            Catch ex As Exception
                ' An error while loading shows a warning. Detail rows removed earlier for a
                ' previous comprobante are not restored.
                MessageBox.Show(ex.Message, "ADVERTENCIA!!", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' In "&amp;Grabar" mode, TextBox10.Tag is first resolved from the typed work-order number. The
    ''' five calls then fill the client name, address, phone, account number and service type
    ''' labels. Their returned messages are discarded, so no popup appears here.
    ''' </summary>
    Private Sub TextBox10_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox10.Validated
        If cmdGrabar.Text = "&Grabar" Then TextBox10.Tag = Principal.funcion.Validar_Tabla("CODORDENTRABAJO", "ORDENTRABAJO", "NUMORDENTRABAJO", TextBox10.Text, EmpCodigo)
        funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label18, "CODORDENTRABAJO", "ORDENTRABAJO", "NOMBRECLIENTE", "NUMORDENTRABAJO", EmpCodigo)
        funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label19, "CODORDENTRABAJO", "ORDENTRABAJO", "DIRECCION", "NUMORDENTRABAJO", EmpCodigo)
        funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label20, "CODORDENTRABAJO", "ORDENTRABAJO", "TELEFONO", "NUMORDENTRABAJO", EmpCodigo)
        funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label21, "CODORDENTRABAJO", "ORDENTRABAJO", "NROCUENTA", "NUMORDENTRABAJO", EmpCodigo)
        funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox10, Label34, "CODORDENTRABAJO", "ORDENTRABAJO", "TIPOSERVICIO", "NUMORDENTRABAJO", EmpCodigo)
    End Sub

    ''' <summary>
    ''' Shows whatever message Fecha1 holds after validation in WinPopup1.
    ''' </summary>
    Private Sub Fecha1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha1.Validated
        Mensaje(Fecha1.Mensaje, WinPopup1)
    End Sub

    Private Sub Fecha2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fecha2.Validated
        Mensaje(Fecha2.Mensaje, WinPopup1)
    End Sub
    ''' <summary>
    ''' If the box is empty, the default currency is applied. Otherwise the decimals are set for the
    ''' chosen currency first, and then its exchange rate is loaded.
    ''' </summary>
    Private Sub TextBox6_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox6, Label4, "CODMONEDA", "MONEDA", "DESMONEDA", "NUMMONEDA", EmpCodigo), WinPopup1)
        If TextBox6.Text = "" Then
            Call MonedaPredeterminada()
        Else
            Call DecimalMoneda()
            MonedaCotizacion()
        End If
    End Sub
    ''' <summary>
    ''' CodTecnicoDeposito gets the sucursal that the técnico belongs to and is compared with the
    ''' sucursal in TextBox1.Tag. Answering No clears the técnico (empty text, Tag 0), returns focus
    ''' to the box and exits before Label2 changes. Answering Yes keeps the técnico.
    ''' </summary>
    Private Sub TextBox7_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox7.Validated
        Mensaje(funcion.validacion_codigo_tabla_dependiente(cmdGrabar, TextBox7, Label15, "CODTECNICO", "OTTECNICO", "DESTECNICO", "NUMTECNICO", EmpCodigo), WinPopup1)
        CodTecnicoDeposito = funcion.Descripcion_Tabla("CODSUCURSALPERTENECE", "OTTECNICO", "CODTECNICO", TextBox7.Tag, EmpCodigo)
        If CodTecnicoDeposito <> TextBox1.Tag Then
            If MessageBox.Show("El tecnico seleccionado no pertenece a la cuadrilla(sucursal) indicada, ¿Desea Continuar?", "ADVERTENCIA!!", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.No Then
                TextBox7.Text = ""
                TextBox7.Tag = 0
                TextBox7.Focus()
                Exit Sub
            End If

        End If
        ' The SQL expression is passed as the column to read. For a sucursal numbered 12 and named
        ' Norte, Label2 shows "12  Norte", with the two parts joined by two spaces.
        Label2.Text = funcion.Descripcion_Tabla("(RTRIM(NUMSUCURSAL)+'  ' + RTRIM(DESSUCURSAL))", "SUCURSAL", "CODSUCURSAL", CodTecnicoDeposito, EmpCodigo)


    End Sub

End Class
