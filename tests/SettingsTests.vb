''' <summary>
''' Each test starts from Fresh(), which clears the shared folder's files, and opens Form1. It arms
''' WhenShownSave, which fills the settings screen's TextBox1, TextBox2 and so on in order and
''' presses Button1, and then clicks the menu item that opens that screen. The test checks the keys
''' written to brilavio.ini, blanks the shared brilavio fields, and calls init_proc so the values
''' must come back from the file. It also checks that no password reaches the log. The help test
''' instead points MONO_HELP_VIEWER at a script that records its arguments.
''' </summary>
Public Class SettingsTests
    Private ReadOnly iniPath As String = FilePath("brilavio.ini")

    Private Function Ini(ByVal key As String, ByVal section As String) As String
        Return brilavio.GetINIValue(key, section, iniPath)
    End Function

    <Fact>
    Public Sub SpaceTrackIdScreenSavesIdAndPassword()
        Fresh()
        Dim form = StartForm1()
        ' The timer starts before the click, so it is already ticking when the screen opens;
        ' "user1" goes to TextBox1 and "pass1" to TextBox2.
        WhenShownSave(Of brilavio.SP_TRK_ID)("user1", "pass1")
        form.ＳＰＡＣＥＴＲＡＣＫのＩＤToolStripMenuItem.PerformClick()
        Assert.Equal("user1", Ini("ID", "SPACE_TRACK"))
        Assert.Equal("pass1", Ini("PASSWORD", "SPACE_TRACK"))
        ' Blanking the fields first means the later assertions can pass only if init_proc reloads
        ' them from the ini.
        brilavio.SPACE_TRACK_ID = ""
        brilavio.SPACE_TRACK_PASSWORD = ""
        form.init_proc()
        Assert.Equal("user1", brilavio.SPACE_TRACK_ID)
        Assert.Equal("pass1", brilavio.SPACE_TRACK_PASSWORD)
        Assert.DoesNotContain("pass1", ReadLog())
        form.Close()
    End Sub

    <Fact>
    Public Sub FtpScreenSavesWhatTheUploadReads()
        Fresh()
        Dim form = StartForm1()
        ' The six values land in TextBox1 to TextBox6 in order, so TextBox5's "/up/solid.elm" is
        ' expected under the key SVER_SEND_FILE.
        WhenShownSave(Of brilavio.FTP_SETUP)("127.0.0.1:2121", "ftpuser", "ftppass", "/tmp/send.elm", "/up/solid.elm", "1")
        form.ＦＴＰサーバ設定ToolStripMenuItem.PerformClick()
        Assert.Equal("127.0.0.1:2121", Ini("SERVER", "FTP"))
        Assert.Equal("ftpuser", Ini("USERID", "FTP"))
        Assert.Equal("ftppass", Ini("PASSWORD", "FTP"))
        Assert.Equal("/tmp/send.elm", Ini("SEND_FILE", "FTP"))
        Assert.Equal("/up/solid.elm", Ini("SVER_SEND_FILE", "FTP"))
        Assert.Equal("1", Ini("AUTO_SEND", "FTP"))
        brilavio.FTP_SERVER = ""
        brilavio.FTP_AUTO_SEND = ""
        form.init_proc()
        Assert.Equal("127.0.0.1:2121", brilavio.FTP_SERVER)
        Assert.Equal("/tmp/send.elm", brilavio.FTP_SEND_FILE)
        Assert.Equal("1", brilavio.FTP_AUTO_SEND)
        Assert.DoesNotContain("ftppass", ReadLog())
        form.Close()
    End Sub

    <Fact>
    Public Sub FolderScreenSavesZentetoDir()
        Fresh()
        Dim form = StartForm1()
        WhenShownSave(Of brilavio.ksatexec)("/tmp/zenteto")
        form.ＫＳＡＴＥＸＥのフォルダ設定ToolStripMenuItem.PerformClick()
        Assert.Equal("/tmp/zenteto", Ini("DIR", "ZENTETO"))
        brilavio.ZENTETO_DIR = ""
        form.init_proc()
        Assert.Equal("/tmp/zenteto", brilavio.ZENTETO_DIR)
        form.Close()
    End Sub

    <Fact>
    Public Sub HelpStartsTheViewerWithTheHelpFile()
        Fresh()
        Dim record = FilePath("viewer.args")
        Dim viewer = FilePath("viewer.sh")
        File.Delete(record)
        ' The script writes all its arguments into viewer.args, which lets the test see the path
        ' the help item passed.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & record & "'" & vbLf)
        Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Dim form = StartForm1()
        form.ヘルプToolStripMenuItem.PerformClick()
        ' The viewer runs as a separate process, so WaitFor pumps messages for up to 20 seconds
        ' until the record exists and is non-empty.
        Assert.True(WaitFor(Function() File.Exists(record) AndAlso File.ReadAllText(record) <> ""))
        ' Quotes and backslashes are stripped, so a quoted or Windows-style path still compares
        ' equal to Dir & "/BRILAVIO.HLP".
        Assert.Equal(Dir & "/BRILAVIO.HLP", File.ReadAllText(record).Trim().Trim(""""c).Replace("\", "/"))
        form.Close()
    End Sub
End Class
