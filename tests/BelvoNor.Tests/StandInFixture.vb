' Starts the SQL Server stand-in (stubs/SqlServer) for the tests: three instances on free loopback
' ports with a fresh state folder, stopped when the tests end. Use <Collection("StandIn")> and take
' a StandInFixture in the test class's constructor.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class StandInFixture
    Implements IDisposable

    Public Const Login As String = "sa", Password As String = "standin"
    ''' <summary>The ports of REPOSITORY, SERVER1 and SERVER2.</summary>
    Public ReadOnly Ports As Integer()
    Public ReadOnly Folder As String
    Private ReadOnly m_process As Diagnostics.Process

    Public Sub New()
        CloseStrayMessageBoxes()
        Folder = Path.Combine(Path.GetTempPath(), "standin-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
        Ports = {FreePort(), FreePort(), FreePort()}
        Dim strSettings = Path.Combine(Folder, "SqlServer.settings")
        File.WriteAllLines(strSettings, {"REPOSITORY " & Ports(0) & " sa standin REPOSITORY", "SERVER1 " & Ports(1) & " sa standin SERVER1", "SERVER2 " & Ports(2) & " sa standin SERVER2"})
        Dim strDir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(strDir, "stubs", "SqlServer", "SqlServer.vbproj"))
            strDir = Path.GetDirectoryName(strDir.TrimEnd(Path.DirectorySeparatorChar))
            If strDir Is Nothing Then Throw New InvalidOperationException("stubs/SqlServer not found above " & AppDomain.CurrentDomain.BaseDirectory)
        Loop
        Dim strExe = Path.Combine(strDir, "stubs", "SqlServer", "bin", "Debug", "net48", "SqlServer.exe")
        m_process = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("mono", """" & strExe & """ """ & strSettings & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        For Each intPort In Ports
            Dim started = Now
            Do
                Try
                    Using c As New TcpClient("127.0.0.1", intPort) : End Using
                    Exit Do
                Catch ex As SocketException
                    If (Now - started).TotalSeconds > 30 OrElse m_process.HasExited Then Throw New InvalidOperationException("The SQL Server stand-in did not start: " & strExe)
                    Threading.Thread.Sleep(100)
                End Try
            Loop
        Next
    End Sub

    ''' <summary>The server name as the program takes it, e.g. 127.0.0.1,14330.</summary>
    Public Function ServerName(Optional ByVal intInstance As Integer = 0) As String
        Return "127.0.0.1," & Ports(intInstance)
    End Function

    ''' <summary>A connection string of the form SQLServerBASE builds for SQL authentication.</summary>
    Public Function ConnectionString(Optional ByVal intInstance As Integer = 0) As String
        Return "Server=" & ServerName(intInstance) & "; Integrated Security=false; uid=" & Login & "; pwd=" & Password & ";"
    End Function

    Friend Shared Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim intPort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return intPort
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_process.HasExited Then m_process.Kill()
        m_process.WaitForExit(5000)
        Try
            Directory.Delete(Folder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

<CollectionDefinition("StandIn")>
Public Class StandInCollection
    Implements ICollectionFixture(Of StandInFixture)
End Class
