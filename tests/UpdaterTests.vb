''' <summary>
''' Runs the built updater under mono in a fresh temporary folder and checks what it leaves there.
''' The first test serves the stubs project's FirePanelXP.exe over a loopback HttpListener and
''' expects it to replace the older file and be started. It then runs again with the server closed.
''' The second test runs with no address and then an empty one, and expects the file untouched and
''' nothing started.
''' </summary>
Public Class UpdaterTests

    Private Shared ReadOnly Repo As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", ".."))
    ''' <summary>
    ''' Both paths assume the test assembly sits four folders below the repository root.
    ''' </summary>
    Private Shared ReadOnly StandIn As String = Path.Combine(Repo, "stubs", "FirePanelXP", "bin", "Debug", "net48", "FirePanelXP.exe")

    'Starts the updater as the main program does, and presses OK on each message until it closes.
    Private Shared Sub RunUpdater(ByVal folder As String, ByVal ParamArray args() As String)
        Dim info As New ProcessStartInfo("mono") With {.WorkingDirectory = folder}
        info.ArgumentList.Add(Path.Combine(Repo, "src", "bin", "Debug", "net48", "Updater.exe"))
        For Each arg In args
            info.ArgumentList.Add(arg)
        Next
        Using updater = Process.Start(info)
            ' Each round waits one second for the exit, then sends Return through xdotool to close
            ' a message box. After 30 rounds the updater is killed and the test fails.
            For press = 1 To 30
                If updater.WaitForExit(1000) Then
                    Assert.Equal(0, updater.ExitCode)
                    Return
                End If
                Process.Start("xdotool", "key Return").WaitForExit()
            Next
            updater.Kill()
        End Using
        Assert.Fail("The updater did not close.")
    End Sub

    <Fact>
    Public Sub UpdateDownloadsTheNewVersionAndStartsIt()
        Dim folder = Directory.CreateTempSubdirectory().FullName
        File.WriteAllText(Path.Combine(folder, "FirePanelXP.exe"), "older version")
        Dim newVersion = File.ReadAllBytes(StandIn)
        ' Port 0 lets the system pick a free port, and the listener is stopped so HttpListener can
        ' take it.
        Dim portFinder As New Sockets.TcpListener(IPAddress.Loopback, 0)
        portFinder.Start()
        Dim address = $"http://127.0.0.1:{CType(portFinder.LocalEndpoint, IPEndPoint).Port}/"
        portFinder.Stop()
        Using server As New HttpListener()
            server.Prefixes.Add(address)
            server.Start()
            ' Only the first request is answered.
            server.GetContextAsync().ContinueWith(Sub(request) request.Result.Response.Close(newVersion, True))
            RunUpdater(folder, address & "FirePanelXP.exe")
        End Using
        Assert.Equal(newVersion, File.ReadAllBytes(Path.Combine(folder, "FirePanelXP.exe")))
        Dim log = Path.Combine(folder, "FirePanelXP.log")
        ' The started program may write its log after the updater exits, so this waits up to ten
        ' seconds.
        Threading.SpinWait.SpinUntil(Function() File.Exists(log), 10000)
        Assert.Equal("FirePanelXP started", File.ReadAllText(log).Trim())
        'With the server gone the download fails: the version in place is kept and started again.
        RunUpdater(folder, address & "FirePanelXP.exe")
        Assert.Equal(newVersion, File.ReadAllBytes(Path.Combine(folder, "FirePanelXP.exe")))
        Threading.SpinWait.SpinUntil(Function() File.ReadAllLines(log).Length = 2, 10000)
        Assert.Equal(2, File.ReadAllLines(log).Length)
    End Sub

    <Fact>
    Public Sub ManualRunWithoutAddressIsRefused()
        Dim folder = Directory.CreateTempSubdirectory().FullName
        File.Copy(StandIn, Path.Combine(folder, "FirePanelXP.exe"))
        RunUpdater(folder)
        RunUpdater(folder, "")
        ' Gives a program that was started by mistake a second to write the log.
        Threading.Thread.Sleep(1000)
        Assert.Equal(File.ReadAllBytes(StandIn), File.ReadAllBytes(Path.Combine(folder, "FirePanelXP.exe")))
        Assert.False(File.Exists(Path.Combine(folder, "FirePanelXP.log")))
    End Sub

End Class
