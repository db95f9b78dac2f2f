' Stand-in for Microsoft SQL Server: one client's session. It runs a T-SQL batch statement by statement
' (DECLARE/SET/SELECT @v, IF/ELSE, WHILE, BEGIN/END run here; every query, insert, update and
' delete in SQLite, translated by Traductor) and keeps the variables, @@ROWCOUNT and the transaction.

''' <summary>A declared variable or a client parameter.</summary>
Friend Class Variable
    Public Tipo As TipoSql
    Public Valor As Object

    Public Sub New(ByVal tipo As TipoSql, ByVal valor As Object)
        Me.Tipo = tipo
        Me.Valor = valor
    End Sub
End Class

Friend Class Sesion
    Implements IDisposable

    Public ReadOnly Bd As SqliteConnection
    Public Variables As New Dictionary(Of String, Variable)(StringComparer.OrdinalIgnoreCase)
    Public Filas As Long
    ''' <summary>@@TRANCOUNT.</summary>
    Public Nivel As Integer
    ''' <summary>Where results go; Nothing while the scripts that make the database run.</summary>
    Public Salida As Respuesta
    ''' <summary>True when the client has sent ATTENTION (checked between loop turns).</summary>
    Public Cancelar As Func(Of Boolean)
    ''' <summary>The last SQL given to SQLite, for error reports.</summary>
    Public Ultima As String

    Private Shared descriptores As Long
    Private descriptor As Long

    Public Sub New(ByVal archivo As String)
        ' Mono.Data.Sqlite sets the journal mode on each open (DELETE unless told so); WAL lets clients
        ' read while another one writes.
        Bd = New SqliteConnection("Data Source=" & archivo & ";Journal Mode=WAL")
        Bd.Open()
        Ejecutar("PRAGMA busy_timeout=10000")
        Ejecutar("PRAGMA synchronous=NORMAL")
    End Sub

    Public Sub Ejecutar(ByVal sql As String)
        Ultima = sql
        Using cmd As New SqliteCommand(sql, Bd)
            cmd.CommandTimeout = 10
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Runs a batch with the client's parameters (sp_executesql) or none.</summary>
    Public Sub Lote(ByVal sql As String, ByVal parametros As Dictionary(Of String, Variable))
        Variables = New Dictionary(Of String, Variable)(parametros, StringComparer.OrdinalIgnoreCase)
        For Each s In New Analizador(sql).Lote()
            If Ejecutar(s) = 3 Then Exit For
        Next
    End Sub

    ''' <summary>0 goes on, 1 BREAK, 2 CONTINUE, 3 RETURN.</summary>
    Private Function Ejecutar(ByVal s As Sentencia) As Integer
        Select Case s.Clase
            Case "BLOQUE"
                For Each h In s.Hijos
                    Dim r As Integer = Ejecutar(h)
                    If r <> 0 Then Return r
                Next
            Case "IF"
                ' A NULL condition is not true: the ELSE branch runs.
                If Verdad(s.Condicion) Then Return Ejecutar(s.Hijos(0))
                If s.Sino IsNot Nothing Then Return Ejecutar(s.Sino)
            Case "WHILE"
                While Verdad(s.Condicion)
                    If Cancelar IsNot Nothing AndAlso Cancelar() Then Throw New OperationCanceledException()
                    Dim r As Integer = Ejecutar(s.Hijos(0))
                    If r = 1 Then Exit While
                    If r = 3 Then Return 3
                End While
            Case "BREAK"
                Return 1
            Case "CONTINUE"
                Return 2
            Case "RETURN"
                Return 3
            Case "DECLARE"
                For i As Integer = 0 To s.Variables.Count - 1
                    Variables(s.Variables(i)) = New Variable(s.Tipos(i), DBNull.Value)
                    If s.Valores(i)(0) IsNot Nothing Then Asignar(s.Variables(i), Escalar(s.Valores(i)(0)))
                Next
            Case "SETVAR"
                Asignar(s.Variables(0), Escalar(s.Condicion))
            Case "SELECT"
                Dim tr As New Traductor(Me)
                Dim cols As List(Of Columna) = Nothing
                Dim asignadas As New List(Of String)
                Dim resultado = Leer(tr.Consulta(s.Consulta, cols, True, asignadas), tr)
                Filas = resultado.Count
                If asignadas.Count > 0 Then
                    ' SELECT @v = ... keeps the values of the last row; with no rows the variables stay.
                    If resultado.Count > 0 Then
                        For i As Integer = 0 To s.Consulta.Items.Count - 1
                            If s.Consulta.Items(i).Variable IsNot Nothing Then Asignar(s.Consulta.Items(i).Variable, resultado(resultado.Count - 1)(i))
                        Next
                    End If
                ElseIf Salida IsNot Nothing Then
                    Salida.Tabla(cols, resultado)
                End If
            Case "INSERT", "UPDATE", "DELETE"
                Dim tr As New Traductor(Me)
                Dim sql As String = tr.Modificacion(s)
                Using cmd = Comando(sql, tr)
                    Filas = cmd.ExecuteNonQuery()
                End Using
                If Salida IsNot Nothing Then Salida.Cuenta(If(s.Clase = "INSERT", &HC3, If(s.Clase = "DELETE", &HC4, &HC5)), Filas)
            Case "CREATE", "DROP"
                Ejecutar(Traductor.Ddl(s.Tokens))
                Catalogo.Olvidar()
            Case "TRAN"
                If s.Texto = "BEGIN" Then Comenzar(Salida)
                If s.Texto = "COMMIT" Then Confirmar(Salida, False)
                If s.Texto = "ROLLBACK" Then Deshacer(Salida)
        End Select
        Return 0
    End Function

    Private Function Verdad(ByVal condicion As Expr) As Boolean
        Dim tr As New Traductor(Me)
        Dim t As TipoSql = Nothing
        Dim sql As String = "SELECT CASE WHEN " & tr.Ex(condicion, t) & " THEN 1 ELSE 0 END"
        Using cmd = Comando(sql, tr)
            Return Convert.ToInt64(cmd.ExecuteScalar()) = 1
        End Using
    End Function

    Private Function Escalar(ByVal e As Expr) As Object
        Dim tr As New Traductor(Me)
        Dim t As TipoSql = Nothing
        Dim sql As String = "SELECT likely(" & tr.Ex(e, t) & ")"
        Using cmd = Comando(sql, tr)
            Dim v = cmd.ExecuteScalar()
            Return If(v, DBNull.Value)
        End Using
    End Function

    Private Sub Asignar(ByVal nombre As String, ByVal valor As Object)
        Dim v As Variable = Nothing
        If Not Variables.TryGetValue(nombre, v) Then Throw New ErrorSql(137, "Must declare the scalar variable """ & nombre & """.")
        v.Valor = Convertir(valor, v.Tipo)
    End Sub

    Private Function Comando(ByVal sql As String, ByVal tr As Traductor) As SqliteCommand
        Ultima = sql
        Dim cmd As New SqliteCommand(sql, Bd)
        cmd.CommandTimeout = 10
        For Each n In tr.Usadas
            cmd.Parameters.AddWithValue(n, Enlazar(Variables(n).Valor))
        Next
        Return cmd
    End Function

    Private Function Leer(ByVal sql As String, ByVal tr As Traductor) As List(Of Object())
        Dim r As New List(Of Object())
        Using cmd = Comando(sql, tr)
            Using dr = cmd.ExecuteReader()
                While dr.Read()
                    Dim fila(dr.FieldCount - 1) As Object
                    dr.GetValues(fila)
                    r.Add(fila)
                End While
            End Using
        End Using
        Return r
    End Function

    ''' <summary>A value as SQLite binds it: whole numbers, reals, text (dates in the stored form).</summary>
    Public Shared Function Enlazar(ByVal v As Object) As Object
        If v Is Nothing Then Return DBNull.Value
        If TypeOf v Is Decimal Then
            Dim d As Decimal = CDec(v)
            If Decimal.Truncate(d) = d AndAlso Math.Abs(d) < 9.0E+18D Then Return CLng(d)
            Return CDbl(d)
        End If
        If TypeOf v Is DateTime Then Return Fechas.Texto(CDate(v))
        If TypeOf v Is Boolean Then Return If(CBool(v), 1L, 0L)
        If TypeOf v Is Integer OrElse TypeOf v Is Short OrElse TypeOf v Is Byte Then Return CLng(v)
        If TypeOf v Is Single Then Return CDbl(v)
        Return v
    End Function

    ''' <summary>A number from a stored value; '' is 0, as SQL Server converts it.</summary>
    Public Shared Function Numero(ByVal v As Object, ByRef d As Decimal) As Boolean
        Try
            If TypeOf v Is String Then
                Dim s As String = CStr(v).Trim()
                If s = "" Then
                    d = 0
                    Return True
                End If
                Dim x As Double
                If Not Double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, x) Then Return False
                If Not Decimal.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, d) Then d = CDec(x)
                Return True
            End If
            If TypeOf v Is Double Then
                d = Convert.ToDecimal(CDbl(v))
                Return True
            End If
            d = Convert.ToDecimal(Enlazar(v), CultureInfo.InvariantCulture)
            Return True
        Catch ex As OverflowException
            Return False
        End Try
    End Function

    ''' <summary>A value kept in a variable of type t, as SQL Server converts it on assignment.</summary>
    Public Shared Function Convertir(ByVal v As Object, ByVal t As TipoSql) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        Dim d As Decimal
        Select Case t.Clase
            Case "I"c, "L"c, "D"c, "F"c, "B"c
                If Not Numero(v, d) Then Throw New ErrorSql(245, "Conversion failed when converting the varchar value '" & Convert.ToString(v, CultureInfo.InvariantCulture) & "' to data type " & If(t.Clase = "D"c, "numeric", "int") & ".")
                Select Case t.Clase
                    Case "I"c, "L"c
                        Return CLng(Decimal.Truncate(d))
                    Case "D"c
                        d = Math.Round(d, t.Escala, MidpointRounding.AwayFromZero)
                        If t.Escala = 0 Then Return CLng(d)
                        Return CDbl(d)
                    Case "F"c
                        Return CDbl(d)
                    Case Else
                        Return If(d <> 0, 1L, 0L)
                End Select
            Case "T"c
                Dim s As String = Texto(v)
                If t.Longitud > 0 AndAlso s.Length > t.Longitud Then s = s.Substring(0, t.Longitud)
                Return s
            Case "H"c
                Return Fechas.Normalizar(v)
        End Select
        Return Enlazar(v)
    End Function

    Public Shared Function Texto(ByVal v As Object) As String
        If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.InvariantCulture)
        If TypeOf v Is Byte() Then Return Encoding.UTF8.GetString(CType(v, Byte()))
        Return Convert.ToString(Enlazar(v), CultureInfo.InvariantCulture)
    End Function

    ' ---- transactions (TDS requests and BEGIN TRAN/COMMIT/ROLLBACK in a batch) ----

    Public Sub Comenzar(ByVal r As Respuesta)
        If Nivel = 0 Then
            ' The write lock is taken at once: a second writer waits here, as SQL Server's locks make
            ' it wait, instead of failing later on a snapshot that another writer made stale.
            Ejecutar("BEGIN IMMEDIATE")
            descriptor = Threading.Interlocked.Increment(descriptores)
            If r IsNot Nothing Then r.CambioTransaccion(8, descriptor)
        End If
        Nivel += 1
    End Sub

    Public Sub Confirmar(ByVal r As Respuesta, ByVal todo As Boolean)
        If Nivel = 0 Then Throw New ErrorSql(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        Nivel = If(todo, 0, Nivel - 1)
        If Nivel = 0 Then
            Ejecutar("COMMIT")
            If r IsNot Nothing Then r.CambioTransaccion(9, descriptor)
        End If
    End Sub

    Public Sub Deshacer(ByVal r As Respuesta)
        If Nivel = 0 Then Throw New ErrorSql(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.")
        Nivel = 0
        ' SQLite may have ended the transaction itself after an error: then there is nothing to undo.
        Try
            Ejecutar("ROLLBACK")
        Catch ex As SqliteException
        End Try
        If r IsNot Nothing Then r.CambioTransaccion(10, descriptor)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If Nivel > 0 Then Deshacer(Nothing)
        Finally
            Bd.Close()
        End Try
    End Sub
End Class
