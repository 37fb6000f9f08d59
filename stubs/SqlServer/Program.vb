Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

' Stand-in for SQL Server, which cannot be had here: listens on 127.0.0.1 at the port it is given
' (1433 unless told; 0 takes a free one) and serves each client connection with its own Sesion on
' the SQLite database file it is given, created from src/Esquema.sql when the file is new.
' Usage: SqlServer [port] [database file]
Module Program

    Sub Main(args As String())
        Dim puerto As Integer = If(args.Length > 0, Integer.Parse(args(0)), 1433)
        Dim archivo As String = If(args.Length > 1, args(1), "migrador.db")
        Dim cadena As String = New SqliteConnectionStringBuilder With {.DataSource = archivo}.ToString()

        If Not File.Exists(archivo) Then
            Using conexion As New SqliteConnection(cadena)
                conexion.Open()
                Using comando As SqliteCommand = conexion.CreateCommand()
                    comando.CommandText = "PRAGMA journal_mode=WAL;" & File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Esquema.sql"))
                    comando.ExecuteNonQuery()
                End Using
            End Using
        End If

        Dim oyente As New TcpListener(IPAddress.Loopback, puerto)
        oyente.Start()
        Console.WriteLine("Escuchando en 127.0.0.1:" & CType(oyente.LocalEndpoint, IPEndPoint).Port)
        Do
            Dim cliente As TcpClient = oyente.AcceptTcpClient()
            Dim hilo As New Thread(Sub() Call New Sesion(cliente, cadena).Atender()) With {.IsBackground = True}
            hilo.Start()
        Loop
    End Sub

End Module
