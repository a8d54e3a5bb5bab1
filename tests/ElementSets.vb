''' <summary>Three-line element sets as the merges read them: name line, line 1, line 2.</summary>
Module ElementSets
    Public Function Designator(ByVal number As Integer) As String
        Return (number Mod 100).ToString("00") & (number Mod 1000).ToString("000") & "A"
    End Function

    ''' <summary>The key BrilaVio.csv lists a satellite under: number and designator.</summary>
    Public Function CsvKey(ByVal number As Integer) As String
        Return number.ToString("00000") & Designator(number)
    End Function

    Public Function ElementSet(ByVal name As String, ByVal number As Integer, ByVal daysAgo As Double) As String()
        Dim epoch = DateTime.UtcNow.AddDays(-daysAgo)
        Dim epochText = (epoch.Year Mod 100).ToString("00") &
                        (epoch.DayOfYear + epoch.TimeOfDay.TotalDays).ToString("000.00000000", Globalization.CultureInfo.InvariantCulture)
        Return {name, "1 " & number.ToString("00000") & "U " & Designator(number).PadRight(8) & " " & epochText & "  .00000000  00000-0  00000-0 0  9990",
                "2 " & number.ToString("00000") & "  51.6400 000.0000 0000000   0.0000   0.0000 15.50000000000000"}
    End Function

    ''' <summary>
    ''' The Space-Track catalog, written from the highest number down: 2100 objects, every 50th with
    ''' a set 40 days old only, every other 10th with two sets (the newer first), the rest with one.
    ''' recent gets what a query for the last 30 days answers, by number and then epoch.
    ''' </summary>
    Public Function Catalog(ByVal recent As List(Of String)) As List(Of String)
        Dim written As New List(Of String)
        For number = 1 To 2100
            Dim name = "0 SAT " & number
            If number Mod 50 = 0 Then
                written.InsertRange(0, ElementSet(name, number, 40))
            ElseIf number Mod 10 = 0 Then
                Dim older = ElementSet(name, number, 5), newer = ElementSet(name, number, 2)
                written.InsertRange(0, newer.Concat(older))
                recent.AddRange(older.Concat(newer))
            Else
                Dim one = ElementSet(name, number, 3)
                written.InsertRange(0, one)
                recent.AddRange(one)
            End If
        Next
        Return written
    End Function
End Module
