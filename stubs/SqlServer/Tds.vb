' Stand-in for Microsoft SQL Server: the TDS 7.4 protocol SqlClient speaks. Conexion serves one client
' (PRELOGIN without encryption, LOGIN7, SQL batches, RPC sp_executesql with parameters, transaction
' manager requests, ATTENTION); Respuesta writes the answer tokens (LOGINACK, ENVCHANGE, COLMETADATA,
' ROW, DONE*, ERROR); Lector reads requests and typed parameter values.
Imports System.Net.Sockets

Friend Class Respuesta
    Private ReadOnly m As New MemoryStream
    Private ReadOnly w As New BinaryWriter(m)
    ''' <summary>True inside an RPC: statements end with DONEINPROC, the call with DONEPROC.</summary>
    Public EnProc As Boolean

    Private Shared ReadOnly intercalacion() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    Public Function Bytes() As Byte()
        w.Flush()
        Return m.ToArray()
    End Function

    Private Sub BTexto(ByVal s As String)
        w.Write(CByte(s.Length))
        w.Write(Encoding.Unicode.GetBytes(s))
    End Sub

    Public Sub Done(ByVal token As Byte, ByVal estado As Integer, ByVal comando As Integer, ByVal filas As Long)
        w.Write(token)
        w.Write(CUShort(estado))
        w.Write(CUShort(comando))
        w.Write(filas)
    End Sub

    ''' <summary>The end of the request: DONE, or RETURNSTATUS and DONEPROC after an RPC.</summary>
    Public Sub Fin(ByVal conError As Boolean)
        If EnProc Then
            w.Write(CByte(&H79))
            w.Write(If(conError, -6, 0))
        End If
        Done(If(EnProc, &HFE, &HFD), If(conError, 2, 0), 0, 0)
    End Sub

    ''' <summary>Rows affected by INSERT (C3), DELETE (C4), UPDATE (C5).</summary>
    Public Sub Cuenta(ByVal comando As Integer, ByVal filas As Long)
        Done(If(EnProc, &HFF, &HFD), &H11, comando, filas)
    End Sub

    Public Sub ErrorSql(ByVal numero As Integer, ByVal mensaje As String)
        If mensaje.Length > 2000 Then mensaje = mensaje.Substring(0, 2000)
        ' The server name is a constant, and state 1, severity 16 and line number 1 are fixed for
        ' every error, whereas SQL Server sends each error's own state, severity and line and its
        ' own server name.
        Const servidor As String = "SERVICIOS"
        w.Write(CByte(&HAA))
        w.Write(CUShort(4 + 1 + 1 + 2 + mensaje.Length * 2 + 1 + servidor.Length * 2 + 1 + 4))
        w.Write(numero)
        w.Write(CByte(1))
        w.Write(CByte(16))
        w.Write(CUShort(mensaje.Length))
        w.Write(Encoding.Unicode.GetBytes(mensaje))
        BTexto(servidor)
        BTexto("")
        w.Write(1)
    End Sub

    Public Sub CambioTexto(ByVal tipo As Byte, ByVal nuevo As String, ByVal viejo As String)
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + 1 + nuevo.Length * 2 + 1 + viejo.Length * 2))
        w.Write(tipo)
        BTexto(nuevo)
        BTexto(viejo)
    End Sub

    Public Sub CambioBytes(ByVal tipo As Byte, ByVal nuevo() As Byte, ByVal viejo() As Byte)
        w.Write(CByte(&HE3))
        w.Write(CUShort(1 + 1 + nuevo.Length + 1 + viejo.Length))
        w.Write(tipo)
        w.Write(CByte(nuevo.Length))
        w.Write(nuevo)
        w.Write(CByte(viejo.Length))
        w.Write(viejo)
    End Sub

    ''' <summary>ENVCHANGE 8 begin, 9 commit, 10 rollback, with the transaction descriptor.</summary>
    Public Sub CambioTransaccion(ByVal tipo As Byte, ByVal descriptor As Long)
        Dim d = BitConverter.GetBytes(descriptor)
        If tipo = 8 Then CambioBytes(tipo, d, New Byte() {}) Else CambioBytes(tipo, New Byte() {}, d)
    End Sub

    ''' <summary>
    ''' The user name and password in LOGIN7 are never checked, so every login succeeds, whereas SQL
    ''' Server refuses a wrong one with error 18456.
    ''' </summary>
    Public Sub Login(ByVal base As String)
        CambioTexto(1, base, "master")
        CambioBytes(7, intercalacion, New Byte() {})
        ' The packet size is always reported as 4096, whatever size LOGIN7 asked for, whereas SQL
        ' Server grants the requested size within its limits.
        CambioTexto(4, "4096", "4096")
        Const programa As String = "Microsoft SQL Server"
        w.Write(CByte(&HAD))
        w.Write(CUShort(1 + 4 + 1 + programa.Length * 2 + 4))
        w.Write(CByte(1))
        w.Write(New Byte() {&H74, 0, 0, 4})
        BTexto(programa)
        w.Write(New Byte() {11, 0, &HF, &HA0})
        Done(&HFD, 0, 0, 0)
    End Sub

    ''' <summary>A result set: COLMETADATA, ROWs, DONE with the row count. A column whose type is not
    ''' known from the declarations takes it from its values.</summary>
    Public Sub Tabla(ByVal cols As List(Of Columna), ByVal filas As List(Of Object()))
        Dim tipos(cols.Count - 1) As TipoSql
        For i As Integer = 0 To cols.Count - 1
            Dim k As Integer = i
            tipos(i) = TipoFinal(cols(i).Tipo, filas.Select(Function(f) f(k)))
        Next
        ' A value that cannot be written must not leave half a result set in the answer.
        w.Flush()
        Dim inicio As Long = m.Length
        Try
            Escribir(cols, tipos, filas)
        Catch
            w.Flush()
            m.SetLength(inicio)
            Throw
        End Try
    End Sub

    Private Sub Escribir(ByVal cols As List(Of Columna), ByVal tipos() As TipoSql, ByVal filas As List(Of Object()))
        w.Write(CByte(&H81))
        w.Write(CUShort(cols.Count))
        For i As Integer = 0 To cols.Count - 1
            Dim t = tipos(i)
            ' Every column goes out with user type 0 and flags 1 (nullable only), whereas SQL
            ' Server reports each column's real nullability, identity and updatability.
            w.Write(0)
            w.Write(CUShort(1))
            Select Case t.Clase
                Case "B"c
                    w.Write(New Byte() {&H68, 1})
                Case "I"c
                    w.Write(New Byte() {&H26, 4})
                Case "L"c
                    w.Write(New Byte() {&H26, 8})
                Case "F"c
                    w.Write(New Byte() {&H6D, 8})
                Case "D"c
                    ' Decimal columns always carry precision 38 and a scale capped at 20, whereas
                    ' SQL Server sends the declared precision and allows scales up to 38.
                    w.Write(New Byte() {&H6A, 17, 38, CByte(Math.Min(t.Escala, 20))})
                Case "H"c
                    w.Write(New Byte() {&H6F, 8})
                Case Else
                    w.Write(CByte(&HE7))
                    ' Text columns are declared as nvarchar(4000) or nvarchar(max) whatever their
                    ' stored declaration, whereas SQL Server sends each column's own type and
                    ' length.
                    w.Write(If(t.Longitud < 0, &HFFFFUS, CUShort(8000)))
                    w.Write(intercalacion)
            End Select
            Dim nombre As String = cols(i).Nombre
            BTexto(If(nombre.Length > 128, nombre.Substring(0, 128), nombre))
        Next
        For Each f In filas
            w.Write(CByte(&HD1))
            For i As Integer = 0 To cols.Count - 1
                Valor(tipos(i), f(i))
            Next
        Next
        Done(If(EnProc, &HFF, &HFD), &H11, &HC1, filas.Count)
    End Sub

    Private Shared Function TipoFinal(ByVal t As TipoSql, ByVal valores As IEnumerable(Of Object)) As TipoSql
        Dim d As Decimal
        Dim presentes = valores.Where(Function(v) v IsNot Nothing AndAlso Not TypeOf v Is DBNull).ToList()
        If t.Clase = "N"c OrElse t.Clase = "?"c Then
            If presentes.Count = 0 Then Return TipoSql.Entero
            If presentes.Any(Function(v) TypeOf v Is String OrElse TypeOf v Is Byte()) Then
                t = New TipoSql("T"c)
            ElseIf presentes.Any(Function(v) TypeOf v Is Double) Then
                Return TipoSql.Real
            ElseIf presentes.All(Function(v) Convert.ToInt64(v) >= Integer.MinValue AndAlso Convert.ToInt64(v) <= Integer.MaxValue) Then
                Return TipoSql.Entero
            Else
                Return New TipoSql("L"c)
            End If
        ElseIf t.EsNumero AndAlso presentes.Any(Function(v) Not Sesion.Numero(v, d)) Then
            t = New TipoSql("T"c)
        ElseIf t.Clase = "I"c AndAlso presentes.Any(Function(v) Sesion.Numero(v, d) AndAlso Math.Abs(d) > Integer.MaxValue) Then
            Return New TipoSql("L"c)
        End If
        If t.Clase = "T"c AndAlso presentes.Any(Function(v) Sesion.Texto(v).Length > 4000) Then Return New TipoSql("T"c, 0, 0, -1)
        Return t
    End Function

    Private Sub Valor(ByVal t As TipoSql, ByVal v As Object)
        Dim nulo As Boolean = v Is Nothing OrElse TypeOf v Is DBNull
        Dim d As Decimal
        If t.Clase = "H"c AndAlso Not nulo Then
            Dim f As DateTime
            nulo = Not Fechas.Leer(Convert.ToString(Fechas.Normalizar(v), CultureInfo.InvariantCulture), f)
            If Not nulo Then
                Dim ticks As Long = CLng(Math.Round(f.TimeOfDay.TotalMilliseconds * 0.3))
                w.Write(CByte(8))
                w.Write(CInt((f.Date - New DateTime(1900, 1, 1)).TotalDays))
                w.Write(CInt(Math.Min(ticks, 25919999)))
                Return
            End If
        End If
        If t.Clase = "T"c Then
            If nulo Then
                If t.Longitud < 0 Then w.Write(ULong.MaxValue) Else w.Write(&HFFFFUS)
                Return
            End If
            Dim b = Encoding.Unicode.GetBytes(Sesion.Texto(v))
            If t.Longitud < 0 Then
                w.Write(CULng(b.Length))
                If b.Length > 0 Then
                    w.Write(b.Length)
                    w.Write(b)
                End If
                w.Write(0)
            Else
                w.Write(CUShort(b.Length))
                w.Write(b)
            End If
            Return
        End If
        If nulo Then
            w.Write(CByte(0))
            Return
        End If
        Sesion.Numero(v, d)
        Select Case t.Clase
            Case "B"c
                w.Write(CByte(1))
                w.Write(CByte(If(d <> 0, 1, 0)))
            Case "I"c
                w.Write(CByte(4))
                w.Write(CInt(Decimal.Truncate(d)))
            Case "L"c
                w.Write(CByte(8))
                w.Write(CLng(Decimal.Truncate(d)))
            Case "F"c
                w.Write(CByte(8))
                w.Write(If(TypeOf v Is Double, CDbl(v), CDbl(d)))
            Case Else
                ' decimal: sign byte and a 128-bit magnitude at exactly the column's scale
                Dim escala As Integer = Math.Min(t.Escala, 20)
                d = Math.Round(d, escala, MidpointRounding.AwayFromZero) + New Decimal(0, 0, 0, False, CByte(escala))
                Dim bits = Decimal.GetBits(d)
                w.Write(CByte(17))
                w.Write(CByte(If(d < 0, 0, 1)))
                w.Write(bits(0))
                w.Write(bits(1))
                w.Write(bits(2))
                w.Write(0)
        End Select
    End Sub
End Class

''' <summary>Reads a request: integers little-endian, names as B_VARCHAR, typed values (TYPE_INFO + data).</summary>
Friend Class Lector
    Private ReadOnly d() As Byte
    Public Pos As Integer

    Public Sub New(ByVal datos() As Byte)
        d = datos
        ' ALL_HEADERS (transaction descriptor) come first; SQLite needs nothing from them.
        If d.Length >= 4 Then
            Dim total As Long = BitConverter.ToUInt32(d, 0)
            If total >= 4 AndAlso total <= d.Length Then Pos = CInt(total)
        End If
    End Sub

    Public ReadOnly Property Queda As Boolean
        Get
            Return Pos < d.Length
        End Get
    End Property

    Public Function U8() As Integer
        Pos += 1
        Return d(Pos - 1)
    End Function

    Public Function U16() As Integer
        Pos += 2
        Return BitConverter.ToUInt16(d, Pos - 2)
    End Function

    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(d, Pos - 4)
    End Function

    Public Function Bytes(ByVal n As Integer) As Byte()
        Dim r(n - 1) As Byte
        Array.Copy(d, Pos, r, 0, n)
        Pos += n
        Return r
    End Function

    Public Function Unicode(ByVal caracteres As Integer) As String
        Return Encoding.Unicode.GetString(Bytes(caracteres * 2))
    End Function

    Public Function Resto() As String
        Return Encoding.Unicode.GetString(d, Pos, d.Length - Pos)
    End Function

    ''' <summary>Little-endian whole number of n bytes.</summary>
    Private Function Entero(ByVal n As Integer) As Long
        Dim r As Long = 0
        For i As Integer = n - 1 To 0 Step -1
            r = (r << 8) Or d(Pos + i)
        Next
        Pos += n
        Return r
    End Function

    Private Function Plp() As Byte()
        Dim total = BitConverter.ToUInt64(d, Pos)
        Pos += 8
        If total = ULong.MaxValue Then Return Nothing
        Dim m As New MemoryStream
        Do
            Dim n As Integer = I32()
            If n = 0 Then Exit Do
            m.Write(d, Pos, n)
            Pos += n
        Loop
        Return m.ToArray()
    End Function

    ''' <summary>A parameter value and its SQL Server type.</summary>
    Public Function Valor(ByRef t As TipoSql) As Object
        Dim tipo As Integer = U8()
        Dim n As Integer
        Select Case tipo
            Case &HE7, &HEF, &HA7, &HAF, &HA5, &HAD ' nvarchar, nchar, varchar, char, varbinary, binary
                Dim largo As Integer = U16()
                ' The five collation bytes are skipped, and non-Unicode text is later decoded as
                ' code page 1252 whatever collation the client sent, whereas SQL Server uses that
                ' collation's code page.
                If tipo <> &HA5 AndAlso tipo <> &HAD Then Bytes(5)
                Dim b() As Byte
                If largo = &HFFFF Then
                    b = Plp()
                Else
                    n = U16()
                    b = If(n = &HFFFF, Nothing, Bytes(n))
                End If
                If tipo = &HA5 OrElse tipo = &HAD Then
                    t = TipoSql.Desconocido
                    Return If(b, CObj(DBNull.Value))
                End If
                t = New TipoSql("T"c, 0, 0, If(largo = &HFFFF, 0, If(tipo = &HE7 OrElse tipo = &HEF, largo \ 2, largo)))
                If b Is Nothing Then Return DBNull.Value
                Return If(tipo = &HE7 OrElse tipo = &HEF, Encoding.Unicode.GetString(b), Encoding.GetEncoding(1252).GetString(b))
            Case &H63, &H23 ' ntext, text
                I32()
                Bytes(5)
                t = TipoSql.Texto
                n = I32()
                If n = -1 Then Return DBNull.Value
                Dim b = Bytes(n)
                Return If(tipo = &H63, Encoding.Unicode.GetString(b), Encoding.GetEncoding(1252).GetString(b))
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' intn, bitn, floatn, moneyn, datetimen, guid
                U8()
                n = U8()
                Select Case tipo
                    Case &H26 : t = If(n = 8, New TipoSql("L"c), TipoSql.Entero)
                    Case &H68 : t = New TipoSql("B"c)
                    Case &H6D : t = TipoSql.Real
                    Case &H6E : t = New TipoSql("D"c, 19, 4)
                    Case &H6F : t = TipoSql.Fecha
                    Case Else : t = TipoSql.Texto
                End Select
                If n = 0 Then Return DBNull.Value
                Return Fijo(tipo, n)
            Case &H30, &H32, &H34, &H38, &H7F, &H3E, &H3B, &H3D ' fixed: tinyint, bit, smallint, int, bigint, float, real, datetime
                n = If(tipo = &H30 OrElse tipo = &H32, 1, If(tipo = &H34, 2, If(tipo = &H38 OrElse tipo = &H3B, 4, 8)))
                Dim clase As Integer = If(tipo = &H3E OrElse tipo = &H3B, &H6D, If(tipo = &H3D, &H6F, If(tipo = &H32, &H68, &H26)))
                t = If(clase = &H6D, TipoSql.Real, If(clase = &H6F, TipoSql.Fecha, If(clase = &H68, New TipoSql("B"c), TipoSql.Entero)))
                Return Fijo(clase, n)
            Case &H6A, &H6C ' decimal, numeric
                U8()
                Dim p As Integer = U8(), s As Integer = U8()
                t = New TipoSql("D"c, p, s)
                n = U8()
                If n = 0 Then Return DBNull.Value
                Dim positivo As Boolean = U8() = 1
                Dim m = Bytes(n - 1)
                Dim partes(3) As Integer
                For i As Integer = 0 To Math.Min(3, (n - 1) \ 4 - 1)
                    partes(i) = BitConverter.ToInt32(m, i * 4)
                Next
                If partes(3) = 0 Then Return New Decimal(partes(0), partes(1), partes(2), Not positivo, CByte(s))
                Dim x As Double = 0
                For i As Integer = 3 To 0 Step -1
                    x = x * 4294967296.0 + CUInt(partes(i) And &HFFFFFFFFL)
                Next
                Return If(positivo, 1, -1) * x / Math.Pow(10, s)
            Case &H28, &H29, &H2A, &H2B ' date, time, datetime2, datetimeoffset
                Dim escala As Integer = If(tipo = &H28, 0, U8())
                n = U8()
                t = TipoSql.Fecha
                If n = 0 Then Return DBNull.Value
                Dim largoHora As Integer = If(tipo = &H28, 0, If(escala <= 2, 3, If(escala <= 4, 4, 5)))
                Dim hora As Long = If(largoHora > 0, Entero(largoHora), 0)
                Dim fecha As New DateTime(1, 1, 1)
                If tipo <> &H29 Then fecha = fecha.AddDays(Entero(3))
                fecha = fecha.AddTicks(hora * CLng(Math.Pow(10, 7 - escala)))
                If tipo = &H2B Then fecha = fecha.AddMinutes(CShort(Entero(2)))
                If tipo = &H29 Then fecha = New DateTime(1900, 1, 1).Add(fecha.TimeOfDay)
                Return fecha
        End Select
        ' Parameter types outside the cases above, such as xml or table-valued parameters, end
        ' here with error 8016, though SQL Server accepts them.
        Throw New ErrorSql(8016, "The incoming tabular data stream (TDS) remote procedure call (RPC) protocol stream is incorrect. Parameter type 0x" & tipo.ToString("X2") & " is not supported.")
    End Function

    Private Function Fijo(ByVal tipo As Integer, ByVal n As Integer) As Object
        Select Case tipo
            Case &H26
                Dim v As Long = Entero(n)
                If n = 2 Then Return CLng(CShort(v And &HFFFF))
                If n = 4 Then Return CLng(CInt(v And &HFFFFFFFFL))
                Return v
            Case &H68
                Return U8() <> 0
            Case &H6D
                Pos += n
                Return If(n = 4, CDbl(BitConverter.ToSingle(d, Pos - 4)), BitConverter.ToDouble(d, Pos - 8))
            Case &H6E
                If n = 4 Then Return CDec(I32()) / 10000D
                Dim alto As Long = I32()
                Dim bajo As Long = I32() And &HFFFFFFFFL
                Return CDec((alto << 32) Or bajo) / 10000D
            Case &H6F
                If n = 4 Then
                    Dim dias As Integer = U16()
                    Return New DateTime(1900, 1, 1).AddDays(dias).AddMinutes(U16())
                End If
                Dim dias8 As Integer = I32()
                Dim tics As Long = I32() And &HFFFFFFFFL
                Return New DateTime(1900, 1, 1).AddDays(dias8).AddMilliseconds(Math.Round(tics / 0.3))
            Case Else
                Return New Guid(Bytes(16)).ToString()
        End Select
    End Function
End Class

''' <summary>One client connection, served on its own thread with its own SQLite connection.</summary>
Friend Class Conexion
    Private ReadOnly cliente As TcpClient
    Private ReadOnly flujo As NetworkStream
    Private ReadOnly archivo As String
    Private ses As Sesion

    Public Sub New(ByVal cliente As TcpClient, ByVal archivo As String)
        Me.cliente = cliente
        Me.archivo = archivo
        flujo = cliente.GetStream()
    End Sub

    Public Sub Atender()
        Try
            ses = New Sesion(archivo)
            ' While it waits for an answer a client sends nothing but ATTENTION (or it hangs up).
            ses.Cancelar = Function() cliente.Client.Poll(0, SelectMode.SelectRead)
            Do
                Dim tipo As Integer
                Dim datos = LeerMensaje(tipo)
                If datos Is Nothing Then Exit Do
                Select Case tipo
                    Case &H12
                        ' The client's PRELOGIN options are not read, so the same fixed answer
                        ' goes out whatever the client asked for.
                        Enviar(PreLogin())
                    Case &H10
                        Dim r As New Respuesta
                        r.Login(Base(datos))
                        Enviar(r.Bytes())
                    Case 1
                        Dim l As New Lector(datos)
                        Ejecutar(l.Resto(), New Dictionary(Of String, Variable), False)
                    Case 3
                        Rpc(datos)
                    Case &HE
                        Transaccion(datos)
                    Case 6
                        Dim r As New Respuesta
                        r.Done(&HFD, &H20, 0, 0)
                        Enviar(r.Bytes())
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
        Finally
            If ses IsNot Nothing Then ses.Dispose()
            cliente.Close()
        End Try
    End Sub

    Private Function LeerTodo(ByVal b() As Byte, ByVal n As Integer) As Boolean
        Dim leidos As Integer = 0
        While leidos < n
            Dim k As Integer = flujo.Read(b, leidos, n - leidos)
            If k <= 0 Then Return False
            leidos += k
        End While
        Return True
    End Function

    ''' <summary>A whole message: the packets up to the one marked end-of-message.</summary>
    Private Function LeerMensaje(ByRef tipo As Integer) As Byte()
        Dim m As New MemoryStream
        Dim cab(7) As Byte
        Do
            If Not LeerTodo(cab, 8) Then Return Nothing
            tipo = cab(0)
            Dim largo As Integer = cab(2) * 256 + cab(3) - 8
            Dim d(Math.Max(largo, 0) - 1) As Byte
            If largo > 0 AndAlso Not LeerTodo(d, largo) Then Return Nothing
            m.Write(d, 0, d.Length)
        Loop While (cab(1) And 1) = 0
        Return m.ToArray()
    End Function

    ''' <summary>Sends a reply in packets of 4096 bytes (the size agreed at login).</summary>
    Private Sub Enviar(ByVal datos() As Byte)
        Dim pos As Integer = 0, numero As Integer = 1
        Do
            Dim n As Integer = Math.Min(4096 - 8, datos.Length - pos)
            Dim ultimo As Boolean = pos + n >= datos.Length
            ' Bytes 4 and 5 of the header, the SPID, stay 0, whereas SQL Server puts the session's
            ' process id there.
            Dim cab() As Byte = {4, CByte(If(ultimo, 1, 0)), CByte((n + 8) >> 8), CByte((n + 8) And 255), 0, 0, CByte(numero And 255), 0}
            flujo.Write(cab, 0, 8)
            flujo.Write(datos, pos, n)
            pos += n
            numero += 1
        Loop Until pos >= datos.Length
        flujo.Flush()
    End Sub

    ''' <summary>PRELOGIN answer: version 11.0, encryption not supported, no instance, no MARS.</summary>
    Private Shared Function PreLogin() As Byte()
        ' SQL Server normally offers TLS in PRELOGIN; with encryption reported as unsupported, a
        ' client whose connection requires encryption cannot connect.
        Return New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                           11, 0, &HF, &HA0, 0, 0, 2, 0, 0}
    End Function

    ''' <summary>The database named in LOGIN7 (Initial Catalog).</summary>
    Private Shared Function Base(ByVal d() As Byte) As String
        Dim desde As Integer = BitConverter.ToUInt16(d, 68), largo As Integer = BitConverter.ToUInt16(d, 70)
        If largo = 0 Then Return "master"
        Return Encoding.Unicode.GetString(d, desde, largo * 2)
    End Function

    ''' <summary>RPC: sp_executesql (procedure 10) with the statement, the declarations and the values.</summary>
    Private Sub Rpc(ByVal datos() As Byte)
        Dim l As New Lector(datos)
        Dim r As New Respuesta With {.EnProc = True}
        Dim sql As String = Nothing
        Dim parametros As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
        Try
            Dim largo As Integer = l.U16()
            Dim nombre As String = If(largo = &HFFFF, If(l.U16() = 10, "sp_executesql", "?"), l.Unicode(largo))
            ' Any RPC other than sp_executesql, including a stored procedure the client calls by
            ' name, gets error 2812 here, whereas SQL Server runs it.
            If Not nombre.EndsWith("sp_executesql", StringComparison.OrdinalIgnoreCase) Then Throw New ErrorSql(2812, "Could not find stored procedure '" & nombre & "'.")
            l.U16()
            Dim k As Integer = 0
            While l.Queda
                Dim p As String = l.Unicode(l.U8())
                ' The parameter's status flags are read and dropped, so an OUTPUT parameter never
                ' gets a RETURNVALUE token back, unlike with SQL Server.
                l.U8()
                Dim t As TipoSql = Nothing
                Dim v = l.Valor(t)
                If k = 0 Then
                    sql = Convert.ToString(v)
                ElseIf k > 1 Then
                    If Not p.StartsWith("@") Then p = "@" & p
                    parametros(p.ToUpperInvariant()) = New Variable(t, Sesion.Enlazar(v))
                End If
                k += 1
            End While
        Catch ex As Exception
            Responder(r, ex, sql)
            Return
        End Try
        Ejecutar(sql, parametros, True)
    End Sub

    Private Sub Ejecutar(ByVal sql As String, ByVal parametros As Dictionary(Of String, Variable), ByVal enProc As Boolean)
        Dim r As New Respuesta With {.EnProc = enProc}
        ses.Salida = r
        Try
            ses.Lote(sql, parametros)
            r.Fin(False)
            Enviar(r.Bytes())
        Catch ex As OperationCanceledException
            ' The batch stops; the attention is answered and what was made of the answer is dropped.
            Dim tipo As Integer
            LeerMensaje(tipo)
            r = New Respuesta
            r.Done(&HFD, &H20, 0, 0)
            Enviar(r.Bytes())
        Catch ex As Exception
            Responder(r, ex, sql)
        End Try
    End Sub

    ''' <summary>ERROR and DONE with the error bit: SqlClient raises SqlException.</summary>
    Private Sub Responder(ByVal r As Respuesta, ByVal ex As Exception, ByVal sql As String)
        Dim e = Errores.Traducir(ex)
        Console.Error.WriteLine("Msg " & e.Numero & ": " & e.Message & " -- " & If(sql, "") & If(TypeOf ex Is ErrorSql, "", " -- " & ses.Ultima))
        r.ErrorSql(e.Numero, e.Message)
        r.Fin(True)
        Enviar(r.Bytes())
    End Sub

    ''' <summary>Transaction manager request: 5 begin, 7 commit, 8 rollback, 9 save.</summary>
    Private Sub Transaccion(ByVal datos() As Byte)
        Dim l As New Lector(datos)
        Dim r As New Respuesta
        Try
            ' Only begin, commit and rollback act; any other request, savepoint (9) among them,
            ' gets a bare DONE and changes nothing, whereas SQL Server creates the savepoint.
            Select Case l.U16()
                Case 5
                    ' The isolation level and transaction name carried by the begin request are
                    ' not read, so the transaction starts the same way whatever the client asked
                    ' for.
                    ses.Comenzar(r)
                Case 7
                    ses.Confirmar(r, True)
                    l.Bytes(l.U8())
                    If l.Queda AndAlso (l.U8() And 1) <> 0 Then ses.Comenzar(r)
                Case 8
                    ses.Deshacer(r)
                    l.Bytes(l.U8())
                    If l.Queda AndAlso (l.U8() And 1) <> 0 Then ses.Comenzar(r)
            End Select
            r.Fin(False)
            Enviar(r.Bytes())
        Catch ex As Exception
            Responder(r, ex, Nothing)
        End Try
    End Sub
End Class

''' <summary>SQLite's errors as SQL Server numbers and messages.</summary>
Friend Module Errores
    Public Function Traducir(ByVal ex As Exception) As ErrorSql
        If TypeOf ex Is ErrorSql Then Return CType(ex, ErrorSql)
        Dim lineas = ex.Message.Split(New Char() {ControlChars.Lf, ControlChars.Cr}, StringSplitOptions.RemoveEmptyEntries)
        Dim m As String = If(lineas.Length > 0, lineas(lineas.Length - 1), ex.Message)
        If m.StartsWith("no such table: ") Then Return New ErrorSql(208, "Invalid object name '" & m.Substring(15) & "'.")
        If m.StartsWith("no such column: ") Then Return New ErrorSql(207, "Invalid column name '" & m.Substring(16) & "'.")
        If m.StartsWith("UNIQUE constraint failed") OrElse m.Contains("PRIMARY KEY must be unique") Then Return New ErrorSql(2627, "Violation of PRIMARY KEY constraint. Cannot insert duplicate key (" & m & ").")
        If m.StartsWith("NOT NULL constraint failed: ") Then Return New ErrorSql(515, "Cannot insert the value NULL into column '" & m.Substring(28) & "'; column does not allow nulls.")
        If m.Contains("locked") OrElse m.Contains("busy") Then Return New ErrorSql(1222, "Lock request time out period exceeded.")
        If TypeOf ex Is SqliteException Then Return New ErrorSql(50000, m)
        Return New ErrorSql(50000, ex.GetType().Name & ": " & m)
    End Function
End Module
