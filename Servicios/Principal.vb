Imports System.Data.SqlClient
Imports System.Xml
''' <summary>
''' Session values shared by every form, and the start of the program. The module sits in the
''' project's root namespace, so the bare name funcion in the forms binds to the global below and
''' not to the namespace Funcion.
''' </summary>
Public Module Principal

    Public funcion As Funcion.Funcion
    Public informe As Reportes.ReportesTorvelix
    Public reporte As CrystalDecisions.CrystalReports.Engine.ReportDocument
    Public Ver As VerInformes
    Public MDI As Form

    ''' <summary>
    ''' A property rather than a field, because some forms write it as EmpCodigo().
    ''' </summary>
    Public Property EmpCodigo As Long
    Public EmpDescripcion As String
    Public SucCodigo As Long
    Public UsuCodigo As Long
    Public UsuNivel As Integer
    Public UsuDescripcion As String
    Public NumSistemas As Long
    Public sistema As Object
    Public ModuloCodigo As String

    ''' <summary>
    ''' Characters the text boxes accept (InStr(StringCadena, Chr(KeyAscii)) in their KeyPress).
    ''' Quotes are left out because the typed text is joined into SQL. Backspace, Enter and "*"
    ''' are in it, so deleting, moving on and the lookups work.
    ''' </summary>
    Public StringCadena As String
    Public IpMaquina As String
    Public nomImpresora As String
    Public INDOOR As Long
    Public CANDECIMALESIMPORTE As Integer
    Public CANDECIMALESCANTIDAD As Integer
    Public correcto As Integer

    ' The last search asked of MdBuscador.Buscar_Tabla. BuscadoresGrilla builds its query from them.
    Public CodigoBus As String
    Public NumCodigoBus As String
    Public DescripcionBus As String
    Public NombretablaBus As String

    Dim CambiarEmpresa As Boolean

    Public Sub Main()
        ' "Cambiar de Empresa" calls Main from the window it has just closed, so the session still
        ' has its window (MDI). The loop below then opens the window again for the company chosen.
        ' Application.MessageLoop can't tell it: Mono clears it when a message box closes.
        If MDI IsNot Nothing Then
            CambiarEmpresa = True
            Exit Sub
        End If

        funcion = New Funcion.Funcion
        informe = New Reportes.ReportesTorvelix

        StringCadena = "ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyzÁÉÍÓÚÜáéíóúü0123456789 .,;:-_/()#%&+*=@" & vbBack & vbCr

        ' The user, branch, system and address of this machine are in ElriVo.xml, beside the
        ' forms' own entries.
        UsuCodigo = Val(Configuracion("CodUsuario"))
        SucCodigo = Val(Configuracion("CodSucursal"))
        NumSistemas = Val(Configuracion("NumSistema"))
        sistema = NumSistemas
        CANDECIMALESIMPORTE = Val(Configuracion("DecimalesImporte"))
        CANDECIMALESCANTIDAD = Val(Configuracion("DecimalesCantidad"))
        INDOOR = Val(Configuracion("CodLineaIndoor"))
        ' The address under which this terminal is registered in DETPC (printer and numbering).
        IpMaquina = Configuracion("IpMaquina")
        nomImpresora = ""

        Dim dtUsuario As DataTable = Consultar("SELECT RTRIM(DESUSUARIO) AS DESUSUARIO, NIVEL, CODEMPRESA FROM USUARIO WHERE CODUSUARIO = @CODUSUARIO", "@CODUSUARIO", UsuCodigo)
        If dtUsuario.Rows.Count = 0 Then
            MsgBox("El usuario " & UsuCodigo & " no está registrado", MsgBoxStyle.Critical, "Banda Ancha")
            Exit Sub
        End If
        UsuDescripcion = dtUsuario.Rows(0).Item("DESUSUARIO").ToString
        UsuNivel = Val(dtUsuario.Rows(0).Item("NIVEL").ToString)
        ' The user's own company is the one proposed when there is a choice.
        EmpCodigo = Val(dtUsuario.Rows(0).Item("CODEMPRESA").ToString)

        Do
            CambiarEmpresa = False
            If Not ElegirEmpresa() Then Exit Do
            MDI = New MDIBanda
            Application.Run(MDI)
        Loop While CambiarEmpresa
        MDI = Nothing
    End Sub

    ''' <summary>
    ''' With one company that one is taken; with more, the user types the code of one of them (the
    ''' current one is proposed). Returns False when the user cancels.
    ''' </summary>
    Private Function ElegirEmpresa() As Boolean
        Dim dtEmpresa As DataTable = Consultar("SELECT CODEMPRESA, RTRIM(DESEMPRESA) AS DESEMPRESA FROM EMPRESA ORDER BY CODEMPRESA", "", Nothing)
        If dtEmpresa.Rows.Count = 0 Then
            MsgBox("No hay empresas registradas", MsgBoxStyle.Critical, "Banda Ancha")
            Return False
        End If

        Dim filas() As DataRow = New DataRow() {dtEmpresa.Rows(0)}
        If dtEmpresa.Rows.Count > 1 Then
            Dim lista As String = ""
            Dim fila As DataRow
            For Each fila In dtEmpresa.Rows
                lista = lista & fila.Item("CODEMPRESA") & " - " & fila.Item("DESEMPRESA") & vbCrLf
            Next
            Do
                Dim respuesta As String = InputBox("Ingrese el código de la empresa" & vbCrLf & vbCrLf & lista, "Banda Ancha", CStr(EmpCodigo))
                If respuesta.Trim = "" Then Return False
                filas = dtEmpresa.Select("CODEMPRESA = " & Val(respuesta))
            Loop While filas.Length = 0
        End If

        EmpCodigo = filas(0).Item("CODEMPRESA")
        EmpDescripcion = filas(0).Item("DESEMPRESA").ToString
        Return True
    End Function

    Private Function Consultar(ByVal sql As String, ByVal parametro As String, ByVal valor As Object) As DataTable
        Dim ser As New BD.ABD
        Dim sqlc As New SqlConnection
        Dim dt As New DataTable
        ser.Abrir(sqlc)
        Try
            Dim cmd As New SqlCommand(sql, sqlc)
            If parametro <> "" Then cmd.Parameters.AddWithValue(parametro, valor)
            Dim da As New SqlDataAdapter(cmd)
            da.Fill(dt)
        Finally
            ser.Cerrar(sqlc)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Value of an entry of configuration/Usuario in ElriVo.xml, or "" when it is not there.
    ''' </summary>
    Private Function Configuracion(ByVal clave As String) As String
        Dim doc As New XmlDocument
        doc.XmlResolver = Nothing
        doc.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ElriVo.xml"))
        Dim nodo As XmlNode
        For Each nodo In doc.Item("configuration").Item("Usuario")
            If nodo.Name = "add" AndAlso nodo.Attributes.GetNamedItem("key").Value = clave Then
                Return nodo.Attributes.GetNamedItem("value").Value
            End If
        Next nodo
        Return ""
    End Function

    ''' <summary>
    ''' Shows a message in the form's popup when one is given, otherwise in a message box. The
    ''' validation helpers return "0" (or nothing) when there is nothing to say.
    ''' </summary>
    Public Sub Mensaje(ByVal texto As String, Optional ByVal popup As WinPopup.WinPopup = Nothing)
        If texto Is Nothing OrElse texto = "" OrElse texto = "0" Then Exit Sub
        If popup Is Nothing Then
            MsgBox(texto, MsgBoxStyle.Information, "ElriVo")
        Else
            popup.WinPopupTitulo = "ElriVo"
            popup.WinPopupMensaje = texto
            popup.WinPopupAutoHide = True
            popup.WinPopupGosthSpeed = 25
            popup.WinPopupAutoShow = True
            popup.WinPopupGosth = True
        End If
    End Sub

    ''' <summary>
    ''' The text box that has the focus is shown in another colour. Only the container's own
    ''' controls are hooked, so a form calls this again for a panel whose boxes it wants coloured.
    ''' </summary>
    Public Sub AsignarEventos(ByVal contenedor As Control)
        Dim hijo As Control
        For Each hijo In contenedor.Controls
            If TypeOf hijo Is TextBox Then
                AddHandler hijo.Enter, AddressOf TextoEntra
                AddHandler hijo.Leave, AddressOf TextoSale
            End If
        Next
    End Sub

    Private Sub TextoEntra(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, Control).BackColor = Color.LightYellow
    End Sub

    Private Sub TextoSale(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, Control).ResetBackColor()
    End Sub

    ''' <summary>
    ''' Lists the modules of this system and whether the user may enter each one in this company.
    ''' </summary>
    Public Sub VerificarModulos()
        Dim dtModulos As DataTable = Consultar("SELECT RTRIM(DESMODULO) AS DESMODULO FROM MODULOS WHERE NUMSISTEMA = @NUMSISTEMA ORDER BY DESMODULO", "@NUMSISTEMA", NumSistemas)
        Dim lista As String = ""
        Dim fila As DataRow
        For Each fila In dtModulos.Rows
            If funcion.Entrar_OpciondeMenu(UsuCodigo, fila.Item("DESMODULO").ToString, EmpCodigo, NumSistemas) = 0 Then
                lista = lista & "No   "
            Else
                lista = lista & "Sí    "
            End If
            lista = lista & fila.Item("DESMODULO") & vbCrLf
        Next
        If lista = "" Then lista = "No hay módulos registrados"
        MsgBox(lista, MsgBoxStyle.Information, "Módulos - " & UsuDescripcion)
    End Sub

    ''' <summary>
    ''' The colour that a form keeps in ElriVo.xml under its Color.Name: a known colour by that name,
    ''' any other by the ARGB value in hexadecimal that Name gives for it.
    ''' </summary>
    Public Function ColorDesdeNombre(ByVal nombre As String) As Color
        Dim argb As Integer
        If Not Color.FromName(nombre).IsKnownColor AndAlso Integer.TryParse(nombre, Globalization.NumberStyles.HexNumber, Nothing, argb) Then Return Color.FromArgb(argb)
        Return Color.FromName(nombre)
    End Function

End Module
