' Stand-in for Microsoft SQL Server: the console program. Usage:
'   mono SqlServer.exe <port|0> <file.db> [script.sql ...]
' When file.db does not exist it is made by running the scripts (T-SQL, batches split at GO lines).
' It then listens on 127.0.0.1 (port 0: any free port), prints "LISTO <port>" and serves each client
' connection on its own thread until it is stopped.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Programa

    Sub Main(ByVal args() As String)
        If args.Length < 2 Then
            Console.Error.WriteLine("uso: SqlServer.exe <puerto|0> <archivo.db> [guion.sql ...]")
            Environment.Exit(2)
        End If
        SqliteFunction.RegisterFunction(GetType(FuncionFecha))
        SqliteFunction.RegisterFunction(GetType(FuncionTxt))
        Dim archivo As String = Path.GetFullPath(args(1))
        If Not File.Exists(archivo) Then Crear(archivo, args.Skip(2))

        Dim escucha As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        escucha.Start()
        Console.WriteLine("LISTO " & CType(escucha.LocalEndpoint, IPEndPoint).Port)
        Console.Out.Flush()
        Do
            Dim cliente = escucha.AcceptTcpClient()
            cliente.NoDelay = True
            Dim hilo As New Thread(AddressOf New Conexion(cliente, archivo).Atender)
            hilo.IsBackground = True
            hilo.Start()
        Loop
    End Sub

    ''' <summary>Makes the database (WAL, so one client reads while another writes) from the scripts.</summary>
    Private Sub Crear(ByVal archivo As String, ByVal guiones As IEnumerable(Of String))
        Dim actual As String = ""
        Dim ses As New Sesion(archivo)
        Try
            ses.Ejecutar("PRAGMA journal_mode=WAL")
            ses.Comenzar(Nothing)
            For Each guion In guiones
                actual = guion
                For Each lote In RegularExpressions.Regex.Split(File.ReadAllText(guion), "^\s*GO\s*$", RegularExpressions.RegexOptions.Multiline Or RegularExpressions.RegexOptions.IgnoreCase)
                    ses.Lote(lote, New Dictionary(Of String, Variable))
                Next
            Next
            ses.Confirmar(Nothing, True)
            ses.Dispose()
        Catch ex As Exception
            Console.Error.WriteLine(actual & ": " & Errores.Traducir(ex).Message & " -- " & ses.Ultima)
            ses.Dispose()
            For Each f In {archivo, archivo & "-wal", archivo & "-shm"}
                If File.Exists(f) Then File.Delete(f)
            Next
            Environment.Exit(1)
        End Try
    End Sub
End Module
