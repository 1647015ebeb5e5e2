Imports System.Net
Imports System.Net.Sockets
Imports LORVAVEX.MINETRA.Corporate.BusinessLayer
Imports LORVAVEX.PROCNASA.BusinessLayer

''' <summary>
''' What an installed copy has, for the tests: the SQL Server stand-in (stubs/SqlServer) started on a free port
''' of 127.0.0.1, a working folder with TorsaVex.sys pointing at it, and the central database created by the
''' program's own creation script (CLS_Proyecto_BAL.CreateDbMinetraDatabase, as the installation wizard does).
''' The licence activation that writes TorsaVex.sys on a real first start is refused here: the tests begin behind it.
''' </summary>
Public Class InstalledCopy
    Implements IDisposable

    Public Const Login As String = "sa"
    Public Const Password As String = "Minetra.Pruebas1"
    Public Const Database As String = "dbMINETRA"

    Public ReadOnly Property Port As Integer
    Public ReadOnly Property Folder As String
    Public ReadOnly Property Server As String

    Private ReadOnly SqlServerProcess As Process

    Public Sub New()
        Folder = NewFolder()
        Port = FreePort()
        Server = $"127.0.0.1,{Port}"
        SqlServerProcess = StartSqlServer(Port, Path.Combine(Folder, "sqlserver-data"))
        Environment.CurrentDirectory = Folder
        Call New CLS_Proyecto_BAL().CreateDbMinetraDatabase(Server, Database, Login, Password)
        WriteSettings(Server)
    End Sub

''' <summary>Makes this copy the program's current one: its folder, and its settings read as the start reads them.</summary>
    Public Sub MakeCurrent()
        Environment.CurrentDirectory = Folder
        LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP = New CLS_ConfigCorp("TorsaVex")
        LORVAVEX.PROCNASA.GLOBAL.CONFIG_CORP.Read()
    End Sub

    ''' <summary>Writes TorsaVex.sys in the current folder as an installed copy has it.</summary>
    Public Shared Sub WriteSettings(ServerName As String)
        Dim Config As New CLS_ConfigCorp("TorsaVex")
        Config.DbMinetraServer = ServerName
        Config.DbMinetraDataBase = Database
        Config.DbMinetraUser = Login
        Config.DbMinetraPassword = Password
        Config.Save()
    End Sub

    Public Shared Function NewFolder() As String
        Dim Folder As String = Path.Combine(Path.GetTempPath(), "minetra-tests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Public Shared Function FreePort() As Integer
        Dim Listener As New TcpListener(IPAddress.Loopback, 0)
        Listener.Start()
        Dim Result As Integer = CType(Listener.LocalEndpoint, IPEndPoint).Port
        Listener.Stop()
        Return Result
    End Function

    Private Shared Function StartSqlServer(Port As Integer, DataFolder As String) As Process
        Dim Exe As String = Path.Combine(RepositoryFolder(), "stubs", "SqlServer", "bin", "Debug", "net48", "SqlServer.exe")
        Dim Info As New ProcessStartInfo("mono", $"""{Exe}"" {Port} ""{DataFolder}"" {Login} {Password}") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim Result As Process = Process.Start(Info)
        Dim Line As String = Result.StandardOutput.ReadLine()
        If Line Is Nothing OrElse Not Line.Contains("listening") Then
            Throw New Exception($"The SQL Server stand-in did not start: {Line} {Result.StandardError.ReadToEnd()}")
        End If
        Return Result
    End Function

    Public Shared Function RepositoryFolder() As String
        Dim Folder As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Folder IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(Folder.FullName, "stubs"))
            Folder = Folder.Parent
        End While
        Return Folder.FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            SqlServerProcess.Kill()
        Catch
        End Try
    End Sub
End Class
