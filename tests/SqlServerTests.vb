''' <summary>
''' The rules of SQL Server the data classes rest on, as the stand-in (stubs/SqlServer) keeps them:
''' day-first dates, T-SQL control flow in one batch, text '+' and comparisons, named transactions
''' and the .NET types of the declared columns. Rows of OTCABECERA/CLIENTES with codes 9933xx.
''' </summary>
Public Class SqlServerTests

    Private Function Abrir() As SqlConnection
        Dim c As New SqlConnection
        Dim ser As New BD.ABD
        ser.Abrir(c)
        Return c
    End Function

    Private Function Tabla(ByVal c As SqlConnection, ByVal sql As String) As DataTable
        Dim dt As New DataTable
        Dim da As New SqlDataAdapter(sql, c)
        da.Fill(dt)
        Return dt
    End Function

    ''' <summary>
    ''' Day-first text (literal or parameter, with time and a trailing blank) is stored as a date,
    ''' compared as a date, read back as DateTime and as dd/mm/yyyy by CONVERT(...,103); '' is
    ''' 1900-01-01.
    ''' </summary>
    <Fact>
    Public Sub Fechas_DiaPrimeroIdaYVuelta()
        Using c = Abrir()
            Dim cmd As New SqlCommand("INSERT INTO OTCABECERA(CODOT, FECHAMOVIMIENTO, FECHAPROCESO) VALUES(993301, '15/03/2024', @P) " &
                                      "INSERT INTO OTCABECERA(CODOT, FECHAMOVIMIENTO, FECHAPROCESO) VALUES(993302, @M, '')", c)
            cmd.Parameters.AddWithValue("@P", "5/3/2024 9:07:00 ")
            cmd.Parameters.AddWithValue("@M", "02/01/2024")
            Assert.Equal(2, cmd.ExecuteNonQuery())
            Dim dt = Tabla(c, "SELECT CODOT, FECHAMOVIMIENTO, FECHAPROCESO, CONVERT(VARCHAR(10), FECHAMOVIMIENTO, 103) AS FECHA FROM OTCABECERA " &
                              "WHERE CODOT IN (993301, 993302) AND FECHAMOVIMIENTO >= CAST('01/01/2024 00:00:00 ' AS DATETIME) ORDER BY CAST(FECHAMOVIMIENTO AS DATETIME)")
            Assert.Equal("993302 02/01/2024 1900-01-01 00:00", dt.Rows(0)("CODOT") & " " & dt.Rows(0)("FECHA") & " " & CDate(dt.Rows(0)("FECHAPROCESO")).ToString("yyyy-MM-dd HH:mm"))
            Assert.Equal("993301 15/03/2024 2024-03-05 09:07", dt.Rows(1)("CODOT") & " " & dt.Rows(1)("FECHA") & " " & CDate(dt.Rows(1)("FECHAPROCESO")).ToString("yyyy-MM-dd HH:mm"))
            Assert.Equal(GetType(DateTime), dt.Columns("FECHAMOVIMIENTO").DataType)
        End Using
    End Sub

    ''' <summary>
    ''' One batch with DECLARE, SELECT @v = over no rows (the value stays), IF on NULL (the ELSE
    ''' runs), WHILE with BEGIN/END and a parameter beside variables; the reader gets the result set
    ''' after the INSERT's row count.
    ''' </summary>
    <Fact>
    Public Sub Lote_ControlDeFlujoYVariables()
        Using c = Abrir()
            Dim cmd As New SqlCommand("DECLARE @EXISTE INTEGER, @NULO INTEGER, @N AS NUMERIC(18), @CODIGO NUMERIC(18) " &
                "SET @EXISTE = 7 SELECT @EXISTE = CODOT FROM OTCABECERA WHERE CODOT = -1 " &
                "SET @N = 0 WHILE @N < @TOPE BEGIN SET @N = @N + 1 END " &
                "IF @NULO = 0 SET @CODIGO = 0 ELSE BEGIN SET @CODIGO = 993310 + @N END " &
                "INSERT INTO OTCABECERA(CODOT, NUMOT) VALUES(@CODIGO, @EXISTE)" & vbCrLf &
                "SELECT @CODIGO AS CODIGO, NUMOT AS NUMERO FROM OTCABECERA WHERE CODOT = @CODIGO", c)
            cmd.Parameters.AddWithValue("@TOPE", "3")
            Using dr = cmd.ExecuteReader()
                Assert.True(dr.Read())
                Assert.Equal("993313 7", CLng(dr("CODIGO")) & " " & CStr(dr("NUMERO")))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' '+' joins text and adds numbers; text compares ignore trailing blanks and case; a quoted
    ''' number matches a numeric column.
    ''' </summary>
    <Fact>
    Public Sub Texto_SumaYComparacion()
        Using c = Abrir()
            Dim cmd As New SqlCommand("INSERT INTO CLIENTES(CODCLIENTE, NUMCLIENTE, NOMBRE, APELLIDO) VALUES(993320, ' ', 'Ana  ', 'Perez')", c)
            cmd.ExecuteNonQuery()
            Dim dt = Tabla(c, "SELECT RTRIM(NOMBRE)+' '+RTRIM(APELLIDO) AS NOMBRE, ISNULL(MAX(CODCLIENTE), 0) + 1 AS SIGUIENTE, " &
                              "CASE WHEN LTRIM(RTRIM(NUMCLIENTE)) = '' AND NOMBRE = 'ANA' THEN 'Si' ELSE 'No' END AS IGUAL " &
                              "FROM CLIENTES WHERE CODCLIENTE = '993320' GROUP BY NOMBRE, APELLIDO, NUMCLIENTE")
            Assert.Equal("Ana Perez 993321 Si", dt.Rows(0)("NOMBRE") & " " & CLng(dt.Rows(0)("SIGUIENTE")) & " " & dt.Rows(0)("IGUAL"))
        End Using
    End Sub

    ''' <summary>
    ''' A named transaction: another connection reads while it is open, rollback undoes the write,
    ''' commit keeps it; a failing statement raises SqlException.
    ''' </summary>
    <Fact>
    Public Sub Transaccion_DeshaceYConfirma()
        Using c = Abrir()
            Dim tr = c.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPrueba")
            Dim cmd As New SqlCommand("INSERT INTO OTCABECERA(CODOT) VALUES(993330)", c, tr)
            cmd.ExecuteNonQuery()
            Assert.Equal(1, CInt(New SqlCommand("SELECT COUNT(*) FROM OTCABECERA WHERE CODOT = 993330", c, tr).ExecuteScalar()))
            Dim otra = Abrir()
            Assert.True(CInt(New SqlCommand("SELECT COUNT(*) FROM CLIENTES", otra).ExecuteScalar()) >= 0)
            Assert.Throws(Of SqlException)(Function() New SqlCommand("INSERT INTO OTCABECERA(CODOT) VALUES(993330)", c, tr).ExecuteNonQuery())
            tr.Rollback("InsertarPrueba")
            Assert.Equal(0, CInt(New SqlCommand("SELECT COUNT(*) FROM OTCABECERA WHERE CODOT = 993330", c).ExecuteScalar()))
            tr = c.BeginTransaction(IsolationLevel.ReadCommitted, "InsertarPrueba")
            cmd.Transaction = tr
            cmd.ExecuteNonQuery()
            tr.Commit()
            Assert.Equal(1, CInt(New SqlCommand("SELECT COUNT(*) FROM OTCABECERA WHERE CODOT = 993330", otra).ExecuteScalar()))
            otra.Close()
        End Using
    End Sub

    ''' <summary>A DataTable gets the .NET types of the declared columns, decimals with their scale.</summary>
    <Fact>
    Public Sub Tipos_DeLasColumnasDeclaradas()
        Using c = Abrir()
            Dim cmd As New SqlCommand("INSERT INTO OTCABECERA(CODOT, NUMOT, TOTALOT, FECGRA) VALUES(993340, 5, @TOTAL, GETDATE())", c)
            cmd.Parameters.AddWithValue("@TOTAL", "12.5")
            cmd.ExecuteNonQuery()
            Dim dt = Tabla(c, "SELECT CODOT, NUMOT, TOTALOT, FECGRA, MARCA, RTRIM(TOTALOT) AS TEXTO FROM OTCABECERA WHERE CODOT = 993340")
            Dim tipos = String.Join(" ", dt.Columns.Cast(Of DataColumn).Select(Function(col) col.DataType.Name))
            Assert.Equal("Decimal Int32 Decimal DateTime String String", tipos)
            Assert.Equal("12.50 12.50", CDec(dt.Rows(0)("TOTALOT")).ToString(Globalization.CultureInfo.InvariantCulture) & " " & dt.Rows(0)("TEXTO"))
        End Using
    End Sub
End Class
