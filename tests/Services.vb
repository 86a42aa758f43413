Imports System.Net
Imports System.Net.Sockets

' Starts the service stand-ins (stubs/Servers) on a free local port with a fresh copy of their
' sample data, and points the add-in's settings at them.
Public Module Services
    Private server As Process
    ''' <summary>The services' data folder (its vault/ subfolder holds the Vault's drawings).</summary>
    Public Data As String
    Public ReadOnly Url As String = Start()

    Private Function Start() As String
        Dim here = AppDomain.CurrentDomain.BaseDirectory
        Data = Path.Combine(Path.GetTempPath(), "selnotra-data-" & Guid.NewGuid().ToString("N"))
        My.Computer.FileSystem.CopyDirectory(Path.Combine(here, "ServerData"), Data)
        Dim free As New TcpListener(IPAddress.Loopback, 0)
        free.Start()
        Dim port = CType(free.LocalEndpoint, IPEndPoint).Port
        free.Stop()
        server = Process.Start(New ProcessStartInfo("mono", $"""{Path.Combine(here, "Servers.exe")}"" {port} ""{Data}""") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        server.StandardOutput.ReadLine()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub() server.Kill()
        Dim address = "http://127.0.0.1:" & port
        SELNOTRA.Globals.BomServerUrl = address
        SELNOTRA.Globals.PortalUrl = address
        SELNOTRA.Globals.VaultServer = "127.0.0.1:" & port
        ' The update service's version only: its enable answer is always "disable" (StartTests points enableApiUrl at it for one test).
        SELNOTRA.Globals.latestVersionApiUrl = address & "/api/latest-version/"
        Return address
    End Function
End Module
