''' <summary>The rules the full run's merges rest on, through the handlers of the buttons hidden at load.</summary>
Public Class MergeRulesTests
    ''' <summary>
    ''' These buttons are hidden at load, and PerformClick raises nothing on a hidden button, so the
    ''' private handler is called by name with the form as sender.
    ''' </summary>
    Private Shared Sub Press(ByVal form As brilavio.Form1, ByVal handler As String)
        GetType(brilavio.Form1).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(form, {form, EventArgs.Empty})
    End Sub

    ''' <summary>A set whose catalog field is not numeric (T0001), two sets of 5 and one of 7.</summary>
    Private Shared ReadOnly alpha As String() = ElementSet("0 ALPHA", 1, 2).Select(Function(l) l.Replace(" 00001", " T0001")).ToArray()
    Private Shared ReadOnly fiveOlder As String() = ElementSet("0 SAT 5", 5, 4), fiveNewer As String() = ElementSet("0 SAT 5", 5, 2)
    Private Shared ReadOnly seven As String() = ElementSet("0 SAT 7", 7, 2)

    Private Shared Sub WriteTle(ParamArray sets As String()())
        File.WriteAllLines(FilePath("Tle.txt"), sets.SelectMany(Function(s) s))
    End Sub

    <Fact>
    Public Sub SelectionTakesTheFirstSetOfEachListedKey()
        Fresh()
        WriteTle(alpha, fiveOlder, fiveNewer, seven)
        ' Alpha is listed under number 00000, so the expected file shows its non-numeric T0001 set
        ' matched as number 0. 5 gets fiveOlder, the first set written: the first set of a key
        ' wins, not the newest.
        File.WriteAllLines(FilePath("BrilaVio.csv"), {"00000" & Designator(1) & ",MY ALPHA", CsvKey(5) & ",MY FIVE"})
        Dim form = StartForm1()
        Press(form, "Button1_Click")
        Assert.Equal({"MY ALPHA", alpha(1), alpha(2), "MY FIVE", fiveOlder(1), fiveOlder(2)}, File.ReadAllLines(FilePath("BrilaVio.tle")))
        form.Close()
    End Sub

    <Fact>
    Public Sub ZentetoElmTakesNewerSetsAndKeepsTheRest()
        Fresh()
        WriteTle(fiveOlder, fiveNewer, seven)
        ' Against Tle.txt, FIVE at 6 days is older than both sets of 5, SEVEN at 1 day is newer
        ' than 7's set at 2 days, and 8 is absent. Only FIVE is replaced, by the first set of 5,
        ' and it keeps its ELM name.
        Dim fiveElm = ElementSet("FIVE", 5, 6), sevenElm = ElementSet("SEVEN", 7, 1), eightElm = ElementSet("EIGHT", 8, 1)
        File.WriteAllLines(FilePath("ZENTETO.ELM"), fiveElm.Concat(sevenElm).Concat(eightElm))
        Dim form = StartForm1()
        Press(form, "Button3_Click")
        Assert.Equal({"FIVE", fiveOlder(1), fiveOlder(2), "SEVEN", sevenElm(1), sevenElm(2), "EIGHT", eightElm(1), eightElm(2)},
                     File.ReadAllLines(FilePath("zenteto_new.elm")))
        form.Close()
    End Sub

    ''' <summary>
    ''' amateur.txt ends at 20, older than the listed set; tle-new.txt ends at 35, unlisted, after a
    ''' newer set of 30: the listed sets from 20 on are still merged or written as they stand.
    ''' </summary>
    <Fact>
    Public Sub UpdateKeepsListedSetsAfterTheDownloadedFileEnds()
        Fresh()
        ' Listed ages in days: 5 at 4, 10 at 3, 20 at 1, 30 at 3, 40 at 3.
        Dim listed = {ElementSet("MY SAT 5", 5, 4), ElementSet("MY SAT 10", 10, 3), ElementSet("MY SAT 20", 20, 1), ElementSet("MY SAT 30", 30, 3), ElementSet("MY SAT 40", 40, 3)}
        File.WriteAllLines(FilePath("BrilaVio.tle"), listed.SelectMany(Function(s) s))
        Dim amateur10 = ElementSet("AM 10", 10, 1)
        File.WriteAllLines(FilePath("amateur.txt"), {ElementSet("AM 3", 3, 1), amateur10, ElementSet("AM 20", 20, 2)}.SelectMany(Function(s) s))
        Dim new5 = ElementSet("NEW 5", 5, 0.5), new30 = ElementSet("NEW 30", 30, 1)
        File.WriteAllLines(FilePath("tle-new.txt"), {new5, new30, ElementSet("NEW 35", 35, 1)}.SelectMany(Function(s) s))
        Dim form = StartForm1()
        Press(form, "Button2_Click")
        Dim mine5 = {"MY SAT 5", new5(1), new5(2)}, mine10 = {"MY SAT 10", amateur10(1), amateur10(2)}, mine30 = {"MY SAT 30", new30(1), new30(2)}
        ' BrilaVio.mc1 takes only AM 10 (1 day against 3); AM 20 at 2 days loses to the listed set
        ' at 1 day, and AM 3 is unlisted.
        Assert.Equal({listed(0), mine10, listed(2), listed(3), listed(4)}.SelectMany(Function(s) s), File.ReadAllLines(FilePath("BrilaVio.mc1")))
        ' zenteto_solid.elm also takes NEW 5 and NEW 30 as newer, skips the unlisted NEW 35, keeps
        ' the listed names, and still writes 20 and 40 as they stand.
        Assert.Equal({mine5, mine10, listed(2), mine30, listed(4)}.SelectMany(Function(s) s), File.ReadAllLines(FilePath("zenteto_solid.elm")))
        form.Close()
    End Sub
End Class
