' Runs the form's service-order lifecycle: starting a new order, switching to edit mode,
' validating and saving, cancelling, deleting, moving between records and searching. The caption
' of cmdGrabar doubles as the mode flag. "&Grabar" means insert and "&Grabar Mod." means update,
' so Modificar sets it, Grabar branches on it and resets it, and Cancelar restores it. Loaded
' orders sit in dtCodigo, and navigation moves the form's BindingContext position over that table
' and then rebinds the controls. Grabar and Buscar both realign that position by scanning dtCodigo
' for the key held in Campo_clave_tablas.
Imports funcion.Funciones
Imports SentServicioTorvelix.Servicio
Partial Public Class ServicioTorvelix
    Inherits System.Windows.Forms.Form


    'objeto



    'Inicio del proceso visual
#Region "Proceso"
    ''' <summary>
    ''' Prepares a blank order. It clears the header and both detail grids, defaults the branch to
    ''' SucCodigo and the voucher type to "OT", and sets both dates to today. The "&amp;Grabar"
    ''' caption makes the next Grabar call insert.
    ''' </summary>
    Private Sub Nuevo()
        txtFocus.Text = "agregarNuevoDetalle()"
        txtfocus2.Text = "agregarNuevoDetalle()"

        Estado = 0
        cmdGrabar.Text = "&Grabar"
        DeshabilitarBotones()
        Limpiar()
        DesHabilitarShow()
        HabilitarPaneles()
        limpiarDetalle()
        limpiarDetalleRetirados()

        TextBox1.Tag = SucCodigo
        ' The visible box shows the branch number while its Tag keeps the code. Grabar recomputes
        ' the Tag from the text, so an edited number wins.
        TextBox1.Text = funcion.Descripcion_Tabla("NUMSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        Label13.Text = funcion.Descripcion_Tabla("DESSUCURSAL", "SUCURSAL", "CODSUCURSAL", SucCodigo, EmpCodigo)

        TextBox2.Text = "OT"
        ' The voucher type is resolved in two steps: the number "OT" gives the code stored in the
        ' Tag, and that code gives the description shown in Label25.
        TextBox2.Tag = funcion.Descripcion_Tabla("CODCOMPROBANTE", "TIPOCOMPROBANTE", "NUMTIPOCOMPRO", TextBox2.Text, EmpCodigo)
        Label25.Text = funcion.Descripcion_Tabla("DESCOMPROBANTE", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox2.Tag, EmpCodigo)
        Fecha1.Text() = Now.ToShortDateString
        Fecha2.Text() = Now.ToShortDateString
        MonedaPredeterminada()
        MostrarPanel = True
        TextBox1.Focus()
        TextBox1.ReadOnly = False
        TextBox2.ReadOnly = False
        TextBox6.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda2.ReadOnly = False
        dgDetalle.ReadOnly = False

    End Sub
    ''' <summary>
    ''' Opens the loaded order for editing only after the user confirms. The last three statements
    ''' run whether or not the user answers Yes.
    ''' </summary>
    Private Sub Modificar()
        If MsgBox("Esta seguro de modificar los datos?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Servicio Fennobex") = MsgBoxResult.Yes Then

            DeshabilitarBotones()
            ' This caption is what makes Grabar run the equipment serial checks and call
            ' SentServicio.Modificar instead of Insertar.
            cmdGrabar.Text = "&Grabar Mod."
            TextBox1.ReadOnly = True
            TextBox2.ReadOnly = True
            TextBox6.ReadOnly = True
            TextBox11.Enabled = True
            TextBox17.Enabled = True
            TxtMoneda11.Enabled = True

            MostrarPanel = True

            ' When material rows exist, the header keys and amounts are frozen. Otherwise the
            ' material grid is unbound and its styles are cleared.
            If dtMaterial.Rows.Count > 0 Then
                TextBox1.ReadOnly = True
                TextBox2.ReadOnly = True
                TextBox6.ReadOnly = True
                TxtMoneda1.ReadOnly = True
                TxtMoneda2.ReadOnly = True
                TextBox14.ReadOnly = True
            Else
                DgMaterial.TableStyles.Clear()
                DgMaterial.DataSource = Nothing
            End If
            ' Materials tied to this voucher type and branch are kept in dr_materiales. Grabar
            ' checks each of them against the detail when VERIFICAPRODUCTOS is above zero.
            dr_materiales = SentServicio.ExisteMaterialesComprobante(TextBox2.Tag, EmpCodigo, TextBox1.Tag)
        End If
        cmdmostrarIndoor.Enabled = True
        TextBox10.Focus()
        dgDetalle.Enabled = True
    End Sub
    ''' <summary>
    ''' Validates the form, then inserts or updates depending on the cmdGrabar caption, reloads the
    ''' grids and moves the navigator to the saved record. Every failed check shows a message,
    ''' focuses the offending control and exits without saving.
    ''' </summary>
    Private Sub Grabar()
        Dim a As Long

        If TextBox1.Text.Trim = "" Then
            Mensaje("Ingrese un Depósito", WinPopup1)
            TextBox1.Focus()
            Exit Sub
        Else
            ' The Tag is recomputed from the typed number so that a branch changed by hand is the
            ' one that is saved.
            TextBox1.Tag = funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox1.Text, EmpCodigo)

            If TextBox2.Text.Trim = "" Then
                Mensaje("Ingrese el tipo de comprobante", WinPopup1)
                TextBox2.Focus()
                Exit Sub
            ElseIf Fecha1.FechaCadena = "" Then
                Mensaje("Ingrese la fecha del servicio", WinPopup1)
                Fecha1.Focus()
                Exit Sub
            ElseIf TextBox7.Text = "" Then
                Mensaje("Ingrese un tecnico encargado", WinPopup1)
                TextBox7.Focus()
                Exit Sub
            ElseIf TextBox4.Text = "" Then
                Mensaje("Ingrese el nombre de la empresa instaladora", WinPopup1)
                TextBox4.Focus()
                Exit Sub
            ElseIf TextBox14.Text.Trim = "" Then
                Mensaje("Ingrese un código de servicio", WinPopup1)
                TextBox14.Focus()
                Exit Sub
            End If


            ' When the voucher type is flagged as an installation (INSTALACION = 1), detIndoor
            ' must hold at least one serial-numbered row.
            INSTALACION = funcion.Validar_Tabla("INSTALACION", "TIPOCOMPROBANTE", "CODCOMPROBANTE", TextBox2.Tag, EmpCodigo)
            If INSTALACION = 1 Then
                If detIndoor.Rows.Count = 0 Then
                    Mensaje("No se puede grabar una instalacion sin un producto con numero de serial", WinPopup1)
                    Exit Sub
                End If
            End If
        End If

        'Si es un comprobante de tipo servicio de torvelix debe forzosamente tener un detalle

        If dtDetalle.Rows.Count = 0 Then
            Mensaje("No se puede grabar el servicio sin haber cargado el detalle", WinPopup1)
            TextBox11.Focus()
            Exit Sub
        End If

        Dim auxiliarIndoor As Long = 0
        Dim iAux As Long

        ' In edit mode, each detail product whose line code equals INDOOR needs its own serial
        ' row. For example, three such products with only two rows in detIndoor's view fail the
        ' check and open Panel9 so another serial can be entered.
        If cmdGrabar.Text = "&Grabar Mod." Then
            For iAux = 0 To dtDetalle.Rows.Count - 1
                dgDetalle.DataSource = dtDetalle
                ' After the loop, TextBox11.Tag holds the product code of the last detail row, and
                ' that value is what the save call later receives.
                TextBox11.Tag = dtDetalle.Rows(iAux).Item("CodProducto")
                'buscar si la linea es TECNOLOGICA
                Linea_ESN = funcion.Validar_Tabla("CODLINEA", "PRODUCTOS", "CODPRODUCTO", TextBox11.Tag, EmpCodigo)
                If Val(Linea_ESN) = INDOOR Then
                    auxiliarIndoor += 1
                End If
            Next
            If detIndoor.DefaultView.Count < auxiliarIndoor Then
                Mensaje("Ingrese la Linea EQUIPOS", WinPopup1)
                DeshabilitarPaneles()
                Panel2.Enabled = True
                Panel9.Visible = True
                TextBox19.Text = ""
                TextBox19.Enabled = True
                TextBox19.Focus()
                Exit Sub
            End If




            ' The counter is reset, and the same count is repeated for removed equipment against
            ' detIndoorRetirados, opening Panel5 on a shortfall.
            auxiliarIndoor = 0
            For iAux = 0 To dtEquiposRetirados.Rows.Count - 1
                DGEquiposRetirados.DataSource = dtEquiposRetirados
                TextBox17.Tag = dtEquiposRetirados.Rows(iAux).Item("CodProducto")
                'buscar si la linea es TECNOLOGICA
                Linea_ESN = funcion.Validar_Tabla("CODLINEA", "PRODUCTOS", "CODPRODUCTO", TextBox17.Tag, EmpCodigo)
                If Val(Linea_ESN) = INDOOR Then
                    auxiliarIndoor += 1
                End If
            Next
            If detIndoorRetirados.DefaultView.Count < auxiliarIndoor Then
                Mensaje("Ingrese la Linea EQUIPOS RETIRADOS", WinPopup1)
                DeshabilitarPaneles()
                Panel2.Enabled = True
                Panel5.Visible = True
                TextBox18.Text = ""
                TextBox18.Enabled = True
                TextBox18.Focus()
                Exit Sub
            End If

        End If

        ' Each material in dr_materiales must appear in dtDetalle by CODPRODUCTO. The first one
        ' missing is reported by barcode and description, and the save stops.
        If VERIFICAPRODUCTOS > 0 Then
            For a = 0 To dr_materiales.Rows.Count - 1
                'verificar que todos los productos del servicio esten en la OT
                Dim buscar As DataTable = SelectDataTable(dtDetalle, "CODPRODUCTO = " & Trim(dr_materiales.Rows(a).Item("CodProducto")) & " ", "")


                If buscar.Rows.Count = 0 Then
                    Mensaje("El Producto " & Trim(dr_materiales.Rows(a).Item("Codigobarra")) & " - " & Trim(dr_materiales.Rows(a).Item("DesProducto")) & " " & vbCrLf & "No se encuentra en el detalle del servicio, favor verificar", WinPopup1)
                    TextBox11.Focus()
                    Exit Sub
                End If
            Next
        End If


        ' Each timestamp joins the date control's string with its time picker's text and parses it
        ' with CDate, which throws if the combination is not a valid date.
        Dim FechaServicio As Date = CDate(Fecha1.FechaCadena & " " & DateTimePicker1.Text)
        Dim FechaEntrega As Date = CDate(Fecha2.FechaCadena & " " & DateTimePicker2.Text)
        ' The insert sends the header values, every detail table and the machine IP. On a False
        ' return, the form stays in its current mode so the user can retry.
        If cmdGrabar.Text = "&Grabar" Then
            If SentServicio.Insertar(Val(TextBox7.Tag), Val(TextBox10.Tag), UsuCodigo, EmpCodigo, Val(TextBox1.Tag), Val(TextBox6.Tag), Val(TextBox2.Tag), FechaServicio, Val(TextBox11.Tag), TextBox3.Text, FechaEntrega, TextBox4.Text, TextBox5.Text, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, dtDetalle, dtMaterial, dtEquiposRetirados, IpMaquina, detIndoor, detIndoorRetirados, TxtMoneda10.TxtMonedaBase, Label21.Text, TextBox14.Text, CodTecnicoDeposito, TextBox16.Text) Then
                Mensaje("Registro guardado correctamente", WinPopup1)
            Else
                Mensaje("El registro no se ha guardado", WinPopup1)
                Exit Sub
            End If
        Else
            ' The update is keyed on the record number in TextBox13 and also passes codSerieIndoor
            ' and codSerieIndoorRet along with the detail tables.
            If SentServicio.Modificar(Val(TextBox13.Text), Val(TextBox7.Tag), Val(TextBox10.Tag), UsuCodigo, EmpCodigo, Val(TextBox1.Tag), Val(TextBox6.Tag), Val(TextBox2.Tag), TextBox14.Text, FechaServicio, Val(TextBox11.Tag), TextBox3.Text, FechaEntrega, TextBox4.Text, TextBox5.Text, TxtMoneda1.TxtMonedaBase, TxtMoneda2.TxtMonedaBase, dtMaterial, TxtMoneda10.TxtMonedaBase, Label21.Text, CodTecnicoDeposito, dtDetalle, dtEquiposRetirados, detIndoor, detIndoorRetirados, codSerieIndoor, codSerieIndoorRet, TextBox16.Text, TextBox2.Tag) Then

                Mensaje("Registro Modificado", WinPopup1)
            Else
                Mensaje("Registro No se Modifico", WinPopup1)
                Exit Sub
            End If
        End If

        ' After a successful save, the fields are unlocked and the detail, material and serial
        ' grids are reloaded before the mode is reset.
        TextBox6.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda2.ReadOnly = False
        MoverLinea(Me, False)
        HabilitarBotones()
        cmdNuevo.Focus()
        CargarDatos = True
        TextBox1.ReadOnly = False
        CargarDetalle()
        Cargarmaterial()
        CargarIndoorBinds()
        ' Edit mode only returns the caption to "&Grabar". Insert mode also clears the detail,
        ' re-enables the display and binds to the record in TextBox13.
        If cmdGrabar.Text = "&Grabar Mod." Then
            cmdGrabar.Text = "&Grabar"
        Else
            limpiarDetalle()
            HabilitarShow()
            actualizaDetalle = False
            actualizaDetalle = True
            AsignarDataBindsBuscar(Val(TextBox13.Text))

        End If

        TextBox6.ReadOnly = False
        TxtMoneda1.ReadOnly = False
        TxtMoneda2.ReadOnly = False
        dgDetalle.Enabled = True
        Dim CantDataTable As Long

        ' The loop scans for the row whose codServicio equals Campo_clave_tablas. If nothing
        ' matches, the loop runs out. For example, with 5 rows and no match, a ends at 6 and
        ' position 5 is requested.
        CantDataTable = dtCodigo.Rows.Count

        For a = 1 To CantDataTable
            If dtCodigo.Rows(a - 1).Item("codServicio") = Campo_clave_tablas Then
                Exit For
            End If
        Next
        Me.BindingContext(dtCodigo).Position = a - 1
    End Sub
    ''' <summary>
    ''' Discards the pending operation after confirmation. Edit mode keeps the loaded record,
    ''' resetting only the caption, detail state and grid selections. Insert mode clears every field
    ''' and grid and then runs VerificarDatos.
    ''' </summary>
    Private Sub Cancelar()
        If MsgBox("¿Desea cancelar la operación?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Servicios Torvelix") = MsgBoxResult.Yes Then
            Mensaje("Operación Cancelada", WinPopup1)
            HabilitarBotones()
            cmdNuevo.Focus()
            CargarDatos = True
            TextBox1.ReadOnly = False
            TextBox2.ReadOnly = False
            TextBox6.ReadOnly = False
            TextBox14.ReadOnly = False
            TextBox11.Enabled = False
            TextBox12.Enabled = False
            TextBox17.Enabled = False
            HabilitarShow()
            If cmdGrabar.Text = "&Grabar Mod." Then
                cmdGrabar.Text = "&Grabar"
                linea = 0
                estadoDetalle = 0
                ' Any exception from deselecting is ignored so that cancelling still completes.
                Try
                    dgDetalle.UnSelect(dgDetalle.CurrentRowIndex)
                    DgMaterial.UnSelect(DgMaterial.CurrentRowIndex)
                Catch ex As Exception
                End Try
            Else
                Limpiar()

                limpiarDetalle()
                limpiarDetalleMaterial()
                limpiarDetalleRetirados()
                VerificarDatos()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Acts only when TextBox13 holds a nonzero record number and the user confirms. The branch Tag
    ''' is recomputed from its text before the key, service code, both dates, technician and detail
    ''' are passed to SentServicio.Eliminar. On success, the form is cleared and VerificarDatos runs
    ''' again.
    ''' </summary>
    Private Sub Eliminar()
        If Val(TextBox13.Text) <> 0 Then
            If MsgBox("Esta seguro de eliminar los datos?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Servicio Fennobex") = MsgBoxResult.Yes Then
                TextBox1.Tag = funcion.Validar_Tabla("CODSUCURSAL", "SUCURSAL", "NUMSUCURSAL", TextBox1.Text, EmpCodigo)
                If SentServicio.Eliminar(Val(TextBox13.Text), TextBox14.Text.Trim, Fecha1.FechaCadena, Fecha2.FechaCadena, Val(TextBox7.Tag), dtDetalle, Val(TextBox1.Tag), UsuCodigo, EmpCodigo) Then
                    Limpiar()
                    CargarDatos = True
                    VerificarDatos()
                    Mensaje("Registro Eliminado")
                Else
                    Mensaje("Registro no fue Eliminado")
                End If
            End If
        End If
        ' Focus returns to cmdNuevo in every case, including when no record is loaded or the user
        ' declines.
        cmdNuevo.Focus()
    End Sub
    ''' <summary>
    ''' Each move resets estadoDetalle, calls VerificarDatos, shifts the BindingContext position
    ''' over dtCodigo, and then calls AsignarDataBinds to rebind the controls to the new current
    ''' row.
    ''' </summary>
    Private Sub Primero()
        estadoDetalle = 0
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position = 0
        AsignarDataBinds()
    End Sub
    Private Sub Anterior()
        estadoDetalle = 0
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position -= 1
        AsignarDataBinds()
    End Sub
    Private Sub Siguiente()
        estadoDetalle = 0
        VerificarDatos()
        Me.BindingContext(dtCodigo).Position += 1
        AsignarDataBinds()
    End Sub
    Private Sub Ultimo()
        estadoDetalle = 0
        VerificarDatos()
        ' The last position is Count - 1, which is -1 for an empty table.
        Me.BindingContext(dtCodigo).Position = Me.BindingContext(dtCodigo).Count - 1
        AsignarDataBinds()
    End Sub
    ''' <summary>
    ''' Opens the shared search over service orders joined to voucher type, branch and technician,
    ''' filtered by company and seeded with TextBox11's text. The chosen key comes back in
    ''' Campo_clave_tablas, and zero means nothing was chosen, so the form and position stay
    ''' unchanged.
    ''' </summary>
    Private Sub Buscar()


        Buscar_Tabla("SERVICIOANTELL SA INNER JOIN TIPOCOMPROBANTE TC ON SA.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON SA.CODSUCURSAL = S.CODSUCURSAL INNER JOIN OTTECNICO T ON SA.CODTECNICO = T.CODTECNICO", "RTRIM(SA.NOMBRECONFORMIDADCLIE)", "CODSERVICIO", "CAST(SA.NUMSERVICIO AS VARCHAR)", "Buscar Servicios de Torvelix", "SA.CODEMPRESA = ", "", "", "NUMSUCURSAL", "Sucursal", "CONVERT(VARCHAR(10), SA.FECHASERVICIO, 103)", "Fecha servicio", "SA.CERTIFICADOR", "Certificador", "", "", TextBox11.Text.Trim)
        If Campo_clave_tablas <> 0 Then
            TextBox13.Text = Campo_clave_tablas
            AsignarDataBindsBuscar(Val(TextBox13.Text))
        End If
        Dim a As Long
        Dim CantDataTable As Long

        CantDataTable = dtCodigo.Rows.Count

        ' This is the same scan as in Grabar, and it moves the navigator to the record the search
        ' found.
        For a = 1 To CantDataTable
            If dtCodigo.Rows(a - 1).Item("codServicio") = Campo_clave_tablas Then
                Exit For
            End If
        Next
        If Campo_clave_tablas <> 0 Then Me.BindingContext(dtCodigo).Position = a - 1
    End Sub

#End Region

    'Rutinas

#Region "Procedimiento"
    ''' <summary>
    ''' Removes the bindings from the form and from every bound control. Adding a second binding to
    ''' the same property of a control throws an exception, so this must run before the controls are
    ''' rebound.
    ''' </summary>
    Private Sub LimpiarDatabinds()
        Me.DataBindings.Clear()
        TextBox1.DataBindings.Clear()
        TextBox2.DataBindings.Clear()
        TextBox3.DataBindings.Clear()
        TextBox4.DataBindings.Clear()
        TextBox5.DataBindings.Clear()
        TextBox6.DataBindings.Clear()
        TextBox7.DataBindings.Clear() 'tecnico
        TextBox8.DataBindings.Clear()
        TextBox9.DataBindings.Clear()
        TextBox10.DataBindings.Clear()
        TextBox11.DataBindings.Clear()
        TextBox12.DataBindings.Clear()
        TextBox13.DataBindings.Clear()
        TextBox16.DataBindings.Clear()
        TextBox15.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label2.DataBindings.Clear()

        Fecha1.DataBindings.Clear() 'Fecha servicio
        Fecha2.DataBindings.Clear()
        DateTimePicker1.DataBindings.Clear()
        DateTimePicker2.DataBindings.Clear()
        CODIGOLINEA.DataBindings.Clear()

        TxtMoneda1.DataBindings.Clear()
        TxtMoneda2.DataBindings.Clear()
        TxtMoneda3.DataBindings.Clear()
        TxtMoneda4.DataBindings.Clear()
        TxtMoneda5.DataBindings.Clear()
        TxtMoneda6.DataBindings.Clear()
        TxtMoneda7.DataBindings.Clear()
        TxtMoneda8.DataBindings.Clear()
        TxtMoneda10.DataBindings.Clear()
        TxtMoneda12.DataBindings.Clear()
        TxtMoneda13.DataBindings.Clear()

        TextBox14.DataBindings.Clear()
        Label4.DataBindings.Clear()
        Label25.DataBindings.Clear()
        Label13.DataBindings.Clear()
        Label15.DataBindings.Clear()
        Label18.DataBindings.Clear()
        Label19.DataBindings.Clear()
        Label20.DataBindings.Clear()
        Label21.DataBindings.Clear()

        ' The date controls are repainted so they stop showing values from their former bindings.
        Fecha1.Refresh()
        Fecha2.Refresh()

    End Sub

#End Region

End Class
