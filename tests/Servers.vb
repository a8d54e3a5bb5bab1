''' <summary>
''' The servers a full run talks to, each on a free port of this machine: the Space-Track stand-in
''' with a catalog the test writes, a static file server for URL1 and URL2, and an FTP server.
''' </summary>
Public Class Servers
    Implements IDisposable

    Public ReadOnly WebDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "brilavio-web-" & Guid.NewGuid().ToString("N"))).FullName
    Public ReadOnly FtpDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "brilavio-ftp-" & Guid.NewGuid().ToString("N"))).FullName
    Public ReadOnly SpaceTrackPort As Integer = FreePort()
    Public ReadOnly WebPort As Integer = FreePort()
    Public ReadOnly FtpPort As Integer = FreePort()
    Private ReadOnly processes As New List(Of Process)

    ''' <summary>Starts the servers; the catalog is a list of three-line sets.</summary>
    Public Sub New(ByVal catalog As IEnumerable(Of String))
        Dim catalogFile = Path.Combine(WebDir, "catalog.3le")
        File.WriteAllLines(catalogFile, catalog)
        Start("mono", FilePath("spacetrack.exe") & " " & SpaceTrackPort & " user pass " & catalogFile, SpaceTrackPort)
        ' http.server serves its working directory, which Start sets to WebDir, so files written
        ' there are served at URL1 and URL2.
        Start("/usr/bin/python3", "-m http.server --bind 127.0.0.1 " & WebPort, WebPort)
        ' -w allows writes and -d roots the FTP server at FtpDir, so an upload to /solid.elm lands
        ' in FtpDir as solid.elm.
        Start("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p " & FtpPort & " -w -u ftpuser -P ftppass -d " & FtpDir, FtpPort)
    End Sub

    ''' <summary>The brilavio.ini lines that point the program at these servers.</summary>
    Public Function IniLines(ByVal zentetoDir As String, ByVal autoSend As String) As String()
        Return {"[SPACE_TRACK]", "ID=user", "PASSWORD=pass", "URL=http://127.0.0.1:" & SpaceTrackPort,
                "[KIDOU_URL]", "URL1=http://127.0.0.1:" & WebPort & "/tle-new.txt", "URL2=http://127.0.0.1:" & WebPort & "/amateur.txt",
                "[ZENTETO]", "DIR=" & zentetoDir,
                "[FTP]", "SERVER=127.0.0.1:" & FtpPort, "USERID=ftpuser", "PASSWORD=ftppass", "SVER_SEND_FILE=/solid.elm", "AUTO_SEND=" & autoSend}
    End Function

    Private Sub Start(ByVal program As String, ByVal arguments As String, ByVal port As Integer)
        ' Output and error are redirected and read asynchronously, so a child that writes a lot
        ' does not block on a full pipe.
        Dim info As New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .WorkingDirectory = WebDir,
                                                                   .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim started = Process.Start(info)
        started.BeginOutputReadLine()
        started.BeginErrorReadLine()
        processes.Add(started)
        ' Waits until the port accepts a connection, polling every 100 ms; after 20 seconds the
        ' filter fails and the SocketException leaves the constructor.
        Dim limit = DateTime.Now.AddSeconds(20)
        Do
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As Net.Sockets.SocketException When DateTime.Now < limit
                Threading.Thread.Sleep(100)
            End Try
        Loop
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 makes the system pick a free loopback port, which is read back and released for
        ' the server to bind.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        FreePort = DirectCast(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each server In processes
            ' Kill and then WaitForExit, so no server outlives the test.
            server.Kill()
            server.WaitForExit()
        Next
    End Sub
End Class
