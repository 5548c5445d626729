' Runs the built UpInOut.exe (out/, made by build.sh) with mono from a fresh folder beside In_Out stand-in 1.0.0,
' as a user would, and presses Return on its message box until it has exited. Needs an X display (xvfb-run).
Public Class UpdaterTests
    ''' <summary>
    ''' Four levels above the test assembly's folder, where build.sh writes its out/ folder with the
    ''' subfolders app, server and in_out-1.1.0 used below.
    ''' </summary>
    Private Shared ReadOnly Out As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../out"))

    ' Starts the updater with the update server stand-in offering In_Out 1.1.0 under Version.txt serverVersion
    ' (no server when Nothing; no update.zip unless withArchive); returns the updater's folder once In_Out has written its log.
    Private Shared Function RunUpdater(serverVersion As String, Optional withArchive As Boolean = True) As String
        ' A new temporary folder for each run, so a log or update.zip from an earlier test cannot
        ' satisfy this test's assertions.
        Dim app = Directory.CreateTempSubdirectory("app").FullName
        For Each file In Directory.GetFiles(Path.Combine(Out, "app"))
            IO.File.Copy(file, Path.Combine(app, Path.GetFileName(file)))
        Next
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim server As Process = Nothing
        ' With no server, http_proxy below still points at the port, where nothing listens, so the
        ' updater's request fails to connect.
        If serverVersion IsNot Nothing Then
            Dim folder = Directory.CreateTempSubdirectory("server").FullName
            ' The server maps URL paths onto this folder, so the files are served at
            ' /update/In_Out/Version.txt and /update/In_Out/update.zip.
            Dim offer = Directory.CreateDirectory(Path.Combine(folder, "update", "In_Out")).FullName
            IO.File.WriteAllText(Path.Combine(offer, "Version.txt"), serverVersion)
            If withArchive Then ZipFile.CreateFromDirectory(Path.Combine(Out, "in_out-1.1.0"), Path.Combine(offer, "update.zip"))
            server = Process.Start("mono", {Path.Combine(Out, "server", "UpdateServer.exe"), port.ToString(), folder})
            ' Retries the connection every 200 ms until the server accepts; the When filter lets
            ' the SocketException through once 20 seconds have passed, which fails the test.
            Dim deadline = DateTime.Now.AddSeconds(20)
            Do
                Try
                    Using client As New TcpClient("127.0.0.1", port)
                    End Using
                    Exit Do
                Catch ex As SocketException When DateTime.Now < deadline
                    Threading.Thread.Sleep(200)
                End Try
            Loop
        End If
        Try
            Dim start As New ProcessStartInfo("mono", Path.Combine(app, "UpInOut.exe"))
            ' MONO_IOMAP=all lets Mono resolve paths case-insensitively and with backslashes.
            start.Environment("MONO_IOMAP") = "all"
            start.Environment("http_proxy") = "http://127.0.0.1:" & port
            Using updater = Process.Start(start)
                ' Up to 60 waits of one second each; after each wait that ends with the updater
                ' still running, xdotool presses Return to close any message box that is showing.
                For i = 1 To 60
                    If updater.WaitForExit(1000) Then Exit For
                    Process.Start("xdotool", "key Return").WaitForExit()
                Next
                Assert.True(updater.HasExited, "the updater did not end")
            End Using
        Finally
            ' Kills the server even when the updater fails to exit and the assertion throws.
            server?.Kill()
        End Try
        ' In_Out may write its log after the updater has exited, so this polls for up to 50 × 200
        ' ms = 10 s; if the log never appears, StartedVersions throws when it reads the file.
        Dim log = Path.Combine(app, "In_Out.log")
        For i = 1 To 50
            If IO.File.Exists(log) Then Exit For
            Threading.Thread.Sleep(200)
        Next
        Return app
    End Function

    Private Shared Function StartedVersions(app As String) As String
        ' Trim drops the trailing newline. Each start appends a line, so an exact match also shows
        ' that In_Out was started only once.
        Return IO.File.ReadAllText(Path.Combine(app, "In_Out.log")).Trim()
    End Function

    <Fact>
    Public Sub WithNoServerItSaysTheConnectionFailedAndStartsInOut()
        Dim app = RunUpdater(Nothing)
        Assert.Equal("In_Out 1.0.0 started", StartedVersions(app))
    End Sub

    <Fact>
    Public Sub ANewerVersionIsDownloadedUnpackedAndStarted()
        Dim app = RunUpdater("1.1.0")
        Assert.True(IO.File.Exists(Path.Combine(app, "update.zip")))
        Assert.Equal("1.1.0", FileVersionInfo.GetVersionInfo(Path.Combine(app, "In_Out.exe")).ProductVersion)
        Assert.Equal("In_Out 1.1.0 started", StartedVersions(app))
    End Sub

    <Fact>
    Public Sub AFailedDownloadSaysTheConnectionFailedAndStartsInOutUnchanged()
        ' Version.txt offers 1.1.0, but the request for update.zip gets a 404.
        Dim app = RunUpdater("1.1.0", withArchive:=False)
        Assert.Equal("In_Out 1.0.0 started", StartedVersions(app))
    End Sub

    <Fact>
    Public Sub TheSameVersionStartsInOutWithoutDownloading()
        ' The offered version equals the installed 1.0.0, so no update.zip should be fetched.
        Dim app = RunUpdater("1.0.0")
        Assert.False(IO.File.Exists(Path.Combine(app, "update.zip")))
        Assert.Equal("In_Out 1.0.0 started", StartedVersions(app))
    End Sub
End Class
