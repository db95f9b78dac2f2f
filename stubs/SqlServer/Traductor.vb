' Stand-in for Microsoft SQL Server: turns one parsed T-SQL statement or expression into SQLite SQL,
' giving each expression its SQL Server type on the way. The types decide what SQL Server would do:
' '+' joins text or adds numbers, text compares ignore trailing blanks and case, dates given as text
' (day first) are stored as 'yyyy-MM-dd HH:mm:ss', and results get the declared column types.
' Variables and parameters stay as SQLite parameters (@NAME), bound by Sesion.

''' <summary>A table (or derived table) of a FROM clause, by the name the statement gives it.</summary>
Friend Class Fuente
    Public Nombre As String
    Public Tabla As String
    Public Columnas As List(Of Columna)
End Class

Friend Class Traductor
    Private ReadOnly ses As Sesion
    Private ReadOnly ambitos As New List(Of List(Of Fuente))
    ''' <summary>The variables and parameters the SQL refers to, to be bound.</summary>
    Public ReadOnly Usadas As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)

    Private Const Ahora As String = "strftime('%Y-%m-%d %H:%M:%S','now','localtime')"

    Public Sub New(ByVal ses As Sesion)
        Me.ses = ses
    End Sub

    Public Shared Function Id(ByVal nombre As String) As String
        Return """" & nombre.Replace("""", """""") & """"
    End Function

    Public Shared Function Cadena(ByVal s As String) As String
        Return "'" & s.Replace("'", "''") & "'"
    End Function

    ' ---- statements ----

    ''' <summary>A SELECT; cols gets the result columns, asignar the variables of SELECT @v = ...</summary>
    Public Function Consulta(ByVal s As Seleccion, ByRef cols As List(Of Columna), Optional ByVal envolver As Boolean = False, Optional ByVal asignar As List(Of String) = Nothing) As String
        Dim compuesta As Boolean = s.Siguiente IsNot Nothing
        Dim sb As New StringBuilder(Nucleo(s, cols, envolver, asignar, Not compuesta))
        Dim parte = s
        While parte.Siguiente IsNot Nothing
            sb.Append(If(parte.UnionTodo, " UNION ALL ", " UNION "))
            Dim otras As List(Of Columna) = Nothing
            sb.Append(Nucleo(parte.Siguiente, otras, envolver, Nothing, False))
            For i As Integer = 0 To Math.Min(cols.Count, otras.Count) - 1
                cols(i) = New Columna(cols(i).Nombre, Combinar(cols(i).Tipo, otras(i).Tipo))
            Next
            parte = parte.Siguiente
        End While
        If compuesta AndAlso s.Orden.Count > 0 Then
            Dim ord As New List(Of String)
            For i As Integer = 0 To s.Orden.Count - 1
                Dim o = s.Orden(i)
                Dim t As TipoSql = Nothing
                ord.Add(If(o.Clase = "COL", Id(o.Texto), Ex(o, t)) & If(s.Descendente(i), " DESC", ""))
            Next
            sb.Append(" ORDER BY " & String.Join(", ", ord))
        End If
        Return sb.ToString()
    End Function

    Private Function Nucleo(ByVal s As Seleccion, ByRef cols As List(Of Columna), ByVal envolver As Boolean, ByVal asignar As List(Of String), ByVal conOrden As Boolean) As String
        cols = New List(Of Columna)
        Dim textos As New List(Of String)
        Dim ambito = Fuentes(s.Desde, textos)
        ambitos.Add(ambito)
        Try
            Dim t As TipoSql = Nothing
            Dim desde As New StringBuilder
            For i As Integer = 0 To s.Desde.Count - 1
                Dim o = s.Desde(i)
                If i > 0 Then desde.Append(If(o.Union = ",", ", ", " " & o.Union & " "))
                desde.Append(textos(i))
                If o.Condicion IsNot Nothing Then desde.Append(" ON " & Ex(o.Condicion, t))
            Next
            Dim items As New List(Of String)
            For Each it In s.Items
                If it.Valor.Clase = "STAR" Then
                    For Each f In ambito
                        If it.Valor.Calif Is Nothing OrElse Igual(f.Nombre, it.Valor.Calif) OrElse Igual(f.Tabla, it.Valor.Calif) Then
                            For Each c In f.Columnas
                                Dim x As String = Id(f.Nombre) & "." & Id(c.Nombre)
                                items.Add(If(envolver, "likely(" & x & ")", x) & " AS " & Id(c.Nombre))
                                cols.Add(New Columna(c.Nombre, c.Tipo))
                            Next
                        End If
                    Next
                Else
                    Dim x As String = Ex(it.Valor, t)
                    Dim nombre As String = If(it.Apodo, If(it.Valor.Clase = "COL", it.Valor.Texto, ""))
                    If it.Variable IsNot Nothing AndAlso asignar IsNot Nothing Then asignar.Add(it.Variable)
                    items.Add(If(envolver, "likely(" & x & ")", x) & If(nombre <> "", " AS " & Id(nombre), ""))
                    cols.Add(New Columna(nombre, t))
                End If
            Next
            Dim sql As New StringBuilder("SELECT ")
            If s.Distinto Then sql.Append("DISTINCT ")
            sql.Append(String.Join(", ", items))
            If s.Desde.Count > 0 Then sql.Append(" FROM " & desde.ToString())
            If s.Donde IsNot Nothing Then sql.Append(" WHERE " & Ex(s.Donde, t))
            If s.Agrupar.Count > 0 Then sql.Append(" GROUP BY " & String.Join(", ", s.Agrupar.Select(Function(g) Ex(g, t))))
            If s.Tener IsNot Nothing Then sql.Append(" HAVING " & Ex(s.Tener, t))
            ' A TOP is written only when the SELECT stands alone. In a UNION no part gets a LIMIT,
            ' whereas SQL Server applies a TOP to the SELECT that carries it.
            If conOrden Then
                If s.Orden.Count > 0 Then
                    Dim ord As New List(Of String)
                    For i As Integer = 0 To s.Orden.Count - 1
                        Dim o = s.Orden(i)
                        Dim porAlias As Boolean = o.Clase = "COL" AndAlso o.Calif Is Nothing AndAlso s.Items.Any(Function(it) Igual(it.Apodo, o.Texto))
                        ord.Add(If(porAlias, Id(o.Texto), If(o.Clase = "NUM", o.Texto, Ex(o, t))) & If(s.Descendente(i), " DESC", ""))
                    Next
                    sql.Append(" ORDER BY " & String.Join(", ", ord))
                End If
                If s.Tope IsNot Nothing Then sql.Append(" LIMIT " & Ex(s.Tope, t))
            End If
            Return sql.ToString()
        Finally
            ambitos.RemoveAt(ambitos.Count - 1)
        End Try
    End Function

    ''' <summary>The tables of a FROM clause; textos gets how each is written for SQLite.</summary>
    Private Function Fuentes(ByVal desde As List(Of Origen), ByVal textos As List(Of String)) As List(Of Fuente)
        Dim r As New List(Of Fuente)
        For Each o In desde
            Dim f As New Fuente
            Dim texto As String
            If o.Consulta IsNot Nothing Then
                texto = "(" & Consulta(o.Consulta, f.Columnas) & ")"
                f.Nombre = If(o.Apodo, "")
            Else
                f.Columnas = Tabla(o.Tabla)
                f.Tabla = o.Tabla
                f.Nombre = If(o.Apodo, o.Tabla)
                texto = Id(o.Tabla)
            End If
            If o.Apodo IsNot Nothing Then texto &= " AS " & Id(o.Apodo)
            textos.Add(texto)
            r.Add(f)
        Next
        Return r
    End Function

    Private Function Tabla(ByVal nombre As String) As List(Of Columna)
        Dim cols = Catalogo.Tabla(ses.Bd, nombre)
        If cols Is Nothing Then Throw New ErrorSql(208, "Invalid object name '" & nombre & "'.")
        Return cols
    End Function

    Private Function TipoColumna(ByVal cols As List(Of Columna), ByVal nombre As String) As TipoSql
        For Each c In cols
            If Igual(c.Nombre, nombre) Then Return c.Tipo
        Next
        Throw New ErrorSql(207, "Invalid column name '" & nombre & "'.")
    End Function

    ''' <summary>INSERT, UPDATE or DELETE; values written to a column get the column's type.</summary>
    Public Function Modificacion(ByVal s As Sentencia) As String
        Dim cols = Tabla(s.Tabla)
        Dim t As TipoSql = Nothing
        Dim sb As New StringBuilder
        Select Case s.Clase
            Case "INSERT"
                Dim nombres As List(Of String) = If(s.Columnas.Count > 0, s.Columnas, cols.Select(Function(c) c.Nombre).ToList())
                Dim tipos = nombres.Select(Function(n) TipoColumna(cols, n)).ToList()
                sb.Append("INSERT INTO " & Id(s.Tabla) & " (" & String.Join(", ", nombres.Select(Function(n) Id(n))) & ")")
                If s.Valores.Count > 0 Then
                    Dim filas As New List(Of String)
                    For Each fila In s.Valores
                        ' This stub raises error 110 (fewer columns than values) whenever the
                        ' counts differ. SQL Server reports 109 instead when a row has fewer
                        ' values than columns.
                        If fila.Count <> nombres.Count Then Throw New ErrorSql(110, "There are fewer columns in the INSERT statement than values specified in the VALUES clause. The number of values in the VALUES clause must match the number of columns specified in the INSERT statement.")
                        Dim v As New List(Of String)
                        For i As Integer = 0 To fila.Count - 1
                            Dim x As String = Ex(fila(i), t)
                            v.Add(Destino(x, t, tipos(i), fila(i)))
                        Next
                        filas.Add("(" & String.Join(", ", v) & ")")
                    Next
                    sb.Append(" VALUES " & String.Join(", ", filas))
                ElseIf s.Consulta IsNot Nothing Then
                    Dim c2 As List(Of Columna) = Nothing
                    sb.Append(" " & Consulta(s.Consulta, c2))
                Else
                    sb.Append(" DEFAULT VALUES")
                End If
            Case "UPDATE", "DELETE"
                Dim f As New Fuente With {.Nombre = If(s.Apodo, s.Tabla), .Tabla = s.Tabla, .Columnas = cols}
                Dim ambito As New List(Of Fuente) From {f}
                Dim textos As New List(Of String)
                ambito.AddRange(Fuentes(s.Desde, textos))
                ambitos.Add(ambito)
                sb.Append(If(s.Clase = "UPDATE", "UPDATE ", "DELETE FROM ") & Id(s.Tabla) & If(s.Apodo Is Nothing, "", " AS " & Id(s.Apodo)))
                If s.Clase = "UPDATE" Then
                    Dim partes As New List(Of String)
                    For i As Integer = 0 To s.Columnas.Count - 1
                        Dim x As String = Ex(s.Valores(i)(0), t)
                        partes.Add(Id(s.Columnas(i)) & " = " & Destino(x, t, TipoColumna(cols, s.Columnas(i)), s.Valores(i)(0)))
                    Next
                    sb.Append(" SET " & String.Join(", ", partes))
                    If textos.Count > 0 Then sb.Append(" FROM " & String.Join(", ", textos))
                End If
                If s.Donde IsNot Nothing Then sb.Append(" WHERE " & Ex(s.Donde, t))
                ambitos.RemoveAt(ambitos.Count - 1)
        End Select
        Return sb.ToString()
    End Function

    ''' <summary>CREATE/DROP/ALTER as SQLite takes it: text columns compare without case, no CLUSTERED,
    ''' IDENTITY or ON [PRIMARY], GETDATE() as a default.</summary>
    Public Shared Function Ddl(ByVal tk As List(Of Token)) As String
        Dim r As New List(Of String)
        ' estado: 1 the column's type comes next, 2 the type is written (COLLATE goes after its length).
        Dim prof As Integer = 0, inicio As Boolean = False, estado As Integer = 0
        Dim i As Integer = 0
        While i < tk.Count
            Dim x = tk(i)
            Dim sig As Token = If(i + 1 < tk.Count, tk(i + 1), Nothing)
            If x.Clase = "I"c AndAlso (x.Mayus = "CLUSTERED" OrElse x.Mayus = "NONCLUSTERED") Then
                i += 1
                Continue While
            End If
            ' IDENTITY is dropped together with its seed and increment, so the starting value and
            ' step that SQL Server would use to number new rows are not kept.
            If x.Clase = "I"c AndAlso x.Mayus = "IDENTITY" Then
                i += 1
                If sig IsNot Nothing AndAlso sig.Texto = "(" Then
                    While tk(i).Texto <> ")"
                        i += 1
                    End While
                    i += 1
                End If
                Continue While
            End If
            If prof = 0 AndAlso x.Clase = "I"c AndAlso (x.Mayus = "ON" OrElse x.Mayus = "TEXTIMAGE_ON") AndAlso r.Count > 3 Then Exit While
            If x.Clase = "I"c AndAlso x.Mayus = "DBO" AndAlso sig IsNot Nothing AndAlso sig.Texto = "." Then
                i += 2
                Continue While
            End If
            If estado = 2 AndAlso prof = 1 AndAlso x.Texto <> "(" Then
                r.Add("COLLATE NOCASE")
                estado = 0
            End If
            If x.Clase = "I"c AndAlso x.Mayus = "GETDATE" Then
                r.Add("(datetime('now','localtime'))")
                i += 3
                Continue While
            End If
            Select Case x.Clase
                Case "Q"c
                    r.Add(Id(x.Texto))
                Case "S"c
                    r.Add(Cadena(x.Texto))
                Case Else
                    r.Add(x.Texto)
            End Select
            If x.Texto = "(" Then prof += 1
            If x.Texto = ")" Then prof -= 1
            If estado = 1 Then
                estado = 2
            ElseIf prof = 1 AndAlso (x.Texto = "(" OrElse x.Texto = ",") Then
                inicio = True
            ElseIf inicio AndAlso prof = 1 Then
                ' The column's name was just written; the next token is its type.
                inicio = False
                If sig IsNot Nothing AndAlso sig.Clase = "I"c AndAlso x.Mayus <> "CONSTRAINT" AndAlso x.Mayus <> "PRIMARY" AndAlso
                    x.Mayus <> "UNIQUE" AndAlso x.Mayus <> "FOREIGN" AndAlso x.Mayus <> "CHECK" AndAlso
                    TipoSql.DeNombre(sig.Texto).Clase = "T"c Then estado = 1
            End If
            i += 1
        End While
        If estado = 2 Then r.Add("COLLATE NOCASE")
        Return String.Join(" ", r)
    End Function

    ' ---- expressions ----

    Public Function Ex(ByVal e As Expr, ByRef t As TipoSql) As String
        Dim a As TipoSql = Nothing, b As TipoSql = Nothing
        Select Case e.Clase
            Case "NUM"
                If e.Texto.IndexOfAny("eE".ToCharArray()) >= 0 Then
                    t = TipoSql.Real
                ElseIf e.Texto.Contains(".") Then
                    t = New TipoSql("D"c, Math.Max(1, e.Texto.Length - 1), e.Texto.Length - e.Texto.IndexOf(".") - 1)
                ElseIf e.Texto.TrimStart("0"c).Length > 9 AndAlso Decimal.Parse(e.Texto, CultureInfo.InvariantCulture) > Integer.MaxValue Then
                    t = New TipoSql("D"c, e.Texto.Length, 0)
                Else
                    t = TipoSql.Entero
                End If
                Return e.Texto
            Case "STR"
                t = New TipoSql("T"c, 0, 0, e.Texto.Length)
                Return Cadena(e.Texto)
            Case "NULL"
                t = TipoSql.Nulo
                Return "NULL"
            Case "VAR"
                If e.Texto = "@@ROWCOUNT" Then
                    t = TipoSql.Entero
                    Return ses.Filas.ToString()
                End If
                If e.Texto = "@@TRANCOUNT" Then
                    t = TipoSql.Entero
                    Return ses.Nivel.ToString()
                End If
                Dim v As Variable = Nothing
                If Not ses.Variables.TryGetValue(e.Texto, v) Then Throw New ErrorSql(137, "Must declare the scalar variable """ & e.Texto & """.")
                Usadas.Add(e.Texto)
                t = v.Tipo
                Return e.Texto
            Case "COL"
                Return Columna(e, t)
            Case "PAR"
                Return "(" & Ex(e.Args(0), t) & ")"
            Case "UN"
                Return "(" & e.Texto & Ex(e.Args(0), t) & ")"
            Case "NOT"
                t = TipoSql.Entero
                Return "(NOT " & Ex(e.Args(0), a) & ")"
            Case "BIN"
                Return Binario(e, t)
            Case "ISNULL"
                t = TipoSql.Entero
                Return "(" & Ex(e.Args(0), a) & If(e.Negado, " IS NOT NULL)", " IS NULL)")
            Case "LIKE"
                t = TipoSql.Entero
                ' SQLite's LIKE knows only % and _, so SQL Server's bracket classes such as [a-c]
                ' or [^0-9] are matched here as literal text.
                Return "(" & Ex(e.Args(0), a) & If(e.Negado, " NOT LIKE ", " LIKE ") & Ex(e.Args(1), b) & ")"
            Case "BETWEEN"
                Dim x As String = Ex(e.Args(0), a)
                Dim lo As String = Ex(e.Args(1), b)
                Dim c As TipoSql = Nothing
                Dim hi As String = Ex(e.Args(2), c)
                If a.Clase = "H"c Then
                    lo = AFecha(lo, b, e.Args(1))
                    hi = AFecha(hi, c, e.Args(2))
                End If
                t = TipoSql.Entero
                Return "(" & x & If(e.Negado, " NOT BETWEEN ", " BETWEEN ") & lo & " AND " & hi & ")"
            Case "IN"
                Dim x As String = Ex(e.Args(0), a)
                Dim partes As New List(Of String)
                If e.Consulta IsNot Nothing Then
                    Dim cols As List(Of Columna) = Nothing
                    partes.Add(Consulta(e.Consulta, cols))
                Else
                    For i As Integer = 1 To e.Args.Count - 1
                        Dim y As String = Ex(e.Args(i), b)
                        partes.Add(If(a.Clase = "H"c, AFecha(y, b, e.Args(i)), y))
                    Next
                End If
                t = TipoSql.Entero
                Return "(" & x & If(e.Negado, " NOT IN (", " IN (") & String.Join(", ", partes) & "))"
            Case "EXISTS"
                Dim cols As List(Of Columna) = Nothing
                t = TipoSql.Entero
                Return "EXISTS (" & Consulta(e.Consulta, cols) & ")"
            Case "SUB"
                Dim cols As List(Of Columna) = Nothing
                Dim x As String = Consulta(e.Consulta, cols)
                t = If(cols.Count > 0, cols(0).Tipo, TipoSql.Desconocido)
                Return "(" & x & ")"
            Case "CASE"
                Return Caso(e, t)
            Case "CAST"
                Return Conversion(e, t)
            Case "FUN"
                Return Funcion(e, t)
            Case "STAR"
                t = TipoSql.Entero
                Return "*"
        End Select
        Throw New ErrorSql(102, "Incorrect syntax near '" & e.Texto & "'.")
    End Function

    Private Shared Function Igual(ByVal a As String, ByVal b As String) As Boolean
        Return a IsNot Nothing AndAlso String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>A column, looked up from the innermost query outwards (correlated subqueries).</summary>
    Private Function Columna(ByVal e As Expr, ByRef t As TipoSql) As String
        For k As Integer = ambitos.Count - 1 To 0 Step -1
            For Each f In ambitos(k)
                If e.Calif IsNot Nothing AndAlso Not Igual(f.Nombre, e.Calif) AndAlso Not Igual(f.Tabla, e.Calif) Then Continue For
                For Each c In f.Columnas
                    If Igual(c.Nombre, e.Texto) Then
                        t = c.Tipo
                        Return If(f.Nombre = "", "", Id(f.Nombre) & ".") & Id(c.Nombre)
                    End If
                Next
            Next
        Next
        If e.Calif Is Nothing AndAlso Igual(e.Texto, "CURRENT_TIMESTAMP") Then
            t = TipoSql.Fecha
            Return Ahora
        End If
        ' A name of no table: a result alias (ORDER BY) or an error SQLite reports.
        t = TipoSql.Desconocido
        Return If(e.Calif Is Nothing, "", Id(e.Calif) & ".") & Id(e.Texto)
    End Function

    ''' <summary>x as a date: a literal is turned now, anything else through FECHA().</summary>
    Private Function AFecha(ByVal x As String, ByVal t As TipoSql, ByVal e As Expr) As String
        If t.Clase = "H"c OrElse t.Clase = "N"c Then Return x
        If e IsNot Nothing AndAlso e.Clase = "STR" Then
            Dim d As DateTime
            If e.Texto.Trim() <> "" AndAlso Not Fechas.Leer(e.Texto, d) Then Throw New ErrorSql(241, "Conversion failed when converting date and/or time from character string.")
            Return Cadena(CStr(Fechas.Normalizar(e.Texto)))
        End If
        Return "FECHA(" & x & ")"
    End Function

    ''' <summary>A value written to a column of type columna.</summary>
    Private Function Destino(ByVal x As String, ByVal t As TipoSql, ByVal columna As TipoSql, ByVal e As Expr) As String
        If columna.Clase = "H"c Then Return AFecha(x, t, e)
        ' SQLite's CAST of text that is not a number gives its leading numeric part or 0. SQL
        ' Server fails the statement with a conversion error.
        If columna.EsNumero AndAlso t.Clase = "T"c Then Return "CAST(" & x & If(columna.Clase = "F"c, " AS REAL)", " AS NUMERIC)")
        Return x
    End Function

    Private Shared Function Combinar(ByVal a As TipoSql, ByVal b As TipoSql) As TipoSql
        If a.Clase = "N"c Then Return b
        If b.Clase = "N"c Then Return a
        Return TipoSql.Mayor(a, b)
    End Function

    Private Function Binario(ByVal e As Expr, ByRef t As TipoSql) As String
        Dim a As TipoSql = Nothing, b As TipoSql = Nothing
        Dim op As String = e.Texto
        Dim x As String = Ex(e.Args(0), a)
        Dim y As String = Ex(e.Args(1), b)
        Select Case op
            Case "AND", "OR"
                t = TipoSql.Entero
                Return "(" & x & " " & op & " " & y & ")"
            Case "=", "<>", "<", ">", "<=", ">="
                t = TipoSql.Entero
                If a.Clase = "H"c AndAlso b.Clase <> "H"c Then
                    y = AFecha(y, b, e.Args(1))
                ElseIf b.Clase = "H"c AndAlso a.Clase <> "H"c Then
                    x = AFecha(x, a, e.Args(0))
                ElseIf a.Clase = "T"c AndAlso b.Clase = "T"c Then
                    ' SQL Server pads the shorter text with blanks and, with its usual collation, ignores case.
                    Return "(rtrim(" & x & ") " & op & " rtrim(" & y & ") COLLATE NOCASE)"
                ElseIf a.Clase = "T"c AndAlso b.EsNumero Then
                    x = "CAST(" & x & " AS NUMERIC)"
                ElseIf b.Clase = "T"c AndAlso a.EsNumero Then
                    y = "CAST(" & y & " AS NUMERIC)"
                End If
                Return "(" & x & " " & op & " " & y & ")"
            Case "+"
                If (a.Clase = "T"c AndAlso "TN?".IndexOf(b.Clase) >= 0) OrElse (b.Clase = "T"c AndAlso "N?".IndexOf(a.Clase) >= 0) Then
                    t = New TipoSql("T"c)
                    Return "(" & x & " || " & y & ")"
                End If
                If a.Clase = "H"c AndAlso b.EsNumero Then
                    t = TipoSql.Fecha
                    Return "datetime(julianday(" & x & ") + " & y & ")"
                End If
            Case "||"
                t = New TipoSql("T"c)
                Return "(" & x & " || " & y & ")"
        End Select
        If a.Clase = "?"c OrElse b.Clase = "?"c Then
            t = TipoSql.Desconocido
        ElseIf op = "%" OrElse op = "&" OrElse op = "|" Then
            t = TipoSql.Entero
        Else
            Dim da As TipoSql = If(a.Clase = "I"c OrElse a.Clase = "B"c, New TipoSql("D"c, 10, 0), a)
            Dim db As TipoSql = If(b.Clase = "I"c OrElse b.Clase = "B"c, New TipoSql("D"c, 10, 0), b)
            t = Combinar(If(a.Clase = "T"c, b, a), If(b.Clase = "T"c, a, b))
            If t.Clase = "D"c AndAlso da.Clase = "D"c AndAlso db.Clase = "D"c Then
                If op = "*" Then t = New TipoSql("D"c, 38, Math.Min(18, da.Escala + db.Escala))
                If op = "/" Then t = New TipoSql("D"c, 38, Math.Max(6, Math.Min(12, da.Escala + db.Precision + 1)))
                If op = "+" OrElse op = "-" Then t = New TipoSql("D"c, Math.Min(38, Math.Max(da.Precision, db.Precision) + 1), Math.Max(da.Escala, db.Escala))
            End If
            ' SQL Server divides decimals exactly; SQLite would divide whole stored values as integers.
            If op = "/" AndAlso (t.Clase = "D"c OrElse t.Clase = "F"c) Then x = "CAST(" & x & " AS REAL)"
        End If
        ' A division by zero yields NULL in SQLite, whereas SQL Server stops the statement with a
        ' divide-by-zero error.
        Return "(" & x & " " & op & " " & y & ")"
    End Function

    Private Function Caso(ByVal e As Expr, ByRef t As TipoSql) As String
        Dim a As TipoSql = Nothing, b As TipoSql = Nothing
        Dim sb As New StringBuilder("CASE")
        Dim operando As Expr = e.Args(0)
        Dim simple As Boolean = False
        If operando IsNot Nothing Then
            Dim x As String = Ex(operando, a)
            simple = a.Clase <> "T"c AndAlso a.Clase <> "H"c
            If simple Then sb.Append(" " & x)
        End If
        t = TipoSql.Nulo
        For i As Integer = 1 To e.Args.Count - 1 Step 2
            Dim cuando As Expr = e.Args(i)
            If operando IsNot Nothing AndAlso Not simple Then
                cuando = New Expr("BIN", "=")
                cuando.Args.Add(operando)
                cuando.Args.Add(e.Args(i))
            End If
            sb.Append(" WHEN " & Ex(cuando, a) & " THEN " & Ex(e.Args(i + 1), b))
            t = Combinar(t, b)
        Next
        If e.Otro IsNot Nothing Then
            sb.Append(" ELSE " & Ex(e.Otro, b))
            t = Combinar(t, b)
        End If
        Return sb.Append(" END").ToString()
    End Function

    Private Function Conversion(ByVal e As Expr, ByRef t As TipoSql) As String
        Dim a As TipoSql = Nothing
        Dim x As String = Ex(e.Args(0), a)
        Dim d As TipoSql = e.Tipo
        t = d
        Select Case d.Clase
            Case "H"c
                Return AFecha(x, a, e.Args(0))
            Case "T"c
                Dim r As String
                If a.Clase = "H"c Then
                    Dim formato As String
                    Select Case e.Estilo
                        Case 103 : formato = "%d/%m/%Y"
                        Case 3 : formato = "%d/%m/%y"
                        Case 101 : formato = "%m/%d/%Y"
                        Case 104 : formato = "%d.%m.%Y"
                        Case 105 : formato = "%d-%m-%Y"
                        Case 108, 8 : formato = "%H:%M:%S"
                        Case 112 : formato = "%Y%m%d"
                        Case 23 : formato = "%Y-%m-%d"
                        Case Else : formato = "%Y-%m-%d %H:%M:%S"
                    End Select
                    r = "strftime('" & formato & "', " & x & ")"
                ElseIf a.Clase = "D"c AndAlso a.Escala > 0 Then
                    r = "TXT(" & x & ", " & a.Escala & ")"
                ElseIf a.Clase = "T"c Then
                    r = x
                Else
                    r = "CAST(" & x & " AS TEXT)"
                End If
                Dim n As Integer = If(d.Longitud > 0, d.Longitud, 30)
                t = New TipoSql("T"c, 0, 0, n)
                Return "substr(" & r & ", 1, " & n & ")"
            Case "I"c, "L"c
                ' SQLite casts text such as '1.5' to an integer by taking its leading digits,
                ' giving 1. SQL Server refuses to convert that text to int.
                Return "CAST(" & x & " AS INTEGER)"
            Case "D"c
                If d.Escala = 0 Then Return "CAST(round(" & x & ") AS INTEGER)"
                Return "round(" & x & ", " & d.Escala & ")"
            Case "F"c
                Return "CAST(" & x & " AS REAL)"
            Case "B"c
                Return "(CAST(" & x & " AS NUMERIC) <> 0)"
        End Select
        Return x
    End Function

    Private Function Funcion(ByVal e As Expr, ByRef t As TipoSql) As String
        Dim tipos As New List(Of TipoSql)
        Dim args As New List(Of String)
        Dim nombre As String = e.Texto
        ' DATEADD/DATEDIFF/DATEPART name the part as a bare word: it is no column.
        Dim parte As String = ""
        Dim desde As Integer = 0
        If (nombre = "DATEADD" OrElse nombre = "DATEDIFF" OrElse nombre = "DATEPART") AndAlso e.Args.Count > 0 Then
            parte = e.Args(0).Texto.ToUpperInvariant()
            desde = 1
        End If
        For i As Integer = desde To e.Args.Count - 1
            Dim a As TipoSql = Nothing
            args.Add(Ex(e.Args(i), a))
            tipos.Add(a)
        Next
        Dim x As String = If(args.Count > 0, args(0), "")
        Dim a0 As TipoSql = If(tipos.Count > 0, tipos(0), TipoSql.Desconocido)
        Select Case nombre
            Case "ISNULL"
                t = If(a0.Clase = "N"c, tipos(1), a0)
                Dim y As String = args(1)
                If a0.Clase = "H"c Then
                    y = AFecha(y, tipos(1), e.Args(1))
                ElseIf a0.EsNumero AndAlso tipos(1).Clase = "T"c Then
                    y = "CAST(" & y & " AS NUMERIC)"
                ElseIf a0.Clase = "T"c AndAlso tipos(1).EsNumero Then
                    y = "CAST(" & y & " AS TEXT)"
                End If
                Return "ifnull(" & x & ", " & y & ")"
            Case "COALESCE"
                t = TipoSql.Nulo
                For Each a In tipos
                    t = Combinar(t, a)
                Next
                Return "coalesce(" & String.Join(", ", args) & ")"
            Case "NULLIF"
                t = a0
                Return "nullif(" & x & ", " & args(1) & ")"
            ' All three give local time in whole seconds here. SQL Server's GETUTCDATE returns
            ' UTC, GETDATE keeps fractions of a second, and SYSDATETIME keeps a finer fraction.
            Case "GETDATE", "SYSDATETIME", "GETUTCDATE"
                t = TipoSql.Fecha
                Return Ahora
            Case "RTRIM", "LTRIM", "TRIM", "UPPER", "LOWER"
                t = New TipoSql("T"c)
                If a0.Clase = "D"c AndAlso a0.Escala > 0 Then x = "TXT(" & x & ", " & a0.Escala & ")"
                Return nombre.ToLowerInvariant() & "(" & x & ")"
            Case "SUBSTRING"
                t = New TipoSql("T"c)
                ' SQLite counts a negative start from the end of the text. So SUBSTRING('abc', -1,
                ' 3) gives 'c' here but 'a' in SQL Server, which counts those positions as lying
                ' before the first character.
                Return "substr(" & String.Join(", ", args) & ")"
            Case "LEFT"
                t = New TipoSql("T"c)
                Return "substr(" & x & ", 1, " & args(1) & ")"
            Case "RIGHT"
                t = New TipoSql("T"c)
                Return "CASE WHEN " & args(1) & " >= length(" & x & ") THEN " & x & " ELSE substr(" & x & ", -(" & args(1) & ")) END"
            Case "LEN"
                t = TipoSql.Entero
                Return "length(rtrim(" & x & "))"
            Case "DATALENGTH"
                t = TipoSql.Entero
                ' SQLite's length counts the characters of text, while SQL Server's DATALENGTH
                ' counts bytes, which is twice the characters for nvarchar.
                Return "length(" & x & ")"
            Case "REPLACE"
                t = New TipoSql("T"c)
                Return "replace(" & String.Join(", ", args) & ")"
            Case "CHARINDEX"
                t = TipoSql.Entero
                ' The optional third argument, the start position, is dropped, and instr compares
                ' case-sensitively. SQL Server's CHARINDEX starts where told and follows the
                ' collation, which usually ignores case.
                Return "instr(" & args(1) & ", " & x & ")"
            Case "REPLICATE", "SPACE"
                t = New TipoSql("T"c)
                If nombre = "SPACE" Then Return "replace(hex(zeroblob(" & x & ")), '00', ' ')"
                Return "replace(hex(zeroblob(" & args(1) & ")), '00', " & x & ")"
            Case "STR"
                t = New TipoSql("T"c)
                ' When the number needs more than the given length, printf widens the text,
                ' whereas SQL Server's STR returns that many asterisks.
                Return "printf('%" & If(e.Args.Count > 1, e.Args(1).Texto, "10") & "." & If(e.Args.Count > 2, e.Args(2).Texto, "0") & "f', " & x & ")"
            Case "ABS", "ROUND", "FLOOR", "CEILING", "SIGN"
                t = a0
                If nombre = "CEILING" Then nombre = "CEIL"
                Return nombre.ToLowerInvariant() & "(" & String.Join(", ", args) & ")"
            Case "MAX", "MIN"
                t = a0
                Return nombre.ToLowerInvariant() & "(" & If(e.Negado, "DISTINCT ", "") & x & ")"
            Case "SUM"
                t = If(a0.Clase = "D"c, New TipoSql("D"c, 38, a0.Escala), If(a0.Clase = "T"c OrElse a0.Clase = "B"c, TipoSql.Desconocido, a0))
                Return "sum(" & If(e.Negado, "DISTINCT ", "") & x & ")"
            Case "AVG"
                If a0.Clase = "I"c OrElse a0.Clase = "L"c Then
                    t = a0
                    Return "CAST(avg(" & If(e.Negado, "DISTINCT ", "") & x & ") AS INTEGER)"
                End If
                t = If(a0.Clase = "D"c, New TipoSql("D"c, 38, Math.Max(6, a0.Escala)), TipoSql.Real)
                Return "avg(" & If(e.Negado, "DISTINCT ", "") & x & ")"
            Case "COUNT", "COUNT_BIG"
                t = If(nombre = "COUNT", TipoSql.Entero, New TipoSql("L"c))
                Return "count(" & If(e.Negado, "DISTINCT ", "") & x & ")"
            Case "YEAR", "MONTH", "DAY"
                t = TipoSql.Entero
                Return "CAST(strftime('" & Formato(nombre) & "', " & AFecha(x, a0, e.Args(0)) & ") AS INTEGER)"
            Case "DATEPART"
                t = TipoSql.Entero
                Return "CAST(strftime('" & Formato(parte) & "', " & AFecha(x, a0, e.Args(1)) & ") AS INTEGER)"
            Case "DATEADD"
                t = TipoSql.Fecha
                Dim fecha As String = AFecha(args(1), tipos(1), e.Args(2))
                Dim cuanto As String = Unidad(parte)
                ' SQLite's month and year modifiers roll an overflowing day into the next month,
                ' so January 31 plus one month gives a day in early March. SQL Server's DATEADD
                ' stops at the last day of the month.
                Return "strftime('%Y-%m-%d %H:%M:%S', " & fecha & ", (" & x & ") || ' " & cuanto & "')"
            Case "DATEDIFF"
                t = TipoSql.Entero
                Dim f1 As String = AFecha(x, a0, e.Args(1)), f2 As String = AFecha(args(1), tipos(1), e.Args(2))
                Select Case Unidad(parte)
                    Case "years"
                        Return "(CAST(strftime('%Y', " & f2 & ") AS INTEGER) - CAST(strftime('%Y', " & f1 & ") AS INTEGER))"
                    Case "months"
                        Return "((CAST(strftime('%Y', " & f2 & ") AS INTEGER) - CAST(strftime('%Y', " & f1 & ") AS INTEGER)) * 12 + CAST(strftime('%m', " & f2 & ") AS INTEGER) - CAST(strftime('%m', " & f1 & ") AS INTEGER))"
                    Case "hours"
                        Return "CAST(round((julianday(strftime('%Y-%m-%d %H:00:00', " & f2 & ")) - julianday(strftime('%Y-%m-%d %H:00:00', " & f1 & "))) * 24) AS INTEGER)"
                    Case "minutes"
                        Return "CAST(round((julianday(strftime('%Y-%m-%d %H:%M:00', " & f2 & ")) - julianday(strftime('%Y-%m-%d %H:%M:00', " & f1 & "))) * 1440) AS INTEGER)"
                    Case "seconds"
                        Return "CAST(round((julianday(" & f2 & ") - julianday(" & f1 & ")) * 86400) AS INTEGER)"
                End Select
                Return "CAST(julianday(date(" & f2 & ")) - julianday(date(" & f1 & ")) AS INTEGER)"
            Case "NEWID"
                t = New TipoSql("T"c)
                ' This gives 32 lowercase hex digits without hyphens, whereas SQL Server's NEWID
                ' gives a uniqueidentifier shown as five hyphen-separated groups in uppercase.
                Return "lower(hex(randomblob(16)))"
        End Select
        t = TipoSql.Desconocido
        Return nombre.ToLowerInvariant() & "(" & String.Join(", ", args) & ")"
    End Function

    Private Shared Function Formato(ByVal parte As String) As String
        Select Case parte
            Case "YEAR", "YY", "YYYY" : Return "%Y"
            Case "MONTH", "MM", "M" : Return "%m"
            Case "HOUR", "HH" : Return "%H"
            Case "MINUTE", "MI", "N" : Return "%M"
            Case "SECOND", "SS", "S" : Return "%S"
            ' WEEKDAY gives 0 for Sunday through 6 here, but 1 through 7 in SQL Server under the
            ' default DATEFIRST of 7. WEEK, QUARTER and any part not listed fall to the day of
            ' month or to days, so DATEADD(week, 1, d) adds one day where SQL Server adds seven.
            Case "WEEKDAY", "DW" : Return "%w"
            Case "DAYOFYEAR", "DY", "Y" : Return "%j"
        End Select
        Return "%d"
    End Function

    Private Shared Function Unidad(ByVal parte As String) As String
        Select Case Formato(parte)
            Case "%Y" : Return "years"
            Case "%m" : Return "months"
            Case "%H" : Return "hours"
            Case "%M" : Return "minutes"
            Case "%S" : Return "seconds"
        End Select
        Return "days"
    End Function
End Class
