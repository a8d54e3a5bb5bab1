''' <summary>
''' Covers what the program does at start and at close, the ini helpers and log rotation. The
''' startup tests call Fresh with optional ini lines, open Form1, and read back the ini, the log,
''' the labels and Button6. One test copies the built program to a temporary folder and runs it
''' twice, to check that the second run ends on its own without touching the ini. The remaining
''' tests call GetINIValue, SetINIValue and logmake_sp directly against files in the shared test
''' folder.
''' </summary>
Public Class StartTests
    Private ReadOnly iniPath As String = FilePath("brilavio.ini")

    <Fact>
    Public Sub FreshFolderWritesDefaultsAndLogsTheStart()
        Fresh()
        Dim form = StartForm1()
        Dim ini = File.ReadAllText(iniPath)
        ' Fresh() with no lines leaves no ini, so these defaults must have been written while Load
        ' ran.
        Assert.Contains("[SYSTEM]" & vbCrLf & "MODE=0", ini)
        Assert.Contains("TIME=" & vbCrLf, ini)
        Assert.Contains("EXECDATE1=,", ini)
        Assert.Contains("プログラム　開始", ReadLog())
        Assert.Contains("URL1：　http://www.celestrak.com/NORAD/elements/tle-new.txt", ReadLog())
        Assert.Equal("自動実行時刻：未設定", form.Label9.Text)
        ' With TIME empty, Label9 shows the unset text and Button6 stays disabled.
        Assert.False(form.Button6.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub TrayModeHidesOnCloseAndEndsAtShutdown()
        ' MODE=1 makes Close hide the form and log that it did so, rather than end the program.
        Fresh("[SYSTEM]", "MODE=1")
        Dim form = StartForm1()
        form.Close()
        Assert.Contains("フォーム非表示", ReadLog())
        Dim shutdown As New FormClosingEventArgs(CloseReason.WindowsShutDown, False)
        ' OnFormClosing is protected, so reflection calls it with a WindowsShutDown reason; this
        ' stands in for a system shutdown, and Cancel staying False shows the form lets the close
        ' go ahead.
        GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {shutdown})
        Assert.False(shutdown.Cancel)
        Assert.Contains("プログラム終了", ReadLog())
        form.Dispose()
    End Sub

    <Fact>
    Public Sub ValuesInTheFileAreReadAndKept()
        Dim today = DateTime.Now.ToString("yyyy/MM/dd")
        ' EXECDATE1 carries today's date with 23:59, and the test later checks that the ini keeps
        ' it unchanged.
        Fresh("[SYSTEM]", "MODE=0", "[EXEC]", "TIME=23:59", "EXECDATE1=" & today & ",23:59",
              "[DOWNLOAD]", "YYMMDD=2026/12/01 10:00:00", "[UP_DATE]", "YYMMDD=2026/12/02 11:00:00",
              "[SPACE_TRACK]", "ID=user", "PASSWORD=secret")
        Dim form = StartForm1()
        Assert.Equal("自動実行時刻：23:59", form.Label9.Text)
        Assert.Equal("前回ダウロード日付け　2026/12/01 10:00:00", form.Label3.Text)
        Assert.Equal("前回コピー日付け　2026/12/02 11:00:00", form.Label5.Text)
        Assert.True(form.Button6.Enabled)
        Dim ini = File.ReadAllText(iniPath)
        Assert.Contains("TIME=23:59", ini)
        Assert.Contains("EXECDATE1=" & today & ",23:59", ini)
        Assert.DoesNotContain("secret", ReadLog())
        form.Close()
    End Sub

    ''' <summary>
    ''' Started the README's way twice in one copy of the program's folder, the second program ends by
    ''' itself and leaves only the すでに line in the log.
    ''' </summary>
    <Fact>
    Public Sub SecondStartEndsAtOnce()
        ' A GUID in "N" format makes the folder name unique, so runs never share an ini or log.
        Dim folder = Path.Combine(Path.GetTempPath(), "brilavio-start-" & Guid.NewGuid().ToString("N"))
        My.Computer.FileSystem.CopyDirectory(Path.Combine(Dir, "..", "..", "..", "..", "src", "bin", "Release", "net48"), folder)
        ' The working directory is set to the copy, so the ini and log are written inside it.
        Dim start = Function() Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo(Path.Combine(folder, "brilavio"), "brilavio.exe") With {.WorkingDirectory = folder, .UseShellExecute = False})
        Dim logPath = Path.Combine(folder, "brilavio.log")
        Dim first = start()
        Try
            Dim log = ""
            ' The wait ends once the log holds the FTP line and is unchanged across two reads 500
            ' ms apart; log then marks where the second run's output begins.
            Assert.True(WaitFor(Function()
                                    Threading.Thread.Sleep(500)
                                    Dim seen = If(File.Exists(logPath), File.ReadAllText(logPath), "")
                                    Dim settled = seen.Contains("FTPでサーバ側から送信されるファイル") AndAlso seen = log
                                    log = seen
                                    Return settled
                                End Function))
            ' The byte snapshot lets the test prove that the second run writes nothing to the ini.
            Dim ini = File.ReadAllBytes(Path.Combine(folder, "brilavio.ini"))
            Dim second = start()
            Assert.True(second.WaitForExit(10000))
            Dim added = File.ReadAllText(logPath).Substring(log.Length)
            ' The pattern allows exactly one line ending in CRLF, so any other output from the
            ' second run fails.
            Assert.Matches("^[^\n]*すでに ＫＳＡＴ＿ＥＬＥＭＥＮＴ プログラム　は起動していると判断し[^\n]*\r\n$", added)
            Assert.Equal(ini, File.ReadAllBytes(Path.Combine(folder, "brilavio.ini")))
            Assert.False(first.HasExited)
        Finally
            ' The cleanup runs even when an assertion fails; waiting for exit first releases the
            ' files before the folder is deleted.
            first.Kill()
            first.WaitForExit()
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub IniValuesFollowSectionAndKey()
        ' "[Space_Track]" and "id = user " test that the section and key match case-insensitively
        ' and that spaces are trimmed; ID under FTP gives "ERROR" because it exists only in
        ' another section.
        Fresh("[FTP]", "PASSWORD=ftp", "[Space_Track]", "id = user ", "PASSWORD=st")
        Assert.Equal("ERROR", brilavio.GetINIValue("ID", "FTP", iniPath))
        Assert.Equal("user", brilavio.GetINIValue("ID", "SPACE_TRACK", iniPath))
        Assert.Equal("st", brilavio.GetINIValue("PASSWORD", "SPACE_TRACK", iniPath))
        ' Setting TIME under EXEC, a section absent from the file, still succeeds, and the
        ' SPACE_TRACK password is left as it was.
        Assert.True(brilavio.SetINIValue("new", "PASSWORD", "FTP", iniPath))
        Assert.True(brilavio.SetINIValue("06:30", "TIME", "EXEC", iniPath))
        Assert.Equal("new", brilavio.GetINIValue("PASSWORD", "FTP", iniPath))
        Assert.Equal("06:30", brilavio.GetINIValue("TIME", "EXEC", iniPath))
        Assert.Equal("st", brilavio.GetINIValue("PASSWORD", "SPACE_TRACK", iniPath))
        Assert.Equal("ERROR", brilavio.GetINIValue("TIME", "EXEC", FilePath("missing.ini")))
    End Sub

    <Fact>
    Public Sub LogMovesToTheBackupAtOneMillionBytes()
        Fresh()
        File.WriteAllText(FilePath("brilavio_bak.log"), "old backup")
        ' The log is 999,999 bytes, one short of a million. "first" pushes it past the limit but
        ' the backup stays unchanged, so the move happens before the "second" write: the oversized
        ' log replaces the backup and a new log starts with "second".
        File.WriteAllText(FilePath("brilavio.log"), New String("x"c, 999999))
        brilavio.logmake_sp("first")
        Assert.Equal("old backup", File.ReadAllText(FilePath("brilavio_bak.log")))
        brilavio.logmake_sp("second")
        Assert.True(New FileInfo(FilePath("brilavio_bak.log")).Length > 1000000)
        Assert.DoesNotContain("first", ReadLog())
        Assert.Contains("second", ReadLog())
    End Sub
End Class
