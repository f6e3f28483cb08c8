''' <summary>One test for each job of the main window (jobs 1 to 9).</summary>
Public Class ChartJobsTest
    Inherits TestKit

    ''' <summary>
    ''' Given as P10, P2, P100, which plain string order would sort P10, P100, P2. The expected P2,
    ''' P10, P100 shows that digits compare as numbers, and the first name in that order is the one
    ''' drawn.
    ''' </summary>
    <Fact>
    Public Sub OpenLog_ListsVariablesInNaturalOrder_AndDrawsTheFirst()
        ' 5 fields, tab separated: the name in field 4 and the value in field 5.
        Dim Rows = Hourly_Rows(3, "P10", "P2", "P100").Select(Function(r) r.Split(","c)).Select(Function(f) String.Join(vbTab, f(0), "id", "x", f(1), f(2)))
        Assert.Equal("", Open_Log(Rows))
        Assert.Equal({"P2", "P10", "P100"}, Chart.Combo_Variables.Items.Cast(Of Object).Select(Function(i) i.ToString))
        Assert.Equal("P2", Chart.Combo_Variables.Text)
        ' The expected values are the third comma field of P2's rows, so DataString keeps the
        ' file's three-decimal text.
        Assert.Equal(Hourly_Rows(3, "P10", "P2", "P100").Where(Function(r) r.Contains(",P2,")).Select(Function(r) r.Split(","c)(2)), Chart.Chart_CurrentData1.Select(Function(d) d.DataString))
        ' ChartTitle is private and read by reflection; it holds the drawn variable's name in
        ' brackets.
        Assert.Equal("[P2]", Private_Field(Chart, "ChartTitle"))
        ' A second log in the three-field layout replaces the first, and its one row gives one
        ' point.
        Assert.Equal("", Open_Log({"2025-02-01 00:00:00,A,1"}))
        Assert.Equal({"1"}, Chart.Chart_CurrentData1.Select(Function(d) d.DataString))
    End Sub

    <Fact>
    Public Sub PickVariable_WithTheDownAndUpButtons_RedrawsThatVariable()
        Open_Log(Hourly_Rows(3, "A", "B"))
        Chart.Cmd_VariableDown.PerformClick()
        Assert.Equal("B", Chart.Combo_Variables.Text)
        ' Over these three hours B reads 20.000, 21.592 and 22.423 while A stays below 13, so
        ' every point above 15 means B is drawn.
        Assert.True(Chart.Chart_CurrentData1.All(Function(d) d.DataValue > 15), "B's values are around 20")
        Assert.Equal("[B]", Private_Field(Chart, "ChartTitle"))
        Chart.Cmd_VariableUp.PerformClick()
        Assert.Equal("A", Chart.Combo_Variables.Text)
    End Sub

    <Fact>
    Public Sub TimeWindow_PeriodEndsAtTheLastRow_CustomDurationTakesWholeDays()
        Open_Log(Hourly_Rows(72, "A"))
        Chart.Combo_Period.SelectedItem = "0000:01:00 (1 hours)"
        ' The 72 rows end at 23:00 on 3 February; the one-hour period counts back from that row
        ' and keeps both ends.
        Assert.Equal({"2025-02-03 22:00:00", "2025-02-03 23:00:00"}, Chart.Chart_CurrentData1.Select(Function(d) d.DateString))
        Chart.Combo_Period.SelectedIndex = 0
        Assert.True(Chart.Date_PlotDate1.Visible)
        Chart.Date_PlotDate2.Value = #2/2/2025 10:00:00 AM#
        ' Both pickers hold 10:00, yet the window is all of 2 February: 24 points, 00:00 to 23:00.
        Chart.Date_PlotDate1.Value = #2/2/2025 10:00:00 AM#
        Chart.Cmd_RefreshNow.PerformClick()
        Assert.Equal(24, Chart.Chart_CurrentData1.Count)
        Assert.True(Chart.Chart_CurrentData1.All(Function(d) d.DatePoint.Date = #2/2/2025#))
    End Sub

    <Fact>
    Public Sub Views_RawMedianDeviationPeaksAndCentre_UnparsedFilterSizeTakesTheDefault()
        Open_Log(Hourly_Rows(96, "A"))
        Chart.Combo_Raw.SelectedIndex = 1
        Assert.Equal(Chart.Chart_Raw_Filtered.Count, Chart.Chart_CurrentData2.Count)
        Chart.Radio_Deviation.Checked = True
        Assert.Equal(Chart.Chart_Deviation_Filtered.Count, Chart.Chart_CurrentData1.Count)
        Assert.NotEmpty(Chart.Chart_PeakMarker)
        Assert.NotEmpty(Chart.Chart_TroughMarker)
        ' Text that is not a number becomes 25 when the centre curve is drawn.
        Chart.Text_CenterCurve_FilterSize.Text = "abc"
        Chart.Radio_CenterCurve.Checked = True
        Assert.Equal("25", Chart.Text_CenterCurve_FilterSize.Text)
        Assert.Equal(Chart.Chart_CenterCurve.Count, Chart.Chart_CurrentData2.Count)
        ' Unfiltered raw: peaks at 22:00 and at 01:00 the next day, with no trough between them, are one peak, the higher.
        Dim Spikes As New Dictionary(Of Integer, Integer) From {{10, -5}, {22, 5}, {25, 6}, {36, -5}}
        ' A is zero at every hour except hour 10 (-5), hour 22 (5), hour 25, that is 01:00 on 2
        ' February (6), and hour 36, that is 12:00 on 2 February (-5).
        Open_Log(Enumerable.Range(0, 48).Select(Function(h) #2/1/2025#.AddHours(h).ToString("yyyy-MM-dd HH:mm:ss") & ",A," & If(Spikes.ContainsKey(h), Spikes(h), 0)))
        Chart.Text_Raw_FilterSize.Text = "0"
        Chart.Radio_Deviation.Checked = True
        Assert.Equal({"2025-02-02 01:00:00"}, Chart.Chart_Deviation_PeakValue.Select(Function(p) p.DateString))
        ' The -5 hours, 10 and 36, are the troughs, on either side of the merged peak.
        Assert.Equal({"2025-02-01 10:00:00", "2025-02-02 12:00:00"}, Chart.Chart_Deviation_TroughValue.Select(Function(p) p.DateString))
        ' A lone early point has no centre value, and each other point is paired with the centre at its own time.
        Open_Log({"2025-01-29 00:00:00,A,100"}.Concat(Hourly_Rows(48, "A")))
        ' Comparing the two date lists checks two things at once: no extra row for 29 January, and
        ' no shift between the series.
        Assert.Equal(Chart.Chart_CenterCurve.Select(Function(c) c.DateString), Chart.Chart_Deviation.Select(Function(d) d.DateString))
        ' At 00:00 on 1 February Hourly_Rows gives exactly 10, because both sines are zero.
        Assert.Equal(10.0F - Chart.Chart_CenterCurve(0).DataValue, Chart.Chart_Deviation(0).DataValue)
    End Sub

    <Fact>
    Public Sub RefreshRereadsOnlyAChangedFile_ReloadAlways()
        Open_Log({"2025-02-01 00:00:00,A,1", "2025-02-01 01:00:00,A,2"})
        Dim FileName As String = Chart.Text_LogFileName.Text
        Dim Stamp As Date = IO.File.GetLastWriteTime(FileName)
        IO.File.WriteAllText(FileName, "2025-02-01 00:00:00,A,7" & vbLf & "2025-02-01 01:00:00,A,8")
        ' Restoring the old write time hides the rewrite from a refresh that compares stamps.
        IO.File.SetLastWriteTime(FileName, Stamp)
        Chart.Plot_Chart.Plot.SetAxisLimits(0, 1, 0, 1, 0, 0)
        Chart.Cmd_RefreshNow.PerformClick()
        Assert.Equal({"1", "2"}, Chart.Chart_CurrentData1.Select(Function(d) d.DataString))
        ' The X axis holds OLE Automation dates, and February 2025 is about 45,690.
        Assert.True(Chart.Plot_Chart.Plot.GetAxisLimits.XMin > 40000, "the zoom is reset to the data")
        Chart.Cmd_Reload.PerformClick()
        ' Reload rereads the file even though its stamp is unchanged.
        Assert.Equal({"7", "8"}, Chart.Chart_CurrentData1.Select(Function(d) d.DataString))
    End Sub

    <Fact>
    Public Sub CopyChart_CopiesThe24BitChartImage()
        Open_Log(Hourly_Rows(24, "A"))
        ' The copy reports with one message box captioned Copy, which Closing_Boxes' timer closes.
        Assert.Equal({"Copy"}, Closing_Boxes(Sub() Chart.Cmd_CopyChart.PerformClick()))
        ' Only the converted plot bitmap is checked here, not the clipboard.
        Using Image = Convert_ARGB_To_RGB_Bitmap(Chart.Plot_Chart.Plot.GetBitmap)
            Assert.Equal(Chart.Plot_Chart.Size, Image.Size)
            Assert.Equal(Imaging.PixelFormat.Format24bppRgb, Image.PixelFormat)
        End Using
    End Sub

    <Fact>
    Public Sub CopyData_CopiesThePointsInTheVisibleRangeAfterALeftDrag()
        Open_Log(Hourly_Rows(48, "A"))
        ' Dragging right by half the chart's width leaves the first part of the time span in view.
        Drag(MouseButtons.Left, New Point(100, 100), New Point(100 + Chart.Plot_Chart.Width \ 2, 100))
        Dim Limits = Chart.Plot_Chart.Plot.GetAxisLimits
        Closing_Boxes(Sub() Chart.Cmd_CopyData.PerformClick())
        ' Empty entries are dropped, so the final line break adds no row.
        Dim Lines = Clipboard.GetText.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal("Date" & vbTab & "Time (day)" & vbTab & "Value", Lines(0))
        ' The expected rows are the points whose OLE date lies within the X limits, both ends
        ' included.
        Dim Visible = Chart.Chart_CurrentData1.Where(Function(d) d.DatePoint.ToOADate >= Limits.XMin AndAlso d.DatePoint.ToOADate <= Limits.XMax).ToList
        ' Half of the 48 points would be 24; the range 10 to 30 leaves a tolerance around that.
        Assert.InRange(Visible.Count, 10, 30)
        Assert.Equal(Visible.Select(Function(d) d.DateString), Lines.Skip(1).Select(Function(l) l.Split(vbTab(0))(0)))
    End Sub

    <Fact>
    Public Sub RightDragZooms_AndAxesChangedResizesTheMarkers()
        Open_Log(Hourly_Rows(24 * 20, "A"))
        ' Plot1 is an Object read by reflection, so MarkerSize is late-bound; with 20 days shown
        ' it is 3.
        Dim Plot1 = Private_Field(Chart, "MyLastPlot1")
        Assert.Equal(3.0F, CSng(Plot1.MarkerSize))
        Dim Before = Chart.Plot_Chart.Plot.GetAxisLimits
        Drag(MouseButtons.Right, New Point(Chart.Plot_Chart.Width \ 2, 100), New Point(Chart.Plot_Chart.Width, 100))
        Dim After = Chart.Plot_Chart.Plot.GetAxisLimits
        Assert.True(After.XMax - After.XMin < (Before.XMax - Before.XMin) / 2, "a drag to the right zooms in")
        ' The same object, untouched by the test, now has larger markers, so the axes change alone
        ' resized them.
        Assert.True(Plot1.MarkerSize > 3, "fewer days shown give larger markers")
    End Sub

    <Fact>
    Public Sub Tools_OpensTheToolsWindow_ClosingOnlyHidesIt()
        Chart.Show()
        Chart.Cmd_Tools.PerformClick()
        Dim Window As Frm_Tools = Tools
        Assert.True(Window.Visible)
        ' Close leaves the form undisposed and still the default instance.
        Window.Close()
        Assert.False(Window.Visible)
        Assert.False(Window.IsDisposed)
        Assert.Same(Window, Tools)
    End Sub

    <Fact>
    Public Sub ClosingTheMainWindow_ClosesTheToolsWindowToo()
        ' On a thread of its own, whose windows and message queue the program's exit ends.
        Dim Closed As Boolean
        Dim Other As New Threading.Thread(Sub()
                                              Chart.Show()
                                              Chart.Cmd_Tools.PerformClick()
                                              Chart.Close()
                                              Closed = Not Tools.Visible
                                          End Sub)
        ' Windows Forms windows need a single-threaded apartment.
        Other.SetApartmentState(Threading.ApartmentState.STA)
        Other.Start()
        ' Closed is read only after Join, once the thread has finished.
        Other.Join()
        Assert.True(Closed)
    End Sub

    ''' <summary>Drags the mouse over the chart from one point to another.</summary>
    Private Sub Drag(Button As MouseButtons, FromPoint As Point, ToPoint As Point)
        ' The OnMouse methods are protected and are invoked by reflection, so the plot's handlers
        ' run without a real mouse.
        Mouse(Chart.Plot_Chart, "OnMouseDown", Button, FromPoint)
        Mouse(Chart.Plot_Chart, "OnMouseMove", Button, ToPoint)
        Mouse(Chart.Plot_Chart, "OnMouseUp", Button, ToPoint)
    End Sub
End Class
