Partial Public Class PlanillaOrdenTrabajoExcel
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' VerificarDatos reloads dtCodigo only while this is True and then sets it back to False, so
    ''' set it wherever the list of stored orders may have changed; a search hit sets it too.
    ''' </summary>
    Dim CargarDatos As Boolean
    ''' <summary>
    ''' Keys of the stored orders in column codOrdenTrabajo. The navigation buttons move its
    ''' BindingContext position, and AsignarDataBinds reads the key at that position into
    ''' TextBox3.Tag.
    ''' </summary>
    Dim dtCodigo As DataTable
    ''' <summary>
    ''' Detail lines of the order being entered or shown. Limpiar rebuilds it, Nuevo fills it from
    ''' the imported sheet, and the grid binds to it.
    ''' </summary>
    Dim dtDetalle As DataTable
    ''' <summary>
    ''' Index of the selected detail line. EliminarLinea deletes Rows(linea - 1), while CargarLinea2
    ''' reads Rows(linea). Limpiar and EliminarLinea reset it to 0.
    ''' </summary>
    Dim linea As Integer
    Dim estadoDetalle As Integer
    Dim NroCuenta As String
    Dim Telefono As String
    Dim Direccion As String
    Dim Ciudad As String
    Dim PLANCLIENTE As String
    Dim CELDA As String
    Friend WithEvents WinPopup1 As WinPopup.WinPopup
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Fecha2 As Fecha.Fecha
    Friend WithEvents Fecha1 As Fecha.Fecha
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents cmdGrabar As System.Windows.Forms.Button
    Friend WithEvents dgdetalle As System.Windows.Forms.DataGrid

    ''' <summary>
    ''' Builds the grid style for dtDetalle. A DataGrid applies a table style only when its
    ''' MappingName equals the bound table's name, so the table must be named "dtDetalle". Callers
    ''' run this before binding, and when no rows remain they clear the styles again.
    ''' </summary>
    Private Sub MakeStyleDetalle()
        Dim TableStyleTema As New DataGridTableStyle
        Dim ColumnaTextoTema As DataGridTextBoxColumn

        TableStyleTema.MappingName = "dtDetalle"
        TableStyleTema.AlternatingBackColor = Color.Wheat
        TableStyleTema.AllowSorting = False
        TableStyleTema.ReadOnly = True

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "LIN"
        ColumnaTextoTema.HeaderText = "Linea"
        ' Width 0 hides the line number while keeping LIN mapped, so the renumbering in
        ' EliminarLinea still goes through the bound table.
        ColumnaTextoTema.Width = 0
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "NUMORDENTRABAJO"
        ColumnaTextoTema.HeaderText = "ORDEN N°"
        ColumnaTextoTema.Width = 63
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "FECHARECLAMO"
        ColumnaTextoTema.HeaderText = "Fecha"
        ColumnaTextoTema.Width = 65
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "TIPOSERVICIO"
        ColumnaTextoTema.HeaderText = "Tipo de Servicio"
        ColumnaTextoTema.Width = 125
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "OBSERVACION"
        ColumnaTextoTema.HeaderText = "Gestion"
        ColumnaTextoTema.Width = 99
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "TELEFONO"
        ColumnaTextoTema.HeaderText = "Teléfono"
        ColumnaTextoTema.Width = 90
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "CIUDAD"
        ColumnaTextoTema.HeaderText = "Ciudad"
        ColumnaTextoTema.Width = 75
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "CELDA"
        ColumnaTextoTema.HeaderText = "Celda"
        ColumnaTextoTema.Width = 75
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "Direccion"
        ColumnaTextoTema.HeaderText = "Punto de Conexion"
        ColumnaTextoTema.Width = 130
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "NROCUENTA"
        ColumnaTextoTema.HeaderText = "Cuenta N°"
        ColumnaTextoTema.Width = 60
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "NOMBRECLIENTE"
        ColumnaTextoTema.HeaderText = "Cliente"
        ColumnaTextoTema.Width = 160
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "PLANCLIENTE"
        ColumnaTextoTema.HeaderText = "Plan"
        ColumnaTextoTema.Width = 45
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        ColumnaTextoTema = New DataGridTextBoxColumn
        ColumnaTextoTema.MappingName = "SEGMENTO"
        ColumnaTextoTema.HeaderText = "Segmento"
        ColumnaTextoTema.Width = 60
        ColumnaTextoTema.ReadOnly = True
        TableStyleTema.GridColumnStyles.Add(ColumnaTextoTema)

        TableStyleTema.SelectionBackColor = Color.LightCoral
        TableStyleTema.PreferredRowHeight = 25
        TableStyleTema.ReadOnly = True
        dgdetalle.ReadOnly = True
        ' Clearing first lets this run on every refresh without leaving several styles for the
        ' same table name.
        dgdetalle.TableStyles.Clear()
        dgdetalle.TableStyles.Add(TableStyleTema)
    End Sub

    ''' <summary>
    ''' Opens the shared search dialog over work orders joined to their voucher type and branch,
    ''' filtered by company. The chosen order key comes back in MdBuscador.Campo_clave_tablas; 0
    ''' means nothing was chosen.
    ''' </summary>
    Private Sub BuscarXNumero()
        MdBuscador.Buscar_Tabla("ORDENTRABAJO OT INNER JOIN TIPOCOMPROBANTE TC ON OT.CODCOMPROBANTE = TC.CODCOMPROBANTE INNER JOIN SUCURSAL S ON OT.CODSUCURSAL = S.CODSUCURSAL " _
              , "ISNULL(OT.TIPOSERVICIO,'')" _
              , "CODORDENTRABAJO" _
              , " ISNULL(OT.NUMORDENTRABAJO,'') " _
              , "Buscar Orden de Trabajo" _
              , "OT.CODEMPRESA = " _
              , "" _
              , "" _
              , "NUMSUCURSAL" _
              , "Sucursal" _
              , "ISNULL(OT.CIUDAD,'')" _
              , "Ciudad" _
              , " ISNULL(OT.NROCUENTA,'') " _
              , "Nro. Cuenta" _
              , "" _
              , "" _
              , "")

        ' On a hit, the order is shown through TextBox3.Tag. CargarDatos is set so that the next
        ' navigation click reloads dtCodigo.
        If Not (MdBuscador.Campo_clave_tablas = 0) Then
            TextBox3.Tag = MdBuscador.Campo_clave_tablas
            AsignarDataBindsBuscar()
            CargarDatos = True
        End If
        ' Finds the chosen key in dtCodigo so that the navigation buttons continue from the found
        ' order. The loop counts from 1, so a miss leaves f at Count + 1. For example, with 3 keys
        ' and no match f ends at 4 and the position is not changed.
        Dim f As Long
        For f = 1 To dtCodigo.Rows.Count
            If dtCodigo.Rows(f - 1)("codOrdenTrabajo") = MdBuscador.Campo_clave_tablas Then Exit For
        Next
        If f <= dtCodigo.Rows.Count Then BindingContext.Item(dtCodigo).Position = f - 1
    End Sub

    Private Sub Volcar2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Volcar2.Click
        CargarLinea()
    End Sub

    Private Sub Borrar2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Borrar2.Click
        EliminarLinea()
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then deletes Rows(linea - 1). After a deletion linea is 0, so a
    ''' second click without a new selection tries Rows(-1), fails, and shows "Seleccione una
    ''' Linea!".
    ''' </summary>
    Private Sub EliminarLinea()
        If linea >= 0 Then
            Dim respuesta As MsgBoxResult = MsgBox("Desea eliminar esta fila del detalle?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Oraden de Trabajo")
            If respuesta = MsgBoxResult.Yes Then
                Dim dtsrecepcion As New DataSet
                Dim a As Integer = linea - 1
                linea = 0
                Try
                    ' Any failure of the delete, such as an index out of range, is reported as a
                    ' missing selection rather than raised.
                    dtDetalle.Rows(a).Delete()
                Catch ex As Exception
                    Mensaje("Seleccione una Linea!", WinPopup1)
                End Try
                estadoDetalle = 0
                ' Renumbers LIN to 1..Count so that numbers follow positions again. For example,
                ' deleting the 2nd of 4 lines leaves 1, 2, 3.
                For a = 0 To dtDetalle.Rows.Count - 1
                    dtDetalle.Rows(a)("Lin") = a + 1
                Next
            Else
                ' On "No" only the row highlight is removed; the grid is still restyled below.
                dgdetalle.UnSelect(dgdetalle.CurrentRowIndex)
            End If
        End If
        ' The grid is rebound after every call, whether or not anything was deleted. If lines
        ' remain, the current cell moves to the last row; otherwise the grid is unbound, and
        ' GrillaSinDatos gives it an empty table on focus.
        MakeStyleDetalle()
        If dtDetalle.Rows.Count <> 0 Then
            dgdetalle.DataSource = dtDetalle
            Dim s As Integer = dtDetalle.Rows.Count - 1
            Dim Srow As New DataGridCell(s, 0)
            dgdetalle.CurrentCell = Srow
        Else
            dgdetalle.TableStyles.Clear()
            dgdetalle.DataSource = Nothing
        End If
        AgregarServicio()
    End Sub

    ''' <summary>
    ''' Sets up the popup with this text and its auto-show and fade settings. The string "0" is
    ''' treated as nothing to show.
    ''' </summary>
    Private Sub Mensajes(ByVal mensaje_desplegar As String)
        If mensaje_desplegar <> "0" Then
            WinPopup1.WinPopupTitulo = "ElriVo"
            WinPopup1.WinPopupMensaje = mensaje_desplegar
            WinPopup1.WinPopupAutoHide = True
            WinPopup1.WinPopupGosthSpeed = 25
            WinPopup1.WinPopupAutoShow = True
            WinPopup1.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' Copies the detail line at index linea into the entry fields. Each column must hold a value,
    ''' because a DBNull cannot be converted to these String properties. FechaContacto holds "" for
    ''' lines imported by Nuevo.
    ''' </summary>
    Private Sub CargarLinea2()
        TextBox3.Tag = dtDetalle.Rows(linea).Item("CodOrdenTrabajo")
        TextBox3.Text = dtDetalle.Rows(linea).Item("NumOrdenTrabajo")
        Fecha1.Text = dtDetalle.Rows(linea).Item("FECHARECLAMO")
        Fecha2.Text = dtDetalle.Rows(linea).Item("FechaContacto")
        TextBox5.Text = dtDetalle.Rows(linea).Item("Observacion")
        TextBox16.Text = dtDetalle.Rows(linea).Item("TIPOSERVICIO")
        TextBox13.Text = dtDetalle.Rows(linea).Item("Telefono")
        TextBox15.Text = dtDetalle.Rows(linea).Item("Ciudad")
        TextBox8.Text = dtDetalle.Rows(linea).Item("Celda")
        TextBox14.Text = dtDetalle.Rows(linea).Item("Direccion")
        TextBox21.Text = dtDetalle.Rows(linea).Item("NroCuenta")
        TextBox4.Text = dtDetalle.Rows(linea).Item("NOMBRECLIENTE")
        TextBox9.Text = dtDetalle.Rows(linea).Item("PlanCLIENTE")
        TextBox10.Text = dtDetalle.Rows(linea).Item("Segmento")

    End Sub

    Private Sub dgdetalle_Navigate(ByVal sender As Object, ByVal ne As System.Windows.Forms.NavigateEventArgs) Handles dgdetalle.Navigate

    End Sub

    Private Sub Label36_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Label36.Click

    End Sub

#Region "PERMITIR SALIR"

    ''' <summary>
    ''' Every key typed on the form goes to Salir, which closes the form only on Esc.
    ''' </summary>
    Private Sub PlanillaOrdenTrabajoExcel_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress

        Salir(sender, e)
    End Sub

#End Region

    Private Sub TextBox3_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox3.TextChanged

    End Sub

#Region "Validacion Nro Comprobante"
    ''' <summary>
    ''' Runs only while an entry can be saved, that is, while Grabar is enabled. It counts AJUSTE
    ''' rows of this company whose NUMAJUSTE equals TextBox4 and whose voucher code equals
    ''' TextBox3.Tag. A count above 0 means a duplicate, so the number is cleared and the focus goes
    ''' back to TextBox4.
    ''' </summary>
    Private Sub TextBox3_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TextBox3.Validated
        If cmdGrabar.Enabled = True Then
            If TextBox4.Text <> "" Then
                If funcion.Validar_Tabla("COD", "AJUSTE", "NUMAJUSTE", TextBox4.Text, EmpCodigo & " AND CODCOMPROBANTE = " & TextBox3.Tag & " ") > 0 Then
                    Mensaje("Número de Comprobante ya Existe.!!!", WinPopup1)
                    TextBox4.Text = ""
                    TextBox4.Focus()
                End If
            End If
        End If
    End Sub
#End Region

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub
End Class
