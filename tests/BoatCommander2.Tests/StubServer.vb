Imports System.Diagnostics
Imports System.IO
Imports System.Net.Sockets

''' <summary>Starts the stand-in web hosts (stubs/WebStubs) on 127.0.0.1:8811 with the test data folder, once per test run.</summary>
Public Module StubServer
    Private ReadOnly _Lock As New Object
    Private _Process As Process

    ''' <summary>The repository root (the folder that holds BoatCommander2.sln).</summary>
    Public Function RepoRoot() As String
        Dim d = New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(d.FullName, "BoatCommander2.sln"))
            d = d.Parent
        Loop
        Return d.FullName
    End Function

    ''' <summary>The test data folder the stand-ins serve (racedata/, bet/, biyori/).</summary>
    Public Function DataDir() As String
        Return Path.Combine(RepoRoot(), "tests", "BoatCommander2.Tests", "data")
    End Function

    Public Sub EnsureStarted()
        SyncLock _Lock
            If Listening() Then Return
            Dim exe = Path.Combine(RepoRoot(), "stubs", "WebStubs", "bin", "Debug", "net48", "WebStubs.exe")
            _Process = Process.Start(New ProcessStartInfo("mono", """" & exe & """ """ & DataDir() & """") With {.UseShellExecute = False})
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not _Process.HasExited Then _Process.Kill()
            For i = 1 To 100
                If Listening() Then Return
                Threading.Thread.Sleep(100)
            Next
            Throw New InvalidOperationException("WebStubs did not start")
        End SyncLock
    End Sub

    Private Function Listening() As Boolean
        Try
            Using c As New TcpClient("127.0.0.1", 8811)
                Return True
            End Using
        Catch
            Return False
        End Try
    End Function
End Module
