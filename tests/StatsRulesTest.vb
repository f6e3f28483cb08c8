''' <summary>The rules that the statistics rest on: one set of values, the daily table and its averaging.</summary>
Public Class StatsRulesTest
    Inherits TestKit

    <Fact>
    Public Sub StatsCore_AllStatisticsFrom3Values_FewerGiveMeanOnly_ConstantAndZeroMeanLeaveBlanks()
        Dim Stats = Tools.Compute_Stats_Core({2, 4, 4, 4, 5, 5, 7, 9})
        ' For 2, 4, 4, 4, 5, 5, 7, 9 the mean is 40/8 = 5. Squared deviations sum to 32, and 32/7
        ' gives stdev 2.13809. CV is 2.13809/5 = 0.42762, RMS is sqrt(232/8) = 5.38516, and the
        ' median is (4+5)/2 = 4.5.
        Assert.Equal({"8", "5.00000", "2.13809", "2.00000", "9.00000", "4.00000", "4.50000", "5.50000", "40.00000", "0.42762", "5.38516"},
                     {Stats.n, Stats.Mean, Stats.Stdev, Stats.Min, Stats.Max, Stats.PercentQ1, Stats.PercentQ2, Stats.PercentQ3, Stats.Sum, Stats.CV, Stats.RMS})
        Dim Two = Tools.Compute_Stats_Core({1, 2})
        ' Two values give n and the mean, and the stdev stays blank.
        Assert.Equal({"2", "1.50000", ""}, {Two.n, Two.Mean, Two.Stdev})
        Dim Constant = Tools.Compute_Stats_Core({4, 4, 4})
        ' A constant set has stdev 0, and its skewness and kurtosis are left blank.
        Assert.Equal({"0.00000", "", ""}, {Constant.Stdev, Constant.Skewness, Constant.Kurtosis})
        ' A mean of 0 leaves CV, which is stdev over mean, blank.
        Assert.Equal("", Tools.Compute_Stats_Core({-1, 0, 1}).CV)
        Assert.Equal("0", Tools.Compute_Stats_Core(Nothing).n)
    End Sub

    <Fact>
    Public Sub DailyTable_EveryDayOfTheFile_AndTheDateRangeWidened()
        Tools.FileDDBox_DailyStats.Add({Write_File("P_Raw.txt", {"2025-01-30 08:00:00" & vbTab & "1", "2025-01-30 09:00:00" & vbTab & "2", "2025-02-01 08:00:00" & vbTab & "6"})})
        ' Begin starts at Now and End at 1900, so the call can widen them to the data's first and
        ' last day.
        Dim BeginDate As Date = Now, EndDate As Date = #1/1/1900#
        Dim Table = Tools.Compute_DailyStats_InTable(BeginDate, EndDate)
        Assert.Equal({"File name", "P_Raw.txt", "P_Raw.txt", "P_Raw.txt", ""}, Table.Select(Function(l) l.Filename))
        ' 31 January has no rows yet still gets a line with n 0, and a blank line ends the file's
        ' block.
        Assert.Equal({"n", "2", "0", "1", ""}, Table.Select(Function(l) l.n))
        Assert.Equal({"Day", "30", "31", "01", ""}, Table.Select(Function(l) l.Day))
        Assert.Equal({#1/30/2025#, #2/1/2025#}, {BeginDate, EndDate})
    End Sub

    <Fact>
    Public Sub AveragedTable_WindowStaysInsideEachFile()
        Tools.FileDDBox_DailyStats.Add({Write_File("P_Raw.txt", {"2025-01-30 08:00:00" & vbTab & "1", "2025-01-30 09:00:00" & vbTab & "3", "2025-01-31 08:00:00" & vbTab & "5", "2025-01-31 09:00:00" & vbTab & "7"}),
                                        Write_File("Q_Raw.txt", {"2025-01-31 08:00:00" & vbTab & "100", "2025-01-31 09:00:00" & vbTab & "102", "2025-02-01 08:00:00" & vbTab & "200", "2025-02-01 09:00:00" & vbTab & "202"})})
        Dim BeginDate As Date = Now, EndDate As Date = #1/1/1900#
        Dim Table = Tools.Compute_DailyStats_InTable(BeginDate, EndDate)
        ' P's daily means are 2 and 6, which average 4, and Q's are 101 and 201, which average
        ' 151. Q's 31 January doesn't reach P's days.
        Dim Averaged = Tools.Compute_DailyStatsAveraged_InTable(Table, 3, True, BeginDate, EndDate)
        ' Each day averages the daily means of itself and its neighbours in the same file only.
        Assert.Equal({"Mean", "4.00000", "4.00000", "", "151.00000", "151.00000", ""}, Averaged.Select(Function(l) l.Mean))
        Assert.Equal({"n", "2", "2", "", "2", "2", ""}, Averaged.Select(Function(l) l.n))
    End Sub
End Class
