' Stand-in for Microsoft SQL Server: a TDS server on 127.0.0.1 that keeps each database in an SQLite file.
' Command line: mono SqlServer.exe [port] [dataDir] [login] [password]
' Defaults: port 1433, dataDir ./sqlserver-data, login sa, password StandIn#2026 (the default password of this stand-in).
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Punto de entrada: escucha en 127.0.0.1 y atiende cada conexión en su propio hilo.
''' </summary>
Module Program

#Region "Constants"
    Public Const DefaultPort As Integer = 1433
    Public Const DefaultDataDir As String = "./sqlserver-data"
    Public Const DefaultLogin As String = "sa"
    Public Const DefaultPassword As String = "StandIn#2026"
#End Region

#Region "Main"
    ''' <summary>Arranca el servidor: [puerto] [carpeta de datos] [login] [contraseña].</summary>
    Sub Main(args As String())
        Dim config As New ServidorConfig With {
            .Port = If(args.Length > 0, Integer.Parse(args(0)), DefaultPort),
            .DataDir = Path.GetFullPath(If(args.Length > 1, args(1), DefaultDataDir)),
            .Login = If(args.Length > 2, args(2), DefaultLogin),
            .Password = If(args.Length > 3, args(3), DefaultPassword)}
        config.Catalog = New Catalogo(config.DataDir)

        Dim listener As New TcpListener(IPAddress.Loopback, config.Port)
        listener.Start()
        Console.WriteLine($"listening on 127.0.0.1:{config.Port}")
        Console.Out.Flush()
        Do
            Dim client = listener.AcceptTcpClient()
            client.NoDelay = True
            Dim conexion As New TdsConnection(client, config)
            Dim hilo As New Thread(AddressOf conexion.Run) With {.IsBackground = True}
            hilo.Start()
        Loop
    End Sub
#End Region

End Module

''' <summary>Configuración del servidor compartida por todas las conexiones.</summary>
Friend Class ServidorConfig
    Public Port As Integer
    Public DataDir As String
    Public Login As String
    Public Password As String
    Public Catalog As Catalogo
End Class
