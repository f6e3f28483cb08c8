Option Compare Text

Public Class Frm_Chart


    ''' <summary>
    ''' One chart point. DateString and DataString keep the text as read or formatted and are what
    ''' copy and save write out; DatePoint and DataValue are used for plotting and arithmetic.
    ''' </summary>
    Public Structure ChartData
        Public DateString As String   'The string representing the DatePoint
        Public DatePoint As DateTime  'The time of the data point
        Public DataString As String   'The string representing the DataValue
        Public DataValue As Single    'The value of the variable
    End Structure
    ''' <summary>
    ''' While True, Refresh_Chart returns at once. Frm_Chart_Load and Refresh_Chart set it so the
    ''' change events they trigger do not redraw.
    ''' </summary>
    Public DoNotUpdate As Boolean = False
    ''' <summary>
    ''' When True, Refresh_Chart does not restore LastVariable.
    ''' </summary>
    Public IsBatchProcessing As Boolean = False
    ''' <summary>
    ''' Name of the last variable picked; Refresh_Chart reselects it after the list is rebuilt.
    ''' </summary>
    Public LastVariable As String
    ''' <summary>
    ''' Line series from the last DrawChart, or Nothing when that series was not drawn.
    ''' Refresh_Chart and the AxesChanged handler read them.
    ''' </summary>
    Private MyLastPlot1 As ScottPlot.Plottable.ScatterPlot
    Private MyLastPlot2 As ScottPlot.Plottable.ScatterPlot
    Private MyLastPlotMarker As ScottPlot.Plottable.ScatterPlot
    Private CrossHairMark As ScottPlot.Plottable.Crosshair
    Private TextOnChart As ScottPlot.Plottable.Text
    Private HighLightPoint As ScottPlot.Plottable.MarkerPlot
    Private WindowTitle As String
    Private ChartTitle As String
    Private ReadOnly ScatterDotSize As Integer = 5
    Private ReadOnly ScatterLineWidth As Integer = 1
    Public Chart_RawData As New List(Of ChartData)             'The list to store chart data
    Public Chart_Raw_Filtered As New List(Of ChartData)       'The list to store filtered chart data
    Public Chart_CenterCurve As New List(Of ChartData)         'The list to store the center curve
    Public Chart_Deviation As New List(Of ChartData)           'The list to store deviation chart data
    Public Chart_Deviation_Filtered As New List(Of ChartData)  'The list to store filtered deviation chart data
    Public Chart_AbsDeviation As New List(Of ChartData)                                  'The list to store absolute deviation chart data
    Public Chart_AbsDeviation_Filtered As New List(Of ChartData)                         'The list to store filtered absolute deviation chart data
    Public Chart_Deviation_PeakValue As New List(Of ChartData)                           'The list to store deviation peak chart data
    Public Chart_Deviation_PeakTimeHr As New List(Of ChartData)                          'The list to store deviation peak time chart data (hr)
    Public Chart_Deviation_TroughValue As New List(Of ChartData)                         'The list to store deviation trough chart data
    Public Chart_Deviation_TroughTimeHr As New List(Of ChartData)                        'The list to store deviation trough time chart data (hr)
    Public Chart_Deviation_PeakToPeakAmplitude As New List(Of ChartData)
    ''' <summary>
    ''' What Copy Data exports, set for the view being shown; Chart_CurrentData2 stays empty for
    ''' single-series views.
    ''' </summary>
    Public Chart_CurrentData1 As New List(Of ChartData)       'The list to store chart data for temporarily plotting
    Public Chart_CurrentData2 As New List(Of ChartData)       'The list to store chart data for temporarily plotting
    Public Chart_TroughMarker As New List(Of ChartData)        'The list to store trough marker chart data for temporarily plotting
    Public Chart_PeakMarker As New List(Of ChartData)        'The list to store temporarily peak marker chart data for plotting

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub Me_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Closing this form ends the whole application, including any other open form.
        If AllowFormCloseToEnd Then Exit Sub
        AllowFormCloseToEnd = True
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Items use a fixed DDDD:HH:MM prefix that SelectAndDrawChart reads by character position, and
    ''' index 0 switches to the date pickers. Changing the text layout or the item order changes
    ''' what is plotted.
    ''' </summary>
    Public Sub Generate_Combo_Period(ByVal Source_Combo_Period As ComboBox)
        With Source_Combo_Period.Items
            .Clear()
            .Add("Custom duration")
            .Add("0000:00:01 (1 min)")
            .Add("0000:00:02 (2 min)")
            .Add("0000:00:03 (3 min)")
            .Add("0000:00:04 (4 min)")
            .Add("0000:00:05 (5 min)")
            .Add("0000:00:10 (10 min)")
            .Add("0000:00:20 (20 min)")
            .Add("0000:00:30 (30 min)")
            .Add("0000:01:00 (1 hours)")
            .Add("0000:02:00 (2 hours)")
            .Add("0000:03:00 (3 hours)")
            .Add("0000:04:00 (4 hours)")
            .Add("0000:05:00 (5 hours)")
            .Add("0000:06:00 (6 hours)")
            .Add("0000:12:00 (12 hours)")
            .Add("0001:00:00 (1 day)")
            .Add("0002:00:00 (2 day)")
            .Add("0003:00:00 (3 day)")
            .Add("0004:00:00 (4 day)")
            .Add("0005:00:00 (5 day)")
            .Add("0007:00:00 (1 week)")
            .Add("0014:00:00 (2 weeks)")
            .Add("0030:00:00 (1 month)")
            .Add("0060:00:00 (2 months)")
            .Add("0090:00:00 (3 months)")
            .Add("0120:00:00 (4 months)")
            .Add("0180:00:00 (6 months)")
            .Add("0365:00:00 (1 year)")
            .Add("0730:00:00 (2 year)")
            .Add("1095:00:00 (3 year)")
            .Add("1460:00:00 (4 year)")
            .Add("1825:00:00 (5 year)")
            .Add("3650:00:00 (10 year)")
        End With
        ' Index 31 is 1460:00:00 (4 year).
        Source_Combo_Period.SelectedIndex = 31
    End Sub

    Private Sub Frm_Chart_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Rounded up, so 8 processors give 12 and 5 give 8.
        ParallelCount = Math.Ceiling(Environment.ProcessorCount * 0.75 * 2)
        ' Held True so the SelectedIndex and date changes below do not start Refresh_Chart before
        ' a file is open.
        DoNotUpdate = True
        ' The end date is today at 23:59:59; setting it also raises its ValueChanged handler.
        Date_PlotDate2.Value = New DateTime(Now.Year, Now.Month, Now.Day, 23, 59, 59)
        Date_PlotDate1.MaxDate = Date_PlotDate2.Value
        Generate_Combo_Period(Combo_Period)
        Timer_ChartRefresh.Enabled = False
        ' 10 seconds. The timer starts disabled; when enabled, each tick calls Refresh_Chart,
        ' which rereads only a changed file.
        Timer_ChartRefresh.Interval = 10000
        Combo_Raw.SelectedIndex = 0
        Combo_CenterCurve.SelectedIndex = 0
        ' Deviation and Absolute start on Median (hr), while Raw and Center start on their first
        ' item.
        Combo_Deviation.SelectedIndex = 1
        Combo_AbsDeviation.SelectedIndex = 1
        Combo_Variables.ForeColor = Color.White
        Combo_Variables.BackColor = Color.Blue
        DoNotUpdate = False
        With Plot_Chart.Configuration
            .Quality = ScottPlot.Control.QualityMode.Low
            .DoubleClickBenchmark = False
            .Zoom = True
            .ScrollWheelZoom = True
            .MiddleClickDragZoom = True
        End With
    End Sub
    ''' <summary>
    ''' Builds the stages in order: raw, filtered raw, centre curve, deviation, filtered deviation,
    ''' daily peaks and troughs, then absolute deviation. Each view draws and returns as soon as its
    ''' stage is ready, so later stages are computed only for later views. With
    ''' IsCollectAllChartData every stage runs and nothing is drawn.
    ''' </summary>
    Public Sub SelectAndDrawChart(Optional ByVal IsCollectAllChartData As Boolean = False, Optional ByVal IsKeepAxes As Boolean = False)

        ' Used as a count of points, both for the whole series and for each single day.
        Dim MinimumNumPointsForPeakSearch As Integer = 14   ' The minimum number of data points for searching a peak

        ' Clearing matters for the lists a view does not rebuild, such as Chart_CurrentData2,
        ' which must stay empty for single-series views so Copy Data writes one dataset.
        Chart_RawData.Clear()
        Chart_Raw_Filtered.Clear()
        Chart_CenterCurve.Clear()
        Chart_Deviation.Clear()
        Chart_Deviation_Filtered.Clear()
        Chart_AbsDeviation.Clear()
        Chart_AbsDeviation_Filtered.Clear()
        Chart_Deviation_PeakValue.Clear()
        Chart_Deviation_TroughValue.Clear()
        Chart_Deviation_PeakToPeakAmplitude.Clear()
        Chart_CurrentData1.Clear()
        Chart_CurrentData2.Clear()
        Chart_TroughMarker.Clear()
        Chart_PeakMarker.Clear()

        '======= Get the raw data =======
        If Date_PlotDate1.Visible Then
            ' The date range overload never returns Nothing, so no check is needed here.
            Chart_RawData = Get_ListChartData_Raw(Date_PlotDate1.Value, Date_PlotDate2.Value)
        Else
            ' Mid is 1-based: "0030:00:00 (1 month)" gives 30 days, 0 hours and 0 minutes. Val
            ' ignores the text after the digits.
            Dim MyPeriod_Day As Integer = Val(Mid(Combo_Period.Text, 1, 4))
            Dim MyPeriod_Hour As Integer = Val(Mid(Combo_Period.Text, 6, 2))
            Dim MyPeriod_Min As Integer = Val(Mid(Combo_Period.Text, 9, 2))
            Chart_RawData = Get_ListChartData_Raw(MyPeriod_Day, MyPeriod_Hour, MyPeriod_Min)
            If Chart_RawData Is Nothing Then Exit Sub
        End If

        '======== Get filtered raw data ======
        If Val(Text_Raw_FilterSize.Text) >= 3 Then
            'Apply median filter to the chart data
            Chart_Raw_Filtered = Apply_MedianFilter(Chart_RawData, Val(Text_Raw_FilterSize.Text))
        Else
            'Just assign the variable value as is
            Chart_Raw_Filtered = Copy_ListChartData(Chart_RawData)
        End If

        ' With IsCollectAllChartData the view checks are skipped so the later stages still run.
        If Not IsCollectAllChartData Then
            If Radio_Raw.Checked Then
                Select Case Combo_Raw.SelectedIndex
                    Case 0
                        Chart_CurrentData1 = Copy_ListChartData(Chart_RawData)
                        DrawChart(Plot_Chart, MyLastPlot1, MyLastPlot2, MyLastPlotMarker, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CrossHairMark, HighLightPoint, TextOnChart, Chart_RawData, Nothing, Nothing, Nothing, IsKeepAxes)
                    Case 1
                        Chart_CurrentData1 = Copy_ListChartData(Chart_RawData)
                        Chart_CurrentData2 = Copy_ListChartData(Chart_Raw_Filtered)
                        DrawChart(Plot_Chart, MyLastPlot1, MyLastPlot2, MyLastPlotMarker, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CrossHairMark, HighLightPoint, TextOnChart, Chart_RawData, Chart_Raw_Filtered, Nothing, Nothing, IsKeepAxes)
                End Select
                ' The Raw view stops here; the centre curve and later stages are not computed.
                Exit Sub
            End If
        End If

        '======= Get the center curve =======
        If CInt(Text_CenterCurve_FilterSize.Text) >= 3 Then
            If Combo_CenterCurve.SelectedIndex = 0 Then
                'Apply median filter to the chart data
                Chart_CenterCurve = Apply_MedianFilter(Chart_Raw_Filtered, CInt(Text_CenterCurve_FilterSize.Text))
            Else
                Chart_CenterCurve = Apply_MedianFilter(Chart_Raw_Filtered, CInt(Text_CenterCurve_FilterSize.Text))
            End If
        Else
            'Just assign the variable value as is
            Chart_CenterCurve = Copy_ListChartData(Chart_Raw_Filtered)
        End If

        If Not IsCollectAllChartData Then
            If Radio_CenterCurve.Checked Then
                Chart_CurrentData1 = Copy_ListChartData(Chart_Raw_Filtered)
                Chart_CurrentData2 = Copy_ListChartData(Chart_CenterCurve)
                ' The centre curve is drawn over the filtered raw data, not over the raw data.
                DrawChart(Plot_Chart, MyLastPlot1, MyLastPlot2, MyLastPlotMarker, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CrossHairMark, HighLightPoint, TextOnChart, Chart_Raw_Filtered, Chart_CenterCurve, Nothing, Nothing, IsKeepAxes)
                Exit Sub
            End If
        End If

        '======= Get the deviation chart data =======
        Chart_Deviation = Get_ListChartData_Deviation(Chart_Raw_Filtered, Chart_CenterCurve, Check_DeviationCutOff.Checked, Val(Text_DeviationCutOff.Text))

        '======== Get filtered Deviation chart data ======
        If Val(Text_Deviation_FilterSize.Text) >= 3 Then
            'Apply median filter to the chart data
            Chart_Deviation_Filtered = Apply_MedianFilter(Chart_Deviation, Val(Text_Deviation_FilterSize.Text))
        Else
            'Just assign the variable value as is
            Chart_Deviation_Filtered = Copy_ListChartData(Chart_Deviation)
        End If

        '======= Find the peaks of each day ====
        Dim MyPeakHighest As List(Of ChartData) = Find_DailyPeaks_Highest(Chart_Deviation_Filtered, MinimumNumPointsForPeakSearch)
        Dim MyPeakLowest As List(Of ChartData) = Find_DailyPeaks_Lowest(Chart_Deviation_Filtered, MinimumNumPointsForPeakSearch)
        Remove_DuplicateHighestLowestPeaks(MyPeakHighest, MyPeakLowest, Chart_Deviation_PeakValue, Chart_Deviation_TroughValue, 10)

        '======= Get time (hr) of the peaks and the troughs =====
        Chart_Deviation_TroughTimeHr = Get_PeakOrTroughTimeHr(Chart_Deviation_TroughValue)
        Chart_Deviation_PeakTimeHr = Get_PeakOrTroughTimeHr(Chart_Deviation_PeakValue)

        '======= Find the daily peak-to-peak amplitude =====
        Chart_Deviation_PeakToPeakAmplitude = Find_DailyPeakToPeakAmplitude(Chart_Deviation_TroughValue, Chart_Deviation_PeakValue)

        If Not IsCollectAllChartData Then
            If Radio_Deviation.Checked Then
                Select Case Combo_Deviation.SelectedIndex
                    Case 0
                        Chart_CurrentData1 = Copy_ListChartData(Chart_Deviation)
                        DrawChart(Plot_Chart, MyLastPlot1, MyLastPlot2, MyLastPlotMarker, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CrossHairMark, HighLightPoint, TextOnChart, Chart_Deviation, Nothing, Nothing, Nothing, IsKeepAxes)
                    Case 1
                        ' With Peaks on, the filtered deviation is drawn with peak and trough
                        ' markers. With Peaks off, the raw deviation is drawn with the filtered
                        ' deviation over it.
                        If Check_DeviationPeaks.Checked Then
                            Chart_CurrentData1 = Copy_ListChartData(Chart_Deviation_Filtered)
                            Chart_TroughMarker = Copy_ListChartData(Chart_Deviation_TroughValue)
                            Chart_PeakMarker = Copy_ListChartData(Chart_Deviation_PeakValue)
                            DrawChart(Plot_Chart, MyLastPlot1, MyLastPlot2, MyLastPlotMarker, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CrossHairMark, HighLightPoint, TextOnChart, Chart_Deviation_Filtered, Nothing, Chart_Deviation_PeakValue, Chart_Deviation_TroughValue, IsKeepAxes)
                        Else
                            Chart_CurrentData1 = Copy_ListChartData(Chart_Deviation)
                            Chart_CurrentData2 = Copy_ListChartData(Chart_Deviation_Filtered)
                            DrawChart(Plot_Chart, MyLastPlot1, MyLastPlot2, MyLastPlotMarker, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CrossHairMark, HighLightPoint, TextOnChart, Chart_Deviation, Chart_Deviation_Filtered, Nothing, Nothing, IsKeepAxes)
                        End If
                End Select
                Exit Sub
            End If
        End If

        '======= Get the absolute deviation chart data =======
        Chart_AbsDeviation = Get_ListChartData_AbsDeviation(Chart_Deviation_Filtered, Check_AbsDeviationCutOff.Checked, Val(Text_AbsDeviationCutOff.Text))

        '======== Get filtered Absolute Deviation chart data ======
        If Val(Text_AbsDeviation_FilterSize.Text) >= 3 Then
            'Apply median filter to the chart data
            Chart_AbsDeviation_Filtered = Apply_MedianFilter(Chart_AbsDeviation, Val(Text_AbsDeviation_FilterSize.Text))
        Else
            'Just assign the variable value as is
            Chart_AbsDeviation_Filtered = Copy_ListChartData(Chart_AbsDeviation)
        End If

        '======= Find the peaks of each day ====
        Dim MyAbsPeakHighest As List(Of ChartData) = Find_DailyPeaks_Highest(Chart_AbsDeviation_Filtered, MinimumNumPointsForPeakSearch)

        '======= Plot the charts =======
        If Not IsCollectAllChartData Then
            If Radio_AbsDeviation.Checked Then
                Select Case Combo_AbsDeviation.SelectedIndex
                    Case 0
                        Chart_CurrentData1 = Copy_ListChartData(Chart_AbsDeviation)
                        DrawChart(Plot_Chart, MyLastPlot1, MyLastPlot2, MyLastPlotMarker, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CrossHairMark, HighLightPoint, TextOnChart, Chart_AbsDeviation, Nothing, Nothing, Nothing, IsKeepAxes)
                    Case 1
                        Chart_CurrentData1 = Copy_ListChartData(Chart_AbsDeviation)
                        Chart_CurrentData2 = Copy_ListChartData(Chart_AbsDeviation_Filtered)
                        DrawChart(Plot_Chart, MyLastPlot1, MyLastPlot2, MyLastPlotMarker, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, CrossHairMark, HighLightPoint, TextOnChart, Chart_AbsDeviation, Chart_AbsDeviation_Filtered, Nothing, Nothing, IsKeepAxes)
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns a new list with the same elements. ChartData is a structure, so the items are copied
    ''' by value and later changes to either list leave the other alone.
    ''' </summary>
    Public Function Copy_ListChartData(ByRef Source_ListChartData As List(Of ChartData)) As List(Of ChartData)
        Dim Returned_ListChartData As New List(Of ChartData)
        Returned_ListChartData.AddRange(Source_ListChartData)
        Return Returned_ListChartData
    End Function

    Public Function Find_DailyPeaks_Highest(ByRef Source_ListChartData As List(Of ChartData), ByVal Minimum_DataCount As Integer) As List(Of ChartData)
        ' Returns an empty list when the whole series has fewer points than Minimum_DataCount; the
        ' same count is also the least number of points a single day needs.
        If Source_ListChartData.Count < Minimum_DataCount Then Return New List(Of ChartData)

        Dim MyDayOfMonth As Integer
        Dim MyPeakPointValue As Single
        Dim MyPeakPointValueMinIndex As Single
        Dim MyPeakPointValueMaxIndex As Single
        Dim IndexStart As Integer
        Dim IndexEnd As Integer
        Dim MyPeakPoint As ChartData
        Dim MyPeakList As New List(Of ChartData)

        '======= Find the peaks of each day ====
        IndexStart = 0
        ' Days are split on DatePoint.Day alone, as runs of consecutive points with the same day
        ' of month. Two runs from different months with the same day number merge when they sit
        ' next to each other in the list.
        Do
            MyDayOfMonth = Source_ListChartData(IndexStart).DatePoint.Day            'Retrieve the day of the month
            IndexEnd = Source_ListChartData.Count - 1                                'Retrieve the ending datapoint of that day
            For i = IndexStart + 1 To Source_ListChartData.Count - 1
                If MyDayOfMonth <> Source_ListChartData(i).DatePoint.Day Then
                    IndexEnd = i - 1
                    Exit For
                End If
            Next
            ' A one-point day gives no peak; at the last point the search ends.
            If IndexStart = IndexEnd Then
                If IndexStart = Source_ListChartData.Count - 1 Then Exit Do
                IndexStart += 1
                Continue Do
            End If

            'Skip further processing if the number of data point is below a level
            If IndexEnd - IndexStart + 1 < Minimum_DataCount Then
                IndexStart += 1
                Continue Do
            End If

            'Find the minimum and maximum index of the peak
            MyPeakPointValue = -1.0E+10F
            ' MinIndex keeps the first position of the highest value and MaxIndex the last
            ' position holding that same value, even if lower values lie between them. Both are
            ' kept as Single and converted back with CInt.
            For j = IndexStart To IndexEnd
                If MyPeakPointValue < Source_ListChartData(j).DataValue Then   'Found a new peak
                    MyPeakPointValue = Source_ListChartData(j).DataValue
                    MyPeakPointValueMinIndex = j
                    MyPeakPointValueMaxIndex = j
                ElseIf MyPeakPointValue = Source_ListChartData(j).DataValue Then
                    MyPeakPointValueMaxIndex = j
                End If
            Next

            'Find the peak point and set MyPeakPoint
            MyPeakPoint = Nothing
            ' An even number of positions from MinIndex to MaxIndex puts the peak between two
            ' points. Indexes 10 to 11 give IndexPeak 10 and the mean of points 10 and 11 in both
            ' value and time, so points at 16:00 and 17:00 give 16:30. An odd number, such as 10
            ' to 12, gives the middle point 11 as it is.
            If ((MyPeakPointValueMaxIndex - MyPeakPointValueMinIndex) + 1) Mod 2 = 0 Then 'Check whether the peak is a data plateu
                Dim IndexPeak As Integer = CInt(Math.Floor((MyPeakPointValueMinIndex + MyPeakPointValueMaxIndex) / 2))   'The peak time should be midway between points (e.g. 16:30  
                MyPeakPoint.DataValue = (Source_ListChartData(IndexPeak).DataValue + Source_ListChartData(IndexPeak + 1).DataValue) / 2   'Interpolate the value between the two adjacent points
                MyPeakPoint.DatePoint = DateTime.FromOADate((Source_ListChartData(IndexPeak).DatePoint.ToOADate + Source_ListChartData(IndexPeak + 1).DatePoint.ToOADate) / 2) 'Interpolate the date between the two adjacent points
                MyPeakPoint.DataString = Format(MyPeakPoint.DataValue, "0.####")
                MyPeakPoint.DateString = MyPeakPoint.DatePoint.ToString("yyyy-MM-dd HH:mm:ss")
            Else                                        'The peak point is not a data plateu and is on the time point: Use the data of the original point
                Dim IndexPeak As Integer = CInt(Math.Round((MyPeakPointValueMinIndex + MyPeakPointValueMaxIndex) / 2))
                MyPeakPoint.DataString = Source_ListChartData(IndexPeak).DataString
                MyPeakPoint.DataValue = Source_ListChartData(IndexPeak).DataValue
                MyPeakPoint.DatePoint = Source_ListChartData(IndexPeak).DatePoint
                MyPeakPoint.DateString = Source_ListChartData(IndexPeak).DateString
            End If

            'Save the peak point if the peak is not on the boundary
            If MyPeakPointValueMinIndex > 0 AndAlso MyPeakPointValueMaxIndex < Source_ListChartData.Count - 1 Then  'If the subject peak is not on the first and the last data points
                'Ensure that the peak is a local maximum (i.e. the data points before and after are lower than the peak point)
                If (Source_ListChartData(CInt(MyPeakPointValueMinIndex - 1)).DataValue < Source_ListChartData(CInt(MyPeakPointValueMinIndex)).DataValue) AndAlso (Source_ListChartData(CInt(MyPeakPointValueMaxIndex)).DataValue > Source_ListChartData(CInt(MyPeakPointValueMaxIndex + 1)).DataValue) Then
                    'Save the peak point in MyPeakList
                    MyPeakList.Add(MyPeakPoint)
                End If
            End If

            If IndexEnd = Source_ListChartData.Count - 1 Then Exit Do   'Reached the last data point of the chart
            IndexStart = IndexEnd + 1
        Loop
        Return MyPeakList
    End Function
    ''' <summary>
    ''' Mirror of Find_DailyPeaks_Highest for the lowest value of each day: the seed is +1.0E+10,
    ''' and a trough needs strictly higher neighbours on both sides. Day splitting, plateau handling
    ''' and skipping follow the same rules.
    ''' </summary>
    Public Function Find_DailyPeaks_Lowest(ByRef Source_ListChartData As List(Of ChartData), ByVal Minimum_DataCount As Integer) As List(Of ChartData)
        If Source_ListChartData.Count < Minimum_DataCount Then Return New List(Of ChartData)

        Dim MyDayOfMonth As Integer
        Dim MyPeakPointValue As Single
        Dim MyPeakPointValueMinIndex As Single
        Dim MyPeakPointValueMaxIndex As Single
        Dim IndexStart As Integer
        Dim IndexEnd As Integer
        Dim MyPeakPoint As ChartData
        Dim MyPeakList As New List(Of ChartData)

        '======= Find the peaks of each day ====
        IndexStart = 0
        Do
            MyDayOfMonth = Source_ListChartData(IndexStart).DatePoint.Day            'Retrieve the day of the month
            IndexEnd = Source_ListChartData.Count - 1                                'Retrieve the ending datapoint of that day
            For i = IndexStart + 1 To Source_ListChartData.Count - 1
                If MyDayOfMonth <> Source_ListChartData(i).DatePoint.Day Then
                    IndexEnd = i - 1
                    Exit For
                End If
            Next
            If IndexStart = IndexEnd Then
                If IndexStart = Source_ListChartData.Count - 1 Then Exit Do
                IndexStart += 1
                Continue Do
            End If

            'Skip further processing if the number of data point is below a level
            If IndexEnd - IndexStart + 1 < Minimum_DataCount Then
                IndexStart += 1
                Continue Do
            End If

            'Find the minimum and maximum index of the trough
            MyPeakPointValue = 1.0E+10F
            For j = IndexStart To IndexEnd
                If MyPeakPointValue > Source_ListChartData(j).DataValue Then   'Found a new trough
                    MyPeakPointValue = Source_ListChartData(j).DataValue
                    MyPeakPointValueMinIndex = j
                    MyPeakPointValueMaxIndex = j
                ElseIf MyPeakPointValue = Source_ListChartData(j).DataValue Then
                    MyPeakPointValueMaxIndex = j
                End If
            Next

            'Find the peak point and set MyPeakPoint
            MyPeakPoint = Nothing
            If ((MyPeakPointValueMaxIndex - MyPeakPointValueMinIndex) + 1) Mod 2 = 0 Then 'Check whether the peak is a data plateu
                Dim IndexPeak As Integer = CInt(Math.Floor((MyPeakPointValueMinIndex + MyPeakPointValueMaxIndex) / 2))   'The peak time should be midway between points (e.g. 16:30  
                MyPeakPoint.DataValue = (Source_ListChartData(IndexPeak).DataValue + Source_ListChartData(IndexPeak + 1).DataValue) / 2   'Interpolate the value between the two adjacent points
                MyPeakPoint.DatePoint = DateTime.FromOADate((Source_ListChartData(IndexPeak).DatePoint.ToOADate + Source_ListChartData(IndexPeak + 1).DatePoint.ToOADate) / 2) 'Interpolate the date between the two adjacent points
                MyPeakPoint.DataString = Format(MyPeakPoint.DataValue, "0.####")
                MyPeakPoint.DateString = MyPeakPoint.DatePoint.ToString("yyyy-MM-dd HH:mm:ss")
            Else                                        'The peak point is not a data plateu and is on the time point: Use the data of the original point
                Dim IndexPeak As Integer = CInt(Math.Round((MyPeakPointValueMinIndex + MyPeakPointValueMaxIndex) / 2))
                MyPeakPoint.DataString = Source_ListChartData(IndexPeak).DataString
                MyPeakPoint.DataValue = Source_ListChartData(IndexPeak).DataValue
                MyPeakPoint.DatePoint = Source_ListChartData(IndexPeak).DatePoint
                MyPeakPoint.DateString = Source_ListChartData(IndexPeak).DateString
            End If

            'Save the peak point if the peak is not on the boundary
            If MyPeakPointValueMinIndex > 0 AndAlso MyPeakPointValueMaxIndex < Source_ListChartData.Count - 1 Then  'If the subject peak is not on the first and the last data points
                'Ensure that the trough is a local minimum (i.e. the data points before and after are higher than the trough point)
                If (Source_ListChartData(CInt(MyPeakPointValueMinIndex - 1)).DataValue > Source_ListChartData(CInt(MyPeakPointValueMinIndex)).DataValue) AndAlso (Source_ListChartData(CInt(MyPeakPointValueMaxIndex)).DataValue < Source_ListChartData(CInt(MyPeakPointValueMaxIndex + 1)).DataValue) Then
                    'Save the peak point in MyPeakList
                    MyPeakList.Add(MyPeakPoint)
                End If
            End If

            If IndexEnd = Source_ListChartData.Count - 1 Then Exit Do   'Reached the last data point of the chart
            IndexStart = IndexEnd + 1
        Loop
        Return MyPeakList
    End Function

    ''' <summary>
    ''' Days are matched on the first 10 characters of DateString, and for each day the lowest
    ''' trough is kept. Each peak on a day that has a trough gives peak minus that trough, so a peak
    ''' of 3.0 over a trough of -2.5 gives 5.5. A day lacking either gives nothing, and a day with
    ''' two peaks gives two points. If either list is empty, an empty list is returned.
    ''' </summary>
    Public Function Find_DailyPeakToPeakAmplitude(ByRef Source_ListChartData_Lowest As List(Of ChartData), ByRef Source_ListChartData_Highest As List(Of ChartData))
        If Source_ListChartData_Lowest.Count = 0 OrElse Source_ListChartData_Highest.Count = 0 Then Return New List(Of ChartData)

        Dim TroughPeakDict As New Dictionary(Of String, Single)
        Dim TimeDateString As String
        Dim NewChartData As ChartData

        Dim MyAmplitude As New List(Of ChartData)
        For i = 0 To Source_ListChartData_Lowest.Count - 1 'Trough (i.e. lowest)
            'Extract all the lowest value for each day 
            TimeDateString = Strings.Left(Source_ListChartData_Lowest(i).DateString, 10)
            If TroughPeakDict.Count = 0 Then
                TroughPeakDict.Add(TimeDateString, Source_ListChartData_Lowest(i).DataValue)
            Else
                If TroughPeakDict.ContainsKey(TimeDateString) Then
                    If TroughPeakDict(TimeDateString) > Source_ListChartData_Lowest(i).DataValue Then  'This is a lower value of the same day
                        TroughPeakDict(TimeDateString) = Source_ListChartData_Lowest(i).DataValue
                    End If
                Else
                    TroughPeakDict.Add(TimeDateString, Source_ListChartData_Lowest(i).DataValue)
                End If
            End If
        Next
        For i = 0 To Source_ListChartData_Highest.Count - 1 'Peak (i.e. highest)
            TimeDateString = Strings.Left(Source_ListChartData_Highest(i).DateString, 10)
            If TroughPeakDict.ContainsKey(TimeDateString) Then
                NewChartData.DataValue = Source_ListChartData_Highest(i).DataValue - TroughPeakDict(TimeDateString)
                NewChartData.DatePoint = Source_ListChartData_Highest(i).DatePoint
                NewChartData.DataString = Format(NewChartData.DataValue, "0.####")
                ' DateString is set to noon of the day while DatePoint keeps the time of the peak,
                ' so plotted and copied times differ.
                NewChartData.DateString = TimeDateString & " 12:00:00"
                MyAmplitude.Add(NewChartData)
            End If
        Next
        Return MyAmplitude

    End Function

    ''' <summary>
    ''' Seconds are dropped, so 17:15:45 becomes 17.25. DateString and DatePoint are kept, so the
    ''' result can be charted on the same time axis.
    ''' </summary>
    Public Function Get_PeakOrTroughTimeHr(ByRef Source_ListChartData As List(Of ChartData)) As List(Of ChartData)
        Dim Returned_ListChartData As New List(Of ChartData)
        For i = 0 To Source_ListChartData.Count - 1
            Dim Target_ChartData As ChartData = Nothing        'Define the target list
            Target_ChartData.DateString = Source_ListChartData(i).DateString   'Just keep the original data in the date-time string
            Target_ChartData.DatePoint = Source_ListChartData(i).DatePoint     'Just keep the original data in the date time class 

            'Convert the time of day to hours. For example, 17:15 becomes 17.25
            Target_ChartData.DataValue = CSng(Source_ListChartData(i).DatePoint.Hour + Source_ListChartData(i).DatePoint.Minute / 60.0F)
            Target_ChartData.DataString = Format(Target_ChartData.DataValue, "0.####")

            'Add the analyzed data to the list
            Returned_ListChartData.Add(Target_ChartData)
        Next
        Return Returned_ListChartData
    End Function

    ''' <summary>
    ''' Clears the plot and resets the three plottable references before drawing. List 0 is drawn in
    ''' blue into Source_MyLastPlot1, list 1 in red into Source_MyLastPlot2, and lists 2 and 3
    ''' together as one marker series. Lists that are Nothing or empty are skipped.
    ''' </summary>
    Public Sub DrawChart(ByRef Source_Plot_Chart As ScottPlot.FormsPlot, ByRef Source_MyLastPlot1 As ScottPlot.Plottable.ScatterPlot, ByRef Source_MyLastPlot2 As ScottPlot.Plottable.ScatterPlot, ByRef Source_MyLastPlotMarker As ScottPlot.Plottable.ScatterPlot, ByRef Source_Check_IsYminZero As CheckBox, ByRef Source_Check_SetXrange As CheckBox, ByRef Source_Check_SetYrange As CheckBox, ByRef Source_Text_Xmin As TextBox, ByRef Source_Text_Xmax As TextBox, ByRef Source_Text_Ymin As TextBox, ByRef Source_Text_Ymax As TextBox, ByRef Source_CrossHairMark As ScottPlot.Plottable.Crosshair, ByRef Source_HighLightPoint As ScottPlot.Plottable.MarkerPlot, ByRef Source_TextOnChart As ScottPlot.Plottable.Text, ByRef Source_ListChartData0 As List(Of ChartData), ByRef Source_ListChartData1 As List(Of ChartData), ByRef Source_ListChartData2 As List(Of ChartData), ByRef Source_ListChartData3 As List(Of ChartData), ByVal IsKeepAxes As Boolean)
        Source_Plot_Chart.Plot.Clear()
        Source_MyLastPlot1 = Nothing
        Source_MyLastPlot2 = Nothing
        Source_MyLastPlotMarker = Nothing

        If Source_ListChartData0 IsNot Nothing Then
            If Source_ListChartData0.Count > 0 Then
                AddScatterLines(Source_Plot_Chart, Source_MyLastPlot1, Source_MyLastPlot2, Source_ListChartData0, Color.Blue, 1)
            End If
        End If

        If Source_ListChartData1 IsNot Nothing Then
            If Source_ListChartData1.Count > 0 Then
                AddScatterLines(Source_Plot_Chart, Source_MyLastPlot1, Source_MyLastPlot2, Source_ListChartData1, Color.Red, 2)
            End If
        End If

        If (Source_ListChartData2 IsNot Nothing AndAlso Source_ListChartData2.Count > 0) OrElse (Source_ListChartData3 IsNot Nothing AndAlso Source_ListChartData3.Count > 0) Then
            AddMarkers(Source_Plot_Chart, Source_MyLastPlotMarker, Source_ListChartData2, Source_ListChartData3, Color.Red)
        End If

        'Set the axis limits after plotting
        If Source_MyLastPlot1 IsNot Nothing AndAlso Source_MyLastPlot1.PointCount > 0 OrElse Source_MyLastPlot2 IsNot Nothing AndAlso Source_MyLastPlot2.PointCount > 0 Then
            Try
                Source_Plot_Chart.Plot.SetAxisLimits(Nothing, Nothing, Nothing, Nothing, 0, 0)
            Catch
            End Try
            Try
                Source_Plot_Chart.Plot.SetAxisLimits(Nothing, Nothing, Nothing, Nothing, 0, 0)
            Catch
            End Try
        Else
            ' With no line series holding points, everything is cleared, so markers are never
            ' shown alone.
            Source_Plot_Chart.Plot.Clear()
        End If

        '======= Add a crosshair and format it =========
        Source_CrossHairMark = Source_Plot_Chart.Plot.AddCrosshair(0, 0)
        ' Plot.Clear removes the crosshair, highlight point and text, so they are created again on
        ' every draw and the ByRef fields are pointed at the new ones. All three start at (0, 0).
        With Source_CrossHairMark
            .Color = Color.Green
        End With

        Source_HighLightPoint = Source_Plot_Chart.Plot.AddPoint(0, 0, Color.Green, 10, ScottPlot.MarkerShape.filledCircle)
        Source_TextOnChart = Source_Plot_Chart.Plot.AddText("*", 0, 0, 12)
        With Source_TextOnChart
            .FontName = "Microsoft Sans Serif"
            .FontSize = 14
            .FontBold = True
            .BackgroundColor = Color.Green
            .BackgroundFill = True
            .Color = Color.White
        End With
    End Sub

    ''' <summary>
    ''' X values are DateTime.ToOADate day numbers, which is why the X axis is set to date format. A
    ''' PlotNum other than 1 or 2 draws nothing.
    ''' </summary>
    Public Sub AddScatterLines(ByRef Source_Plot_Chart As ScottPlot.FormsPlot, ByRef Source_MyLastPlot1 As ScottPlot.Plottable.ScatterPlot, ByRef Source_MyLastPlot2 As ScottPlot.Plottable.ScatterPlot, ByRef Source_ListChartData As List(Of ChartData), ByVal SetColor As Color, ByVal PlotNum As Integer)
        If Source_ListChartData Is Nothing Then Exit Sub
        If Source_ListChartData IsNot Nothing Then
            Dim MyListMaxIndex = Source_ListChartData.Count - 1
            ' VB array bounds are upper indexes, so these arrays hold Count elements.
            Dim dataX(MyListMaxIndex) As Double 'Date (as double)
            Dim dataY(MyListMaxIndex) As Double 'Value

            'Separate the x and y components of the data
            For i = 0 To MyListMaxIndex
                dataX(i) = Source_ListChartData(i).DatePoint.ToOADate
                dataY(i) = Source_ListChartData(i).DataValue
            Next

            'Draw the scatter lines on the chart
            If PlotNum = 1 Then  'Draw the first dataset
                Source_MyLastPlot1 = Source_Plot_Chart.Plot.AddScatter(dataX, dataY, SetColor, ScatterLineWidth, ScatterDotSize, ScottPlot.MarkerShape.filledCircle, ScottPlot.LineStyle.Solid)
            ElseIf PlotNum = 2 Then  'Draw the second dataset
                Source_MyLastPlot2 = Source_Plot_Chart.Plot.AddScatter(dataX, dataY, SetColor, ScatterLineWidth, ScatterDotSize, ScottPlot.MarkerShape.filledCircle, ScottPlot.LineStyle.Solid)
            Else
                'Do  nothing (not applicable)
            End If

            'Cust the horizontal axis to show the time and date
            Source_Plot_Chart.Plot.XAxis.DateTimeFormat(True)
        End If
    End Sub
    ''' <summary>
    ''' Both lists go into one scatter with line width 0, so the points are not joined. Either list
    ''' may be Nothing; DrawChart calls this only when one of them has points.
    ''' </summary>
    Public Sub AddMarkers(ByRef Source_Plot_Chart As ScottPlot.FormsPlot, ByRef Source_MyLastMarkerPlot As ScottPlot.Plottable.ScatterPlot, ByRef Source_ListChartData1 As List(Of ChartData), ByRef Source_ListChartData2 As List(Of ChartData), ByVal SetColor As Color)
        If Source_ListChartData1 Is Nothing AndAlso Source_ListChartData2 Is Nothing Then Exit Sub
        Dim ListChartDataCount1 As Integer = 0
        Dim ListChartDataCount2 As Integer = 0
        If Source_ListChartData1 IsNot Nothing Then ListChartDataCount1 = Source_ListChartData1.Count
        If Source_ListChartData2 IsNot Nothing Then ListChartDataCount2 = Source_ListChartData2.Count
        Dim ListMaxIndex As Integer = ListChartDataCount1 + ListChartDataCount2 - 1
        Dim dataX(ListMaxIndex) As Double 'Date (as double)
        Dim dataY(ListMaxIndex) As Double 'Value

        'Separate the x and y components of the data
        For i = 0 To ListChartDataCount1 - 1
            dataX(i) = Source_ListChartData1(i).DatePoint.ToOADate
            dataY(i) = Source_ListChartData1(i).DataValue
        Next
        For i = ListChartDataCount1 To ListMaxIndex
            dataX(i) = Source_ListChartData2(i - ListChartDataCount1).DatePoint.ToOADate
            dataY(i) = Source_ListChartData2(i - ListChartDataCount1).DataValue
        Next

        'Draw the markers on the chart
        Source_MyLastMarkerPlot = Source_Plot_Chart.Plot.AddScatter(dataX, dataY, SetColor, 0, 10, ScottPlot.MarkerShape.filledDiamond, ScottPlot.LineStyle.Solid)

    End Sub
    Public Function Get_ListChartData_Raw(ByVal UserPeriod_Day As Long, ByVal UserPeriod_Hour As Long, ByVal UserPeriod_Min As Long) As List(Of ChartData)
        Dim Returned_ListChartData As New List(Of ChartData)

        ' Nothing is returned only when the data table list is marked invalid; SelectAndDrawChart
        ' then leaves the chart as it is.
        If DataTableList_IsValid = False Then Return Nothing

        '======== Group the datasets ======================
        Dim SelectedVariableText As String
        SelectedVariableText = Combo_Variables.Text
        ' Combo_Variables.Text must be a key of VariableListIndexDict, and this lookup is outside
        ' the Try below. DataTableList_Index is shared state and stays set to this variable.
        DataTableList_Index = VariableListIndexDict(SelectedVariableText)
        Dim MaxDataPointIndex As Integer = DataTableList(DataTableList_Index).Count - 1
        Dim IsPointWithPeriod As Boolean = False
        For i = 0 To MaxDataPointIndex
            If DataTableList(DataTableList_Index)(i)(1).Trim = "" Then Continue For

            ' A row whose date fails to parse or whose value fails CSng is dropped without notice.
            Try
                ' The window is anchored at the time of the last row, not at the current time. A
                ' row is kept when the last row's time minus its own time is within the period, so
                ' with 0000:01:00 and a last row at 12:00, rows from 11:00 on are kept. After the
                ' first kept row, every later row is kept without testing its time, which relies
                ' on the rows being in ascending time order.
                If IsPointWithPeriod OrElse IsWithinPeriod(DateTime.Parse(Get_TimeDate(DataTableList(DataTableList_Index)(i)(0))), DateTime.Parse(Get_TimeDate(DataTableList(DataTableList_Index)(MaxDataPointIndex)(0))), UserPeriod_Day, UserPeriod_Hour, UserPeriod_Min) Then
                    If IsNumeric(DataTableList(DataTableList_Index)(i)(2)) Then  'Ensures that the data point is a valid number before adding it to the list
                        Dim Target_ChartData As ChartData = Nothing
                        Target_ChartData.DateString = DataTableList(DataTableList_Index)(i)(0).Trim
                        Target_ChartData.DatePoint = DateTime.Parse(Get_TimeDate(Target_ChartData.DateString))
                        Target_ChartData.DataString = DataTableList(DataTableList_Index)(i)(2).Trim
                        Target_ChartData.DataValue = CSng(Target_ChartData.DataString)
                        Returned_ListChartData.Add(Target_ChartData)
                        IsPointWithPeriod = True
                    End If
                End If
            Catch
            End Try
        Next
        Return Returned_ListChartData
    End Function

    ''' <summary>
    ''' Date range overload. Every row is tested on its own, so row order does not matter here, and
    ''' unlike the period overload it never returns Nothing.
    ''' </summary>
    Public Function Get_ListChartData_Raw(ByVal DateFrom As DateTime, ByVal DateEnd As DateTime) As List(Of ChartData)
        Dim Returned_ListChartData As New List(Of ChartData)

        '======== Group the datasets ======================
        Dim SelectedVariableText As String
        SelectedVariableText = Combo_Variables.Text
        DataTableList_Index = VariableListIndexDict(SelectedVariableText)
        Dim MaxDataPointIndex As Integer = DataTableList(DataTableList_Index).Count - 1
        Dim BeginDateTimeColumn As Integer = 0
        Dim VariableNameColumn As Integer = 1
        Dim VariableValueColumn As Integer = 2
        For i = 0 To MaxDataPointIndex
            If DataTableList(DataTableList_Index)(i)(VariableNameColumn).Trim = "" Then Continue For
            'The data point includes variable name

            Try
                If MyTime.IsDateBetweenRange(DateFrom, DateEnd, DateTime.Parse(Get_TimeDate(DataTableList(DataTableList_Index)(i)(BeginDateTimeColumn)))) Then
                    If IsNumeric(DataTableList(DataTableList_Index)(i)(VariableValueColumn)) Then  'Ensures that the data point is a valid number before adding it to the list
                        Dim Target_ChartData As ChartData = Nothing
                        Target_ChartData.DateString = DataTableList(DataTableList_Index)(i)(BeginDateTimeColumn).Trim
                        Target_ChartData.DatePoint = DateTime.Parse(Get_TimeDate(Target_ChartData.DateString))
                        Target_ChartData.DataString = DataTableList(DataTableList_Index)(i)(VariableValueColumn).Trim
                        Target_ChartData.DataValue = CSng(Target_ChartData.DataString)
                        Returned_ListChartData.Add(Target_ChartData)
                    End If
                End If
            Catch
            End Try
        Next
        Return Returned_ListChartData
    End Function


    ''' <summary>
    ''' Runs a time-window median over the whole list. A point whose window holds fewer than 3
    ''' values gets no output entry, so the result can be shorter than the input and its positions
    ''' need not match the input's. An empty input gives an empty list.
    ''' </summary>
    Public Function Apply_MedianFilter(ByVal Source_ListChartData As List(Of ChartData), ByVal WindowSize As Integer) As List(Of ChartData)
        '======== Apply median filter to the chart data ======================
        Dim MyMedian_ListChartData(Source_ListChartData.Count - 1) As ChartData
        Apply_MedianFilter_Unit(Source_ListChartData, MyMedian_ListChartData, 0, Source_ListChartData.Count - 1, WindowSize)
        Dim Returned_ListChartData As New List(Of ChartData)
        For i = 0 To Source_ListChartData.Count - 1
            ' Slots the unit left unset still hold a default ChartData and are dropped here.
            If MyMedian_ListChartData(i).DateString <> "" Then Returned_ListChartData.Add(MyMedian_ListChartData(i))
        Next
        Return Returned_ListChartData
    End Function
    ''' <summary>
    ''' Fills only the slots IndexBegin to IndexEnd of Median_ListChartData but reads the whole
    ''' source, so the range can be split across calls without changing any result.
    ''' </summary>
    Public Sub Apply_MedianFilter_Unit(ByVal Source_ListChartData As List(Of ChartData), ByVal Median_ListChartData() As ChartData, ByVal IndexBegin As Integer, ByVal IndexEnd As Integer, ByVal WindowSize As Integer)
        Dim TimeBegin As DateTime
        Dim TimeEnd As DateTime

        For i = IndexBegin To IndexEnd
            'Find the time period for analyzing the median filter value
            Dim selectedArray_Source As New List(Of Double)
            ' WindowSize counts hours, not points: the window reaches CInt((WindowSize - 1) / 2)
            ' hours each side of the point. WindowSize 5 gives 2 hours each side and 49 gives 24.
            ' CInt rounds half to even, so 4 gives 2 (from 1.5) and 6 also gives 2 (from 2.5).
            TimeBegin = Source_ListChartData(i).DatePoint.Subtract(New TimeSpan(CInt((WindowSize - 1) / 2), 0, 0))
            TimeEnd = Source_ListChartData(i).DatePoint.Add(New TimeSpan(CInt((WindowSize - 1) / 2), 0, 0))

            ' Gather matching data and check if total vars is at least 3
            For j = 0 To Source_ListChartData.Count - 1
                If Source_ListChartData(j).DatePoint >= TimeBegin AndAlso Source_ListChartData(j).DatePoint <= TimeEnd Then
                    selectedArray_Source.Add(Source_ListChartData(j).DataValue)
                End If
                ' Stopping at the first point past TimeEnd assumes the list is in ascending time
                ' order; a point out of order after that one is never counted.
                If Source_ListChartData(j).DatePoint > TimeEnd Then Exit For
            Next
            ' With fewer than 3 values in the window the slot stays unset, which drops this point
            ' from the filtered list.
            If selectedArray_Source.Count < 3 Then Continue For

            'Compute and store the median value
            Dim MyMedian As Single = MyMath.Compute_Median_Of_UnsortedNumbers(selectedArray_Source.ToArray)
            Median_ListChartData(i) = Nothing
            Median_ListChartData(i).DateString = Source_ListChartData(i).DateString
            Median_ListChartData(i).DatePoint = Source_ListChartData(i).DatePoint
            Median_ListChartData(i).DataValue = MyMedian
            Median_ListChartData(i).DataString = Format(Median_ListChartData(i).DataValue, "0.####")
        Next
    End Sub
    ''' <summary>
    ''' Each deviation is raw minus centre curve at the same time. Raw points whose time has no
    ''' centre value, such as those the centre's median filter dropped, are left out first, so the
    ''' two lists then pair by position. The date comes from the raw list. If either list is empty,
    ''' an empty list is returned.
    ''' </summary>
    Public Function Get_ListChartData_Deviation(ByVal Source_ListChartRawData As List(Of ChartData), ByVal Source_ListChartMedianFilterData As List(Of ChartData), ByVal IsCutOff As Boolean, ByVal CutOffValue As Integer) As List(Of ChartData)
        Dim Returned_ListChartData As New List(Of ChartData)
        Dim CentreTimes As New HashSet(Of DateTime)(Source_ListChartMedianFilterData.Select(Function(p) p.DatePoint))
        Source_ListChartRawData = Source_ListChartRawData.Where(Function(p) CentreTimes.Contains(p.DatePoint)).ToList
        If Source_ListChartRawData.Count = 0 OrElse Source_ListChartMedianFilterData.Count = 0 Then Return Returned_ListChartData

        '=========== Compute the minimum cut off index ======
        Dim MinimumCutOffIndex As Integer = Math.Min(Source_ListChartRawData.Count - 1, Source_ListChartMedianFilterData.Count - 1)

        '=========== Compute the actual Deviation ============
        If IsCutOff Then
            For j = 0 To MinimumCutOffIndex
                ' With the cut-off on, points are left out rather than clamped: raw 130 against a
                ' centre of 20 gives 110, which is dropped at a cut-off of 100. CutOffValue is an
                ' Integer, so the Val of the text box is rounded on the way in.
                If Math.Abs(Source_ListChartRawData(j).DataValue - Source_ListChartMedianFilterData(j).DataValue) <= CutOffValue Then 'Massage cut-off to filter out extreme values
                    Dim Target_ChartData As ChartData = Nothing   'Define the target list
                    Target_ChartData.DateString = Source_ListChartRawData(j).DateString
                    Target_ChartData.DatePoint = Source_ListChartRawData(j).DatePoint    'This has to be matched to Data variable
                    Target_ChartData.DataValue = Source_ListChartRawData(j).DataValue - Source_ListChartMedianFilterData(j).DataValue
                    Target_ChartData.DataString = Format(Target_ChartData.DataValue, "0.####")
                    Returned_ListChartData.Add(Target_ChartData)
                End If
            Next
        Else
            For j = 0 To MinimumCutOffIndex
                Dim Target_ChartData As ChartData = Nothing   'Define the target list
                Target_ChartData.DateString = Source_ListChartRawData(j).DateString
                Target_ChartData.DatePoint = Source_ListChartRawData(j).DatePoint    'This has to be matched to Data variable
                Target_ChartData.DataValue = Source_ListChartRawData(j).DataValue - Source_ListChartMedianFilterData(j).DataValue
                Target_ChartData.DataString = Format(Target_ChartData.DataValue, "0.####")
                Returned_ListChartData.Add(Target_ChartData)
            Next
        End If

        Return Returned_ListChartData
    End Function

    ''' <summary>
    ''' Input is the filtered deviation. With the cut-off on, a point is dropped when its absolute
    ''' value exceeds CutOffValue, so -120 is dropped at 100 while -30 becomes 30.
    ''' </summary>
    Public Function Get_ListChartData_AbsDeviation(ByRef Source_ListChartDeviationData As List(Of ChartData), ByVal IsCutOff As Boolean, ByVal CutOffValue As Integer) As List(Of ChartData)

        Dim Returned_ListChartData As New List(Of ChartData)

        If IsCutOff Then
            For i = 0 To Source_ListChartDeviationData.Count - 1
                If Math.Abs(Source_ListChartDeviationData(i).DataValue) <= CutOffValue Then 'Massage cut-off to filter out extreme values
                    Dim Target_ChartData As ChartData = Nothing   'Define the target list
                    Target_ChartData.DateString = Source_ListChartDeviationData(i).DateString
                    Target_ChartData.DatePoint = Source_ListChartDeviationData(i).DatePoint    'This has to be matched to Data variable
                    Target_ChartData.DataValue = Math.Abs(Source_ListChartDeviationData(i).DataValue)
                    Target_ChartData.DataString = Format(Target_ChartData.DataValue, "0.####")
                    Returned_ListChartData.Add(Target_ChartData)
                End If
            Next
        Else
            For i = 0 To Source_ListChartDeviationData.Count - 1
                Dim Target_ChartData As ChartData = Nothing   'Define the target list
                Target_ChartData.DateString = Source_ListChartDeviationData(i).DateString
                Target_ChartData.DatePoint = Source_ListChartDeviationData(i).DatePoint    'This has to be matched to Data variable
                Target_ChartData.DataValue = Math.Abs(Source_ListChartDeviationData(i).DataValue)
                Target_ChartData.DataString = Format(Target_ChartData.DataValue, "0.####")
                Returned_ListChartData.Add(Target_ChartData)
            Next
        End If
        Return Returned_ListChartData

    End Function
    ''' <summary>
    ''' True when EndDateTime minus BeginDateTime, counted in seconds, is at most the period. A
    ''' Begin later than End gives a negative difference and is also True. 0000:12:00 gives 43200
    ''' seconds and 0001:00:00 gives 86400.
    ''' </summary>
    Public Function IsWithinPeriod(ByVal BeginDateTime As Date, ByVal EndDateTime As Date, ByVal UserPeriod_Day As Long, ByVal UserPeriod_Hour As Long, ByVal UserPeriod_Min As Long) As Boolean
        Dim UserPeriodInSecond As Long = UserPeriod_Day * 24 * 60 * 60 + UserPeriod_Hour * 60 * 60 + UserPeriod_Min * 60

        If DateDiff(DateInterval.Second, BeginDateTime, EndDateTime, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) <= UserPeriodInSecond Then
            'Yes, the date time is within x sec of this time
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns an empty string on success and also when skipped because DoNotUpdate is set;
    ''' otherwise the returned text describes the failure. Every exit must reset DoNotUpdate to
    ''' False, or every later refresh would be skipped.
    ''' </summary>
    Public Function Refresh_Chart(Optional ByVal IsCollectAllChartData As Boolean = False, Optional ByVal IsMendatoryRead As Boolean = False, Optional ByVal IsKeepAxes As Boolean = False) As String
        If DoNotUpdate Then Return ""
        ' Set before any control below is changed, so their change events, which call
        ' Refresh_Chart, return at once instead of recursing.
        DoNotUpdate = True

        '=========== Check the log file name ==================================================================
        Dim LogFileName As String = Text_LogFileName.Text
        If LogFileName = "" Then
            DoNotUpdate = False
            Return "The log file name is empty"
        End If

        '=========== Check the existence of the log file ======================================================
        Dim LastModifiedDateStr As String = MyFile.LastModifiedDateStr(LogFileName)
        ' An empty stamp is taken as a missing file. The variable list is emptied and the data
        ' marked invalid, so the period overload of Get_ListChartData_Raw returns Nothing.
        If LastModifiedDateStr = "" Then
            DataTableList_IsValid = False   'Mark the datatable list as invalid
            Combo_Variables.Items.Clear()
            Plot_Chart.Plot.Title("")
            DoNotUpdate = False
            Return "The log file not found"
        Else
            DataTableList_IsValid = True    'Mark the datatable list as valid
        End If

        '============= Read the log file and error check ==================
        If LastLogFileName <> LogFileName OrElse LastLogFileDateStr <> LastModifiedDateStr OrElse IsMendatoryRead Then
            ' The file is read again only when its name or modified stamp changed, or when
            ' IsMendatoryRead asks for it. Showing and refreshing Label_Msg first paints the
            ' notice before the read blocks the UI thread.
            Label_Msg.Visible = True
            Label_Msg.Refresh()
            ' On failure LastLogFileName and LastLogFileDateStr are not updated, so the next
            ' refresh tries the read again.
            If Read_LogFile(LogFileName) = False Then
                Combo_Variables.Items.Clear()
                DoNotUpdate = False
                MsgBox("The log file Is corrupted", vbCritical, "Error")
                Label_Msg.Visible = False
                Label_Msg.Refresh()
                Return "The log file Is corrupted"
            End If
            ' The three arguments are the progress start percent, the end percent and the number
            ' of updates.
            Dim ErrorText As String = Group_DataTable(60, 100, 15)   'Group the datasets. These operations will return with the maximum and minimum values stored in the module
            If ErrorText <> "" Then
                Combo_Variables.Items.Clear()
                DoNotUpdate = False
                MsgBox(ErrorText, vbCritical, "Error")
                Label_Msg.Visible = False
                Label_Msg.Refresh()
                Return ErrorText
            End If

            If Combo_Variables.SelectedIndex = -1 Then
                If Combo_Variables.Items.Count > 0 Then
                    Combo_Variables.SelectedIndex = 0
                End If
            End If
            Label_Msg.Visible = False
            Label_Msg.Refresh()
            ' Recorded only after both the read and the grouping succeed.
            LastLogFileName = LogFileName
            LastLogFileDateStr = LastModifiedDateStr
        End If

        '========== Update the selected variable if this is not a batch process ================
        'If this is not a batch processing mode, ensure that the selected variable from the combo box is the last selected variable before drawing the first chart
        If Not IsBatchProcessing Then
            For i = 0 To Combo_Variables.Items.Count - 1
                If Combo_Variables.Items(i).ToString = LastVariable Then
                    If Combo_Variables.SelectedIndex <> i Then
                        Combo_Variables.SelectedIndex = i
                    End If
                End If
            Next
        End If

        '============= Error check the textbox for filter size ================================================
        Try
            ' Each text box must parse with CInt, and text that does not is replaced with a
            ' default before the chart is built. The defaults used here, 25 for the centre and 5
            ' for deviation and absolute deviation, differ from the designer's 49 and 0.
            Dim MyDummy As Integer = CInt(Text_Raw_FilterSize.Text)
        Catch ex As Exception
            Text_Raw_FilterSize.Text = 5
        End Try
        Try
            Dim MyDummy As Integer = CInt(Text_CenterCurve_FilterSize.Text)
        Catch ex As Exception
            Text_CenterCurve_FilterSize.Text = 25
        End Try
        Try
            Dim MyDummy As Integer = CInt(Text_Deviation_FilterSize.Text)
        Catch ex As Exception
            Text_Deviation_FilterSize.Text = 5
        End Try
        Try
            Dim MyDummy As Integer = CInt(Text_AbsDeviation_FilterSize.Text)
        Catch ex As Exception
            Text_AbsDeviation_FilterSize.Text = 5
        End Try
        Try
            Dim MyDummy As Integer = CInt(Text_DeviationCutOff.Text)
        Catch ex As Exception
            Text_DeviationCutOff.Text = 100
        End Try
        Try
            Dim MyDummy As Integer = CInt(Text_AbsDeviationCutOff.Text)
        Catch ex As Exception
            Text_AbsDeviationCutOff.Text = 100
        End Try

        '============= Refresh the chart ==============================
        SelectAndDrawChart(IsCollectAllChartData, IsKeepAxes)

        '============= Renable the chart ==============================
        If MyLastPlot1 IsNot Nothing AndAlso MyLastPlot1.PointCount > 0 OrElse MyLastPlot2 IsNot Nothing AndAlso MyLastPlot2.PointCount > 0 Then
            Plot_Chart.Enabled = True
            Try
                ' Calling the AxesChanged handler directly resizes the markers and resets the
                ' title for the new data.
                Plot_Chart_AxesChanged(Nothing, Nothing)
                Plot_Chart.Refresh(True, False)
            Catch
            End Try
        Else
            Try
                ' Without data, the crosshair, point and text added by DrawChart are cleared as
                ' well.
                Plot_Chart.Plot.Clear()
                Plot_Chart_AxesChanged(Nothing, Nothing)
                Plot_Chart.Refresh(True, False)
            Catch
            End Try
        End If
        DoNotUpdate = False
        Return ""
    End Function


    ''' <summary>
    ''' Splits DataTable rows into one list per variable name and rebuilds the Combo_Variables
    ''' items. Returns an empty string on success or an error text.
    ''' </summary>
    Public Function Group_DataTable(ByVal Progress_BeginPercent As Integer, ByVal Progress_EndPercent As Integer, ByVal Progress_UpdateCount As Integer) As String
        '============== Reset essential values for analyzing =============
        DataTableList.Clear()
        VariableName.Clear()
        VariableListIndexDict.Clear()

        '============== Grouping of datasets =============
        Dim DateTimeColumn As Integer
        Dim VariableColumn As Integer
        Dim ValueColumn As Integer
        ' An empty DataTable gives -1 here, so no column count is found and the file is reported
        ' as invalid.
        Dim DataTable_MaxRowIndex As Integer = DataTable.GetUpperBound(0)
        Dim DataTable_MaxColumnIndex, NewColumnIndex As Integer
        For i = 0 To DataTable_MaxRowIndex
            If DataTable(i).Length > 1 Then
                DataTable_MaxColumnIndex = DataTable(i).GetUpperBound(0)
                Exit For
            End If
        Next

        ' Rows with 3 fields hold date, name and value. Rows with 5 fields hold the date in field
        ' 0, the name in field 3 and the value in field 4. The first row with more than one field
        ' must have one of these layouts. Later rows may switch layout, and rows of any other
        ' width are skipped.
        If DataTable_MaxColumnIndex = 2 Then
            DateTimeColumn = 0
            VariableColumn = 1
            ValueColumn = 2
        ElseIf DataTable_MaxColumnIndex = 4 Then
            DateTimeColumn = 0
            VariableColumn = 3
            ValueColumn = 4
        Else
            Return "Invalid data file"
        End If
        Dim LastColumnIndex_DateTime As Integer = DataTable_MaxColumnIndex
        ' Progress is updated about Progress_UpdateCount times, so a last row index of 2999 over
        ' 15 gives a step of 200. Math.Max keeps the step at 1 for small files so the Mod below
        ' never divides by zero.
        Dim ProgressStep As Integer = CInt(Math.Round(DataTable_MaxRowIndex / Progress_UpdateCount))
        ProgressStep = Math.Max(1, ProgressStep)
        Dim ProgressDisplay As Integer
        For i = 0 To DataTable_MaxRowIndex
            NewColumnIndex = DataTable(i).GetUpperBound(0)
            If LastColumnIndex_DateTime <> NewColumnIndex Then
                If NewColumnIndex = 2 Then
                    DateTimeColumn = 0
                    VariableColumn = 1
                    ValueColumn = 2
                ElseIf NewColumnIndex = 4 Then
                    DateTimeColumn = 0
                    VariableColumn = 3
                    ValueColumn = 4
                Else
                    Continue For
                End If
                LastColumnIndex_DateTime = NewColumnIndex
            End If
            ' The date field must be exactly 19 characters long; other rows are skipped.
            If DataTable(i)(DateTimeColumn).Length <> 19 Then
                Continue For
            End If
            If DataTable(i)(VariableColumn).Trim = "" Then     'Variable name is missing
                Continue For
            End If

            '============ Add new variable to the VariableList if it doesn't already exists ===========================
            If Not VariableName.Contains(DataTable(i)(VariableColumn)) Then
                If DataTable(i)(VariableColumn) <> "" Then        'If the variable is valid
                    VariableName.Add(DataTable(i)(VariableColumn))  'Add the new variable name to the list
                    VariableListIndexDict.Add(DataTable(i)(VariableColumn).Trim, VariableName.Count - 1)       'Add the index of the list for location search
                    DataTableList.Add(New List(Of String())()) 'Add a new list to organize the same variable
                End If
            End If

            '============ Update the corrected variable list values ============
            DataTableList_Index = VariableListIndexDict(DataTable(i)(VariableColumn))
            ' Each stored row is reduced to {date, name, value}, so Get_ListChartData_Raw reads
            ' fields 0, 1 and 2 whatever the file layout was.
            DataTableList(DataTableList_Index).Add({DataTable(i)(DateTimeColumn), DataTable(i)(VariableColumn), DataTable(i)(ValueColumn)})   'Append the raw value of paramter with the matching date time 
            If i Mod ProgressStep = 0 Then  'Refresh the progress only at every progress step
                ProgressDisplay = CInt(Progress_BeginPercent + (i / Math.Max(1, DataTable_MaxRowIndex)) * (Progress_EndPercent - Progress_BeginPercent))
            End If
        Next
        ' A file none of whose rows holds a time and a variable name gives no variable to draw.
        If VariableName.Count = 0 Then Return "Invalid data file"
        ' Sorted stays off so each combo item keeps the position assigned below.
        Combo_Variables.Sorted = False


        '=== Find the item not in the VariableName and remove it from the combo box ===
        If Combo_Variables.Items.Count >= VariableName.Count Then
            Dim MyRemainCount As Integer = Combo_Variables.Items.Count - VariableName.Count
            For i = 1 To MyRemainCount
                Combo_Variables.Items.RemoveAt(VariableName.Count)
            Next
        End If

        '=== Refresh the list in the combo box (new and removed items) ===
        VariableName.Sort(New NaturalComparer())    'Data from the sort is stored in VariableName

        Dim OriginalVariableArray(VariableName.Count - 1) As String
        VariableName.CopyTo(OriginalVariableArray, 0)

        For i = 0 To VariableName.Count - 1
            ' A new slot is first filled with a red placeholder whose text never matches a name,
            ' so the next line always replaces it. Items whose text already matches are left in
            ' place, so an unchanged list leaves the combo as it was.
            If i + 1 > Combo_Variables.Items.Count Then    'i + 1 is the number of items in the combo box
                Combo_Variables.Items.Add(New ListItem("xxxxx Error xxxxx", Color.Red, Color.White))  'Add an item at the index location
            End If
            If Combo_Variables.Items.Item(i).ToString <> OriginalVariableArray(i) Then Combo_Variables.Items(i) = New ListItem(OriginalVariableArray(i), Color.Black, Color.White)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Replaces the shared DataTable. A missing file returns False and leaves DataTable unchanged.
    ''' </summary>
    Public Function Read_LogFile(ByVal FileName As String) As Boolean
        If Not MyFile.FileExists(FileName) Then Return False

        DataTable = MyArchive.Get_LogFile_String2DAarry_From_File_Parallel(FileName, True, True)
        If DataTable Is Nothing Then
            Return False
        End If
        Return True
    End Function

    Public Sub Combo_Variables_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_Variables.SelectedIndexChanged

        ' Ignores selection changes made while a refresh rebuilds the list; in batch mode it still
        ' records LastVariable.
        If DoNotUpdate AndAlso Not IsBatchProcessing Then
            Exit Sub
        End If
        ' Stored before the refresh so the reselect step in Refresh_Chart keeps this choice.
        LastVariable = Combo_Variables.Text
        Refresh_Chart()
    End Sub

    Private Sub Cmd_OpenLogFile_Click(sender As Object, e As EventArgs) Handles Cmd_OpenLogFile.Click
        Static LastDirectory As String = ""
        ' Disabled while the dialog and the refresh run, so a second click cannot start another
        ' read.
        Cmd_OpenLogFile.Enabled = False
        With OpenFileDialog
            If LastDirectory <> "" Then .InitialDirectory = LastDirectory
            .FileName = ""
            ' This filter replaces the one set in the designer.
            .Filter = MyArchive.FileOpenDialogFilter
            .Title = "Open log file"
            .CheckFileExists = True
            .CheckPathExists = True
            .ShowReadOnly = False
            If .ShowDialog() = DialogResult.OK Then
                LastDirectory = IO.Path.GetDirectoryName(.FileName)
                Text_LogFileName.Text = .FileName
                ' The read is forced even when the same unchanged file is picked again.
                Refresh_Chart(, True)
            End If
        End With
        Cmd_OpenLogFile.Enabled = True

    End Sub

    Private Sub Text_LogFileName_TextChanged(sender As Object, e As EventArgs) Handles Text_LogFileName.TextChanged
        MyText.Set_CursorToEndOfTextBox(CType(sender, TextBox)) 'Set the cursor to the end of textbox
    End Sub

    Private Sub Cmd_RefreshNow_Click(sender As Object, e As EventArgs) Handles Cmd_RefreshNow.Click
        Cmd_RefreshNow.Enabled = False
        ' Resets the layout first; Refresh_Chart then rereads the file only if it changed.
        ResetZoom()
        Refresh_Chart()
        Cmd_RefreshNow.Enabled = True
    End Sub

    Private Sub ResetZoom()
        Plot_Chart.Plot.ResetLayout()
    End Sub


    Private Sub Timer_ChartRefresh_Tick(sender As Object, e As EventArgs) Handles Timer_ChartRefresh.Tick
        '================ Capture the chart and refresh the chart if needed =====================
        Refresh_Chart()
    End Sub

    Private Sub Cmd_CopyChart_Click(sender As Object, e As EventArgs) Handles Cmd_CopyChart.Click
        Clipboard.SetImage(Convert_ARGB_To_RGB_Bitmap(Plot_Chart.Plot.GetBitmap))
        MsgBox("Chart copied To clipboard", vbInformation, "Copy")
    End Sub

    Private Sub Cmd_CopyData_Click(sender As Object, e As EventArgs) Handles Cmd_CopyData.Click
        ' Copies Chart_CurrentData1 and Chart_CurrentData2, limited to the visible X range, with
        ' times in days from the left edge of the view.
        Dim RawData As String = Get_ChartData_Double_ForCopy(Chart_CurrentData1, Chart_CurrentData2, vbTab, True, DateTime.FromOADate(Plot_Chart.Plot.GetAxisLimits.XMin), DateTime.FromOADate(Plot_Chart.Plot.GetAxisLimits.XMax))
        If RawData = "" Then
            MsgBox("Raw data Is empty", vbCritical, "Copy")
            Exit Sub
        End If

        Clipboard.SetText(RawData)
        MsgBox("Raw data copied To clipboard", vbInformation, "Copy")
    End Sub

    Public Function Get_ChartData_ForSave(ByRef Source_ChartData As List(Of ChartData), ByVal DelimitChar As String, ByVal IsConfineDate As Boolean, ByVal Date1 As Date, ByVal Date2 As Date) As String
        Dim MyBuffer As New Text.StringBuilder
        '=== First column is date time string
        '=== Second column is data value string
        For j = 0 To Source_ChartData.Count - 1
            If IsConfineDate Then
                If Not MyTime.IsDateBetweenRange(Date1, Date2, Source_ChartData(j).DatePoint) Then
                    ' The first point after Date2 ends the loop, which relies on ascending time
                    ' order; earlier points outside the range are only skipped.
                    If Date2 < Source_ChartData(j).DatePoint Then Exit For
                    Continue For
                End If
            End If
            MyBuffer.Append(Source_ChartData(j).DateString & DelimitChar & Source_ChartData(j).DataString & vbNewLine)
        Next
        Return MyBuffer.ToString
    End Function

    ''' <summary>
    ''' The second column is days since Date1 to five places: 6 hours after Date1 gives 0.25000 and
    ''' 90 minutes gives 0.06250.
    ''' </summary>
    Public Function Get_ChartData_ForCopy(ByRef Source_ChartData As List(Of ChartData), ByVal DelimitStr As String, ByVal IsConfineDate As Boolean, ByVal Date1 As Date, ByVal Date2 As Date) As String
        Dim MyBuffer As New Text.StringBuilder

        'Construct the title bar
        MyBuffer.Append("Date" & DelimitStr & "Time (day)" & DelimitStr & "Value" & vbNewLine)

        'Add data to the body of the text
        For j = 0 To Source_ChartData.Count - 1
            If IsConfineDate Then
                If Not MyTime.IsDateBetweenRange(Date1, Date2, Source_ChartData(j).DatePoint) Then
                    If Date2 < Source_ChartData(j).DatePoint Then Exit For
                    Continue For
                End If
            End If
            MyBuffer.Append(Source_ChartData(j).DateString & DelimitStr & Format((Source_ChartData(j).DatePoint.Subtract(Date1).TotalSeconds / 60 / 60 / 24), "0.00000") & DelimitStr & Source_ChartData(j).DataString & vbNewLine)
        Next
        Return MyBuffer.ToString
    End Function

    ''' <summary>
    ''' An empty second list gives the three-column form. Otherwise both lists sit side by side in
    ''' six columns. Row k holds the k-th kept point of each list, not points of the same time, and
    ''' cells past the end of the shorter list are empty.
    ''' </summary>
    Public Function Get_ChartData_Double_ForCopy(ByRef Source_ChartData1 As List(Of ChartData), ByRef Source_ChartData2 As List(Of ChartData), ByVal DelimitChar As String, ByVal IsConfineDate As Boolean, ByVal Date1 As Date, ByVal Date2 As Date) As String
        If Source_ChartData2.Count = 0 Then
            Return Get_ChartData_ForCopy(Source_ChartData1, DelimitChar, IsConfineDate, Date1, Date2)
        End If

        'Find the true maximum number of data points from both datasets
        Dim NumberOfDataPoints As Integer = Math.Max(Source_ChartData1.Count - 1, Source_ChartData2.Count - 1)
        '=== First column is date time string
        '=== Second column is data value string
        Dim temp_newarray(NumberOfDataPoints, 5) As String 'Mx2N        M=number of rows, N=number of colums
        Dim MaxRow As Integer
        Dim i As Integer = 0

        'First dataset
        For j = 0 To Source_ChartData1.Count - 1
            If IsConfineDate Then
                If Not MyTime.IsDateBetweenRange(Date1, Date2, Source_ChartData1(j).DatePoint) Then
                    If Date2 < Source_ChartData1(j).DatePoint Then Exit For
                    Continue For
                End If
            End If
            temp_newarray(i, 0) = Source_ChartData1(j).DateString
            temp_newarray(i, 1) = Format((Source_ChartData1(j).DatePoint.Subtract(Date1).TotalSeconds / 60 / 60 / 24), "0.00000")
            temp_newarray(i, 2) = Source_ChartData1(j).DataString
            i += 1
        Next
        ' MaxRow is -1 when no point falls in the range, which leaves only the header.
        MaxRow = i - 1

        'Second dataset
        i = 0
        For j = 0 To Source_ChartData2.Count - 1
            If IsConfineDate Then
                If Not MyTime.IsDateBetweenRange(Date1, Date2, Source_ChartData2(j).DatePoint) Then
                    If Date2 < Source_ChartData2(j).DatePoint Then Exit For
                    Continue For
                End If
            End If
            temp_newarray(i, 3) = Source_ChartData2(j).DateString
            temp_newarray(i, 4) = Format((Source_ChartData2(j).DatePoint.Subtract(Date1).TotalSeconds / 60 / 60 / 24), "0.00000")
            temp_newarray(i, 5) = Source_ChartData2(j).DataString
            i += 1
        Next
        MaxRow = Math.Max(MaxRow, i - 1)


        Dim MyBuffer As New Text.StringBuilder
        MyBuffer.Append("[1] Date" & DelimitChar & "[1] Time (day)" & DelimitChar & "[1] Value" & DelimitChar & "[2] Date" & DelimitChar & "[2] Time (day)" & DelimitChar & "[2] Value" & DelimitChar & vbNewLine)

        '=== Add data to the body of the text ===============================================
        For j = 0 To MaxRow
            MyBuffer.Append(temp_newarray(j, 0) & DelimitChar & temp_newarray(j, 1) & DelimitChar & temp_newarray(j, 2) & DelimitChar & temp_newarray(j, 3) & DelimitChar & temp_newarray(j, 4) & DelimitChar & temp_newarray(j, 5) & vbNewLine)
        Next

        Return MyBuffer.ToString
    End Function


    Private Sub Combo_Period_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_Period.SelectedIndexChanged
        ' Custom duration only shows the date pickers. The chart is redrawn on the next refresh,
        ' when SelectAndDrawChart reads the pickers.
        If Combo_Period.SelectedIndex = 0 Then
            Date_PlotDate1.Visible = True
            Date_PlotDate2.Visible = True
            Label_DatePlotMarkBegin.Visible = True
            Label_DatePlotMarkEnd.Visible = True
        Else
            Date_PlotDate1.Visible = False
            Date_PlotDate2.Visible = False
            Label_DatePlotMarkBegin.Visible = False
            Label_DatePlotMarkEnd.Visible = False
            Refresh_Chart()
        End If
    End Sub

    Private Sub Radio_Raw_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_Raw.CheckedChanged
        ' CheckedChanged fires for the button being cleared as well as the one being set, so
        ' refreshing only on the checked one gives one redraw per switch.
        If sender.Checked Then Refresh_Chart()
    End Sub

    Private Sub Radio_CenterCurve_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_CenterCurve.CheckedChanged
        If sender.Checked Then Refresh_Chart()
    End Sub

    Private Sub Radio_Deviation_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_Deviation.CheckedChanged
        If sender.Checked Then Refresh_Chart()
    End Sub

    Private Sub Radio_AbsDeviation_CheckedChanged(sender As Object, e As EventArgs) Handles Radio_AbsDeviation.CheckedChanged
        If sender.Checked Then Refresh_Chart()
    End Sub

    Private Sub Combo_Raw_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_Raw.SelectedIndexChanged
        Refresh_Chart()
    End Sub

    Private Sub Combo_CenterCurve_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_CenterCurve.SelectedIndexChanged
        Refresh_Chart()
    End Sub

    Private Sub Combo_Deviation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_Deviation.SelectedIndexChanged
        ' Peaks are drawn only in the Median (hr) view, so the checkbox is hidden for Original.
        If Combo_Deviation.SelectedIndex = 0 Then
            Check_DeviationPeaks.Visible = False
        Else
            Check_DeviationPeaks.Visible = True
        End If
        Refresh_Chart()
    End Sub

    Private Sub Combo_AbsDeviation_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Combo_AbsDeviation.SelectedIndexChanged
        Refresh_Chart()
    End Sub


    Private Sub Check_AbsDeviationCutOff_CheckedChanged(sender As Object, e As EventArgs) Handles Check_AbsDeviationCutOff.CheckedChanged
        Text_AbsDeviationCutOff.Visible = Check_AbsDeviationCutOff.Checked
        Refresh_Chart()
    End Sub

    Private Sub Check_DeviationPeaks_CheckedChanged(sender As Object, e As EventArgs) Handles Check_DeviationPeaks.CheckedChanged
        Refresh_Chart()
    End Sub

    Private Sub Check_DeviationCutOff_CheckedChanged(sender As Object, e As EventArgs) Handles Check_DeviationCutOff.CheckedChanged
        Refresh_Chart()
    End Sub

    ''' <summary>
    ''' Adds to New_HighestPeaks and New_LowestPeaks without clearing them. When IsDuplicatePeaks
    ''' reports two adjacent peaks as duplicates, the higher peak, or the lower trough, is the one
    ''' added.
    ''' </summary>
    Public Sub Remove_DuplicateHighestLowestPeaks(ByRef Source_HighestPeaks As List(Of ChartData), ByRef Source_LowestPeaks As List(Of ChartData), ByRef New_HighestPeaks As List(Of ChartData), ByRef New_LowestPeaks As List(Of ChartData), ByVal MinimumPeakIntervalHour As Integer)
        '======== Remove duplicates from the list of highest and lowest peaks. Algorithm:
        '=== If the date difference between two adjacent highest peaks is within the user-specified minimum date interval, keep the higher peak and removed the lower peak if both are peaks or keep both the higher peak and lower peak if higher is peak and lower is a trough
        '=== If the date difference between two adjacent lowest peaks is within the user-specified minimum date interval,  keep the lower trough and removed the higher trough if both are troughs or keep both the low trough and high trough if lower is a trough and upper is a peak
        If Source_HighestPeaks.Count = 1 Then New_HighestPeaks.Add(Source_HighestPeaks(0))
        For i = 0 To Source_HighestPeaks.Count - 2
            If IsDuplicatePeaks(Source_HighestPeaks(i).DatePoint, Source_HighestPeaks(i + 1).DatePoint, Source_LowestPeaks, MinimumPeakIntervalHour) Then 'Peaks are duplicated if two peaks do not separate a trough
                If Source_HighestPeaks(i).DataValue > Source_HighestPeaks(i + 1).DataValue Then    'Found a higher peak
                    New_HighestPeaks.Add(Source_HighestPeaks(i))
                    ' Changing the loop counter inside a VB For loop takes effect, so together
                    ' with Next this skips the peak just compared.
                    i += 1  'Go to the next one
                Else                                        'Higher peak is the next one, which the next comparison takes
                End If
            Else
                New_HighestPeaks.Add(Source_HighestPeaks(i))
            End If
            ' The last one, when no comparison is left to take it.
            If i = Source_HighestPeaks.Count - 2 Then New_HighestPeaks.Add(Source_HighestPeaks(i + 1))
        Next
        If Source_LowestPeaks.Count = 1 Then New_LowestPeaks.Add(Source_LowestPeaks(0))
        For i = 0 To Source_LowestPeaks.Count - 2
            If IsDuplicatePeaks(Source_LowestPeaks(i).DatePoint, Source_LowestPeaks(i + 1).DatePoint, Source_HighestPeaks, MinimumPeakIntervalHour) Then 'Peaks are duplicated if two peaks do not separate a trough
                If Source_LowestPeaks(i).DataValue < Source_LowestPeaks(i + 1).DataValue Then    'Found a lower trough
                    New_LowestPeaks.Add(Source_LowestPeaks(i))
                    i += 1  'Go to the next one
                Else                                        'Lower trough is the next one, which the next comparison takes
                End If
            Else
                New_LowestPeaks.Add(Source_LowestPeaks(i))
            End If
            ' The last one, when no comparison is left to take it.
            If i = Source_LowestPeaks.Count - 2 Then New_LowestPeaks.Add(Source_LowestPeaks(i + 1))
        Next
    End Sub

    ''' <summary>
    ''' Returns False as soon as one point of OtherPeaks lies strictly between the two dates, or
    ''' when the two dates are at least MinimalPeakIntervalHour apart in whole hours. With 10 hours,
    ''' peaks at 08:00 and 17:30 are 9 hours apart and count as close.
    ''' </summary>
    Public Function IsDuplicatePeaks(ByVal PeakDate1 As DateTime, ByVal PeakDate2 As DateTime, ByRef OtherPeaks As List(Of ChartData), ByVal MinimalPeakIntervalHour As Integer) As Boolean
        'The purpose of this sub is to detect the duplication of peaks
        'For example, the following peaks are duplicated because they are just two points apart  and there is no other peak separating the three points
        '                          peak      peak       peak
        'Two peaks are not duplicated if they are further apart than the user-specified interval or within the peak interval if there is another peak that separates the peaks
        '                          peak                              peak                              peak
        If Math.Abs(DateAndTime.DateDiff(DateInterval.Hour, PeakDate1, PeakDate2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)) >= MinimalPeakIntervalHour Then Return False
        For i = 0 To OtherPeaks.Count - 1
            If (PeakDate1 < OtherPeaks(i).DatePoint AndAlso OtherPeaks(i).DatePoint < PeakDate2) Then Return False
        Next
        Return True
    End Function

    Public Function Save_ChartData(ByRef Source_ChartData As List(Of ChartData), ByVal DestFilename As String, ByVal FilExtension As String, ByVal IsConfineDate As Boolean, Optional ByVal Date1 As Date = #1/1/2022#, Optional ByVal Date2 As Date = #2/1/2022#, Optional ByVal isShowProgressWindow As Boolean = True) As String
        Dim SaveText As String

        '======= Save the text to the target parameter =========
        If Source_ChartData.Count > 0 Then
            ' Under Option Compare Text the comparison ignores case, so "CSV" also gives
            ' comma-separated output; anything else gives tabs.
            SaveText = Get_ChartData_ForSave(Source_ChartData, If(FilExtension = "csv", ",", vbTab), IsConfineDate, Date1, Date2)
        Else
            SaveText = ""
        End If

        'Save the text to files
        If SaveText = "" Then
            ' An empty list and a range with no points both end here as a warning, and no file is
            ' written.
            Return "Warning : Chart data is empty"
        Else
            Try
                Return MyArchive.SaveStringToFile(SaveText, DestFilename, isShowProgressWindow)
            Catch ex As Exception
                Return ex.Message
            End Try
        End If
    End Function

    Private Sub Cmd_Tools_Click(sender As Object, e As EventArgs) Handles Cmd_Tools.Click
        Frm_Tools.Show()
        Frm_Tools.BringToFront()
    End Sub

    Private Sub Date_PlotDate1_ValueChanged(sender As Object, e As EventArgs) Handles Date_PlotDate1.ValueChanged
        With Date_PlotDate1
            ' The start snaps to 00:00:00 and the end to 23:59:59, so the range always spans whole
            ' days. Setting Value inside ValueChanged raises the event once more, which then finds
            ' the value unchanged. Each picker bounds the other so the start cannot pass the end.
            .Value = New DateTime(.Value.Year, .Value.Month, .Value.Day, 0, 0, 0)
            Date_PlotDate2.MinDate = .Value
        End With

    End Sub

    Private Sub Date_PlotDate2_ValueChanged(sender As Object, e As EventArgs) Handles Date_PlotDate2.ValueChanged
        With Date_PlotDate2
            .Value = New DateTime(.Value.Year, .Value.Month, .Value.Day, 23, 59, 59)
            Date_PlotDate1.MaxDate = .Value
        End With
    End Sub

    Public Sub Cmd_Reload_Click(sender As Object, e As EventArgs) Handles Cmd_Reload.Click
        Cmd_Reload.Enabled = False
        ResetZoom()
        ' Forces a reread of the file even when it is unchanged.
        Refresh_Chart(, True)
        Cmd_Reload.Enabled = True
    End Sub

    Private Sub Combo_Variables_DrawItem(sender As Object, e As DrawItemEventArgs) Handles Combo_Variables.DrawItem
        ' Combo_Variables is owner-drawn, so its items are painted here with the colours of their
        ' ListItem.
        DrawItem(sender, e)
    End Sub

    Private Sub Plot_Chart_SizeChanged(sender As Object, e As EventArgs) Handles Plot_Chart.SizeChanged
        ChartTitle = Update_ChartTitle(Plot_Chart, Combo_Variables.Text.Trim)
    End Sub

    Private Sub Cmd_VariableDown_Click(sender As Object, e As EventArgs) Handles Cmd_VariableDown.Click
        ' Stops at the last item. The index change triggers the selection handler, which redraws.
        If Combo_Variables.SelectedIndex > Combo_Variables.Items.Count - 2 Then Exit Sub
        Combo_Variables.SelectedIndex += 1
    End Sub

    Private Sub Cmd_VariableUp_Click(sender As Object, e As EventArgs) Handles Cmd_VariableUp.Click
        If Combo_Variables.SelectedIndex < 1 Then Exit Sub
        Combo_Variables.SelectedIndex -= 1
    End Sub


    ''' <summary>
    ''' The title shows the variable name only while Combo_Variables has items and
    ''' Chart_CurrentData1 has points; otherwise it reads Empty.
    ''' </summary>
    Public Function Update_ChartTitle(ByVal Source_Plot_Chart As ScottPlot.FormsPlot, ByVal VariableName As String) As String
        Dim ChartTitle As String
        If Combo_Variables.Items.Count > 0 Then
            If Chart_CurrentData1.Count > 0 Then
                ChartTitle = "[" & VariableName & "]"
            Else
                ChartTitle = "Empty"
            End If
        Else
            ChartTitle = "Empty"
        End If

        Source_Plot_Chart.Plot.Title(ChartTitle, True)
        Return ChartTitle
    End Function

    ''' <summary>
    ''' Also called directly from Refresh_Chart with Nothing arguments, which this handler does not
    ''' read.
    ''' </summary>
    Public Sub Plot_Chart_AxesChanged(sender As Object, e As EventArgs) Handles Plot_Chart.AxesChanged

        'Find the time period of the chart for the title by using the chart data
        Dim MyXmin As DateTime = DateTime.FromOADate(Plot_Chart.Plot.GetAxisLimits.XMin)
        Dim MyXmax As DateTime = DateTime.FromOADate(Plot_Chart.Plot.GetAxisLimits.XMax)
        'Keep track of the subject length
        Dim MyDuration As Integer = DateDiff(DateInterval.Day, MyXmin, MyXmax, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        ' Marker size shrinks as more days are shown, counted by DateDiff between the X limits: up
        ' to 2 days gives 7, a 10-day view gives 4, and over 62 days gives 1. Only the two line
        ' series are resized; the peak markers keep size 10.
        Dim NewMarkerSize As Integer

        'Select new marker size depending upon the length of the duration
        If MyDuration <= 2 Then
            NewMarkerSize = 7
        ElseIf MyDuration <= 4 Then
            NewMarkerSize = 6
        ElseIf MyDuration <= 7 Then
            NewMarkerSize = 5
        ElseIf MyDuration <= 14 Then
            NewMarkerSize = 4
        ElseIf MyDuration <= 31 Then
            NewMarkerSize = 3
        ElseIf MyDuration <= 62 Then
            NewMarkerSize = 2
        Else
            NewMarkerSize = 1
        End If

        If MyLastPlot1 IsNot Nothing Then MyLastPlot1.MarkerSize = NewMarkerSize
        If MyLastPlot2 IsNot Nothing Then MyLastPlot2.MarkerSize = NewMarkerSize
        ChartTitle = Update_ChartTitle(Plot_Chart, Combo_Variables.Text.Trim)
    End Sub
End Class
