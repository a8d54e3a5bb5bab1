''' <summary>
''' Drives the 衛星登録 form, opened from the main menu, and checks BrilaVio.csv, which it edits. Each
''' line of that file is a five-digit number and a designator, then a comma and a name.
''' WithSatelliteList hands WhenShown a callback before clicking the menu item; the callback runs a
''' test's steps, closes the form if it is still open, and any failure is rethrown once the click
''' returns. Steps that open a message box go through Answering, which arms the answer first.
''' </summary>
Public Class SatelliteListTests
    Private Shared Sub WriteCsv(ByVal ParamArray lines As String())
        ' Both helpers use code page 932, so the list is written and compared in one encoding;
        ' every line, the last included, ends in CRLF.
        File.WriteAllText(FilePath("BrilaVio.csv"), String.Join(vbCrLf, lines) & vbCrLf, Text.Encoding.GetEncoding(932))
    End Sub

    Private Shared Function ReadCsv() As String()
        Return File.ReadAllLines(FilePath("BrilaVio.csv"), Text.Encoding.GetEncoding(932))
    End Function

    ''' <summary>Opens 衛星登録 from the main menu and runs the steps while it is shown.</summary>
    Private Shared Sub WithSatelliteList(ByVal steps As Action(Of brilavio.tle_setup))
        Dim form = StartForm1()
        ' Starts as an error so that the test still fails after the click if the form never
        ' appears and the callback never runs.
        Dim failure As Exception = New Exception("衛星登録 did not open")
        WhenShown(Function(f) TypeOf f Is brilavio.tle_setup,
                  Sub(f)
                      ' An exception here would be raised inside the form's event handling, so it
                      ' is kept and rethrown after the click as the inner exception.
                      Try
                          failure = Nothing
                          steps(DirectCast(f, brilavio.tle_setup))
                      Catch ex As Exception
                          failure = ex
                      End Try
                      If f.Visible Then f.Close()
                  End Sub)
        form.衛星登録ToolStripMenuItem.PerformClick()
        form.Close()
        If failure IsNot Nothing Then Throw New Exception("while 衛星登録 was shown", failure)
    End Sub

    Private Shared Sub Add(ByVal setup As brilavio.tle_setup, ByVal number As String, ByVal designator As String, ByVal name As String)
        setup.TextBox1.Text = number
        setup.TextBox2.Text = designator
        setup.TextBox3.Text = name
        setup.Button1.PerformClick()
    End Sub

    ''' <summary>Runs the step while answering the message box that it opens.</summary>
    Private Shared Sub Answering(ByVal answer As DialogResult, ByVal stepThatAsks As Action)
        ' The answer is armed before the step because the message box blocks the step until it is
        ' answered.
        AnswerMessageBox(answer)
        stepThatAsks()
    End Sub

    <Fact>
    Public Sub RegisterWritesTheListInNumberDesignatorNameOrder()
        Fresh()
        WriteCsv("9999901001A,OLD", "2554498067A,ISS")
        WithSatelliteList(Sub(setup)
                              Assert.Equal(2, setup.DataGridView1.RowCount)
                              Add(setup, "25544", "98067A", "ISS B")
                              Add(setup, "10000", "02002B", "NEW")
                              ' The grid is sorted by name descending before saving, yet the file
                              ' must come out ascending by number, designator and name: 10000
                              ' before 25544 before 99999, and ISS before ISS B.
                              setup.DataGridView1.Sort(setup.DataGridView1.Columns(2), ComponentModel.ListSortDirection.Descending)
                              setup.Button4.PerformClick()
                          End Sub)
        Assert.Equal({"1000002002B,NEW", "2554498067A,ISS", "2554498067A,ISS B", "9999901001A,OLD"}, ReadCsv())
    End Sub

    <Fact>
    Public Sub AddRefusesEmptyFieldsAndExactDuplicates()
        Fresh()
        WriteCsv("2554498067A,ISS")
        WithSatelliteList(Sub(setup)
                              ' Each of the three empty fields, and then the exact duplicate of
                              ' ISS, is refused with a message box.
                              Answering(DialogResult.OK, Sub() Add(setup, "", "98067A", "ISS"))
                              Answering(DialogResult.OK, Sub() Add(setup, "25544", "", "ISS"))
                              Answering(DialogResult.OK, Sub() Add(setup, "25544", "98067A", ""))
                              Answering(DialogResult.OK, Sub() Add(setup, "25544", "98067A", "ISS"))
                              ' Trailing spaces are accepted; repeating the same spaced entry is
                              ' refused, which leaves ISS and NEW as the 2 rows.
                              Add(setup, "10000 ", "02002B ", "NEW ")
                              Answering(DialogResult.OK, Sub() Add(setup, "10000 ", "02002B ", "NEW "))
                              Assert.Equal(2, setup.DataGridView1.RowCount)
                              ' Yes is armed for the prompt that appears when WithSatelliteList
                              ' closes the form with the unsaved addition.
                              AnswerMessageBox(DialogResult.Yes)
                          End Sub)
    End Sub

    <Fact>
    Public Sub MergeWritesBothListsWithTheirCounts()
        Fresh()
        WriteCsv("0729207052A,NOAA", "2554498067A,ISS")
        File.WriteAllLines(FilePath("ZENTETO.ELM"), {
            "ISS", "1 25544U 98067A   26340.50000000  .00000000  00000-0  00000-0 0  9990", "2 25544  51.6400 000.0000 0000000   0.0000   0.0000 15.50000000000000",
            "AO-7", "1 07530U 74089B   26340.50000000  .00000000  00000-0  00000-0 0  9990", "2 07530 101.0000 000.0000 0000000   0.0000   0.0000 12.50000000000000"})
        WithSatelliteList(Sub(setup)
                              setup.Button5.PerformClick()
                              Assert.Equal(2, setup.DataGridView2.RowCount)
                              setup.Button6.PerformClick()
                              Assert.Equal(" 1      1      1", setup.Label5.Text)
                          End Sub)
        Assert.Equal({"0729207052A,NOAA", "0753074089B,AO-7", "2554498067A,ISS"}, ReadCsv())
    End Sub

    <Fact>
    Public Sub DeleteAsksAndClosingAsksWhileChangesAreUnsaved()
        Fresh()
        WriteCsv("0729207052A,NOAA", "2554498067A,ISS")
        WithSatelliteList(Sub(setup)
                              ' OnCellClick is protected, so it is called by reflection to raise
                              ' CellClick for row 0 as a real click would.
                              Dim onCellClick = GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                              ' Windows raises CellClick for a column header with row -1; Mono raises none.
                              GetType(brilavio.tle_setup).GetMethod("DataGridView1_CellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(setup, {setup.DataGridView1, New DataGridViewCellEventArgs(0, -1)})
                              ' After the header click no row is chosen, so Delete removes
                              ' nothing.
                              setup.Button2.PerformClick()
                              Assert.Equal(2, setup.DataGridView1.RowCount)
                              onCellClick.Invoke(setup.DataGridView1, {New DataGridViewCellEventArgs(0, 0)})
                              ' Yes to the delete prompt removes NOAA, leaving 25544 on top.
                              Answering(DialogResult.Yes, Sub() setup.Button2.PerformClick())
                              Assert.Equal(1, setup.DataGridView1.RowCount)
                              Assert.Equal("25544", setup.DataGridView1.Item(0, 0).Value)
                              ' No to the close prompt keeps the form open; Yes closes it without
                              ' saving, so the file keeps both lines.
                              Answering(DialogResult.No, Sub() setup.Button3.PerformClick())
                              Assert.True(setup.Visible)
                              Answering(DialogResult.Yes, Sub() setup.Button3.PerformClick())
                              Assert.False(setup.Visible)
                          End Sub)
        Assert.Equal({"0729207052A,NOAA", "2554498067A,ISS"}, ReadCsv())
    End Sub
End Class
