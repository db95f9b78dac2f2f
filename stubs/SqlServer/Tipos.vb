' Stand-in for Microsoft SQL Server: the SQL Server types of columns, variables and parameters, the
' table catalogue read from SQLite, the stored form of dates ('yyyy-MM-dd HH:mm:ss') and the SQLite
' functions the translated T-SQL calls (FECHA, TXT).

''' <summary>A SQL Server type. Clase: N null, B bit, I int, L bigint, D decimal, F float, T text,
''' H datetime, ? not known until the values are seen.</summary>
Friend Class TipoSql
    Public Clase As Char
    Public Precision As Integer
    Public Escala As Integer
    Public Longitud As Integer

    Public Sub New(ByVal clase As Char, Optional ByVal precision As Integer = 0, Optional ByVal escala As Integer = 0, Optional ByVal longitud As Integer = 0)
        Me.Clase = clase
        Me.Precision = precision
        Me.Escala = escala
        Me.Longitud = longitud
    End Sub

    Public Shared ReadOnly Nulo As New TipoSql("N"c)
    Public Shared ReadOnly Entero As New TipoSql("I"c)
    Public Shared ReadOnly Texto As New TipoSql("T"c)
    Public Shared ReadOnly Fecha As New TipoSql("H"c)
    Public Shared ReadOnly Real As New TipoSql("F"c)
    Public Shared ReadOnly Desconocido As New TipoSql("?"c)

    Public ReadOnly Property EsNumero As Boolean
        Get
            Return "BILDF".IndexOf(Clase) >= 0
        End Get
    End Property

    ''' <summary>The type of a declaration such as NUMERIC(18,2), VARCHAR(80), DATETIME.</summary>
    Public Shared Function DeNombre(ByVal nombre As String, Optional ByVal a As Integer = -1, Optional ByVal b As Integer = -1) As TipoSql
        Select Case nombre.ToUpperInvariant()
            Case "INT", "INTEGER", "SMALLINT", "TINYINT"
                Return Entero
            Case "BIGINT"
                Return New TipoSql("L"c)
            Case "NUMERIC", "DECIMAL", "DEC"
                Return New TipoSql("D"c, If(a > 0, a, 18), If(b >= 0, b, 0))
            Case "MONEY", "SMALLMONEY"
                Return New TipoSql("D"c, 19, 4)
            Case "FLOAT", "REAL", "DOUBLE"
                Return Real
            Case "BIT"
                Return New TipoSql("B"c)
            Case "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "NTEXT", "SYSNAME", "UNIQUEIDENTIFIER"
                Return New TipoSql("T"c, 0, 0, If(a > 0, a, 0))
            Case "DATETIME", "SMALLDATETIME", "DATE", "DATETIME2", "TIME"
                Return Fecha
        End Select
        Return Desconocido
    End Function

    ''' <summary>The type of a column as SQLite keeps its declaration ("NUMERIC(18,2)").</summary>
    Public Shared Function DeDeclaracion(ByVal decl As String) As TipoSql
        Dim m = RegularExpressions.Regex.Match(If(decl, ""), "^\s*(\w+)\s*(?:\(\s*(\d+|MAX)\s*(?:,\s*(\d+)\s*)?\))?", RegularExpressions.RegexOptions.IgnoreCase)
        If Not m.Success Then Return Desconocido
        Dim a As Integer = -1, b As Integer = -1
        If m.Groups(2).Success Then Integer.TryParse(m.Groups(2).Value, a)
        If m.Groups(3).Success Then b = CInt(m.Groups(3).Value)
        Return DeNombre(m.Groups(1).Value, a, b)
    End Function

    ''' <summary>The type of a result of two operands, as SQL Server's type precedence gives it.</summary>
    Public Shared Function Mayor(ByVal x As TipoSql, ByVal y As TipoSql) As TipoSql
        Const orden As String = "N?TBILDFH"
        If x.Clase = "D"c AndAlso y.Clase = "D"c Then Return New TipoSql("D"c, Math.Min(38, Math.Max(x.Precision, y.Precision) + 1), Math.Max(x.Escala, y.Escala))
        If orden.IndexOf(x.Clase) >= orden.IndexOf(y.Clase) Then Return x
        Return y
    End Function
End Class

''' <summary>A column of a table or of a result.</summary>
Friend Class Columna
    Public Nombre As String
    Public Tipo As TipoSql

    Public Sub New(ByVal nombre As String, ByVal tipo As TipoSql)
        Me.Nombre = nombre
        Me.Tipo = tipo
    End Sub
End Class

''' <summary>An error SQL Server would raise: number and message go to the client as an ERROR token.</summary>
Friend Class ErrorSql
    Inherits Exception
    Public Numero As Integer

    Public Sub New(ByVal numero As Integer, ByVal mensaje As String)
        MyBase.New(mensaje)
        Me.Numero = numero
    End Sub
End Class

''' <summary>The tables and their declared column types, read from SQLite once and shared.</summary>
Friend Module Catalogo
    Private ReadOnly tablas As New Dictionary(Of String, List(Of Columna))(StringComparer.OrdinalIgnoreCase)

    Public Function Tabla(ByVal bd As SqliteConnection, ByVal nombre As String) As List(Of Columna)
        SyncLock tablas
            Dim cols As List(Of Columna) = Nothing
            If tablas.TryGetValue(nombre, cols) Then Return cols
            cols = New List(Of Columna)
            Using cmd As New SqliteCommand("PRAGMA table_info(""" & nombre.Replace("""", "") & """)", bd)
                Using dr = cmd.ExecuteReader()
                    While dr.Read()
                        cols.Add(New Columna(CStr(dr("name")), TipoSql.DeDeclaracion(Convert.ToString(dr("type")))))
                    End While
                End Using
            End Using
            If cols.Count = 0 Then Return Nothing
            tablas(nombre) = cols
            Return cols
        End SyncLock
    End Function

    Public Sub Olvidar()
        SyncLock tablas
            tablas.Clear()
        End SyncLock
    End Sub
End Module

''' <summary>Dates: day-first text, ISO text and .NET dates all become 'yyyy-MM-dd HH:mm:ss[.fff]'.</summary>
Friend Module Fechas
    Private ReadOnly formatos() As String = {"d/M/yyyy", "d/M/yyyy H:m", "d/M/yyyy H:m:s", "d/M/yyyy H:m:s.FFFFFFF",
        "d/M/yyyy h:m:s tt", "d/M/yyyy h:m tt", "d/M/yy", "d/M/yy H:m:s", "yyyy-M-d", "yyyy-M-d H:m", "yyyy-M-d H:m:s",
        "yyyy-M-d H:m:s.FFFFFFF", "yyyy-M-dTH:m:s", "yyyy-M-dTH:m:s.FFFFFFF", "yyyyMMdd", "yyyyMMdd H:m:s",
        "d-M-yyyy", "d-M-yyyy H:m:s", "d.M.yyyy", "d.M.yyyy H:m:s", "H:m:s", "H:m"}

    Public Function Normalizar(ByVal v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
        If TypeOf v Is DateTime Then Return Texto(CDate(v))
        If TypeOf v Is Long OrElse TypeOf v Is Double OrElse TypeOf v Is Integer Then Return Texto(New DateTime(1900, 1, 1).AddDays(CDbl(v)))
        Dim s As String = CStr(v).Trim()
        If s = "" Then Return "1900-01-01 00:00:00"
        Dim d As DateTime
        If Leer(s, d) Then Return Texto(d)
        Return s
    End Function

    Public Function Leer(ByVal s As String, ByRef d As DateTime) As Boolean
        ' VB's CStr(Date) under Spanish settings writes "1:05:09 p. m.".
        s = RegularExpressions.Regex.Replace(s.Trim(), "\b([ap])\.\s*m\.?$", "$1m", RegularExpressions.RegexOptions.IgnoreCase)
        If Not DateTime.TryParseExact(s, formatos, CultureInfo.InvariantCulture, DateTimeStyles.AllowWhiteSpaces Or DateTimeStyles.NoCurrentDateDefault, d) Then Return False
        ' A time alone is a time of 1900-01-01, as SQL Server keeps it.
        If d.Year = 1 Then d = New DateTime(1900, 1, 1).Add(d.TimeOfDay)
        Return True
    End Function

    Public Function Texto(ByVal d As DateTime) As String
        If d.Millisecond = 0 Then Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return d.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
    End Function
End Module

''' <summary>FECHA(x): x in the stored date form; NULL stays NULL.</summary>
<SqliteFunction(Name:="FECHA", Arguments:=1, FuncType:=FunctionType.Scalar)>
Public Class FuncionFecha
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return Fechas.Normalizar(args(0))
    End Function
End Class

''' <summary>TXT(x, escala): a number as SQL Server writes a decimal of that scale ('12.50'); NULL stays NULL.</summary>
<SqliteFunction(Name:="TXT", Arguments:=2, FuncType:=FunctionType.Scalar)>
Public Class FuncionTxt
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
        Dim d As Double
        If TypeOf args(0) Is String AndAlso Not Double.TryParse(CStr(args(0)), NumberStyles.Float, CultureInfo.InvariantCulture, d) Then Return args(0)
        d = Convert.ToDouble(args(0), CultureInfo.InvariantCulture)
        Return CDec(d).ToString("F" & Convert.ToInt32(args(1)), CultureInfo.InvariantCulture)
    End Function
End Class
