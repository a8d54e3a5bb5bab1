''' <summary>The rules the full run's merges rest on, through the handlers of the buttons hidden at load.</summary>
Public Class MergeRulesTests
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
        File.WriteAllLines(FilePath("BrilaVio.CSV"), {"00000" & Designator(1) & ",MY ALPHA", CsvKey(5) & ",MY FIVE"})
        Dim form = StartForm1()
        Press(form, "Button1_Click")
        Assert.Equal({"MY ALPHA", alpha(1), alpha(2), "MY FIVE", fiveOlder(1), fiveOlder(2)}, File.ReadAllLines(FilePath("BrilaVio.tle")))
        form.Close()
    End Sub

    <Fact>
    Public Sub ZentetoElmTakesNewerSetsAndKeepsTheRest()
        Fresh()
        WriteTle(fiveOlder, fiveNewer, seven)
        Dim fiveElm = ElementSet("FIVE", 5, 6), sevenElm = ElementSet("SEVEN", 7, 1), eightElm = ElementSet("EIGHT", 8, 1)
        File.WriteAllLines(FilePath("ZENTETO.ELM"), fiveElm.Concat(sevenElm).Concat(eightElm))
        Dim form = StartForm1()
        Press(form, "Button3_Click")
        Assert.Equal({"FIVE", fiveOlder(1), fiveOlder(2), "SEVEN", sevenElm(1), sevenElm(2), "EIGHT", eightElm(1), eightElm(2)},
                     File.ReadAllLines(FilePath("zenteto_new.elm")))
        form.Close()
    End Sub
End Class
