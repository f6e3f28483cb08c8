''' <summary>The rules that the main window's jobs rest on: grouping the log, filters, deviations, peaks and copy text.</summary>
Public Class ChartRulesTest
    Inherits TestKit

    ''' <summary>
    ''' DataValue takes each value and DataString its text, so a value of 1 gives "1".
    ''' </summary>
    Private Shared Function Points(ParamArray TimesAndValues() As Object) As List(Of Frm_Chart.ChartData)
        Dim Result As New List(Of Frm_Chart.ChartData)
        For i = 0 To TimesAndValues.Length - 1 Step 2
            Result.Add(New Frm_Chart.ChartData With {.DateString = TimesAndValues(i), .DatePoint = Date.Parse(TimesAndValues(i)), .DataValue = TimesAndValues(i + 1), .DataString = TimesAndValues(i + 1).ToString})
        Next
        Return Result
    End Function

    ''' <summary>Hourly points of one day from 00:00, with the given values.</summary>
    Private Shared Function Day_Points(ParamArray Values() As Single) As List(Of Frm_Chart.ChartData)
        Return Points(Values.SelectMany(Function(v, h) New Object() {#2/1/2025#.AddHours(h).ToString("yyyy-MM-dd HH:mm:ss"), v}).ToArray)
    End Function

    <Fact>
    Public Sub GroupDataTable_Takes3And5FieldRows_SkipsOtherTimes_AndRefusesOtherLayouts()
        ' Rows 1 and 5 give A, and row 2, with five fields, gives B. The date-only row 3 and the
        ' six-field row 4 are skipped.
        DataTable = {"2025-02-01 00:00:00|A|1", "2025-02-01 01:00:00|id|x|B|2", "2025-02-01|A|3", "2025-02-01 02:00:00|x|A|4|5|6", "2025-02-01 03:00:00|A|4"}.Select(Function(r) r.Split("|"c)).ToArray
        Assert.Equal("", Chart.Group_DataTable(60, 100, 15))
        Assert.Equal({"A", "B"}, VariableName)
        Assert.Equal({"1", "4"}, DataTableList(VariableListIndexDict("A")).Select(Function(r) r(2)))
        ' The five-field row is stored as time, name and value, and its two other fields are
        ' dropped.
        Assert.Equal({"2025-02-01 01:00:00", "B", "2"}, DataTableList(VariableListIndexDict("B"))(0))
        DataTable = {"header", "2025-02-01 00:00:00|1"}.Select(Function(r) r.Split("|"c)).ToArray
        Assert.Equal("Invalid data file", Chart.Group_DataTable(60, 100, 15))
        Chart.Show()
        ' Semicolons don't split fields, so the row is a single field; the error appears in a box
        ' captioned Error.
        Assert.Equal({"Error"}, Closing_Boxes(Sub() Assert.Equal("Invalid data file", Open_Log({"2025-02-01 00:00:00;A;1"}))))
        ' Three fields but no row with a whole time: no variable, so the file is invalid and the next one opens.
        Assert.Equal({"Error"}, Closing_Boxes(Sub() Assert.Equal("Invalid data file", Open_Log({"2025-02-01,A,1"}))))
        Assert.Equal("", Open_Log({"2025-02-01 00:00:00,A,1", "2025-02-01 01:00:00,A,2"}))
        Chart.Text_LogFileName.Text = IO.Path.Combine(Folder, "missing.csv")
        Assert.Equal("The log file not found", Chart.Refresh_Chart(, True))
    End Sub

    <Fact>
    Public Sub MedianFilter_TakesTheHoursAroundEachPoint_AndDropsWindowsOfFewerThan3()
        ' Hour 1 takes median(1, 9, 2) = 2, hour 2 takes median(9, 2, 8) = 8 and hour 3 takes
        ' median(2, 8, 3) = 3. Hours 0 and 4 reach only two points and are dropped.
        Dim Filtered = Chart.Apply_MedianFilter(Day_Points(1, 9, 2, 8, 3), 3)
        Assert.Equal({"2025-02-01 01:00:00", "2025-02-01 02:00:00", "2025-02-01 03:00:00"}, Filtered.Select(Function(p) p.DateString))
        Assert.Equal({2.0F, 8.0F, 3.0F}, Filtered.Select(Function(p) p.DataValue))
    End Sub

    <Fact>
    Public Sub Deviations_CutOffDropsPointsBeyondIt()
        Dim Raw = Day_Points(130, 25), Centre = Day_Points(20, 20)
        ' Raw minus centre gives 110 and 5; with False the cut-off of 100 isn't applied, and with
        ' True the 110 is dropped.
        Assert.Equal({110.0F, 5.0F}, Chart.Get_ListChartData_Deviation(Raw, Centre, False, 100).Select(Function(p) p.DataValue))
        Assert.Equal({5.0F}, Chart.Get_ListChartData_Deviation(Raw, Centre, True, 100).Select(Function(p) p.DataValue))
        ' The absolute values of -120 and -30 are 120 and 30, and the cut-off then drops the 120.
        Assert.Equal({30.0F}, Chart.Get_ListChartData_AbsDeviation(Day_Points(-120, -30), True, 100).Select(Function(p) p.DataValue))
        Assert.Equal({120.0F, 30.0F}, Chart.Get_ListChartData_AbsDeviation(Day_Points(-120, -30), False, 100).Select(Function(p) p.DataValue))
    End Sub

    <Fact>
    Public Sub DailyPeaks_PlateauGivesItsMiddle_BoundaryAndShortDaysGiveNone()
        ' A two-point plateau at 05:00 and 06:00 peaks midway, at 05:30.
        Dim Peaks = Chart.Find_DailyPeaks_Highest(Day_Points(0, 1, 2, 3, 4, 5, 5, 4, 3, 2, 1, 0, 1, 2, 1, 0), 14)
        Assert.Equal("2025-02-01 05:30:00", Peaks.Single.DateString)
        Assert.Equal(5.0F, Peaks.Single.DataValue)
        ' A 9 at 00:00 makes the day's highest point its first one, on the boundary, so no peak is
        ' given.
        Assert.Empty(Chart.Find_DailyPeaks_Highest(Day_Points(9, 1, 2, 3, 4, 5, 5, 4, 3, 2, 1, 0, 1, 2, 1, 0), 14))
        ' Thirteen points, fewer than the 14 passed, give no peak, while the 16-point days above
        ' do.
        Assert.Empty(Chart.Find_DailyPeaks_Highest(Day_Points(0, 1, 2, 3, 4, 5, 5, 4, 3, 2, 1, 0, 1), 14))
        ' A three-point trough plateau gives its middle point.
        Dim Troughs = Chart.Find_DailyPeaks_Lowest(Day_Points(5, 4, 3, 2, 1, 1, 1, 2, 3, 4, 5, 6, 5, 4, 5, 6), 14)
        Assert.Equal("2025-02-01 05:00:00", Troughs.Single.DateString)
    End Sub

    <Fact>
    Public Sub PeakToPeakAmplitude_UsesTheDaysLowestTrough_AndPeakTimeInHours()
        Dim Troughs = Points("2025-02-01 03:00:00", -1.0F, "2025-02-01 04:00:00", -2.5F, "2025-02-02 04:00:00", -3.0F)
        Dim Amplitude As List(Of Frm_Chart.ChartData) = Chart.Find_DailyPeakToPeakAmplitude(Troughs, Points("2025-02-01 17:15:45", 3.0F, "2025-02-03 17:00:00", 3.0F))
        ' The day's lowest trough, -2.5, is used: 3 - (-2.5) = 5.5. The remaining trough and peak
        ' share no day.
        Assert.Equal(5.5F, Amplitude.Single.DataValue)
        Assert.Equal("2025-02-01 12:00:00", Amplitude.Single.DateString)
        ' 17.25 is 17 + 15/60; the 45 seconds don't show in it.
        Assert.Equal(17.25F, Chart.Get_PeakOrTroughTimeHr(Points("2025-02-01 17:15:45", 3.0F)).Single.DataValue)
    End Sub

    <Fact>
    Public Sub CopyText_TwoSeriesSideBySideInTheRange_AndAnEmptyCurveIsNotSaved()
        ' The range keeps only series 1's 06:00 point, so both series fill one row.
        Dim Text = Chart.Get_ChartData_Double_ForCopy(Points("2025-02-01 00:00:00", 1, "2025-02-01 06:00:00", 2, "2025-02-02 00:00:00", 3), Points("2025-02-01 06:00:00", 9),
                                                      vbTab, True, #2/1/2025 6:00:00 AM#, #2/1/2025 11:00:00 PM#)
        ' The 06:00 point, at the range's start, has 0.00000 in Time (day); the header line ends
        ' with a tab, but data rows don't.
        Assert.Equal("[1] Date" & vbTab & "[1] Time (day)" & vbTab & "[1] Value" & vbTab & "[2] Date" & vbTab & "[2] Time (day)" & vbTab & "[2] Value" & vbTab & vbCrLf &
                     "2025-02-01 06:00:00" & vbTab & "0.00000" & vbTab & "2" & vbTab & "2025-02-01 06:00:00" & vbTab & "0.00000" & vbTab & "9" & vbCrLf, Text)
        Dim FileName As String = IO.Path.Combine(Folder, "empty.txt")
        ' An empty list returns a warning and writes no file.
        Assert.Equal("Warning : Chart data is empty", Chart.Save_ChartData(New List(Of Frm_Chart.ChartData), FileName, "txt", False))
        Assert.False(IO.File.Exists(FileName))
    End Sub
End Class
