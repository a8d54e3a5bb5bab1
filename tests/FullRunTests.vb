''' <summary>The full run of ＴＬＥダウンロード処理 and its parts, against the servers on this machine.</summary>
Public Class FullRunTests
    Implements IDisposable

    ''' <summary>
    ''' Declared before servers because field initializers run in order: Catalog fills this list
    ''' while it builds the catalog the servers start with, leaving the sets a 30-day query should
    ''' answer.
    ''' </summary>
    Private ReadOnly recent As New List(Of String)
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test starts its own servers on fresh ports
    ''' and directories, and Dispose stops them.
    ''' </summary>
    Private ReadOnly servers As New Servers(Catalog(recent))
    Private ReadOnly zentetoDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "brilavio-zenteto-" & Guid.NewGuid().ToString("N"))).FullName
    Private ReadOnly iniPath As String = FilePath("brilavio.ini")
    Private dialogShown As Boolean
    ''' <summary>
    ''' dialogShown turns True only if AnswerMessageBox invokes the callback given here; the tests
    ''' read it to tell whether a message box came up.
    ''' </summary>
    Private ReadOnly dialogWatch As Timer = AnswerMessageBox(DialogResult.OK, Sub() dialogShown = True)

    ''' <summary>
    ''' BrilaVio.csv lists five satellites under names of its own; amateur.txt and tle-new.txt
    ''' hold newer sets for some of them, an older one for 47 and sets of unlisted satellites.
    ''' </summary>
    Private Sub WriteSources(ByVal ParamArray extraIni As String())
        Fresh(servers.IniLines(zentetoDir, "1").Concat(extraIni).ToArray())
        File.WriteAllLines(FilePath("BrilaVio.csv"), {3, 10, 21, 33, 47}.Select(Function(n) CsvKey(n) & ",MY SAT " & n))
        ' In the catalog, multiples of 10 have a newest set 2 days old and the others 3 days.
        ' Against that, amateur.txt is newer for 10 and 33 and older for 47, and its 5 is
        ' unlisted; tle-new.txt is newer for 21 and newer still for 33.
        File.WriteAllLines(Path.Combine(servers.WebDir, "amateur.txt"),
                           {ElementSet("AM 5", 5, 1), ElementSet("AM 10", 10, 1), ElementSet("AM 33", 33, 1.5), ElementSet("AM 47", 47, 10)}.SelectMany(Function(s) s))
        File.WriteAllLines(Path.Combine(servers.WebDir, "tle-new.txt"),
                           {ElementSet("NEW 21", 21, 1), ElementSet("NEW 33", 33, 0.5), ElementSet("NEW 99", 99, 1)}.SelectMany(Function(s) s))
    End Sub

    Private Function Ini(ByVal key As String, ByVal section As String) As String
        Return brilavio.GetINIValue(key, section, iniPath)
    End Function

    ''' <summary>The set of the satellite with this number in a file of three-line sets, under the name given.</summary>
    Private Shared Function SetOf(ByVal file As String, ByVal number As Integer, ByVal name As String) As String()
        Dim lines = IO.File.ReadAllLines(file)
        ' A number absent from the file gives index -1 and an IndexOutOfRangeException.
        Dim at = Array.FindIndex(lines, Function(l) l.StartsWith("1 " & number.ToString("00000")))
        Return {name, lines(at), lines(at + 1)}
    End Function

    <Fact>
    Public Sub DownloadLogsInQueriesAndLogsOutThroughTheBrowser()
        WriteSources()
        Dim form = StartForm1()
        form.Button6.PerformClick()
        Assert.Equal(String.Join(vbCrLf, recent), File.ReadAllText(FilePath("Tle.txt")).TrimEnd())
        ' 2226 is 1890 numbers with one set plus 168 multiples of 10 (not of 50) with two sets
        ' each; the 42 multiples of 50 are 40 days old and fall outside the 30-day query.
        Assert.Equal("ＴＬＥデータ件数  2226", form.Label7.Text)
        Assert.Equal(form.Label3.Text, "前回ダウロード日付け　" & Ini("YYMMDD", "DOWNLOAD"))
        Dim log = ReadLog()
        Assert.Contains("ダウロード処理　ＩＤセット SPACE_TRACK_ID user", log)
        Assert.Contains("ダウロード処理　ログイン", log)
        Assert.Contains("ダウロード処理　ＴＬＥ取得", log)
        Assert.Contains("ダウロード処理　ログアウト", log)
        Assert.Contains("実行ステージ　 16", log)
        Assert.DoesNotContain("実行ステージ　 17", log)
        Assert.False(dialogShown)
        form.Close()
    End Sub

    <Fact>
    Public Sub FullRunKeepsTheNewestSetOfEachListedSatelliteAndDeliversIt()
        WriteSources()
        Dim form = StartForm1()
        form.Button6.PerformClick()
        Dim tle = FilePath("Tle.txt"), amateur = FilePath("amateur.txt"), tleNew = FilePath("tle-new.txt")
        ' Tle.txt is ordered by number, then epoch, so for 10 this finds the older set, 5 days
        ' old.
        Dim selected = {SetOf(tle, 3, "MY SAT 3"), SetOf(tle, 10, "MY SAT 10"), SetOf(tle, 21, "MY SAT 21"), SetOf(tle, 33, "MY SAT 33"), SetOf(tle, 47, "MY SAT 47")}
        Assert.Equal(selected.SelectMany(Function(s) s), File.ReadAllLines(FilePath("BrilaVio.tle")))
        ' For the newest set of each listed satellite, 3 and 47 keep the catalog set. 10 takes
        ' amateur.txt (1 day against 2), 21 takes tle-new.txt (1 against 3), and 33 takes
        ' tle-new.txt (0.5 beats 1.5 and 3).
        Dim newest = {selected(0), SetOf(amateur, 10, "MY SAT 10"), SetOf(tleNew, 21, "MY SAT 21"), SetOf(tleNew, 33, "MY SAT 33"), selected(4)}
        Dim sendFile = FilePath("zenteto_solid.elm")
        Assert.Equal(newest.SelectMany(Function(s) s), File.ReadAllLines(sendFile))
        ' With AUTO_SEND=1 the same bytes must also reach the ZENTETO folder and the FTP root as
        ' solid.elm, the SVER_SEND_FILE that IniLines gives.
        Assert.Equal(File.ReadAllBytes(sendFile), File.ReadAllBytes(Path.Combine(zentetoDir, "zenteto_solid.elm")))
        Assert.Equal(File.ReadAllBytes(sendFile), File.ReadAllBytes(Path.Combine(servers.FtpDir, "solid.elm")))
        Assert.Equal(form.Label5.Text, "前回コピー日付け　" & Ini("YYMMDD", "UP_DATE"))
        Assert.NotEqual("ERROR", Ini("YYMMDD", "DOWNLOAD"))
        Assert.Equal("zenteto_solidのＴＬＥデータ件数  5", form.Label8.Text)
        Assert.False(dialogShown)
        form.Close()
    End Sub

    <Fact>
    Public Sub FullRunThatFailsSaysSoStopsAndKeepsTheTimerAndMenu()
        WriteSources()
        ' With a list line that holds only a key and no name, the run is expected to show a
        ' message box and stop before the copy, leaving the timer and the menu enabled.
        File.WriteAllLines(FilePath("BrilaVio.csv"), {CsvKey(3)})
        Dim form = StartForm1()
        form.Button6.PerformClick()
        Assert.True(dialogShown)
        Assert.False(File.Exists(Path.Combine(zentetoDir, "zenteto_solid.elm")))
        Assert.True(form.Timer1.Enabled)
        Assert.True(form.MenuStrip1.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub AutoRunRunsOnceADayFromItsTime()
        ' An EXECDATE1 in 2000 and a TIME of 00:00 make the automatic run due as soon as the form
        ' starts; it has up to 60 seconds to stamp today's date.
        WriteSources("[EXEC]", "TIME=00:00", "EXECDATE1=2000/01/01,00:00")
        Dim form = StartForm1()
        Dim today = DateTime.Now.ToString("yyyy/MM/dd")
        Assert.True(WaitFor(Function() Ini("EXECDATE1", "EXEC").StartsWith(today), 60))
        Assert.True(File.Exists(Path.Combine(zentetoDir, "zenteto_solid.elm")))
        form.Close()
        File.Delete(FilePath("Tle.txt"))
        form = StartForm1()
        ' WaitFor with a condition that never holds is a plain two-second pause, which gives the
        ' second start a chance to run again on the same day; Tle.txt must not reappear.
        WaitFor(Function() False, 2)
        Assert.False(File.Exists(FilePath("Tle.txt")))
        Assert.False(dialogShown)
        form.Close()
    End Sub

    <Fact>
    Public Sub FtpButtonUploadsTheSendFile()
        Fresh(servers.IniLines(zentetoDir, "0"))
        File.WriteAllLines(FilePath("zenteto_solid.elm"), ElementSet("MY SAT 3", 3, 1))
        Dim form = StartForm1()
        Assert.True(form.Button4.Visible)
        form.Button4.PerformClick()
        Assert.Equal(File.ReadAllBytes(FilePath("zenteto_solid.elm")), File.ReadAllBytes(Path.Combine(servers.FtpDir, "solid.elm")))
        Assert.Equal("ＦＴＰ完了", form.Label2.Text)
        Assert.False(dialogShown)
        form.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        dialogWatch.Dispose()
        servers.Dispose()
    End Sub
End Class
