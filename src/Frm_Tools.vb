' Exports the chart series of every variable in Frm_Chart to text files, then computes per-day or
' per-month descriptive statistics from two-column date/value files and shows them in a grid that
' can be copied or saved. Export walks Frm_Chart's variable list, refreshes the chart for each
' variable and writes every checked series to a file named from prefix, variable and series; when
' the target folder exists, its files are then loaded into the statistics file list. Daily
' statistics pass through Compute_DailyStats_InTable, optionally
' Compute_DailyStatsAveraged_InTable, into the shared ComputeStats_OutTable list and then the
' grid, while monthly statistics go straight into the grid. Compute_Stats_Core turns one array of
' numbers into every statistic of a row. Saving in daily mode writes ComputeStats_OutTable and in
' monthly mode writes the grid, so a daily save needs a daily compute first.
Option Compare Text
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Public Class Frm_Tools
    ' Form: Frm_Tools
    ' A place to put tools (not directly related to classification or regression).

    Private WithEvents MyFileLocal As New FileSystemEngine
    ''' <summary>
    ''' Result of Compute_Stats_Core for one group of numbers. The string fields hold display text
    ''' with five decimals, or are empty when the count was too small or the value was NaN. In that
    ''' case the matching AllValues entry stays 0, so readers test the string, not the number, to
    ''' tell a real zero from a missing statistic. AllValues follows the field order: n, Mean,
    ''' Stdev, Min, Max, Q1, Q2, Q3, Skewness, Kurtosis, Sum, CV, RMS.
    ''' </summary>
    Structure StatsFormat
        Dim n As String
        Dim Mean As String
        Dim Stdev As String
        Dim Min As String
        Dim Max As String
        Dim PercentQ1 As String
        Dim PercentQ2 As String
        Dim PercentQ3 As String
        Dim Skewness As String
        Dim Kurtosis As String
        Dim Sum As String
        Dim CV As String
        Dim RMS As String
        ''' <summary>
        ''' Stored as Single while the strings are formatted from Double, so a Sum of several
        ''' million keeps only about seven significant digits here. The averaging code reads these
        ''' Single values, so its averages carry that precision too.
        ''' </summary>
        Dim AllValues() As Single  ' index 0-12, corresponding to the corresponding strings
    End Structure
    ''' <summary>
    ''' One row of the daily statistics table, with its fields in the column order of the grid and
    ''' of the text export (19 fields, columns 0 to 18). The same type also serves as the header
    ''' row, whose fields hold the column titles, and as the blank separator row written after each
    ''' file, whose fields are all empty.
    ''' </summary>
    Structure DailyMonthlyStatsFormat
        Dim Filename As String
        Dim Variable As String
        Dim Feature As String
        ''' <summary>
        ''' Daily rows hold Year as "2021", Month without a leading zero such as "3", and Day with
        ''' two digits such as "05". Compute_DailyStatsAveraged_InTable turns them back into a Date
        ''' with CInt, so they must stay numeric text or be empty.
        ''' </summary>
        Dim Year As String
        Dim Month As String
        Dim Day As String
        Dim n As String
        Dim Mean As String
        Dim Stdev As String
        Dim Min As String
        Dim Max As String
        Dim PercentQ1 As String
        Dim PercentQ2 As String
        Dim PercentQ3 As String
        Dim Skewness As String
        Dim Kurtosis As String
        Dim Sum As String
        Dim CV As String
        Dim RMS As String
        Dim AllValues() As Single  ' index 0-12, corresponding to the corresponding strings
    End Structure


    ''' <summary>
    ''' Filled only by Compute_DailyStats; the monthly compute leaves it unchanged. Row 0 is the
    ''' header, then each file's day rows follow, each block ending with one blank row. Each daily
    ''' compute replaces the whole list, and Cmd_Save_Stat_TXTzip_Click writes it in daily mode.
    ''' </summary>
    Private ComputeStats_OutTable As New List(Of DailyMonthlyStatsFormat)
    ''' <summary>
    ''' Highest table index shown in the grid. A larger result is cut to this many rows on screen,
    ''' while ComputeStats_OutTable keeps all rows for saving.
    ''' </summary>
    Private ReadOnly ComputeStats_OutTable_MaxLines As Integer = 20000
    ''' <summary>
    ''' Index of the last sheet column, so the sheet has 19 columns. It is also the column read when
    ''' checking whether the grid has content, and it bounds the columns read back when the grid is
    ''' saved as text.
    ''' </summary>
    Private ReadOnly ComputeStats_SheetColUpperIndex As Integer = 18
    ''' <summary>
    ''' 18 - 6 = 12, so AllValues has 13 entries. The six leading columns (file name to day) carry
    ''' no numeric statistic.
    ''' </summary>
    Private ReadOnly ComputeStats_AllValues_UpperIndex As Integer = ComputeStats_SheetColUpperIndex - 6
    ''' <summary>
    ''' Last folder picked in the export folder dialog. The export itself reads the text box, so a
    ''' path typed by hand is used the same way.
    ''' </summary>
    Private LastExportDataSaveTargetFolder As String = ""
    ''' <summary>
    ''' Export window, set only when the confine-date box is checked. Start is 00:00:00 of the first
    ''' chosen day and end is 23:59:59 of the last, so the whole last day falls inside.
    ''' </summary>
    Private ExportDate1 As Date
    Private ExportDate2 As Date

    ''' <summary>
    ''' Hiding keeps the grid, the file lists and ComputeStats_OutTable for the next time the form
    ''' is shown. Only when AllowFormCloseToEnd is True does the handler return before e is touched,
    ''' letting the close go through.
    ''' </summary>
    Private Sub Me_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' this form is not really unloaded, we just hide it from the user.
        If AllowFormCloseToEnd Then Exit Sub
        e.Cancel = True
        Me.Hide()
    End Sub

    Private Sub Frm_Tools_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' ComputeStats reads the day count with Val, which skips the leading space and stops at
        ' the first letter, so " 7 days" yields 7. Any entry in this box must therefore start with
        ' its number.
        Combo_ExportData_FileFormat.Text = "txt"
        Combo_TimeWindowAveragingDay.Text = " 7 days"

        ' Anchoring to every side lets the statistics grid stretch with the form, so the width
        ' nudge after each compute also lays the grid out again.
        Grid_DailyStats.Anchor = AnchorStyle_AllDirection
        ListView_ExportDataErrors.Anchor = AnchorStyle_AllDirection
        ListView_ExportDataErrors.Anchor = AnchorStyle_TopBottomLeft
        FileDDBox_DailyStats.Anchor = AnchorStyle_TopBottomLeft

    End Sub

    ''' <summary>
    ''' The button stays disabled during the export because the loop calls Application.DoEvents, and
    ''' a second click could otherwise start another export into the same folder.
    ''' AddAllToComputeStats runs only when the folder exists, which is the same condition
    ''' ExportDataNow checks first, so a missing folder ends with just the error message.
    ''' </summary>
    Private Sub Cmd_ExportDataNow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cmd_ExportDataNow.Click
        Cmd_ExportDataNow.Enabled = False
        ExportDataNow()

        If MyFileLocal.FolderExists(Text_TargetExportDataSaveFolder.Text) Then
            AddAllToComputeStats()
            MsgBox("Export completed!", , "Export")
        End If
        Cmd_ExportDataNow.Enabled = True
    End Sub
    ''' <summary>
    ''' Clears the error list, optionally empties the target folder, then selects each variable of
    ''' Frm_Chart in turn, redraws its chart and saves every checked series to its own file.
    ''' Failures are collected in ListView_ExportDataErrors instead of stopping the loop.
    ''' </summary>
    Sub ExportDataNow()
        Dim CurrentVariableStr As String = ""
        Dim TargetFolder As String = Text_TargetExportDataSaveFolder.Text
        Dim FileExtension As String = Combo_ExportData_FileFormat.Text
        Dim IsConfineDates As Boolean = Check_ConfineExportDate.Checked
        Dim FirstTime As Boolean

        ' Cleared at the start so the list shows only failures of this run.
        ListView_ExportDataErrors.Items.Clear()

        If Not (MyFileLocal.FolderExists(TargetFolder)) Then
            MsgBox("The destination folder is not found!", vbCritical, "Error")
            Exit Sub
        End If

        ToolStrip_Status.Text = "Clearing the folder"
        StatusStrip.Refresh()

        ' Kill deletes the files matching *.* in the folder itself, not in subfolders. It raises
        ' when nothing matches, so an already empty folder is absorbed by the empty Catch, as is
        ' any other deletion error.
        If Check_EraseAllExportData.Checked Then
            Try
                Kill(TargetFolder + "\*.*")
            Catch
            End Try
        End If

        ' ExportDate1 and ExportDate2 keep their previous values when dates are not confined. That
        ' is harmless because IsConfineDates is passed along as False with them.
        If IsConfineDates Then
            With Date_ExportDate1
                ExportDate1 = New DateTime(.Value.Year, .Value.Month, .Value.Day, 0, 0, 0)
            End With
            With Date_ExportDate2
                ExportDate2 = New DateTime(.Value.Year, .Value.Month, .Value.Day, 23, 59, 59)
            End With
        End If

        ' FirstTime stays False and is passed as the isShowProgressWindow argument, so every file
        ' save in the batch asks Save_ChartData not to show its progress window.
        FirstTime = False

        With Frm_Chart
            ' IsBatchProcessing is held True for the whole loop and cleared after it.
            .IsBatchProcessing = True
            For j As Integer = 0 To .Combo_Variables.Items.Count - 1
                Application.DoEvents()
                ' DoNotUpdate is True only while the selection changes. The chart is then redrawn
                ' explicitly by Refresh_Chart, so each variable is computed once before its series
                ' are saved.
                .DoNotUpdate = True
                .Combo_Variables.SelectedIndex = j
                CurrentVariableStr = .Combo_Variables.Text
                .DoNotUpdate = False
                ToolStrip_Status.Text = "Processing  " & (j + 1).ToString.Trim & " of " & .Combo_Variables.Items.Count.ToString & "  (" & CurrentVariableStr & ")"
                StatusStrip.Refresh()
                ' An empty string from Refresh_Chart means the chart was built. Any other result
                ' skips all twelve series of that variable without adding an error entry.
                If .Refresh_Chart(True, False, False) = "" Then
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Raw, .Chart_RawData, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Raw_MedianFiltered, .Chart_Raw_Filtered, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_CenterCurve, .Chart_CenterCurve, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Deviation, .Chart_Deviation, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Deviation_MedianFiltered, .Chart_Deviation_Filtered, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_AbsDeviation, .Chart_AbsDeviation, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_AbsDeviation_MedianFiltered, .Chart_AbsDeviation_Filtered, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Deviation_PeakValue, .Chart_Deviation_PeakValue, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Deviation_PeakTimeHr, .Chart_Deviation_PeakTimeHr, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Deviation_TroughValue, .Chart_Deviation_TroughValue, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Deviation_TroughTimeHr, .Chart_Deviation_TroughTimeHr, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                    Save_SingleChartData_To_File(CurrentVariableStr, Check_Deviation_PeakToPeakAmplitude, .Chart_Deviation_PeakToPeakAmplitude, TargetFolder, IsConfineDates, ExportDate1, ExportDate2, FileExtension, FirstTime)
                End If
            Next
            ' After the loop, the batch flag is cleared and the chart is redrawn once more for the
            ' last selected variable, so Frm_Chart ends up showing that variable normally.
            Application.DoEvents()
            .IsBatchProcessing = False
            .Refresh_Chart(False, False, False)
        End With

        ToolStrip_Status.Text = "Exporting data completed!"
        StatusStrip.Refresh()

    End Sub
    ''' <summary>
    ''' Writes one chart series to DestFolder. The file name is the prefix box text, the variable,
    ''' an underscore, the checkbox caption, a dot and the extension: prefix "P", variable "Temp",
    ''' caption "Raw" and "txt" give "PTemp_Raw.txt". The statistics code later splits names at the
    ''' first underscore to recover Variable and Feature.
    ''' </summary>
    Sub Save_SingleChartData_To_File(ByVal CurrentVariableStr As String, ByRef Source_CheckBox As CheckBox, ByRef Source_ChartData As List(Of Frm_Chart.ChartData),
        ByVal DestFolder As String, ByVal IsConfineDate As Boolean, Optional ByVal ExportDate1 As Date = #1/1/2022#, Optional ByVal ExportDate2 As Date = #2/1/2022#,
        Optional ByVal FileExtension As String = "txt", Optional ByVal isShowProgressWindow As Boolean = True)

        ' An unchecked series produces no file and no error entry.
        If Not (Source_CheckBox.Checked) Then Exit Sub

        Dim FullFileName As String = Text_ExportData_Prefix.Text & CurrentVariableStr & "_" & Source_CheckBox.Text & "." & FileExtension
        Dim ErrorStr = Frm_Chart.Save_ChartData(Source_ChartData, DestFolder + "\" + FullFileName, FileExtension, IsConfineDate, ExportDate1, ExportDate2, isShowProgressWindow)
        Dim itm As ListViewItem

        ' Each failure becomes one list row with three columns (variable, series caption, error
        ' text). EnsureVisible scrolls the list to the newest entry.
        If ErrorStr <> "" Then
            Dim tempStr() As String = {CurrentVariableStr, Source_CheckBox.Text, ErrorStr}
            itm = New ListViewItem(tempStr)
            ListView_ExportDataErrors.Items.Add(itm)
            ListView_ExportDataErrors.Items(ListView_ExportDataErrors.Items.Count - 1).EnsureVisible()
        End If

        ' Letting events run after every file keeps the status strip and the error list repainting
        ' during long batches.
        Application.DoEvents()

    End Sub

    Private Sub Cmd_SetExportDataNewFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmd_SetExportDataNewFolder.Click
        ' The dialog opens at the current text box folder only when that folder exists. Cancelling
        ' leaves both the text box and LastExportDataSaveTargetFolder unchanged.
        With ExportDataFolderDialog

            If MyFile.FolderExists(Text_TargetExportDataSaveFolder.Text) Then
                .SelectedPath = Text_TargetExportDataSaveFolder.Text
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                LastExportDataSaveTargetFolder = .SelectedPath
                Text_TargetExportDataSaveFolder.Text = LastExportDataSaveTargetFolder
            End If
        End With
    End Sub

    Private Sub Check_ConfineExportDate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Check_ConfineExportDate.CheckedChanged

        ' The pickers can be edited only while confining is on, matching ExportDataNow, which
        ' reads them only then.
        Date_ExportDate1.Enabled = Check_ConfineExportDate.Checked
        Date_ExportDate2.Enabled = Check_ConfineExportDate.Checked

    End Sub
    ''' <summary>
    ''' Computes the statistics of one array and returns text and numbers together. For 1, 2, 3, 4:
    ''' n "4", Mean "2.50000", Min "1.00000", Max "4.00000", Sum "10.00000". Stdev, percentiles,
    ''' skewness, kurtosis and RMS come from MyMath helpers. With fewer than three values only n and
    ''' Mean are filled, and with none only n.
    ''' </summary>
    Public Function Compute_Stats_Core(ByVal NumberArray() As Double) As StatsFormat

        Dim StatsStructure As New StatsFormat
        Dim AllValues() As Single
        Dim n As Long, Stdev, Min, Max As Double
        Dim SumDiff_3rd, SumDiff_4th As Double
        Dim PercentQ1, PercentQ2, PercentQ3, Skewness, Kurtosis, RMS As Double
        Dim SortedNumberArray() As Double
        Dim CV As Double

        '------------------------------ Analyze for basic statistic
        ReDim AllValues(ComputeStats_AllValues_UpperIndex)

        ' A day or month without readings arrives as Nothing. Only n is set to "0", and the other
        ' strings stay Nothing. VB string comparison treats Nothing as equal to "", so the
        ' averaging code's tests against "" count them as missing.
        If NumberArray Is Nothing Then
            StatsStructure.n = "0"
            AllValues(0) = 0
            StatsStructure.AllValues = AllValues
            Return StatsStructure
        End If

        ' An empty array reaches the final empty Else with n "0" and every other string "".
        n = NumberArray.Count
        StatsStructure.n = n.ToString().Trim()
        StatsStructure.Mean = ""
        StatsStructure.Stdev = ""
        StatsStructure.Min = ""
        StatsStructure.Max = ""
        StatsStructure.PercentQ1 = ""
        StatsStructure.PercentQ2 = ""
        StatsStructure.PercentQ3 = ""
        StatsStructure.Skewness = ""
        StatsStructure.Kurtosis = ""
        StatsStructure.Sum = ""
        StatsStructure.CV = ""
        StatsStructure.RMS = ""
        AllValues(0) = n
        ' Three or more values get the full set. With two values such as 3 and 5, only Mean
        ' "4.00000" is filled, and Sum stays "" even though it could be formed.
        If n > 2 Then
            Dim S As Double = NumberArray.Sum
            Dim XBar As Double = S / NumberArray.Count
            StatsStructure.Mean = Format$(XBar, "0.00000")
            AllValues(1) = XBar
            Stdev = MyMath.Compute_Stdev(NumberArray, XBar)
            StatsStructure.Stdev = Format$(Stdev, "0.00000")
            AllValues(2) = Stdev
            SortedNumberArray = MyMath.SortNumberArray(NumberArray)
            ' Min and Max are the first and last entries of the sorted array, and the three
            ' percentiles are read from that same sorted array.
            Min = SortedNumberArray(0)
            Max = SortedNumberArray(n - 1)
            StatsStructure.Min = Format$(Min, "0.00000")
            StatsStructure.Max = Format$(Max, "0.00000")
            AllValues(3) = Min
            AllValues(4) = Max

            PercentQ1 = MyMath.Compute_Percentile_From_SortedNumbers(SortedNumberArray, 0.25)
            PercentQ2 = MyMath.Compute_Percentile_From_SortedNumbers(SortedNumberArray, 0.5)  ' same as the median
            PercentQ3 = MyMath.Compute_Percentile_From_SortedNumbers(SortedNumberArray, 0.75)


            StatsStructure.PercentQ1 = Format$(PercentQ1, "0.00000")
            StatsStructure.PercentQ2 = Format$(PercentQ2, "0.00000")
            StatsStructure.PercentQ3 = Format$(PercentQ3, "0.00000")
            AllValues(5) = PercentQ1
            AllValues(6) = PercentQ2
            AllValues(7) = PercentQ3

            ' Skewness and kurtosis are computed only for a positive Stdev. With all values equal,
            ' such as 5, 5, 5, both stay empty and their AllValues entries 0.
            If Stdev > 0 Then
                SumDiff_3rd = MyMath.Compute_SumDiff_3rd(NumberArray, XBar)
                SumDiff_4th = MyMath.Compute_SumDiff_4th(NumberArray, XBar)

                Skewness = MyMath.Compute_Skewness(n, Stdev, SumDiff_3rd)
                Kurtosis = MyMath.Compute_Kurtosis(n, Stdev, SumDiff_4th)

                ' A NaN result leaves the string empty and the AllValues entry at its 0, so
                ' averaging skips it.
                If Double.IsNaN(Skewness) Then
                    StatsStructure.Skewness = ""
                Else
                    StatsStructure.Skewness = Format$(Skewness, "0.00000")
                    AllValues(8) = Skewness
                End If
                If Double.IsNaN(Kurtosis) Then
                    StatsStructure.Kurtosis = ""
                Else
                    StatsStructure.Kurtosis = Format$(Kurtosis, "0.00000")
                    AllValues(9) = Kurtosis
                End If
            Else
                StatsStructure.Skewness = ""
                StatsStructure.Kurtosis = ""
                AllValues(8) = 0
                AllValues(9) = 0
            End If

            StatsStructure.Sum = Format$(S, "0.00000")
            AllValues(10) = S ' Sum

            ' CV is Stdev divided by the mean, for example Stdev 0.5 and mean 2.5 give "0.20000".
            ' A zero mean leaves CV empty with AllValues(11) at 0. A negative mean gives a
            ' negative CV.
            If XBar = 0 Then
                StatsStructure.CV = ""
                AllValues(11) = CV
            Else
                CV = Stdev / XBar
                If Double.IsNaN(CV) Then
                    StatsStructure.CV = ""
                    AllValues(11) = CV
                Else
                    StatsStructure.CV = Format$(CV, "0.00000")
                    AllValues(11) = CV
                End If
            End If

            ' RMS is formatted to five decimals like the other full-set statistics.
            RMS = MyMath.Compute_RMS(NumberArray)
            StatsStructure.RMS = Format$(RMS, "0.00000")
            AllValues(12) = RMS
        ElseIf n > 0 Then
            Dim S As Double = NumberArray.Sum
            Dim XBar As Double = S / NumberArray.Count
            StatsStructure.Mean = Format$(XBar, "0.00000")
            AllValues(1) = XBar

            StatsStructure.Skewness = ""
            StatsStructure.Kurtosis = ""
            StatsStructure.CV = ""
            StatsStructure.RMS = ""
            AllValues(8) = 0
            AllValues(9) = 0
            AllValues(11) = 0
            AllValues(12) = 0

        Else
        End If

        StatsStructure.AllValues = AllValues

        Return StatsStructure

    End Function
    ''' <summary>
    ''' Writes the grid in a format chosen by extension, ignoring case: ".xlsx" goes through
    ''' ReoGrid's own Save, while ".csv", ".txt", ".zip" and ".7z" go through a text dump of the
    ''' first sheet. Any other extension matches no Case and returns with no file and no message.
    ''' </summary>
    Public Sub Save_GridAsFile(SrcGrid As unvell.ReoGrid.ReoGridControl, ByVal FullFileName As String)
        ' Save a ReoGrid table to a file.
        Dim FileExtension As String = MyFileLocal.Get_FileExtension_From_FullFileName(FullFileName).ToLower()

        Try
            Select Case FileExtension.ToLower
                Case ".xlsx"
                    SrcGrid.Save(FullFileName)
                    MsgBox("Excel file created", , "Save")

                Case ".csv", ".txt", ".zip", ".7z"

                    ToolStrip_Status.Text = "Saving to file"
                    StatusStrip.Refresh()
                    Dim j As Integer = 0

                    ' The sheet is read into a 2-D string array up to column 18, then joined with
                    ' commas for ".csv" and with tabs for every other text extension.
                    Dim SourceArray(,) As String = MyBas.ReadFromExcelSheet(SrcGrid.Worksheets(0), ComputeStats_SheetColUpperIndex, j)
                    Dim LongString As String = MyText.Convert_String2DYXArray_To_LongString(SourceArray, If(FileExtension.ToLower = ".csv", ",", vbTab), 0, 0)
                    Dim ErrorStr = MyBas.MyArchive.SaveStringToFile(LongString, FullFileName, True)
                    ' An empty error string means the save worked. On failure the status strip
                    ' shows "Fail to save" after the error box.
                    If ErrorStr <> "" Then
                        MsgBox(ErrorStr, vbCritical, "Error")
                        ToolStrip_Status.Text = "Fail to save"
                        Exit Sub
                    Else
                        MsgBox("File save successful", , "Save")
                    End If

            End Select

        Catch exception As Exception
            MsgBox(exception.Message, MsgBoxStyle.Critical, "Save error")
        End Try
    End Sub
    ''' <summary>
    ''' Writes the daily statistics table as delimited text, with commas for ".csv" and tabs for
    ''' every other extension, including ".xlsx". The text is built from ComputeStats_OutTable,
    ''' which is also the list every caller passes in.
    ''' </summary>
    Public Sub Save_ComputeStats_OutTableAsFile(ByRef SourceOutTable As List(Of DailyMonthlyStatsFormat), ByVal FullFileName As String)
        ' Save the ComputeStats_OutTable to a file.
        Dim FileExtension As String = MyFileLocal.Get_FileExtension_From_FullFileName(FullFileName).ToLower()

        Try

            Dim LongString As String = Convert_List_DailyMonthlyStatsFormatArray_To_LongString(ComputeStats_OutTable, If(FileExtension.ToLower = ".csv", ",", vbTab))
            Dim ErrorStr = MyBas.MyArchive.SaveStringToFile(LongString, FullFileName, True)
            If ErrorStr <> "" Then
                MsgBox(ErrorStr, vbCritical, "Error")
                ToolStrip_Status.Text = "Fail to save"
                Exit Sub
            Else
                MsgBox("File save successful", , "Save")
            End If

        Catch exception As Exception
            MsgBox(exception.Message, MsgBoxStyle.Critical, "Save error")
        End Try
    End Sub
    ''' <summary>
    ''' Joins every row into one line of 19 fields separated by delimitStr and ended by CRLF. The
    ''' header row becomes the title line, and each blank separator row becomes a line of 18
    ''' delimiters only. Field text is written as it is, with no quoting.
    ''' </summary>
    Public Function Convert_List_DailyMonthlyStatsFormatArray_To_LongString(ByRef SourceOutTable As List(Of DailyMonthlyStatsFormat), ByVal delimitStr As String) As String
        Dim TextBuilder As New StringBuilder

        For i = 0 To SourceOutTable.Count - 1
            TextBuilder.Append(SourceOutTable(i).Filename & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Variable & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Feature & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Year & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Month & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Day & delimitStr)
            TextBuilder.Append(SourceOutTable(i).n & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Mean & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Stdev & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Min & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Max & delimitStr)
            TextBuilder.Append(SourceOutTable(i).PercentQ1 & delimitStr)
            TextBuilder.Append(SourceOutTable(i).PercentQ2 & delimitStr)
            TextBuilder.Append(SourceOutTable(i).PercentQ3 & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Skewness & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Kurtosis & delimitStr)
            TextBuilder.Append(SourceOutTable(i).Sum & delimitStr)
            TextBuilder.Append(SourceOutTable(i).CV & delimitStr)
            TextBuilder.Append(SourceOutTable(i).RMS & vbCrLf)
        Next

        Return TextBuilder.ToString

    End Function

    Private Sub Date_ExportDate1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Date_ExportDate1.ValueChanged
        With Date_ExportDate1
            ' The start picker is kept at midnight and becomes the lowest date the end picker
            ' allows, so the chosen range cannot start after it ends.
            .Value = New DateTime(.Value.Year, .Value.Month, .Value.Day, 0, 0, 0)
            Date_ExportDate2.MinDate = .Value
        End With
    End Sub

    Private Sub Date_ExportDate2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Date_ExportDate2.ValueChanged
        With Date_ExportDate2
            ' The end picker is kept at 23:59:59 and becomes the highest date the start picker
            ' allows, mirroring the start picker's handler.
            .Value = New DateTime(.Value.Year, .Value.Month, .Value.Day, 23, 59, 59)
            Date_ExportDate1.MaxDate = .Value
        End With
    End Sub

    Private Sub Cmd_ExportUncheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_ExportUncheckAll.Click

        ' Clears the same twelve series boxes that ExportDataNow reads.
        Check_Raw.Checked = False
        Check_Raw_MedianFiltered.Checked = False
        Check_CenterCurve.Checked = False
        Check_Deviation.Checked = False
        Check_Deviation_MedianFiltered.Checked = False
        Check_Deviation_PeakValue.Checked = False
        Check_Deviation_TroughValue.Checked = False
        Check_Deviation_PeakTimeHr.Checked = False
        Check_Deviation_TroughTimeHr.Checked = False
        Check_Deviation_PeakToPeakAmplitude.Checked = False
        Check_AbsDeviation.Checked = False
        Check_AbsDeviation_MedianFiltered.Checked = False

    End Sub

    Private Sub Cmd_ExportCheckAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmd_ExportCheckAll.Click

        ' Sets the same twelve series boxes that ExportDataNow reads.
        Check_Raw.Checked = True
        Check_Raw_MedianFiltered.Checked = True
        Check_CenterCurve.Checked = True
        Check_Deviation.Checked = True
        Check_Deviation_MedianFiltered.Checked = True
        Check_Deviation_PeakValue.Checked = True
        Check_Deviation_TroughValue.Checked = True
        Check_Deviation_PeakTimeHr.Checked = True
        Check_Deviation_TroughTimeHr.Checked = True
        Check_Deviation_PeakToPeakAmplitude.Checked = True
        Check_AbsDeviation.Checked = True
        Check_AbsDeviation_MedianFiltered.Checked = True

    End Sub

    Private Sub Cmd_ComputeNowDailyStats_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Cmd_ComputeNowDailyStats.Click
        ComputeStats()
    End Sub
    ''' <summary>
    ''' Runs the daily or monthly compute chosen by the radio buttons, with the compute button
    ''' disabled meanwhile because both computes call Application.DoEvents. When neither radio is
    ''' checked nothing is computed. The window size comes from Val of the combo text, so " 7 days"
    ''' passes 7.
    ''' </summary>
    Public Sub ComputeStats()

        Cmd_ComputeNowDailyStats.Enabled = False

        If Radio_ComputeStat_Daily.Checked Then
            Compute_DailyStats(Check_TimeWindowAveraging.Checked, CInt(Val(Combo_TimeWindowAveragingDay.Text)), Check_ComputeStat_AnalyzeEveryday.Checked)
        ElseIf Radio_ComputeStat_Monthly.Checked Then
            Compute_MonthlyStats()
        End If
        Cmd_ComputeNowDailyStats.Enabled = True

    End Sub
    Private Sub Cmd_CopyAllDaily_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cmd_CopyAllDaily.Click

        ' Selects every row and column of the first sheet and copies it, so the clipboard holds
        ' the header and any blank separator rows too.
        With Grid_DailyStats
            .Worksheets(0).SelectionRange = New unvell.ReoGrid.RangePosition(0, 0, .Worksheets(0).RowCount, .Worksheets(0).ColumnCount)
            .Worksheets(0).Copy()
        End With

    End Sub
    ''' <summary>
    ''' Reads each listed file as rows of date text and value, groups the values by calendar day and
    ''' returns one statistics row per day of each file's span. Row 0 is a header and each file's
    ''' block ends with a blank row. BeginDate and EndDate are only widened to the earliest and
    ''' latest day seen, so callers seed them. Nothing is returned when a file has a row of the
    ''' wrong width or a name without an underscore, and everything gathered before is then dropped.
    ''' </summary>
    Public Function Compute_DailyStats_InTable(ByRef BeginDate As Date, ByRef EndDate As Date) As List(Of DailyMonthlyStatsFormat)
        Dim i As Integer
        Dim FileCount As Integer
        Dim SourceFiles As String() = FileDDBox_DailyStats.Get_FullPathFileNames
        Dim FileCountUpperIndex As Integer = SourceFiles.GetUpperBound(0)
        Dim temp2dArray As String()()

        ToolStrip_Status.Text = "Source text files: total " + SourceFiles.Count.ToString.Trim() + " files"
        StatusStrip.Refresh()

        ' The header is the list's first row, so list row 0 lines up with sheet row 0 when
        ' Compute_DailyStats writes the table.
        Dim OutTable As New List(Of DailyMonthlyStatsFormat)
        Dim Line As DailyMonthlyStatsFormat
        Dim AllValues(ComputeStats_AllValues_UpperIndex) As Single
        With Line
            .Filename = "File name"
            .Variable = "Variable"
            .Feature = "Feature"
            .Year = "Year"
            .Month = "Month"
            .Day = "Day"
            .n = "n"
            .Mean = "Mean"
            .Stdev = "Stdev"
            .Min = "Min"
            .Max = "Max"
            .PercentQ1 = "Percent.Q1"
            .PercentQ2 = "Percent.Q2"
            .PercentQ3 = "Percent.Q3"
            .Skewness = "Skewness"
            .Kurtosis = "Kurtosis"
            .Sum = "Sum"
            .CV = "CV"
            .RMS = "RMS"
            .AllValues = AllValues
        End With
        OutTable.Add(Line)

        For FileCount = 0 To FileCountUpperIndex
            temp2dArray = MyText.Get_String2DAarry_From_File_Parallel(SourceFiles(FileCount), False)
            ' Only files whose first row has exactly two columns are read. Any other file is
            ' skipped with a status message, which includes files whose first line is a column
            ' title.
            If temp2dArray(0).GetUpperBound(0) <> 1 Then
                Application.DoEvents()
                ToolStrip_Status.Text = "Processing  " & Format$(FileCount + 1, "###,###") & " of " & Format$(FileCountUpperIndex, "###,###") & "  : " & MyFileLocal.Get_OnlyFileName_From_FullFileName(SourceFiles(FileCount))
                StatusStrip.Refresh()
                Continue For
            End If


            Dim BeginLine As Integer = 0
            Dim EndLine As Integer = temp2dArray.GetUpperBound(0)
            ' The first and last rows fix the day span. For first "2021-03-30" and last
            ' "2021-04-01", DateDiff gives 2 and DayDiff is 3, giving slots 1 to 3 for 03-30,
            ' 03-31 and 04-01. CDate raises when the first or last row does not begin with a date.
            Dim BeginDayThisFile As Date = CDate(Strings.Left(temp2dArray(BeginLine)(0), 10))
            Dim DayDiff As Integer = DateDiff(DateInterval.Day, BeginDayThisFile, CDate(Strings.Left(temp2dArray(EndLine)(0), 10))) + 1
            ' Sized DayDiff + 1 so that slots 1 to DayDiff can be used directly; slot 0 stays
            ' unused.
            Dim NumberLists(DayDiff) As List(Of Double)
            Dim TimeStrings(DayDiff) As String
            Dim IndexDict As New Dictionary(Of String, Integer)
            Dim CurrentDateValue As Date
            Dim CurrentDateStr As String
            Dim index As Integer


            ' The dictionary maps each day string to its slot. Rows are looked up by their first
            ' 10 characters, so the file's date text must start with the same form that
            ' MyTime.Get_TimeFormat_yyyy_mm_dd produces.
            For i = 1 To DayDiff
                CurrentDateValue = BeginDayThisFile.AddDays(i - 1)
                CurrentDateStr = MyTime.Get_TimeFormat_yyyy_mm_dd(CurrentDateValue)
                IndexDict.Add(CurrentDateStr, i)
                TimeStrings(i) = CurrentDateStr
            Next

            For i = BeginLine To EndLine
                ' Rows whose first field does not parse as a date are skipped. Rows with a date
                ' keep their order only through the day slot, so the file need not be sorted.
                If Not (DateTime.TryParse(temp2dArray(i)(0), CurrentDateValue)) Then Continue For
                CurrentDateStr = Strings.Left(temp2dArray(i)(0), 10)
                ' A dated row with any other column count aborts the whole run. Returning Nothing
                ' discards the rows already built for earlier files.
                If temp2dArray(i).GetUpperBound(0) = 1 Then
                    ' Dictionary lookup raises KeyNotFoundException for a day outside the
                    ' first-to-last span, so every dated row must fall between the dates of the
                    ' first and last rows.
                    index = IndexDict(CurrentDateStr)
                    If NumberLists(index) Is Nothing Then
                        NumberLists(index) = New List(Of Double)
                    End If
                    ' CDbl parses the value with the current culture and raises
                    ' InvalidCastException on text that is not a number.
                    NumberLists(index).Add(CDbl(temp2dArray(i)(1).Trim()))
                Else
                    MsgBox("Computing has been aborted" & vbCrLf & vbCrLf & "Wrong file: " & SourceFiles(FileCount), MsgBoxStyle.Critical, "Error")
                    ToolStrip_Status.Text = "Computing has been aborted"
                    Return Nothing
                End If
                If i Mod 1000 = 0 Then Application.DoEvents()
            Next

            ' Every day in the span gives a row, even without readings; such days get n "0" from
            ' Compute_Stats_Core.
            For i = 1 To DayDiff
                Dim NumberArray() As Double
                If NumberLists(i) Is Nothing Then
                    NumberArray = Nothing
                Else
                    NumberArray = NumberLists(i).ToArray
                End If
                Line.Filename = MyFileLocal.Get_OnlyFileName_From_FullFileName(SourceFiles(FileCount))
                ' Variable is the name up to the first underscore, and Feature is the rest up to
                ' the extension dot, matching the export naming of prefix, variable, "_", feature.
                ' For "P1_Raw.txt", UnderscoreLoc is 3, ExtensionDotLoc is 7, and Mid(name, 4, 3) gives
                ' "Raw". Any filename prefix becomes part of Variable.
                Dim UnderscoreLoc As Integer = InStr(Line.Filename, "_", CompareMethod.Text)
                Dim ExtensionDotLoc As Integer = MyFileLocal.Get_FilenameWithoutExtension_From_ShortFileName(Line.Filename).Length + 1
                If UnderscoreLoc = -1 OrElse ExtensionDotLoc = -1 Then
                    Line.Variable = "NA"
                    Line.Feature = "NA"
                Else
                    ' InStr returns 0 when the name has no underscore. That aborts the whole run,
                    ' because Variable and Feature cannot be split.
                    If UnderscoreLoc = 0 Then
                        MsgBox("Computing has been aborted" & vbCrLf & vbCrLf & "Wrong file: " & SourceFiles(FileCount), MsgBoxStyle.Critical, "Error")
                        ToolStrip_Status.Text = "Computing has been aborted"
                        Return Nothing
                    End If
                    Line.Variable = Strings.Left(Line.Filename, UnderscoreLoc - 1)
                    Line.Feature = Mid(Line.Filename, UnderscoreLoc + 1, ExtensionDotLoc - UnderscoreLoc - 1)
                End If

                Dim SingleStat As StatsFormat = Compute_Stats_Core(NumberArray)

                ' For "2021-03-05", Year becomes "2021", Month goes through Single and becomes
                ' "3", and Day stays "05". These strings are converted back to a Date just below.
                Line.Year = CInt(Strings.Left(TimeStrings(i), 4))
                Line.Month = CSng(Mid(TimeStrings(i), 6, 2))
                Line.Day = Strings.Right(TimeStrings(i), 2)
                Line.n = SingleStat.n
                Line.Mean = SingleStat.Mean
                Line.Stdev = SingleStat.Stdev
                Line.Min = SingleStat.Min
                Line.Max = SingleStat.Max
                Line.PercentQ1 = SingleStat.PercentQ1
                Line.PercentQ2 = SingleStat.PercentQ2
                Line.PercentQ3 = SingleStat.PercentQ3
                Line.Skewness = SingleStat.Skewness
                Line.Kurtosis = SingleStat.Kurtosis
                Line.Sum = SingleStat.Sum
                Line.CV = SingleStat.CV
                Line.RMS = SingleStat.RMS
                Line.AllValues = SingleStat.AllValues


                ' The row's date widens the caller's range. Compute_DailyStats seeds BeginDate
                ' with Now and EndDate with 1900, so the first day row sets both.
                CurrentDateValue = New Date(CInt(Line.Year), CInt(Line.Month), CInt(Line.Day))
                If BeginDate > CurrentDateValue Then
                    BeginDate = CurrentDateValue
                End If
                If EndDate < CurrentDateValue Then
                    EndDate = CurrentDateValue
                End If
                ' Line is a Structure, so Add stores a copy of its fields. AllValues is an array
                ' reference, which is why each row takes the fresh array from Compute_Stats_Core
                ' and the separator below ReDims a new one instead of clearing a shared array.
                OutTable.Add(Line)

                ' Status and events are refreshed every 100 days rather than on every row.
                If i Mod 100 = 0 Then
                    Application.DoEvents()
                    ToolStrip_Status.Text = "Processing  " & Format$(FileCount + 1, "###,###") & " of " & Format$(FileCountUpperIndex, "###,###") & "  : " & MyFileLocal.Get_OnlyFileName_From_FullFileName(SourceFiles(FileCount))
                    StatusStrip.Refresh()
                End If
            Next

            ' The blank separator closes each file's block. Compute_DailyStatsAveraged_InTable
            ' finds block ends by its empty Filename, and Compute_DailyStats leaves the final one
            ' out of the grid.
            Line.Filename = ""
            Line.Variable = ""
            Line.Feature = ""
            Line.Year = ""
            Line.Month = ""
            Line.Day = ""
            Line.n = ""
            Line.Mean = ""
            Line.Stdev = ""
            Line.Min = ""
            Line.Max = ""
            Line.PercentQ1 = ""
            Line.PercentQ2 = ""
            Line.PercentQ3 = ""
            Line.Skewness = ""
            Line.Kurtosis = ""
            Line.Sum = ""
            Line.CV = ""
            Line.RMS = ""
            ReDim Line.AllValues(ComputeStats_AllValues_UpperIndex)
            OutTable.Add(Line)

        Next


        ToolStrip_Status.Text = "Processing completed!"
        StatusStrip.Refresh()

        Return OutTable


    End Function
    ''' <summary>
    ''' Replaces each day's statistics with averages over a window of neighbouring days from the
    ''' same file block. Each statistic is averaged only over days where it exists. When
    ''' IsAnalyzeEveryDay is False, only days falling on a step of TimeWindowAveragingDays from
    ''' BeginDate are output, and separator rows are dropped. Otherwise every row is output and
    ''' separators are kept. Row 0 of the input must be the header.
    ''' </summary>
    Public Function Compute_DailyStatsAveraged_InTable(ByVal DailyStats_InTable As List(Of DailyMonthlyStatsFormat), ByVal TimeWindowAveragingDays As Integer, ByVal IsAnalyzeEveryDay As Boolean,
ByVal BeginDate As Date, ByVal EndDate As Date) As List(Of DailyMonthlyStatsFormat)
        Dim OutTable As New List(Of DailyMonthlyStatsFormat)
        Dim Line As DailyMonthlyStatsFormat
        ' Half-width of the window, converted with CInt rounding: 7 days gives 3, so three rows on
        ' each side; 6 gives 2.5, which rounds to even, giving 2; 1 gives 0, meaning the day
        ' alone.
        Dim TimeWindowAveragingDays_Before_After As Integer = (TimeWindowAveragingDays - 1) / 2
        Dim DailyStatsCount As Integer = DailyStats_InTable.Count - 1

        OutTable.Add(DailyStats_InTable(0))
        Dim IndexDict As New Dictionary(Of String, Integer)
        Dim CurrentDateStr As String
        Dim InTableLowerBound As Integer
        Dim InTableUpperBound As Integer
        Dim OutTableLowerBound As Integer
        Dim OutTableUpperBound As Integer
        Dim IsNewStack As Boolean

        ' Stepped output dates run from BeginDate every TimeWindowAveragingDays days up to DayDiff
        ' - 1 days after it. For 2021-01-01 to 2021-01-20 with 7, DayDiff is 19 and the keys are
        ' 01-01, 01-08 and 01-15.
        If IsAnalyzeEveryDay = False Then
            ' Generate the index dictionary for time
            Dim CurrentDateValue As Date
            Dim DayDiff As Integer
            Dim LatestIndex As Integer

            DayDiff = DateDiff(DateInterval.Day, BeginDate, EndDate)
            LatestIndex = DayDiff - 1
            For i = 0 To LatestIndex Step TimeWindowAveragingDays
                CurrentDateValue = BeginDate.AddDays(i)
                CurrentDateStr = MyTime.Get_TimeFormat_yyyy_mm_dd(CurrentDateValue)
                IndexDict.Add(CurrentDateStr, i)
            Next
        End If

        For j = 1 To DailyStatsCount
            Line.Filename = DailyStats_InTable(j).Filename
            Line.Variable = DailyStats_InTable(j).Variable
            Line.Feature = DailyStats_InTable(j).Feature
            Line.Year = DailyStats_InTable(j).Year
            Line.Month = DailyStats_InTable(j).Month
            Line.Day = DailyStats_InTable(j).Day
            ReDim Line.AllValues(ComputeStats_AllValues_UpperIndex)

            If IsAnalyzeEveryDay = False Then
                ' In stepped mode, rows lacking a year, month or day are skipped. These include
                ' the separator rows, so the stepped output has no blank rows. Any date not among
                ' the stepped keys is skipped as well.
                If Not (Line.Year <> "" AndAlso Line.Month <> "") OrElse (Line.Day = "") Then Continue For
                CurrentDateStr = MyTime.Get_TimeFormat_yyyy_mm_dd(New Date(CInt(Line.Year), CInt(Line.Month), CInt(Line.Day)))
                If Not IndexDict.ContainsKey(CurrentDateStr) Then
                    Continue For
                End If
            End If

            ' InTableLowerBound marks the first row of the current file block: row 1, or the row
            ' just after a blank row.
            If j = 1 Then
                InTableLowerBound = 1
                IsNewStack = True
            Else
                ' In every-day mode a separator row is copied through unchanged, keeping the file
                ' blocks apart in the output.
                If DailyStats_InTable(j).Filename = "" Then
                    OutTable.Add(DailyStats_InTable(j))
                    Continue For
                End If
                If DailyStats_InTable(j - 1).Filename = "" AndAlso DailyStats_InTable(j).Filename <> "" Then
                    InTableLowerBound = j
                    IsNewStack = True
                Else
                    IsNewStack = True
                End If
            End If

            ' IsNewStack is True on every path, so the block end is found again for each row. The
            ' scan stops at the next blank row, or reaches the end of the table when the last
            ' block has no separator after it.
            If IsNewStack Then
                InTableUpperBound = -1
                For i = j + 1 To DailyStatsCount
                    If DailyStats_InTable(i).Filename = "" Then
                        InTableUpperBound = i - 1
                        Exit For
                    End If
                Next
                If InTableUpperBound = -1 Then InTableUpperBound = DailyStatsCount
            End If

            ' The window is clamped to the block. With a half-width of 3 and a block of rows 1 to
            ' 10, row 2 uses rows 1 to 5 and row 9 uses rows 6 to 10.
            If j - TimeWindowAveragingDays_Before_After > InTableLowerBound Then
                OutTableLowerBound = j - TimeWindowAveragingDays_Before_After
            Else
                OutTableLowerBound = InTableLowerBound
            End If

            If j + TimeWindowAveragingDays_Before_After < InTableUpperBound Then
                OutTableUpperBound = j + TimeWindowAveragingDays_Before_After
            Else
                OutTableUpperBound = InTableUpperBound
            End If

            ' Sum, count and average arrays, one entry per statistic, fresh for each output row.
            Dim SingleAllValuesSum(ComputeStats_AllValues_UpperIndex) As Single
            Dim SingleAllValuesCounts(ComputeStats_AllValues_UpperIndex) As Integer
            Dim SingleAllValuesAverage(ComputeStats_AllValues_UpperIndex) As Single
            Dim AveragedNumberList As New List(Of Double)

            ' Compute the average
            For m = OutTableLowerBound To OutTableUpperBound
                ' Each statistic is summed only from rows where its string is non-empty, and n
                ' also needs a value other than "0". For daily means 1.0, 2.0, empty and 4.0, the
                ' average is 7 / 3, shown as "2.33333".
                If DailyStats_InTable(m).n <> "" AndAlso DailyStats_InTable(m).n <> "0" Then
                    SingleAllValuesCounts(0) += 1
                    SingleAllValuesSum(0) += DailyStats_InTable(m).AllValues(0)
                End If
                If DailyStats_InTable(m).Mean <> "" Then
                    SingleAllValuesCounts(1) += 1
                    SingleAllValuesSum(1) += DailyStats_InTable(m).AllValues(1)
                    AveragedNumberList.Add(DailyStats_InTable(m).AllValues(1))
                End If
                If DailyStats_InTable(m).Stdev <> "" Then
                    SingleAllValuesCounts(2) += 1
                    SingleAllValuesSum(2) += DailyStats_InTable(m).AllValues(2)
                End If
                If DailyStats_InTable(m).Min <> "" Then
                    SingleAllValuesCounts(3) += 1
                    SingleAllValuesSum(3) += DailyStats_InTable(m).AllValues(3)
                End If
                If DailyStats_InTable(m).Max <> "" Then
                    SingleAllValuesCounts(4) += 1
                    SingleAllValuesSum(4) += DailyStats_InTable(m).AllValues(4)
                End If
                If DailyStats_InTable(m).PercentQ1 <> "" Then
                    SingleAllValuesCounts(5) += 1
                    SingleAllValuesSum(5) += DailyStats_InTable(m).AllValues(5)
                End If
                If DailyStats_InTable(m).PercentQ2 <> "" Then
                    SingleAllValuesCounts(6) += 1
                    SingleAllValuesSum(6) += DailyStats_InTable(m).AllValues(6)
                End If
                If DailyStats_InTable(m).PercentQ3 <> "" Then
                    SingleAllValuesCounts(7) += 1
                    SingleAllValuesSum(7) += DailyStats_InTable(m).AllValues(7)
                End If
                If DailyStats_InTable(m).Skewness <> "" Then
                    SingleAllValuesCounts(8) += 1
                    SingleAllValuesSum(8) += DailyStats_InTable(m).AllValues(8)
                End If
                If DailyStats_InTable(m).Kurtosis <> "" Then
                    SingleAllValuesCounts(9) += 1
                    SingleAllValuesSum(9) += DailyStats_InTable(m).AllValues(9)
                End If
                If DailyStats_InTable(m).Sum <> "" Then
                    SingleAllValuesCounts(10) += 1
                    SingleAllValuesSum(10) += DailyStats_InTable(m).AllValues(10)
                End If
                If DailyStats_InTable(m).CV <> "" Then
                    SingleAllValuesCounts(11) += 1
                    SingleAllValuesSum(11) += DailyStats_InTable(m).AllValues(11)
                End If
                If DailyStats_InTable(m).RMS <> "" Then
                    SingleAllValuesCounts(12) += 1
                    SingleAllValuesSum(12) += DailyStats_InTable(m).AllValues(12)
                End If
            Next

            For i = 0 To ComputeStats_AllValues_UpperIndex
                If SingleAllValuesCounts(i) > 0 Then
                    SingleAllValuesAverage(i) = SingleAllValuesSum(i) / SingleAllValuesCounts(i)
                End If
            Next

            ' An average n of exactly 1 happens only when every contributing day had a single
            ' reading. The window's daily means are then treated as one sample and run through
            ' Compute_Stats_Core. Five such days with values 2, 3, 4, 5 and 6 give n "5" and Mean
            ' "4.00000".
            If SingleAllValuesAverage(0) = 1 Then
                Dim AveragedNumberArray() As Double = AveragedNumberList.ToArray
                Dim SingleStat As StatsFormat = Compute_Stats_Core(AveragedNumberArray)
                Line.AllValues(0) = CSng(SingleStat.n)
                Line.n = Line.AllValues(0)
                Line.AllValues = SingleStat.AllValues
                Line.Mean = SingleStat.Mean
                Line.Stdev = SingleStat.Stdev
                Line.Min = SingleStat.Min
                Line.Max = SingleStat.Max
                Line.PercentQ1 = SingleStat.PercentQ1
                Line.PercentQ2 = SingleStat.PercentQ2
                Line.PercentQ3 = SingleStat.PercentQ3
                Line.Skewness = SingleStat.Skewness
                Line.Kurtosis = SingleStat.Kurtosis
                Line.Sum = SingleStat.Sum
                Line.CV = SingleStat.CV
                Line.RMS = SingleStat.RMS
            Else
                ' Otherwise n is the row's own day count, not an average. Each averaged statistic
                ' is shown with five decimals except Min, Max and Sum with three and RMS with
                ' four. A statistic missing on every day stays empty with AllValues at 0.
                Line.AllValues(0) = DailyStats_InTable(j).AllValues(0)
                Line.n = Line.AllValues(0)
                If SingleAllValuesCounts(1) > 0 Then
                    Line.Mean = Format$(SingleAllValuesAverage(1), "0.00000")
                    Line.AllValues(1) = SingleAllValuesAverage(1)
                Else
                    Line.Mean = ""
                End If
                If SingleAllValuesCounts(2) > 0 Then
                    Line.Stdev = Format$(SingleAllValuesAverage(2), "0.00000")
                    Line.AllValues(2) = SingleAllValuesAverage(2)
                Else
                    Line.Stdev = ""
                End If
                If SingleAllValuesCounts(3) > 0 Then
                    Line.Min = Format$(SingleAllValuesAverage(3), "0.000")
                    Line.AllValues(3) = SingleAllValuesAverage(3)
                Else
                    Line.Min = ""
                End If
                If SingleAllValuesCounts(4) > 0 Then
                    Line.Max = Format$(SingleAllValuesAverage(4), "0.000")
                    Line.AllValues(4) = SingleAllValuesAverage(4)
                Else
                    Line.Max = ""
                End If
                If SingleAllValuesCounts(5) > 0 Then
                    Line.PercentQ1 = Format$(SingleAllValuesAverage(5), "0.00000")
                    Line.AllValues(5) = SingleAllValuesAverage(5)
                Else
                    Line.PercentQ1 = ""
                End If
                If SingleAllValuesCounts(6) > 0 Then
                    Line.PercentQ2 = Format$(SingleAllValuesAverage(6), "0.00000")
                    Line.AllValues(6) = SingleAllValuesAverage(6)
                Else
                    Line.PercentQ2 = ""
                End If
                If SingleAllValuesCounts(7) > 0 Then
                    Line.PercentQ3 = Format$(SingleAllValuesAverage(7), "0.00000")
                    Line.AllValues(7) = SingleAllValuesAverage(7)
                Else
                    Line.PercentQ3 = ""
                End If
                If SingleAllValuesCounts(8) > 0 Then
                    Line.Skewness = Format$(SingleAllValuesAverage(8), "0.00000")
                    Line.AllValues(8) = SingleAllValuesAverage(8)
                Else
                    Line.Skewness = ""
                End If
                If SingleAllValuesCounts(9) > 0 Then
                    Line.Kurtosis = Format$(SingleAllValuesAverage(9), "0.00000")
                    Line.AllValues(9) = SingleAllValuesAverage(9)
                Else
                    Line.Kurtosis = ""
                End If
                If SingleAllValuesCounts(10) > 0 Then
                    Line.Sum = Format$(SingleAllValuesAverage(10), "0.000")
                    Line.AllValues(10) = SingleAllValuesAverage(10)
                Else
                    Line.Sum = ""
                End If

                If SingleAllValuesCounts(11) > 0 Then
                    Line.CV = Format$(SingleAllValuesAverage(11), "0.00000")
                    Line.AllValues(11) = SingleAllValuesAverage(11)
                Else
                    Line.CV = ""
                End If

                If SingleAllValuesCounts(12) > 0 Then
                    Line.RMS = Format$(SingleAllValuesAverage(12), "0.0000")
                    Line.AllValues(12) = SingleAllValuesAverage(12)
                Else
                    Line.RMS = ""
                End If
            End If

            OutTable.Add(Line)

            ' Status and events are refreshed every 1000 input rows.
            If j Mod 1000 = 0 Then
                Application.DoEvents()
                ToolStrip_Status.Text = "Post-Processing  " & Format$(j, "###,###") & " of " & Format$(DailyStatsCount, "###,###") & " lines"
                StatusStrip.Refresh()
            End If
        Next

        ToolStrip_Status.Text = "Processing completed!"
        StatusStrip.Refresh()

        Return OutTable

    End Function
    ''' <summary>
    ''' Resets the grid to a one-row header, builds the daily table with or without window
    ''' averaging, stores it in ComputeStats_OutTable and copies it into the grid. At most
    ''' ComputeStats_OutTable_MaxLines + 1 rows are shown. A message reports an empty result, a
    ''' shortened grid, or success.
    ''' </summary>
    Sub Compute_DailyStats(ByVal isUseTimeWindowAveraging As Boolean, ByVal TimeWindowAveragingDays As Integer, ByVal IsAnalyzeEveryDay As Boolean)
        Dim i, j As Integer
        Dim UseGridForResult As Boolean = False
        Dim ComputeStats_OutTableLineMaxIndex As Integer
        Dim OutTable_WorkSheet = Grid_DailyStats.Worksheets(0)

        With OutTable_WorkSheet
            ' 19 columns, each matching one field of DailyMonthlyStatsFormat in order.
            .ColumnCount = ComputeStats_SheetColUpperIndex + 1

            .Item(0, 0) = "File name"
            .Item(0, 1) = "Variable"
            .Item(0, 2) = "Feature"
            .Item(0, 3) = "Year"
            .Item(0, 4) = "Month"
            .Item(0, 5) = "Day"
            .Item(0, 6) = "n"
            .Item(0, 7) = "Mean"
            .Item(0, 8) = "Stdev"
            .Item(0, 9) = "Min"
            .Item(0, 10) = "Max"
            .Item(0, 11) = "Percent.Q1"
            .Item(0, 12) = "Percent.Q2"
            .Item(0, 13) = "Percent.Q3"
            .Item(0, 14) = "Skewness"
            .Item(0, 15) = "Kurtosis"
            .Item(0, 16) = "Sum"
            .Item(0, 17) = "CV"
            .Item(0, 18) = "RMS"

            With OutTable_WorkSheet
                .RowCount = 1
                .RowHeaderWidth = 70
                .ColumnHeaders(0).Width = 250
                .ColumnHeaders(0).Style.HorizontalAlign = unvell.ReoGrid.ReoGridHorAlign.Left
                For i = 1 To ComputeStats_SheetColUpperIndex
                    .ColumnHeaders(i).Style.HorizontalAlign = unvell.ReoGrid.ReoGridHorAlign.Left
                Next
                .ColumnHeaders(1).Width = 70
                .ColumnHeaders(2).Width = 190
                .ColumnHeaders(3).Width = 50
                .ColumnHeaders(4).Width = 40
                .ColumnHeaders(5).Width = 40
                .ColumnHeaders(6).Width = 50
                .ColumnHeaders(7).Width = 70
                .ColumnHeaders(8).Width = 70
                .ColumnHeaders(9).Width = 70
                .ColumnHeaders(10).Width = 70
                .ColumnHeaders(11).Width = 90
                .ColumnHeaders(12).Width = 90
                .ColumnHeaders(13).Width = 90
                .ColumnHeaders(14).Width = 80
                .ColumnHeaders(15).Width = 80
                .ColumnHeaders(16).Width = 80
                .ColumnHeaders(17).Width = 80
                .ColumnHeaders(18).Width = 80

                For i = 0 To ComputeStats_SheetColUpperIndex
                    ' The header labels just written to row 0 also become the grid's column
                    ' captions.
                    .ColumnHeaders(i).Text = OutTable_WorkSheet(0, i)
                    .Cells(0, i).Style.Bold = True
                    .Cells(0, i).Style.FontSize = 8
                Next
            End With

        End With


        Dim BeginDate, EndDate, BeginDateSlot, EndDateSlot As Date

        ' The old result is cleared before the new list replaces it, so the form holds only the
        ' latest daily result.
        ComputeStats_OutTable.Clear()

        If isUseTimeWindowAveraging Then
            BeginDate = Now
            EndDate = #1/1/1900#
            Dim temp_DailyStats_InTable = Compute_DailyStats_InTable(BeginDate, EndDate)
            ' The seeded range lets the first day row set both dates. If
            ' Compute_DailyStats_InTable aborts, Nothing skips averaging and is handled below.
            ComputeStats_OutTable = If(temp_DailyStats_InTable Is Nothing, Nothing, Compute_DailyStatsAveraged_InTable(temp_DailyStats_InTable, TimeWindowAveragingDays, IsAnalyzeEveryDay, BeginDate, EndDate))
        Else
            ' BeginDateSlot and EndDateSlot only satisfy the ByRef parameters; their widened
            ' values are not read afterwards.
            ComputeStats_OutTable = Compute_DailyStats_InTable(BeginDateSlot, EndDateSlot)
        End If

        ' Nothing means a file aborted the run; the sheet then keeps only its header, and the table
        ' is left empty so that Save as and the next compute find a list.
        If ComputeStats_OutTable Is Nothing Then ComputeStats_OutTable = New List(Of DailyMonthlyStatsFormat) : Exit Sub

        ' Count - 2 leaves out the last separator row. For a header plus two files of 31 days,
        ' each with its separator, Count is 65, so rows 0 to 63 are written. Row 0 rewrites the
        ' header with the list's own labels.
        ComputeStats_OutTableLineMaxIndex = ComputeStats_OutTable.Count - 2
        ' Past the cap, UseGridForResult is set and only rows 0 to ComputeStats_OutTable_MaxLines
        ' are written.
        If ComputeStats_OutTableLineMaxIndex > ComputeStats_OutTable_MaxLines Then
            UseGridForResult = True
            ComputeStats_OutTableLineMaxIndex = ComputeStats_OutTable_MaxLines
        End If

        With OutTable_WorkSheet
            ' Cell-by-cell redraws are suspended until every row is written.
            .SuspendUIUpdates()
            For j = 0 To ComputeStats_OutTableLineMaxIndex
                ' The row count grows before row j is written, so the sheet always has room for
                ' index j.
                .RowCount += 1
                .Item(j, 0) = ComputeStats_OutTable(j).Filename
                .Item(j, 1) = ComputeStats_OutTable(j).Variable
                .Item(j, 2) = ComputeStats_OutTable(j).Feature
                .Item(j, 3) = ComputeStats_OutTable(j).Year
                .Item(j, 4) = ComputeStats_OutTable(j).Month
                .Item(j, 5) = ComputeStats_OutTable(j).Day
                .Item(j, 6) = ComputeStats_OutTable(j).n
                .Item(j, 7) = ComputeStats_OutTable(j).Mean
                .Item(j, 8) = ComputeStats_OutTable(j).Stdev
                .Item(j, 9) = ComputeStats_OutTable(j).Min
                .Item(j, 10) = ComputeStats_OutTable(j).Max
                .Item(j, 11) = ComputeStats_OutTable(j).PercentQ1
                .Item(j, 12) = ComputeStats_OutTable(j).PercentQ2
                .Item(j, 13) = ComputeStats_OutTable(j).PercentQ3
                .Item(j, 14) = ComputeStats_OutTable(j).Skewness
                .Item(j, 15) = ComputeStats_OutTable(j).Kurtosis
                .Item(j, 16) = ComputeStats_OutTable(j).Sum
                .Item(j, 17) = ComputeStats_OutTable(j).CV
                .Item(j, 18) = ComputeStats_OutTable(j).RMS

                For i = 0 To ComputeStats_SheetColUpperIndex
                    ' Every written cell, header and data alike, gets the bold 8-point style.
                    .Cells(j, i).Style.Bold = True
                    .Cells(j, i).Style.FontSize = 8
                Next
                If j Mod 1000 = 0 Then
                    Application.DoEvents()
                    ToolStrip_Status.Text = "Writing at " & Format$(j, "###,###") & " of " & Format$(ComputeStats_OutTableLineMaxIndex, "###,###") & " lines"
                    StatusStrip.Refresh()
                End If
            Next
            .ResumeUIUpdates()
        End With

        With Me
            ' Changing the width by one and back raises the form's resize handling twice, so the
            ' anchored grid lays out its new rows.
            .Width += 1
            .Width -= 1
        End With

        ToolStrip_Status.Text = "Computing stats completed!"
        StatusStrip.Refresh()
        ' A row count of 1 means nothing was written. That happens when no file was listed or
        ' every listed file failed the two-column check, leaving the table with only its header.
        If OutTable_WorkSheet.RowCount = 1 Then
            MsgBox("No data generated." & vbCrLf & "Make sure source files are valid.", vbCritical, "Warning")
        ElseIf UseGridForResult Then

            ' The total shown is Count - 2, which counts the header row and the separators between
            ' files as well as the day rows.
            MsgBox("Computing stats completed!" & vbCrLf & "The total number of rows is " & Format$(ComputeStats_OutTable.Count - 2, "###,###") & "." & vbCrLf & _
                   "The table only shows " & Format$(ComputeStats_OutTable_MaxLines, "###,###") & " rows, but saving this to a text file saves all the data.", MsgBoxStyle.Information, "Warning")
        Else
            MsgBox("Computing stats completed!", , "Compute stats")
        End If

    End Sub
    ''' <summary>
    ''' Groups each listed file's values by calendar month and writes one statistics row per month
    ''' of the span straight into the grid, with a blank row after each file. ComputeStats_OutTable
    ''' is left unchanged, so saving in monthly mode writes the grid instead. The header's Day
    ''' column is empty, and so is the Day cell of every row.
    ''' </summary>
    Sub Compute_MonthlyStats()
        Dim i, j, k As Integer
        Dim SourceFilesFullFileName As String() = FileDDBox_DailyStats.Get_FullPathFileNames
        Dim FileCountUpperIndex As Integer = SourceFilesFullFileName.GetUpperBound(0)
        Dim SingleFilesUpperIndex As Integer
        Dim SourceFileName As String
        Dim temp2dCell As String()()

        ToolStrip_Status.Text = "Source text files: total " + SourceFilesFullFileName.Count.ToString.Trim() + " files"
        StatusStrip.Refresh()

        Dim OutTable_WorkSheet = Grid_DailyStats.Worksheets(0)

        With OutTable_WorkSheet
            .ColumnCount = ComputeStats_SheetColUpperIndex + 1

            .Item(0, 0) = "File name"
            .Item(0, 1) = "Variable"
            .Item(0, 2) = "Feature"
            .Item(0, 3) = "Year"
            .Item(0, 4) = "Month"
            .Item(0, 5) = ""
            .Item(0, 6) = "n"
            .Item(0, 7) = "Mean"
            .Item(0, 8) = "Stdev"
            .Item(0, 9) = "Min"
            .Item(0, 10) = "Max"
            .Item(0, 11) = "Percent.Q1"
            .Item(0, 12) = "Percent.Q2"
            .Item(0, 13) = "Percent.Q3"
            .Item(0, 14) = "Skewness"
            .Item(0, 15) = "Kurtosis"
            .Item(0, 16) = "Sum"
            .Item(0, 17) = "CV"
            .Item(0, 18) = "RMS"

            With OutTable_WorkSheet
                .RowCount = 1
                .RowHeaderWidth = 50
                .ColumnHeaders(0).Width = 250
                .ColumnHeaders(0).Style.HorizontalAlign = unvell.ReoGrid.ReoGridHorAlign.Left
                For i = 1 To ComputeStats_SheetColUpperIndex
                    .ColumnHeaders(i).Style.HorizontalAlign = unvell.ReoGrid.ReoGridHorAlign.Left
                Next
                .ColumnHeaders(1).Width = 70
                .ColumnHeaders(2).Width = 190
                .ColumnHeaders(3).Width = 50
                .ColumnHeaders(4).Width = 40
                .ColumnHeaders(5).Width = 40
                .ColumnHeaders(6).Width = 50
                .ColumnHeaders(7).Width = 70
                .ColumnHeaders(8).Width = 70
                .ColumnHeaders(9).Width = 70
                .ColumnHeaders(10).Width = 70
                .ColumnHeaders(11).Width = 90
                .ColumnHeaders(12).Width = 90
                .ColumnHeaders(13).Width = 90
                .ColumnHeaders(14).Width = 80
                .ColumnHeaders(15).Width = 80
                .ColumnHeaders(16).Width = 80
                .ColumnHeaders(17).Width = 80
                .ColumnHeaders(18).Width = 80

                For i = 0 To ComputeStats_SheetColUpperIndex
                    .ColumnHeaders(i).Text = OutTable_WorkSheet(0, i)
                    .Cells(0, i).Style.Bold = True
                    .Cells(0, i).Style.FontSize = 8
                Next
            End With

        End With

        Dim StatsStructure As StatsFormat
        Dim TempDate As Date
        Dim TempDateStr As String


        With OutTable_WorkSheet
            .SuspendUIUpdates()

            For k = 0 To FileCountUpperIndex

                temp2dCell = MyText.Get_String2DAarry_From_File_Parallel(SourceFilesFullFileName(k), False)
                ' The same two-column test on the first row as in the daily path, but a skipped
                ' file leaves no status message.
                If temp2dCell(0).GetUpperBound(0) <> 1 Then
                    Continue For
                End If
                SingleFilesUpperIndex = temp2dCell.GetUpperBound(0)

                Dim BeginLine As Integer = 0
                Dim EndLine As Integer = SingleFilesUpperIndex
                Dim BeginDateOrg As Date = CDate(Strings.Left(temp2dCell(BeginLine)(0), 10))
                ' DateDiff by month counts calendar month changes and ignores the day. For
                ' 2021-11-15 to 2022-02-03 it gives 3, so MonthDiff is 4, with slots for 2021-11,
                ' 2021-12, 2022-01 and 2022-02.
                Dim MonthDiff As Integer = DateDiff(DateInterval.Month, BeginDateOrg, CDate(Strings.Left(temp2dCell(EndLine)(0), 10))) + 1
                Dim NumberLists(MonthDiff) As List(Of Double)
                Dim TimeStrings(MonthDiff) As String
                Dim IndexDict As New Dictionary(Of String, Integer)

                For i = 1 To MonthDiff
                    TempDate = BeginDateOrg.AddMonths(i - 1)
                    TempDateStr = MyTime.Get_TimeFormat_yyyy_mm(TempDate)
                    IndexDict.Add(TempDateStr, i)
                    TimeStrings(i) = TempDateStr
                Next

                Dim index As Integer
                For i = BeginLine To EndLine
                    If Not (DateTime.TryParse(temp2dCell(i)(0), TempDate)) Then Continue For
                    ' The first 7 characters of each row are the lookup key, so they must match
                    ' the text from MyTime.Get_TimeFormat_yyyy_mm. A month outside the span raises
                    ' KeyNotFoundException.
                    Dim CurrentDateTimeInRawDataString As String = Strings.Left(temp2dCell(i)(0), 7)
                    If temp2dCell(i).GetUpperBound(0) = 1 Then
                        index = IndexDict(CurrentDateTimeInRawDataString)
                        If NumberLists(index) Is Nothing Then
                            NumberLists(index) = New List(Of Double)
                        End If
                        NumberLists(index).Add(CDbl(temp2dCell(i)(1).Trim()))
                    Else
                        MsgBox("Computing has been aborted" & vbCrLf & vbCrLf & "Wrong file: " & SourceFilesFullFileName(k), MsgBoxStyle.Critical, "Error")
                        ToolStrip_Status.Text = "Computing has been aborted"
                        ' A row that is not two columns ends the whole run; rows already written
                        ' stay in the grid, which shows them again.
                        .ResumeUIUpdates()
                        Exit Sub
                    End If
                    If i Mod 1000 = 0 Then Application.DoEvents()
                Next

                For i = 1 To MonthDiff
                    Dim NumberArray() As Double
                    If NumberLists(i) Is Nothing Then
                        NumberArray = Nothing
                    Else
                        NumberArray = NumberLists(i).ToArray
                    End If
                    ' Each month row goes to the new last row, so data starts at row 1 below the
                    ' header.
                    OutTable_WorkSheet.RowCount += 1
                    SourceFileName = MyFileLocal.Get_OnlyFileName_From_FullFileName(SourceFilesFullFileName(k))
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 0) = SourceFileName

                    Dim UnderscoreLoc As Integer = InStr(SourceFileName, "_", CompareMethod.Text)
                    Dim ExtensionDotLoc As Integer = MyFileLocal.Get_FilenameWithoutExtension_From_ShortFileName(SourceFileName).Length + 1
                    If UnderscoreLoc = -1 OrElse ExtensionDotLoc = -1 Then
                        OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 1) = "NA"
                        OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 2) = "NA"
                    Else
                        ' A name without an underscore ends the run. Updates are resumed first so
                        ' the rows already written are shown.
                        If UnderscoreLoc = 0 Then
                            MsgBox("Computing has been aborted" & vbCrLf & vbCrLf & "Wrong file: " & SourceFilesFullFileName(k), MsgBoxStyle.Critical, "Error")
                            ToolStrip_Status.Text = "Computing has been aborted"
                            .ResumeUIUpdates()
                            Exit Sub
                        End If
                        OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 1) = Strings.Left(SourceFileName, UnderscoreLoc - 1)
                        OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 2) = Mid(SourceFileName, UnderscoreLoc + 1, ExtensionDotLoc - UnderscoreLoc - 1)
                    End If

                    StatsStructure = Compute_Stats_Core(NumberArray)

                    ' Year and Month are copied as text, so Month keeps its leading zero here
                    ' ("03"), unlike the daily table's "3".
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 3) = Strings.Left(TimeStrings(i), 4)
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 4) = Mid(TimeStrings(i), 6, 2)
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 5) = ""
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 6) = StatsStructure.n
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 7) = StatsStructure.Mean
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 8) = StatsStructure.Stdev
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 9) = StatsStructure.Min
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 10) = StatsStructure.Max
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 11) = StatsStructure.PercentQ1
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 12) = StatsStructure.PercentQ2
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 13) = StatsStructure.PercentQ3
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 14) = StatsStructure.Skewness
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 15) = StatsStructure.Kurtosis
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 16) = StatsStructure.Sum
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 17) = StatsStructure.CV
                    OutTable_WorkSheet.Item(OutTable_WorkSheet.RowCount - 1, 18) = StatsStructure.RMS

                    For j = 0 To ComputeStats_SheetColUpperIndex
                        OutTable_WorkSheet.Cells(OutTable_WorkSheet.RowCount - 1, j).Style.Bold = True
                        OutTable_WorkSheet.Cells(OutTable_WorkSheet.RowCount - 1, j).Style.FontSize = 8
                    Next
                    If i Mod 100 = 0 Then Application.DoEvents()
                Next

                ' An empty row after each file separates the files' blocks in the grid and in a
                ' saved grid.
                OutTable_WorkSheet.RowCount += 1
                ToolStrip_Status.Text = "Processing  " & Format$(k + 1, "###,###") & " of " & Format$(FileCountUpperIndex, "###,###") & "  : " & MyFileLocal.Get_OnlyFileName_From_FullFileName(SourceFilesFullFileName(k))
                StatusStrip.Refresh()

            Next
            .ResumeUIUpdates()
        End With

        With Me
            .Width += 1
            .Width -= 1
        End With

        ToolStrip_Status.Text = "Computing stats completed!"
        StatusStrip.Refresh()
        If OutTable_WorkSheet.RowCount = 1 Then
            MsgBox("No data generated." & vbCrLf & "Make sure source files are valid.", vbCritical, "Warning")
        Else
            MsgBox("Computing stats completed", , "Compute stats")
        End If

    End Sub
    Private Sub Cmd_Save_Stat_TXTzip_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cmd_Save_Stat_TXTzip.Click
        Static LastPath As String = ""

        ' Header cell 18 stays Nothing until a compute writes the header, so this blocks saving
        ' before any compute.
        If Grid_DailyStats.CurrentWorksheet.Item(0, ComputeStats_SheetColUpperIndex) Is Nothing Then
            MsgBox("Invalid or empty content", vbCritical, "Error")
            Exit Sub
        End If

        If Radio_ComputeStat_Daily.Checked Then
            ' In daily mode the table must hold rows. After an aborted daily compute it is an
            ' empty list, so this message appears instead of an empty file.
            If ComputeStats_OutTable.Count = 0 Then
                MsgBox("Computuation has not been done yet", vbCritical, "Save error")
                Exit Sub
            End If
        End If

        With StatSaveFileDialog
            ' LastPath is Static, so later saves open in the folder of the previous save for as
            ' long as the form exists.
            If LastPath <> "" Then .InitialDirectory = LastPath
            .FileName = ""
            .Title = "Save"
            .Filter = MyArchive.FileSaveDialogFilter
            .OverwritePrompt = True
            .CheckPathExists = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Daily results are saved from the full table, which is not limited by the grid
                ' cap. Monthly results are saved from the grid, the only place they are kept.
                If Radio_ComputeStat_Daily.Checked Then
                    Save_ComputeStats_OutTableAsFile(ComputeStats_OutTable, .FileName)
                Else
                    Save_GridAsFile(Grid_DailyStats, .FileName)
                End If
                LastPath = Path.GetDirectoryName(.FileName)
            End If
        End With

    End Sub
    Private Sub Cmd_DeleteDailyStats_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cmd_DeleteDailyStats.Click
        ' Removes the selected files from the statistics file list.
        FileDDBox_DailyStats.DeleteSelected()
    End Sub

    Private Sub Cmd_ClearListDailyStats_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cmd_ClearListDailyStats.Click
        ' Empties the statistics file list.
        FileDDBox_DailyStats.Clear()
    End Sub

    Private Sub FileDDBox_DailyStats_FilesAdded(ByVal FileCount As Integer) Handles FileDDBox_DailyStats.FilesAdded
        ' FileCount is the list's new total, shown with thousands separators; 0 means the added
        ' path held no files.
        If FileCount = 0 Then
            ToolStrip_Status.Text = "No file found!"
        Else
            ToolStrip_Status.Text = "New files added.    Now total " & Format$(FileCount, "###,##0") & " files"
        End If
        StatusStrip.Refresh()
    End Sub

    Private Sub Radio_ComputeStat_Daily_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Radio_ComputeStat_Daily.CheckedChanged
        ' The averaging box is shown only in daily mode. The window size and every-day options are
        ' shown only when daily mode and averaging are both on, which
        ' Check_TimeWindowAveraging_CheckedChanged repeats when averaging is toggled.
        Check_TimeWindowAveraging.Visible = Radio_ComputeStat_Daily.Checked
        Combo_TimeWindowAveragingDay.Visible = Radio_ComputeStat_Daily.Checked
        If Radio_ComputeStat_Daily.Checked AndAlso Check_TimeWindowAveraging.Checked Then
            Check_ComputeStat_AnalyzeEveryday.Visible = True
            Combo_TimeWindowAveragingDay.Visible = True
        Else
            Check_ComputeStat_AnalyzeEveryday.Visible = False
            Combo_TimeWindowAveragingDay.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Switches to the statistics tab and replaces the file list with every file in the export
    ''' folder, so the exported series are ready for a compute.
    ''' </summary>
    Private Sub AddAllToComputeStats()

        TabControl_Tools.SelectedTab = Tab_ComputeStat

        Dim sourcesList() As String
        sourcesList = MyFileLocal.Get_AllFullFileNamesInFolder(Text_TargetExportDataSaveFolder.Text)

        FileDDBox_DailyStats.Clear()
        FileDDBox_DailyStats.Add(sourcesList)

    End Sub

    Private Sub ListView_ExportDataErrors_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView_ExportDataErrors.MouseUp
        ' The context menu opens on the release of any mouse button over the error list.
        Me.ContextMenuListView.Show(ListView_ExportDataErrors, e)
    End Sub

    Private Sub FileDDBox_DailyStats_FileAdding(ByVal FileCount As Integer) Handles FileDDBox_DailyStats.FileAdding
        ' FileCount comes from the file box while it adds files, shown as it arrives.
        ToolStrip_Status.Text = "Adding " & FileCount.ToString.Trim() & "th files"
        StatusStrip.Refresh()
    End Sub


    Private Sub Check_TimeWindowAveraging_CheckedChanged(sender As Object, e As EventArgs) Handles Check_TimeWindowAveraging.CheckedChanged
        ' Keeps the same visibility rule as the daily radio button handler.
        If Radio_ComputeStat_Daily.Checked AndAlso Check_TimeWindowAveraging.Checked Then
            Check_ComputeStat_AnalyzeEveryday.Visible = True
            Combo_TimeWindowAveragingDay.Visible = True
        Else
            Check_ComputeStat_AnalyzeEveryday.Visible = False
            Combo_TimeWindowAveragingDay.Visible = False
        End If
    End Sub

    Private Sub Cmd_ComnputeStat_SelectSoureFileFolder_Click(sender As Object, e As EventArgs) Handles Cmd_ComnputeStat_SelectSoureFileFolder.Click
        ' The folder is Static, so the dialog reopens at the last chosen folder. A chosen folder
        ' replaces the whole file list rather than adding to it.
        Static LastComputeStat_AddFolder As String = ""

        With ComputeStatAddFolderDialog
            If LastComputeStat_AddFolder <> "" Then
                .SelectedPath = LastComputeStat_AddFolder
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                LastComputeStat_AddFolder = .SelectedPath
                Dim sourcesList() As String
                sourcesList = MyFileLocal.Get_AllFullFileNamesInFolder(LastComputeStat_AddFolder)

                FileDDBox_DailyStats.Clear()
                FileDDBox_DailyStats.Add(sourcesList)
            End If
        End With
    End Sub
    Private Sub MyFileLocal_ProcessingMessage(ByVal MsgStr As String) Handles MyFileLocal.ProcessingMessage
        ' Relays progress text from MyFileLocal to the status strip.
        ToolStrip_Status.Text = MsgStr
        StatusStrip.Refresh()
    End Sub

    Private Sub MyFileLocal_ProcessingStopped() Handles MyFileLocal.ProcessingStopped
        ' Shown when MyFileLocal reports that processing has stopped.
        ToolStrip_Status.Text = "Processing terminated by the user"
        StatusStrip.Refresh()
    End Sub

End Class
