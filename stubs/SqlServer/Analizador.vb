' Stand-in for Microsoft SQL Server: reads T-SQL text into statements and expressions. A batch is split
' by parsing (statements follow each other with no ';'), the way SQL Server reads it.

Friend Class Token
    ''' <summary>I identifier, V @variable, N number, S string, O operator or punctuation, E end.</summary>
    Public Clase As Char
    Public Texto As String
    Public Mayus As String

    Public Sub New(ByVal clase As Char, ByVal texto As String)
        Me.Clase = clase
        Me.Texto = texto
        Me.Mayus = texto.ToUpperInvariant()
    End Sub
End Class

''' <summary>An expression. Clase: NUM, STR, NULL, VAR, COL (Calif.Texto), STAR, UN, BIN (Texto = operator),
''' FUN, CAST (Args(0) AS Tipo; Estilo for CONVERT), CASE (Args(0) operand or Nothing, then when/then pairs,
''' Otro = ELSE), SUB, EXISTS, IN (Args(0) IN Args(1..) or Consulta), BETWEEN, LIKE, ISNULL, NOT, PAR.</summary>
Friend Class Expr
    Public Clase As String
    Public Texto As String
    Public Calif As String
    Public Args As New List(Of Expr)
    Public Tipo As TipoSql
    Public Estilo As Integer = -1
    Public Consulta As Seleccion
    Public Otro As Expr
    Public Negado As Boolean

    Public Sub New(ByVal clase As String, Optional ByVal texto As String = Nothing)
        Me.Clase = clase
        Me.Texto = texto
    End Sub
End Class

Friend Class ItemSel
    Public Valor As Expr
    Public Apodo As String
    Public Variable As String
End Class

''' <summary>A table or derived table of a FROM clause and how it joins the ones before it.</summary>
Friend Class Origen
    Public Union As String
    Public Tabla As String
    Public Consulta As Seleccion
    Public Apodo As String
    Public Condicion As Expr
End Class

Friend Class Seleccion
    Public Distinto As Boolean
    Public Tope As Expr
    Public Items As New List(Of ItemSel)
    Public Desde As New List(Of Origen)
    Public Donde As Expr
    Public Agrupar As New List(Of Expr)
    Public Tener As Expr
    Public Orden As New List(Of Expr)
    Public Descendente As New List(Of Boolean)
    Public Siguiente As Seleccion
    Public UnionTodo As Boolean
End Class

''' <summary>A statement. Clase: BLOQUE, IF, WHILE, DECLARE, SETVAR, SELECT, INSERT, UPDATE, DELETE, CREATE,
''' DROP, TRAN (Texto BEGIN/COMMIT/ROLLBACK), BREAK, CONTINUE, RETURN, NADA.</summary>
Friend Class Sentencia
    Public Clase As String
    Public Texto As String
    Public Hijos As New List(Of Sentencia)
    Public Condicion As Expr
    Public Sino As Sentencia
    Public Consulta As Seleccion
    Public Tabla As String
    Public Apodo As String
    Public Columnas As New List(Of String)
    Public Valores As New List(Of List(Of Expr))
    Public Variables As New List(Of String)
    Public Tipos As New List(Of TipoSql)
    Public Donde As Expr
    Public Desde As New List(Of Origen)
    Public Tokens As List(Of Token)

    Public Sub New(ByVal clase As String)
        Me.Clase = clase
    End Sub
End Class

Friend Class Analizador
    Private ReadOnly t As List(Of Token)
    Private p As Integer

    Private Shared ReadOnly reservadas As New HashSet(Of String)(("SELECT FROM WHERE GROUP ORDER BY HAVING UNION ALL INSERT INTO VALUES UPDATE SET DELETE " &
        "DECLARE IF ELSE WHILE BEGIN END AND OR NOT ON JOIN INNER LEFT RIGHT FULL OUTER CROSS AS CASE WHEN THEN IS NULL IN " &
        "LIKE BETWEEN EXISTS CREATE DROP TABLE PRINT RETURN COMMIT ROLLBACK DISTINCT TOP WITH ASC DESC EXEC EXECUTE " &
        "TRUNCATE ALTER BREAK CONTINUE GO EXCEPT INTERSECT COLLATE SAVE").Split(" "c))

    Public Sub New(ByVal sql As String)
        t = Leer(sql)
    End Sub

    ' ---- tokens ----

    Public Shared Function Leer(ByVal s As String) As List(Of Token)
        Dim r As New List(Of Token)
        Dim i As Integer = 0, n As Integer = s.Length
        While i < n
            Dim c As Char = s(i)
            If Char.IsWhiteSpace(c) Then
                i += 1
            ElseIf c = "-"c AndAlso i + 1 < n AndAlso s(i + 1) = "-"c Then
                While i < n AndAlso s(i) <> vbLf(0) AndAlso s(i) <> vbCr(0)
                    i += 1
                End While
            ElseIf c = "/"c AndAlso i + 1 < n AndAlso s(i + 1) = "*"c Then
                Dim f As Integer = s.IndexOf("*/", i + 2)
                i = If(f < 0, n, f + 2)
            ElseIf c = "'"c OrElse ((c = "N"c OrElse c = "n"c) AndAlso i + 1 < n AndAlso s(i + 1) = "'"c) Then
                If c <> "'"c Then i += 1
                Dim b As New StringBuilder
                i += 1
                Do
                    If i >= n Then Throw New ErrorSql(105, "Unclosed quotation mark after the character string '" & b.ToString() & "'.")
                    If s(i) = "'"c Then
                        If i + 1 < n AndAlso s(i + 1) = "'"c Then
                            b.Append("'"c)
                            i += 2
                        Else
                            i += 1
                            Exit Do
                        End If
                    Else
                        b.Append(s(i))
                        i += 1
                    End If
                Loop
                r.Add(New Token("S"c, b.ToString()))
            ElseIf Char.IsDigit(c) OrElse (c = "."c AndAlso i + 1 < n AndAlso Char.IsDigit(s(i + 1))) Then
                Dim j As Integer = i
                While j < n AndAlso (Char.IsDigit(s(j)) OrElse s(j) = "."c)
                    j += 1
                End While
                If j < n AndAlso (s(j) = "e"c OrElse s(j) = "E"c) AndAlso j + 1 < n AndAlso (Char.IsDigit(s(j + 1)) OrElse s(j + 1) = "-"c OrElse s(j + 1) = "+"c) Then
                    j += 2
                    While j < n AndAlso Char.IsDigit(s(j))
                        j += 1
                    End While
                End If
                r.Add(New Token("N"c, s.Substring(i, j - i)))
                i = j
            ElseIf c = "@"c OrElse c = "#"c OrElse c = "_"c OrElse Char.IsLetter(c) Then
                Dim j As Integer = i + 1
                While j < n AndAlso (Char.IsLetterOrDigit(s(j)) OrElse s(j) = "_"c OrElse s(j) = "@"c OrElse s(j) = "#"c OrElse s(j) = "$"c)
                    j += 1
                End While
                r.Add(New Token(If(c = "@"c, "V"c, "I"c), s.Substring(i, j - i)))
                i = j
            ElseIf c = "["c OrElse c = """"c Then
                ' The quoted name ends at the first "]" or double quote, so "]]" and a doubled
                ' double quote are not read as escapes, unlike SQL Server. A double-quoted name is
                ' always an identifier here, while SQL Server reads it so only under
                ' QUOTED_IDENTIFIER ON.
                Dim f As Integer = s.IndexOf(If(c = "["c, "]"c, """"c), i + 1)
                If f < 0 Then f = n
                r.Add(New Token("Q"c, s.Substring(i + 1, f - i - 1)))
                i = f + 1
            Else
                Dim dos As String = If(i + 1 < n, s.Substring(i, 2), "")
                If dos = "<=" OrElse dos = ">=" OrElse dos = "<>" OrElse dos = "!=" OrElse dos = "!<" OrElse dos = "!>" OrElse dos = "||" Then
                    r.Add(New Token("O"c, dos))
                    i += 2
                Else
                    r.Add(New Token("O"c, c.ToString()))
                    i += 1
                End If
            End If
        End While
        r.Add(New Token("E"c, ""))
        Return r
    End Function

    Private Function Ver(Optional ByVal k As Integer = 0) As Token
        Return t(Math.Min(p + k, t.Count - 1))
    End Function

    Private Function Tomar() As Token
        Dim x = Ver()
        If p < t.Count - 1 Then p += 1
        Return x
    End Function

    ''' <summary>True (and the token is taken) when the next token is this word or symbol.</summary>
    Private Function Es(ByVal palabra As String) As Boolean
        Dim x = Ver()
        If (x.Clase = "I"c OrElse x.Clase = "O"c) AndAlso x.Mayus = palabra Then
            Tomar()
            Return True
        End If
        Return False
    End Function

    Private Function Mira(ByVal palabra As String, Optional ByVal k As Integer = 0) As Boolean
        Dim x = Ver(k)
        Return (x.Clase = "I"c OrElse x.Clase = "O"c) AndAlso x.Mayus = palabra
    End Function

    Private Sub Espera(ByVal palabra As String)
        If Not Es(palabra) Then Throw Sintaxis()
    End Sub

    Private Function Sintaxis() As ErrorSql
        Dim x = Ver()
        If x.Clase = "E"c Then Return New ErrorSql(102, "Incorrect syntax near the end of the batch.")
        Return New ErrorSql(102, "Incorrect syntax near '" & x.Texto & "'.")
    End Function

    ''' <summary>A name: an identifier that is not a reserved word, or a [quoted] one.</summary>
    Private Function EsNombre(ByVal x As Token) As Boolean
        Return x.Clase = "Q"c OrElse (x.Clase = "I"c AndAlso Not reservadas.Contains(x.Mayus))
    End Function

    Private Function Nombre() As String
        Dim x = Ver()
        If x.Clase <> "I"c AndAlso x.Clase <> "Q"c Then Throw Sintaxis()
        Tomar()
        Return x.Texto
    End Function

    ''' <summary>A table name; a schema or database prefix (dbo.X) is dropped.</summary>
    Private Function NombreTabla() As String
        ' Only the last part of the name is kept, so dbo.X, otherdb.dbo.X and X all name the same
        ' table here. SQL Server uses the prefixes to pick the schema and database.
        Dim r As String = Nombre()
        While Mira(".")
            Tomar()
            r = Nombre()
        End While
        Return r
    End Function

    Private Function Tipo() As TipoSql
        Dim nom As String = Nombre()
        Dim a As Integer = -1, b As Integer = -1
        If Es("(") Then
            ' MAX is handed on as the length 1000000, where SQL Server's MAX types hold up to
            ' 2^31-1 bytes.
            If Ver().Mayus = "MAX" Then
                Tomar()
                a = 1000000
            Else
                a = CInt(Tomar().Texto)
            End If
            If Es(",") Then b = CInt(Tomar().Texto)
            Espera(")")
        End If
        Return TipoSql.DeNombre(nom, a, b)
    End Function

    ' ---- statements ----

    Public Function Lote() As List(Of Sentencia)
        Dim r As New List(Of Sentencia)
        While Ver().Clase <> "E"c
            Dim s = Sentencia()
            If s IsNot Nothing Then r.Add(s)
        End While
        Return r
    End Function

    Private Function Sentencia() As Sentencia
        Dim x = Ver()
        If x.Clase = "O"c AndAlso x.Texto = ";" Then
            Tomar()
            Return Nothing
        End If
        If x.Clase <> "I"c Then Throw Sintaxis()
        Dim s As Sentencia
        Select Case x.Mayus
            Case "BEGIN"
                Tomar()
                If Es("TRAN") OrElse Es("TRANSACTION") Then Return Transaccion("BEGIN")
                s = New Sentencia("BLOQUE")
                While Not Es("END")
                    If Ver().Clase = "E"c Then Throw Sintaxis()
                    Dim h = Sentencia()
                    If h IsNot Nothing Then s.Hijos.Add(h)
                End While
            Case "IF"
                Tomar()
                s = New Sentencia("IF")
                s.Condicion = Expresion()
                s.Hijos.Add(SentenciaNoNula())
                If Es("ELSE") Then s.Sino = SentenciaNoNula()
            Case "WHILE"
                Tomar()
                s = New Sentencia("WHILE")
                s.Condicion = Expresion()
                s.Hijos.Add(SentenciaNoNula())
            Case "DECLARE"
                Tomar()
                s = New Sentencia("DECLARE")
                Do
                    If Ver().Clase <> "V"c Then Throw Sintaxis()
                    s.Variables.Add(Tomar().Mayus)
                    Es("AS")
                    s.Tipos.Add(Tipo())
                    s.Valores.Add(New List(Of Expr) From {If(Es("="), Expresion(), Nothing)})
                Loop While Es(",")
            Case "SET"
                Tomar()
                If Ver().Clase = "V"c Then
                    s = New Sentencia("SETVAR")
                    s.Variables.Add(Tomar().Mayus)
                    Espera("=")
                    s.Condicion = Expresion()
                Else
                    ' SET NOCOUNT ON, SET DATEFORMAT dmy, SET TRANSACTION ISOLATION LEVEL ...: nothing to do.
                    s = New Sentencia("NADA")
                    s.Texto = Ver().Mayus
                    Do
                        Tomar()
                    Loop While Ver().Clase <> "E"c AndAlso Not Mira(";") AndAlso Not (Ver().Clase = "I"c AndAlso reservadas.Contains(Ver().Mayus) AndAlso Ver().Mayus <> "ON")
                End If
            Case "SELECT"
                s = New Sentencia("SELECT")
                s.Consulta = Consulta()
            Case "INSERT"
                Tomar()
                Es("INTO")
                s = New Sentencia("INSERT")
                s.Tabla = NombreTabla()
                If Mira("(") AndAlso Not Mira("SELECT", 1) Then
                    Tomar()
                    Do
                        s.Columnas.Add(Nombre())
                    Loop While Es(",")
                    Espera(")")
                End If
                If Es("VALUES") Then
                    Do
                        Espera("(")
                        Dim fila As New List(Of Expr)
                        Do
                            fila.Add(Expresion())
                        Loop While Es(",")
                        Espera(")")
                        s.Valores.Add(fila)
                    Loop While Es(",")
                ElseIf Es("DEFAULT") Then
                    Espera("VALUES")
                Else
                    Dim par As Boolean = Es("(")
                    s.Consulta = Consulta()
                    If par Then Espera(")")
                End If
            Case "UPDATE"
                Tomar()
                s = New Sentencia("UPDATE")
                s.Tabla = NombreTabla()
                If Es("AS") OrElse EsNombre(Ver()) Then s.Apodo = Nombre()
                Espera("SET")
                Do
                    Dim col As String = Nombre()
                    While Es(".")
                        col = Nombre()
                    End While
                    Espera("=")
                    s.Columnas.Add(col)
                    s.Valores.Add(New List(Of Expr) From {Expresion()})
                Loop While Es(",")
                If Es("FROM") Then s.Desde = Desde()
                If Es("WHERE") Then s.Donde = Expresion()
            Case "DELETE"
                Tomar()
                Es("FROM")
                s = New Sentencia("DELETE")
                s.Tabla = NombreTabla()
                If Es("AS") OrElse EsNombre(Ver()) Then s.Apodo = Nombre()
                If Es("WHERE") Then s.Donde = Expresion()
            Case "TRUNCATE"
                Tomar()
                Espera("TABLE")
                s = New Sentencia("DELETE")
                s.Tabla = NombreTabla()
            Case "CREATE", "DROP", "ALTER"
                ' DDL goes to SQLite nearly as written; the tokens up to the next statement are kept.
                s = New Sentencia(If(x.Mayus = "CREATE", "CREATE", "DROP"))
                s.Tokens = New List(Of Token)
                s.Tokens.Add(Tomar())
                Dim prof As Integer = 0
                Do While Ver().Clase <> "E"c
                    Dim y = Ver()
                    If prof = 0 AndAlso (y.Texto = ";" OrElse (y.Clase = "I"c AndAlso s.Tokens.Count > 2 AndAlso
                        "SELECT INSERT UPDATE DELETE CREATE DROP ALTER DECLARE SET IF WHILE BEGIN END PRINT GO".Split(" "c).Contains(y.Mayus))) Then Exit Do
                    If y.Texto = "(" Then prof += 1
                    If y.Texto = ")" Then prof -= 1
                    s.Tokens.Add(Tomar())
                Loop
            Case "COMMIT", "ROLLBACK"
                Tomar()
                If Not Es("TRAN") AndAlso Not Es("TRANSACTION") Then Es("WORK")
                Return Transaccion(x.Mayus)
            Case "SAVE"
                Tomar()
                If Not Es("TRAN") Then Espera("TRANSACTION")
                ' The savepoint is read and then dropped, because only NADA is returned. In SQL
                ' Server, SAVE TRANSACTION marks a point that ROLLBACK TRAN with that name returns
                ' to.
                Transaccion("SAVE")
                Return New Sentencia("NADA")
            Case "PRINT"
                Tomar()
                ' The expression is only parsed, so no message is produced, whereas SQL Server
                ' sends PRINT output to the client.
                Expresion()
                s = New Sentencia("NADA")
            Case "RETURN", "BREAK", "CONTINUE"
                Tomar()
                s = New Sentencia(x.Mayus)
            Case "GO"
                ' GO is taken as an empty statement inside one batch. SQL Server itself does not
                ' know GO, which client tools use to split the text into separate batches.
                Tomar()
                s = New Sentencia("NADA")
            Case Else
                Throw Sintaxis()
        End Select
        Return s
    End Function

    Private Function SentenciaNoNula() As Sentencia
        Dim s = Sentencia()
        While s Is Nothing
            s = Sentencia()
        End While
        Return s
    End Function

    Private Function Transaccion(ByVal que As String) As Sentencia
        Dim s As New Sentencia("TRAN")
        s.Texto = que
        If Ver().Clase = "V"c OrElse EsNombre(Ver()) Then s.Tabla = Tomar().Texto
        Return s
    End Function

    ' ---- queries ----

    Private Function Consulta() As Seleccion
        Dim s = Nucleo()
        Dim u = s
        While Mira("UNION")
            Tomar()
            u.UnionTodo = Es("ALL")
            u.Siguiente = Nucleo()
            u = u.Siguiente
        End While
        If Es("ORDER") Then
            Espera("BY")
            Do
                s.Orden.Add(Expresion())
                If Es("DESC") Then
                    s.Descendente.Add(True)
                Else
                    Es("ASC")
                    s.Descendente.Add(False)
                End If
            Loop While Es(",")
        End If
        Return s
    End Function

    Private Function Nucleo() As Seleccion
        Dim par As Boolean = Es("(")
        Espera("SELECT")
        Dim s As New Seleccion
        If Es("DISTINCT") Then s.Distinto = True Else Es("ALL")
        If Es("TOP") Then
            s.Tope = If(Mira("("), Primario(), New Expr("NUM", Tomar().Texto))
            ' PERCENT is taken but kept nowhere, so TOP 10 PERCENT reads the same as TOP 10,
            ' unlike SQL Server.
            Es("PERCENT")
        End If
        Do
            Dim it As New ItemSel
            If Ver().Clase = "V"c AndAlso Mira("=", 1) Then
                it.Variable = Tomar().Mayus
                Tomar()
                it.Valor = Expresion()
            ElseIf Mira("*") Then
                Tomar()
                it.Valor = New Expr("STAR")
            ElseIf (Ver().Clase = "I"c OrElse Ver().Clase = "Q"c) AndAlso Mira(".", 1) AndAlso Mira("*", 2) Then
                it.Valor = New Expr("STAR")
                it.Valor.Calif = Tomar().Texto
                Tomar()
                Tomar()
            Else
                it.Valor = Expresion()
                If Es("AS") Then
                    it.Apodo = Tomar().Texto
                ElseIf EsNombre(Ver()) OrElse Ver().Clase = "S"c Then
                    it.Apodo = Tomar().Texto
                End If
            End If
            s.Items.Add(it)
        Loop While Es(",")
        If Es("FROM") Then s.Desde = Desde()
        If Es("WHERE") Then s.Donde = Expresion()
        If Es("GROUP") Then
            Espera("BY")
            Do
                s.Agrupar.Add(Expresion())
            Loop While Es(",")
        End If
        If Es("HAVING") Then s.Tener = Expresion()
        If par Then Espera(")")
        Return s
    End Function

    Private Function Desde() As List(Of Origen)
        Dim r As New List(Of Origen)
        Dim union As String = ""
        Do
            Dim o As New Origen
            o.Union = union
            If Es("(") Then
                o.Consulta = Consulta()
                Espera(")")
            Else
                o.Tabla = NombreTabla()
            End If
            If Es("AS") OrElse EsNombre(Ver()) Then o.Apodo = Nombre()
            ' Table hints such as WITH (NOLOCK) are skipped up to the first ")" and kept nowhere,
            ' so they have no effect here. SQL Server applies them to locking and to the query
            ' plan.
            If Mira("WITH") AndAlso Mira("(", 1) Then
                While Not Es(")")
                    Tomar()
                End While
            End If
            If union <> "" AndAlso union <> "," AndAlso union <> "CROSS JOIN" Then
                Espera("ON")
                o.Condicion = Expresion()
            End If
            r.Add(o)
            If Es(",") Then
                union = ","
            ElseIf Es("JOIN") Then
                union = "JOIN"
            ElseIf Es("INNER") Then
                Espera("JOIN")
                union = "JOIN"
            ElseIf Mira("LEFT") OrElse Mira("RIGHT") OrElse Mira("FULL") Then
                union = Tomar().Mayus & " JOIN"
                Es("OUTER")
                Espera("JOIN")
            ElseIf Es("CROSS") Then
                Espera("JOIN")
                union = "CROSS JOIN"
            Else
                Exit Do
            End If
        Loop
        Return r
    End Function

    ' ---- expressions ----

    Public Function Expresion() As Expr
        Dim a = Conjuncion()
        While Es("OR")
            a = Binario("OR", a, Conjuncion())
        End While
        Return a
    End Function

    Private Function Conjuncion() As Expr
        Dim a = Negacion()
        While Es("AND")
            a = Binario("AND", a, Negacion())
        End While
        Return a
    End Function

    Private Function Negacion() As Expr
        If Es("NOT") Then
            Dim e As New Expr("NOT")
            e.Args.Add(Negacion())
            Return e
        End If
        Return Predicado()
    End Function

    Private Shared Function Binario(ByVal op As String, ByVal a As Expr, ByVal b As Expr) As Expr
        Dim e As New Expr("BIN", op)
        e.Args.Add(a)
        e.Args.Add(b)
        Return e
    End Function

    Private Function Predicado() As Expr
        Dim a = Suma()
        Do
            Dim x = Ver()
            If x.Clase = "O"c AndAlso "= <> != < > <= >= !< !>".Split(" "c).Contains(x.Texto) Then
                Tomar()
                Dim op As String = x.Texto
                If op = "!=" Then op = "<>"
                If op = "!<" Then op = ">="
                If op = "!>" Then op = "<="
                a = Binario(op, a, Suma())
                Continue Do
            End If
            Dim neg As Boolean = False
            If Mira("NOT") AndAlso (Mira("LIKE", 1) OrElse Mira("IN", 1) OrElse Mira("BETWEEN", 1)) Then
                Tomar()
                neg = True
            End If
            If Es("LIKE") Then
                Dim e As New Expr("LIKE")
                e.Args.Add(a)
                e.Args.Add(Suma())
                e.Negado = neg
                a = e
            ElseIf Es("IN") Then
                Dim e As New Expr("IN")
                e.Negado = neg
                e.Args.Add(a)
                Espera("(")
                If Mira("SELECT") Then
                    e.Consulta = Consulta()
                Else
                    Do
                        e.Args.Add(Expresion())
                    Loop While Es(",")
                End If
                Espera(")")
                a = e
            ElseIf Es("BETWEEN") Then
                Dim e As New Expr("BETWEEN")
                e.Negado = neg
                e.Args.Add(a)
                e.Args.Add(Suma())
                Espera("AND")
                e.Args.Add(Suma())
                a = e
            ElseIf Es("IS") Then
                Dim e As New Expr("ISNULL")
                e.Negado = Es("NOT")
                Espera("NULL")
                e.Args.Add(a)
                a = e
            Else
                Return a
            End If
        Loop
    End Function

    Private Function Suma() As Expr
        Dim a = Producto()
        ' The bitwise exclusive or "^", which SQL Server reads at this same level as + - & |, is
        ' not taken here. An expression holding it stops at the "^".
        While Ver().Clase = "O"c AndAlso (Ver().Texto = "+" OrElse Ver().Texto = "-" OrElse Ver().Texto = "||" OrElse Ver().Texto = "&" OrElse Ver().Texto = "|")
            Dim op = Tomar().Texto
            a = Binario(op, a, Producto())
        End While
        Return a
    End Function

    Private Function Producto() As Expr
        Dim a = Unario()
        While Ver().Clase = "O"c AndAlso (Ver().Texto = "*" OrElse Ver().Texto = "/" OrElse Ver().Texto = "%")
            Dim op = Tomar().Texto
            a = Binario(op, a, Unario())
        End While
        Return a
    End Function

    Private Function Unario() As Expr
        If Mira("-") OrElse Mira("+") OrElse Mira("~") Then
            Dim e As New Expr("UN", Tomar().Texto)
            e.Args.Add(Unario())
            Return e
        End If
        Return Primario()
    End Function

    Private Function Primario() As Expr
        Dim x = Ver()
        Select Case x.Clase
            Case "N"c
                Tomar()
                Return New Expr("NUM", x.Texto)
            Case "S"c
                Tomar()
                Return New Expr("STR", x.Texto)
            Case "V"c
                Tomar()
                Return New Expr("VAR", x.Mayus)
            Case "O"c
                If x.Texto = "(" Then
                    Tomar()
                    Dim e As Expr
                    If Mira("SELECT") Then
                        e = New Expr("SUB")
                        e.Consulta = Consulta()
                    Else
                        e = New Expr("PAR")
                        e.Args.Add(Expresion())
                    End If
                    Espera(")")
                    Return e
                End If
                Throw Sintaxis()
        End Select
        If x.Clase = "E"c Then Throw Sintaxis()
        Select Case If(x.Clase = "I"c, x.Mayus, "")
            Case "NULL"
                Tomar()
                Return New Expr("NULL")
            Case "CASE"
                Tomar()
                Dim e As New Expr("CASE")
                e.Args.Add(If(Mira("WHEN"), Nothing, Expresion()))
                While Es("WHEN")
                    e.Args.Add(Expresion())
                    Espera("THEN")
                    e.Args.Add(Expresion())
                End While
                If Es("ELSE") Then e.Otro = Expresion()
                Espera("END")
                Return e
            Case "EXISTS"
                Tomar()
                Espera("(")
                Dim e As New Expr("EXISTS")
                e.Consulta = Consulta()
                Espera(")")
                Return e
            Case "CAST"
                Tomar()
                Espera("(")
                Dim e As New Expr("CAST")
                e.Args.Add(Expresion())
                Espera("AS")
                e.Tipo = Tipo()
                Espera(")")
                Return e
            Case "CONVERT"
                Tomar()
                Espera("(")
                Dim e As New Expr("CAST")
                e.Tipo = Tipo()
                Espera(",")
                e.Args.Add(Expresion())
                If Es(",") Then e.Estilo = CInt(Tomar().Texto)
                Espera(")")
                Return e
        End Select
        Tomar()
        If Mira("(") Then
            Tomar()
            Dim e As New Expr("FUN", x.Mayus)
            If Es("DISTINCT") Then e.Negado = True
            If Not Mira(")") Then
                Do
                    If Mira("*") Then
                        Tomar()
                        e.Args.Add(New Expr("STAR"))
                    Else
                        e.Args.Add(Expresion())
                    End If
                Loop While Es(",")
            End If
            Espera(")")
            Return e
        End If
        Dim c As New Expr("COL", x.Texto)
        While Mira(".") AndAlso Not Mira("*", 1)
            Tomar()
            c.Calif = If(c.Calif Is Nothing, c.Texto, c.Calif & "." & c.Texto)
            c.Texto = Nombre()
        End While
        Return c
    End Function
End Class
