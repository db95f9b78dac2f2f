Imports System.Drawing
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine
''' <summary>
''' The maintenance forms TipoReclamo, PlanCliente, Celdas and Tecnico driven as a user does: Nuevo,
''' the fields, Grabar, Modificar, Eliminar, the browse buttons, the "*" lookups, the list report,
''' the window settings and the rights of their menu options. Each test works in a company of its
''' own (4481-4489) with numbers C8..; the four forms keep different tables.
''' </summary>
Public Class CatalogosTests

    ''' <summary>The form's table, its number column and the table of its list report.</summary>
    Private Shared Function Tabla(ByVal formulario As String) As String()
        ' Tabla returns three strings used by position. Index 0 is the table that Filas counts, 1
        ' is the number column that Listado filters on, and 2 is the table read from the list
        ' report. Celdas has an empty report table, which is why the report theory leaves it out.
        ' Case Else maps any other name, "Tecnico" included, to OTTECNICO.
        Select Case formulario
            Case "TipoReclamo" : Return New String() {"TIPORECLAMO", "NUMTIPORECLAMO", "Reclamos"}
            Case "PlanCliente" : Return New String() {"PLANCLIENTES", "NUMPLANCLIENTE", "Planes"}
            Case "Celdas" : Return New String() {"CELDAASIGNADA", "NUMCELDA", ""}
            Case Else : Return New String() {"OTTECNICO", "NUMTECNICO", "Tecnicos"}
        End Select
    End Function

    Private Shared Function Abrir(ByVal formulario As String) As Form
        ' The class is looked up by name in the assembly that holds MDIBanda, so each theory
        ' string must match a class name under the Servicios namespace. An unknown name gives
        ' Nothing to CreateInstance, which then throws. Show runs the form's Load before any
        ' control is touched.
        Dim form As Form = CType(Activator.CreateInstance(GetType(Servicios.MDIBanda).Assembly.GetType("Servicios." & formulario)), Form)
        form.Show()
        Return form
    End Function

    Private Shared Function Ctl(ByVal form As Form, ByVal nombre As String) As Control
        ' The True argument makes Find search nested containers as well. Taking element 0 throws
        ' when no control has that name, so a renamed control fails the test at this point.
        Return form.Controls.Find(nombre, True)(0)
    End Function

    Private Shared Sub Clic(ByVal form As Form, ByVal boton As String)
        ' Button.PerformClick raises Click only when the button can be selected. Clicking a button
        ' the form has disabled therefore does nothing.
        CType(Ctl(form, boton), Button).PerformClick()
    End Sub

    Private Shared Sub Tecla(ByVal caja As Control, ByVal tecla As Char)
        ' The key press goes straight to the box's OnKeyPress through Pantallas.Llamar, the same
        ' route the Esc test uses on the whole form.
        Pantallas.Llamar(caja, "OnKeyPress", New KeyPressEventArgs(tecla))
    End Sub

    ''' <summary>Nuevo, the code (leaving its box runs the form's check), the description, Grabar.</summary>
    Private Shared Sub Grabar(ByVal form As Form, ByVal codigo As String, ByVal descripcion As String)
        ' Nuevo has to come first so the form is in entry mode before its boxes are filled.
        Clic(form, "cmdNuevo")
        Ctl(form, "TextBox1").Text = codigo
        ' Assigning Text does not raise Validated, so the form's check on leaving the code box is
        ' called by hand. A code that check rejects is cleared here, and cmdGrabar then sees an
        ' empty code.
        Pantallas.Llamar(form, "TextBox1_Validated", Ctl(form, "TextBox1"), EventArgs.Empty)
        Ctl(form, "TextBox2").Text = descripcion
        Clic(form, "cmdGrabar")
    End Sub

    Private Shared Function Mostrado(ByVal form As Form) As String
        ' Code and description are joined with one space, for example "C801" and "ALTA C8" give
        ' "C801 ALTA C8".
        Return Ctl(form, "TextBox1").Text & " " & Ctl(form, "TextBox2").Text
    End Function

    Private Shared Function Filas(ByVal formulario As String, ByVal empresa As Long) As Integer
        ' The count is filtered only by CODEMPRESA. Each test writes in a company of its own, so
        ' the count covers just that test's rows.
        Return CInt(Valor("SELECT COUNT(*) FROM " & Tabla(formulario)(0) & " WHERE CODEMPRESA = " & empresa))
    End Function

    <Theory>
    <InlineData("TipoReclamo")> <InlineData("PlanCliente")> <InlineData("Celdas")> <InlineData("Tecnico")>
    Public Sub Grabar_GuardaYMuestraElRegistro(ByVal formulario As String)
        ' The company number given to Pantallas is the one Filas counts in. The four theory cases
        ' share 4481 but write to different tables.
        Using p As New Pantallas(4481)
            Dim form As Form = Abrir(formulario)
            Grabar(form, "C801", "ALTA C8")
            ' Exactly one message is expected. Any extra message, such as one from the code check,
            ' fails the comparison.
            Assert.Equal({"Registro guardado correctamente"}, p.Mensajes)
            Assert.Equal(1, Filas(formulario, 4481))
            Assert.Equal("C801 ALTA C8", Mostrado(form))
            ' After saving, the form must be back in browse mode: Nuevo is enabled and Grabar is
            ' disabled.
            Assert.True(Ctl(form, "cmdNuevo").Enabled)
            Assert.False(Ctl(form, "cmdGrabar").Enabled)
        End Using
    End Sub

    ''' <summary>The code is locked while modifying; the same record gets the new description.</summary>
    <Theory>
    <InlineData("TipoReclamo")> <InlineData("PlanCliente")> <InlineData("Celdas")> <InlineData("Tecnico")>
    Public Sub Modificar_CambiaLaDescripcionDelMismoCodigo(ByVal formulario As String)
        Using p As New Pantallas(4482)
            Dim form As Form = Abrir(formulario)
            Grabar(form, "C802", "ANTES C8")
            Clic(form, "cmdModificar")
            ' The cast to TextBox throws if the code control is ever a different type. ReadOnly
            ' shows that the key cannot be edited while modifying.
            Assert.True(CType(Ctl(form, "TextBox1"), TextBox).ReadOnly)
            Ctl(form, "TextBox2").Text = "DESPUES C8"
            Clic(form, "cmdGrabar")
            Assert.Equal("Registro Modificado", p.Mensajes.Last)
            ' The ampersand is the WinForms access-key marker, so the caption has to read exactly
            ' "&Grabar" again after the modification is saved.
            Assert.Equal("&Grabar", Ctl(form, "cmdGrabar").Text)
            ' The company holds only one row, so Primero must land on C802 and show the new
            ' description.
            Clic(form, "cmdPrimero")
            Assert.Equal("C802 DESPUES C8", Mostrado(form))
            ' A count of still one shows the change updated the existing row rather than inserting
            ' a second one.
            Assert.Equal(1, Filas(formulario, 4482))
        End Using
    End Sub

    ''' <summary>"No" to the question keeps the record, "Sí" deletes it.</summary>
    <Theory>
    <InlineData("TipoReclamo")> <InlineData("PlanCliente")> <InlineData("Celdas")> <InlineData("Tecnico")>
    Public Sub Eliminar_BorraSoloTrasLaConfirmacion(ByVal formulario As String)
        Using p As New Pantallas(4483)
            Dim respuesta As DialogResult = DialogResult.No
            ' The lambda captures respuesta as a variable, not as its value. Setting it to Yes
            ' later changes the answer given to the second Eliminar. Only the dialog whose text is
            ' exactly the question gets an answer.
            p.Respuesta = Sub(f As Form)
                              If Pantallas.Texto(f) = "¿Está seguro de eliminar este registro?" Then f.DialogResult = respuesta
                          End Sub
            Dim form As Form = Abrir(formulario)
            Grabar(form, "C803", "BAJA C8")
            Clic(form, "cmdEliminar")
            ' After the "No" answer the row is still there.
            Assert.Equal(1, Filas(formulario, 4483))
            respuesta = DialogResult.Yes
            Clic(form, "cmdEliminar")
            Assert.Equal(0, Filas(formulario, 4483))
            Assert.Equal("Registro Eliminado", p.Mensajes.Last)
        End Using
    End Sub

    <Theory>
    <InlineData("TipoReclamo")> <InlineData("PlanCliente")> <InlineData("Celdas")> <InlineData("Tecnico")>
    Public Sub Navegacion_RecorreLosRegistros(ByVal formulario As String)
        Using p As New Pantallas(4484)
            Dim form As Form = Abrir(formulario)
            Grabar(form, "C811", "UNO C8")
            Grabar(form, "C812", "DOS C8")
            Grabar(form, "C813", "TRES C8")
            Dim recorrido As New List(Of String)
            ' Trace with three records: Primero gives C811, Siguiente C812, Ultimo C813, Anterior
            ' C812, Primero C811. The final Anterior on the first record stays on C811, which
            ' checks the lower boundary.
            For Each boton As String In New String() {"cmdPrimero", "cmdSiguiente", "cmdUltimo", "cmdAnterior", "cmdPrimero", "cmdAnterior"}
                Clic(form, boton)
                recorrido.Add(Ctl(form, "TextBox1").Text)
            Next
            Assert.Equal("C811,C812,C813,C812,C811,C811", String.Join(",", recorrido))
        End Using
    End Sub

    ''' <summary>Buscar opens the lookup dialog on the form's table; the row chosen there is shown.</summary>
    <Theory>
    <InlineData("TipoReclamo")> <InlineData("PlanCliente")> <InlineData("Celdas")> <InlineData("Tecnico")>
    Public Sub Buscar_MuestraElElegidoEnElDialogo(ByVal formulario As String)
        Using p As New Pantallas(4485)
            ' Only the lookup dialog is handled: "BUSCADO" is typed into its box and it is
            ' accepted. The test expects C821, whose description starts with that text, to be
            ' shown and not C822, the last one saved.
            p.Respuesta = Sub(f As Form)
                              If TypeOf f Is Servicios.BuscadoresGrilla Then
                                  Dim dialogo As Servicios.BuscadoresGrilla = CType(f, Servicios.BuscadoresGrilla)
                                  dialogo.TextBox1.Text = "BUSCADO"
                                  dialogo.cmdAceptar.PerformClick()
                              End If
                          End Sub
            Dim form As Form = Abrir(formulario)
            Grabar(form, "C821", "BUSCADO C8")
            Grabar(form, "C822", "OTRO C8")
            Clic(form, "cmdBuscar")
            Assert.Equal("C821 BUSCADO C8", Mostrado(form))
        End Using
    End Sub

    ''' <summary>
    ''' Reporte shows the list in alphabetical order; a right click asks the order and "2" gives the
    ''' numeric one.
    ''' </summary>
    <Theory>
    <InlineData("TipoReclamo")> <InlineData("PlanCliente")> <InlineData("Tecnico")>
    Public Sub Reporte_ListaEnOrdenAlfabeticoONumerico(ByVal formulario As String)
        Using p As New Pantallas(4486)
            p.Respuesta = Sub(f As Form)
                              ' The GetType comparison matches only a plain Form, not a subclass,
                              ' so the form under test and the lookup dialog are skipped. Single
                              ' throws unless the prompt has exactly one TextBox. "2" followed by
                              ' OK picks the numeric order.
                              If f.GetType Is GetType(Form) Then
                                  f.Controls.OfType(Of TextBox).Single.Text = "2"
                                  f.DialogResult = DialogResult.OK
                              End If
                          End Sub
            Dim form As Form = Abrir(formulario)
            ' ZETA is saved under C8R1 and ALFA under C8R2. Alphabetical order by description
            ' therefore lists C8R2 first, while numeric order lists C8R1 first.
            Grabar(form, "C8R1", "ZETA C8")
            Grabar(form, "C8R2", "ALFA C8")
            Clic(form, "cmdReporte")
            Assert.Equal("C8R2,C8R1", Listado(formulario))
            ' A right-button MouseDown with one click is raised on the Reporte button; this is
            ' where the order prompt is answered. The next Reporte click then shows the list in
            ' numeric order.
            Pantallas.Llamar(Ctl(form, "cmdReporte"), "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0))
            Clic(form, "cmdReporte")
            Assert.Equal("C8R1,C8R2", Listado(formulario))
        End Using
    End Sub

    ''' <summary>The C8R.. numbers in the report the viewer shows.</summary>
    Private Shared Function Listado(ByVal formulario As String) As String
        ' The viewer has to be visible, or the report source read next would not belong to the
        ' click just made.
        Assert.True(Servicios.Principal.Ver.Visible)
        Dim informe As ReportDocument = Servicios.Principal.Ver.MyCrystalReportViewer1.ReportSource
        ' Rows are taken in data-source order, so the order the report was filled in is what gets
        ' compared. Only numbers starting with "C8R" are kept.
        Return String.Join(",", From fila As DataRow In informe.DataSource.Tables(Tabla(formulario)(2)).Rows
                                Where CStr(fila(Tabla(formulario)(1))).StartsWith("C8R") Select CStr(fila(Tabla(formulario)(1))))
    End Function

    ''' <summary>
    ''' A taken code is refused when its box is left and cleared, so Grabar then refuses the empty
    ''' code and the form stays in edit mode.
    ''' </summary>
    <Theory>
    <InlineData("TipoReclamo")> <InlineData("PlanCliente")> <InlineData("Celdas")> <InlineData("Tecnico")>
    Public Sub CodigoRepetidoOVacio_SeRechazan(ByVal formulario As String)
        Using p As New Pantallas(4487)
            Dim form As Form = Abrir(formulario)
            Grabar(form, "C831", "PRIMERO C8")
            ' Trace: the repeated C831 is refused when its box is left ("El código C831 ya
            ' existe") and cleared. Grabar then refuses the empty code ("Ingrese un código"). That
            ' makes three messages in that order, one row, and Grabar still enabled.
            Grabar(form, "C831", "REPETIDO C8")
            Assert.Equal({"Registro guardado correctamente", "El código C831 ya existe", "Ingrese un código"}, p.Mensajes)
            Assert.Equal(1, Filas(formulario, 4487))
            Assert.True(Ctl(form, "cmdGrabar").Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' The technician's depot and zone are chosen with "*" (the zone only after answering Yes to
    ''' "¿Desea generar una Zona?"), saved with their keys and shown back with their descriptions.
    ''' </summary>
    <Fact>
    Public Sub Tecnico_GrabaElDepositoYLaZonaElegidosConAsterisco()
        ' The depot and the zone share the key 448801 in their own tables. Both rows are in
        ' company 4488, so the lookups of this test find them and the saved row reads "448801
        ' 448801".
        Insertar("SUCURSAL", "CODSUCURSAL,NUMSUCURSAL,DESSUCURSAL,CODEMPRESA", 448801, "C8S", "DEPOSITO C8", 4488)
        Insertar("ZONA", "CODZONA,NUMZONA,DESZONA,CODEMPRESA", 448801, "C8Z", "ZONA C8", 4488)
        Using p As New Pantallas(4488)
            ' Each lookup that opens is accepted as it stands, and the zone question is answered
            ' Yes.
            p.Respuesta = Sub(f As Form)
                              If TypeOf f Is Servicios.BuscadoresGrilla Then CType(f, Servicios.BuscadoresGrilla).cmdAceptar.PerformClick()
                              If Pantallas.Texto(f) = "¿Desea generar una Zona?" Then f.DialogResult = DialogResult.Yes
                          End Sub
            ' The form is created directly, not through Abrir, so TextBox8, TextBox12 and the
            ' labels can be reached as typed members without Find.
            Dim form As New Servicios.Tecnico
            form.Show()
            form.cmdNuevo.PerformClick()
            form.TextBox1.Text = "C841"
            form.TextBox2.Text = "TECNICO C8"
            ' Sequence: "*" on the depot box, then Enter (character 13) on the same box, then "*"
            ' on the zone box. The Yes answer from the handler lets the zone be chosen.
            Tecla(form.TextBox8, "*"c)
            Tecla(form.TextBox8, ChrW(13))
            Tecla(form.TextBox12, "*"c)
            form.cmdGrabar.PerformClick()
            Assert.Equal("Registro guardado correctamente", p.Mensajes.Single)
            ' If either key column is NULL, the concatenation is NULL, Valor returns Nothing and
            ' the equality fails.
            Assert.Equal("448801 448801", Valor("SELECT CAST(CODSUCURSALPERTENECE AS VARCHAR(20)) + ' ' + CAST(CODZONA AS VARCHAR(20)) FROM OTTECNICO WHERE NUMTECNICO = 'C841'"))
            ' Each choice shows its number in the box and its description in the label next to it.
            Assert.Equal("C8S DEPOSITO C8 C8Z ZONA C8", String.Join(" ", form.TextBox8.Text, form.Label11.Text, form.TextBox12.Text, form.Label19.Text))
        End Using
    End Sub

    ''' <summary>
    ''' Opened from its menu, the form takes its window state and colours from ElriVo.xml; Esc closes
    ''' it and the state and colours it had, a colour with no name too, are written back.
    ''' </summary>
    <Theory>
    <InlineData("TipoReclamo")> <InlineData("PlanCliente")> <InlineData("Celdas")> <InlineData("Tecnico")>
    Public Sub Esc_CierraYGuardaLaVentanaYLosColores(ByVal formulario As String)
        ' ElriVo.xml sits next to the application assembly. Its whole text is kept so that the
        ' Finally block can restore it even when an assertion fails, and the test's writes do not
        ' reach other tests.
        Dim archivo As String = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Servicios.MDIBanda).Assembly.Location), "ElriVo.xml")
        Dim original As String = IO.File.ReadAllText(archivo)
        Try
            Using p As New Pantallas
                Dim mdi As New Servicios.MDIBanda
                mdi.Show()
                Opcion(mdi, formulario).PerformClick()
                Dim form As Form = mdi.MdiChildren.Single
                ' The array is typed Object, so .Color is resolved at run time on whatever control
                ' class these two are.
                Dim colores As Object() = {Ctl(form, "TopLeftColor"), Ctl(form, "BottomRightColor")}
                ' The first opening has to read the settings already in the file: Normal, Moccasin
                ' and LightCoral.
                Assert.Equal("Normal Moccasin LightCoral", form.WindowState.ToString & " " & colores(0).Color.Name & " " & colores(1).Color.Name)
                form.WindowState = FormWindowState.Maximized
                colores(0).Color = Color.White
                ' The colour built from alpha 255, red 128, green 64 and blue 192 has no known
                ' name. It is checked later through Hex of ToArgb, which gives "FF8040C0".
                colores(1).Color = Color.FromArgb(255, 128, 64, 192)
                ' Esc is character 27. An empty MdiChildren list proves the form closed, which is
                ' when the settings are written.
                Pantallas.Llamar(form, "OnKeyPress", New KeyPressEventArgs(ChrW(27)))
                Assert.Empty(mdi.MdiChildren)

                ' Reopening from the same menu option has to read back what the close wrote.
                Opcion(mdi, formulario).PerformClick()
                form = mdi.MdiChildren.Single
                colores = {Ctl(form, "TopLeftColor"), Ctl(form, "BottomRightColor")}
                Assert.Equal("Maximized White FF8040C0", form.WindowState.ToString & " " & colores(0).Color.Name & " " & Hex(colores(1).Color.ToArgb))
            End Using
        Finally
            ' The original file text is restored whether or not the test passed.
            IO.File.WriteAllText(archivo, original)
        End Try
    End Sub

    ''' <summary>
    ''' Case Else returns the technician option, so any unknown name opens that form.
    ''' </summary>
    Private Shared Function Opcion(ByVal mdi As Servicios.MDIBanda, ByVal formulario As String) As MenuItem
        Select Case formulario
            Case "TipoReclamo" : Return mdi.MenuItem55
            Case "PlanCliente" : Return mdi.MenuItem54
            Case "Celdas" : Return mdi.MenuItem52
            Case Else : Return mdi.MenuItem37
        End Select
    End Function

    ''' <summary>
    ''' A user's missing rights: the form opens from its menu with those buttons disabled; without
    ''' the right to enter, or with no rights row, the option says "Acceso Denegado" and opens
    ''' nothing.
    ''' </summary>
    <Fact>
    Public Sub Menu_AplicaLosDerechosDelUsuario()
        ' The user 448901 is created in company 4489; the rights rows below refer to it.
        Insertar("USUARIO", "CODUSUARIO,NUMUSUARIO,DESUSUARIO,NIVEL,CODEMPRESA", 448901, "C8U", "OPERADOR C8", 3, 4489)
        ' The values of each rights row follow these 13 columns in order, matched by position.
        Const DERECHOS As String = "CODMODULO,CODUSUARIO,CODEMPRESA,ENTRAR,ANTERIOR,PRIMERO,SIGUIENTE,ULTIMO,ELIMINAR,BUSCAR,NUEVO,MODIFICAR,REPORTE"
        ' TipoReclamo rights by position: Entrar True, Anterior True, Primero True, Siguiente
        ' True, Ultimo True, Eliminar False, Buscar True, Nuevo False, Modificar True, Reporte
        ' True. This gives "False False True" for Nuevo, Eliminar and Modificar. The module code
        ' is looked up by its description; a missing module gives Nothing, which Insertar stores
        ' as DBNull.
        Insertar("MODULOUSUARIO", DERECHOS, Valor("SELECT CODMODULO FROM MODULOS WHERE DESMODULO = 'TipoReclamo'"), 448901, 4489, True, True, True, True, True, False, True, False, True, True)
        ' Technician rights: Eliminar True, Buscar False, Nuevo True, Modificar False. This gives
        ' "False False True" for Modificar, Buscar and Nuevo.
        Insertar("MODULOUSUARIO", DERECHOS, Valor("SELECT CODMODULO FROM MODULOS WHERE DESMODULO = 'Técnico - Recepción'"), 448901, 4489, True, True, True, True, True, True, False, True, False, True)
        ' Celdas has every right except Entrar, so its menu option must be refused. PlanCliente
        ' gets no row at all and must be refused too.
        Insertar("MODULOUSUARIO", DERECHOS, Valor("SELECT CODMODULO FROM MODULOS WHERE DESMODULO = 'Celdas'"), 448901, 4489, False, True, True, True, True, True, True, True, True, True)
        Using p As New Pantallas(4489)
            ' The user code has to be set before the menu options are clicked, because those
            ' clicks apply this user's rights.
            Servicios.Principal.UsuCodigo = 448901
            Dim mdi As New Servicios.MDIBanda
            mdi.Show()
            mdi.MenuItem55.PerformClick()
            Dim reclamo As Servicios.TipoReclamo = mdi.MdiChildren.OfType(Of Servicios.TipoReclamo).Single
            Assert.Equal("False False True", String.Join(" ", reclamo.cmdNuevo.Enabled, reclamo.cmdEliminar.Enabled, reclamo.cmdModificar.Enabled))
            mdi.MenuItem37.PerformClick()
            Dim tecnico As Servicios.Tecnico = mdi.MdiChildren.OfType(Of Servicios.Tecnico).Single
            Assert.Equal("False False True", String.Join(" ", tecnico.cmdModificar.Enabled, tecnico.cmdBuscar.Enabled, tecnico.cmdNuevo.Enabled))
            mdi.MenuItem52.PerformClick()
            mdi.MenuItem54.PerformClick()
            Assert.Equal({"Acceso Denegado", "Acceso Denegado"}, p.Mensajes)
            ' Only TipoReclamo and Tecnico opened; the two refused options added no child.
            Assert.Equal(2, mdi.MdiChildren.Length)
        End Using
    End Sub
End Class
