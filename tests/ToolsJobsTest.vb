''' <summary>One test for each job of the Tools window (jobs 10 to 15).</summary>
Public Class ToolsJobsTest
    Inherits TestKit

    <Fact>
    Public Sub Export_WritesTheTickedCurves_ListsTheEmptyOnes_AndFillsTheStatisticsList()
        Open_Log(Hourly_Rows(10, "A", "B"))
        Tools.Show()
        ' A fresh "out" folder under the test folder, so the export writes only into an empty
        ' directory and the file list below holds just the exported files.
        Dim Target As String = IO.Directory.CreateDirectory(IO.Path.Combine(Folder, "out")).FullName
        Tools.Text_TargetExportDataSaveFolder.Text = Target
        Tools.Text_ExportData_Prefix.Text = "E"
        ' Unticking everything first leaves only the two curves ticked below, so the export should
        ' produce exactly one Raw file per variable and try the peak curve for each.
        Tools.Cmd_ExportUncheckAll.PerformClick()
        Tools.Check_Raw.Checked = True
        Tools.Check_Deviation_PeakValue.Checked = True
        ' The export should raise one message box, titled Export, even though the peak curves turn
        ' out empty.
        Assert.Equal({"Export"}, Closing_Boxes(Sub() Tools.Cmd_ExportDataNow.PerformClick()))
        ' Sorting by path makes the check independent of directory order and puts EA_Raw.txt at
        ' index 0.
        Dim Files = IO.Directory.GetFiles(Target).OrderBy(Function(f) f).ToArray
        ' Each file name is prefix, variable, underscore, curve name and ".txt", for example "E" &
        ' "A" & "_Raw.txt".
        Assert.Equal({"EA_Raw.txt", "EB_Raw.txt"}, Files.Select(Function(f) IO.Path.GetFileName(f)))
        Assert.Equal("2025-02-01 00:00:00" & vbTab & "10.000", IO.File.ReadAllLines(Files(0))(0))
        ' Ten points are too few for daily peaks, so both peak curves are listed as empty.
        Assert.Equal({"A Deviation-PeakValue Warning : Chart data is empty", "B Deviation-PeakValue Warning : Chart data is empty"},
                     Tools.ListView_ExportDataErrors.Items.Cast(Of ListViewItem).Select(Function(i) String.Join(" ", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
        ' The exported files are also added to the statistics file list, so a daily computation
        ' can start from them directly.
        Assert.Equal(Files, Tools.FileDDBox_DailyStats.Get_FullPathFileNames.OrderBy(Function(f) f))
        ' The export tab is selected before the second export; it then targets a folder that was
        ' never created.
        Tools.TabControl_Tools.SelectedTab = Tools.Tab_ExportData
        Tools.Text_TargetExportDataSaveFolder.Text = IO.Path.Combine(Folder, "missing")
        ' A missing target folder raises a single Error box, and the statistics list must keep the
        ' files from the first export.
        Assert.Equal({"Error"}, Closing_Boxes(Sub() Tools.Cmd_ExportDataNow.PerformClick()))
        Assert.Equal(Files, Tools.FileDDBox_DailyStats.Get_FullPathFileNames.OrderBy(Function(f) f))
    End Sub

    <Fact>
    Public Sub ErrorList_RightClickMenuCopiesTheSelectedOrAllRows()
        Tools.Show()
        Dim Empty As New List(Of Frm_Chart.ChartData)
        ' Passing empty chart data is enough to add a warning row to the error list. The curve
        ' name shown in that row, here Raw, comes from the check box passed in.
        Tools.Save_SingleChartData_To_File("A", Tools.Check_Raw, Empty, Folder, False)
        Tools.Save_SingleChartData_To_File("B", Tools.Check_CenterCurve, Empty, Folder, False)
        Dim Menu As ContextMenuListView = Tools.ContextMenuListView
        ' A right-button release over the list should open the list's context menu.
        Mouse(Tools.ListView_ExportDataErrors, "OnMouseUp", MouseButtons.Right, New Point(5, 30))
        Assert.True(Menu.ContMenu.Visible)
        Menu.ContMenu.Close()
        ' With no row selected, Copy selected only shows a Copy box. The clipboard is checked only
        ' after a row is selected.
        Assert.Equal({"Copy"}, Closing_Boxes(Sub() Menu.ContMenu_ListView_CopySelectedItems.PerformClick()))
        Tools.ListView_ExportDataErrors.Items(1).Selected = True
        Menu.ContMenu_ListView_CopySelectedItems.PerformClick()
        ' A copied row joins variable, curve and message with tabs, and ends with CRLF.
        Assert.Equal("B" & vbTab & "CenterCurve" & vbTab & "Warning : Chart data is empty" & vbCrLf, Clipboard.GetText)
        Menu.ContMenu_ListView_CopyAll.PerformClick()
        ' Copy all puts the rows in list order, A before B.
        Assert.StartsWith("A" & vbTab & "Raw" & vbTab & "Warning : Chart data is empty" & vbCrLf & "B" & vbTab, Clipboard.GetText)
    End Sub

    <Fact>
    Public Sub StatisticsFileList_AddsDropsDeletesAndClears_CountingInTheStatusBar()
        ' Three one-row curve files whose names follow the variable_curve pattern.
        Dim Files = {"A_Raw.txt", "B_Raw.txt", "C_Raw.txt"}.Select(Function(n) Write_File(n, {"2025-02-01 00:00:00" & vbTab & "1"})).ToArray
        Show_ComputeTab()
        Dim Box As FileDragDropBox = Tools.FileDDBox_DailyStats
        Box.Add(Files.Take(2).ToArray)
        Assert.Equal("New files added.    Now total 2 files", Tools.ToolStrip_Status.Text)
        ' A drop is built by hand because OnDragDrop is protected on Control, so reflection calls
        ' it on the box's inner ListBox.
        Dim Drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, {Files(2)}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Box.Controls(0), {Drop})
        ' The dropped file is appended after the two added ones, keeping insertion order.
        Assert.Equal(Files, Box.Get_FullPathFileNames)
        Assert.Equal("New files added.    Now total 3 files", Tools.ToolStrip_Status.Text)
        ' Two separate rows are selected, indexes 0 and 2, so one delete removes both.
        CType(Box.Controls(0), ListBox).SetSelected(0, True)
        CType(Box.Controls(0), ListBox).SetSelected(2, True)
        Tools.Cmd_DeleteDailyStats.PerformClick()
        Assert.Equal({Files(1)}, Box.Get_FullPathFileNames)
        Tools.Cmd_ClearListDailyStats.PerformClick()
        Assert.Empty(Box.Get_FullPathFileNames)
    End Sub

    <Fact>
    Public Sub ComputeStatistics_DailyAndMonthly_OneRowPerFileAndPeriod()
        Show_ComputeTab()
        Tools.FileDDBox_DailyStats.Add(Write_Curves())
        Tools.Radio_ComputeStat_Daily.Checked = True
        Tools.Check_TimeWindowAveraging.Checked = False
        Assert.Equal({"Compute stats"}, Closing_Boxes(Sub() Tools.Cmd_ComputeNowDailyStats.PerformClick()))
        Dim Sheet = Tools.Grid_DailyStats.Worksheets(0)
        ' Daily row for 2025-01-30 of P: two points, 1 and 2, give a mean of 1.50000. In daily
        ' mode the month is written without padding.
        Assert.Equal({"P_Raw.txt", "P", "Raw", "2025", "1", "30", "2", "1.50000"}, Enumerable.Range(0, 8).Select(Function(c) Sheet(1, c)))
        ' Row 3 is 2025-02-01, a day with no data, which still gets a row with n = 0.
        Assert.Equal("0", Sheet(3, 6))
        ' Rows 1 to 4 hold P's four days from 01-30 to 02-02, row 5 is an empty separator, and Q
        ' starts at row 6.
        Assert.Equal("", Sheet(5, 0))
        Assert.Equal("Q_Raw.txt", Sheet(6, 0))
        Compute_Monthly()
        ' For January, the values 1 to 4 give n 4, mean 2.5 and sample deviation sqrt(5/3) =
        ' 1.29099, with min 1 and max 4. The month is zero-padded and the day column is blank.
        Assert.Equal({"P_Raw.txt", "P", "Raw", "2025", "01", "", "4", "2.50000", "1.29099", "1.00000", "4.00000"}, Enumerable.Range(0, 11).Select(Function(c) Sheet(1, c)))
        Assert.Equal("02", Sheet(2, 4))
        ' In monthly mode the row between files is null rather than an empty string.
        Assert.Null(Sheet(3, 0))
        Assert.Equal("Q_Raw.txt", Sheet(4, 0))
        ' A file whose name has no underscore aborts the computation, in either mode.
        Tools.FileDDBox_DailyStats.Add({Write_File("Q.txt", {"2025-02-01 00:00:00" & vbTab & "1"})})
        ' Monthly mode is still selected from Compute_Monthly, so this is the monthly abort.
        Assert.Equal({"Error"}, Closing_Boxes(Sub() Tools.Cmd_ComputeNowDailyStats.PerformClick()))
        Assert.Equal("Computing has been aborted", Tools.ToolStrip_Status.Text)
        ' After the abort, the grid must have resumed UI updates so the rows written so far are
        ' visible.
        Assert.False(Private_Field(Sheet, "IsUIUpdatesSuspended"), "the grid shows the rows written before the abort")
        Tools.Radio_ComputeStat_Daily.Checked = True
        Tools.Check_TimeWindowAveraging.Checked = True
        Assert.Equal({"Error"}, Closing_Boxes(Sub() Tools.Cmd_ComputeNowDailyStats.PerformClick()))
        ' Daily mode with time-window averaging aborts on the same file and leaves the sheet with
        ' a single row.
        Assert.Equal(1, Sheet.RowCount)
        ' After a Daily abort, Save as says nothing is computed, and with the bad file deleted Compute runs again.
        Assert.Equal({"Save error"}, Closing_Boxes(Sub() Tools.Cmd_Save_Stat_TXTzip.PerformClick()))
        ' The bad file is third in the list, after P_Raw.txt and Q_Raw.txt.
        CType(Tools.FileDDBox_DailyStats.Controls(0), ListBox).SetSelected(2, True)
        Tools.Cmd_DeleteDailyStats.PerformClick()
        Tools.Check_TimeWindowAveraging.Checked = False
        Assert.Equal({"Compute stats"}, Closing_Boxes(Sub() Tools.Cmd_ComputeNowDailyStats.PerformClick()))
        Assert.Equal("Q_Raw.txt", Sheet(6, 0))
        ' In Monthly mode, a row that is not two columns aborts as well, and the grid shows the rows written before.
        Tools.FileDDBox_DailyStats.Add({Write_File("R_Raw.txt", {"2025-02-01 00:00:00" & vbTab & "1", "2025-02-01 01:00:00" & vbTab & "1" & vbTab & "2"})})
        Tools.Radio_ComputeStat_Monthly.Checked = True
        Assert.Equal({"Error"}, Closing_Boxes(Sub() Tools.Cmd_ComputeNowDailyStats.PerformClick()))
        Assert.Equal("Q_Raw.txt", Sheet(4, 0))
        Assert.False(Private_Field(Sheet, "IsUIUpdatesSuspended"))
    End Sub

    <Fact>
    Public Sub CopyThisTable_CopiesEveryRowTabSeparated()
        Show_ComputeTab()
        Compute_Monthly()
        Tools.Cmd_CopyAllDaily.PerformClick()
        Dim Lines = Clipboard.GetText.Split({vbCrLf}, StringSplitOptions.None)
        ' Splitting on CRLF gives one more piece than the sheet has rows.
        Assert.Equal(Tools.Grid_DailyStats.Worksheets(0).RowCount + 1, Lines.Length)
        ' The header keeps the blank day column, which shows as two tabs in a row.
        Assert.StartsWith("File name" & vbTab & "Variable" & vbTab & "Feature" & vbTab & "Year" & vbTab & "Month" & vbTab & vbTab & "n" & vbTab & "Mean", Lines(0))
        Assert.StartsWith("P_Raw.txt" & vbTab & "P" & vbTab & "Raw" & vbTab & "2025" & vbTab & "01", Lines(1))
    End Sub

    <Fact>
    Public Sub SaveAs_WritesTheTableAsTextOrWorkbook_AndRefusesAnEmptyOne()
        Show_ComputeTab()
        ' Saving before anything is computed raises an Error box.
        Assert.Equal({"Error"}, Closing_Boxes(Sub() Tools.Cmd_Save_Stat_TXTzip.PerformClick()))
        Compute_Monthly()
        Dim Text As String = IO.Path.Combine(Folder, "stats.csv"), Book As String = IO.Path.Combine(Folder, "stats.xlsx")
        ' Both saves run in one action, and each must raise its own Save box.
        Assert.Equal({"Save", "Save"}, Closing_Boxes(Sub()
                                                         Tools.Save_GridAsFile(Tools.Grid_DailyStats, Text)
                                                         Tools.Save_GridAsFile(Tools.Grid_DailyStats, Book)
                                                     End Sub))
        Dim Lines = IO.File.ReadAllLines(Text)
        ' Six lines: header, P for January and February, the separator row, then Q for January and
        ' February.
        Assert.Equal(6, Lines.Length)
        Assert.StartsWith("P_Raw.txt,P,Raw,2025,01,,4,2.50000,", Lines(1))
        Using Workbook = IO.Compression.ZipFile.OpenRead(Book)
            ' An xlsx file is a zip package, so the text of every xl/ entry is joined and searched
            ' for the header and for the second file's name.
            Dim Xml As String = String.Concat(Workbook.Entries.Where(Function(e) e.FullName.StartsWith("xl/")).Select(Function(e) New IO.StreamReader(e.Open).ReadToEnd))
            Assert.Contains("File name", Xml)
            Assert.Contains("Q_Raw.txt", Xml)
        End Using
    End Sub

    Private Sub Show_ComputeTab()
        Tools.Show()
        Tools.TabControl_Tools.SelectedTab = Tools.Tab_ComputeStat
    End Sub

    ''' <summary>Two curve files of the same rows: 2025-01-30 and -31, none on 02-01, two on 02-02.</summary>
    Private Function Write_Curves() As String()
        ' No row falls on 2025-02-01, so daily mode shows a zero count for that day, and January
        ' and February each hold a monthly row.
        Dim Rows = {"2025-01-30 08:00:00" & vbTab & "1", "2025-01-30 09:00:00" & vbTab & "2", "2025-01-31 08:00:00" & vbTab & "3", "2025-01-31 09:00:00" & vbTab & "4",
                    "2025-02-02 08:00:00" & vbTab & "5", "2025-02-02 09:00:00" & vbTab & "6"}
        Return {Write_File("P_Raw.txt", Rows), Write_File("Q_Raw.txt", Rows)}
    End Function

    Private Sub Compute_Monthly()
        ' Clearing first keeps repeated calls from stacking duplicate files in the list.
        Tools.FileDDBox_DailyStats.Clear()
        Tools.FileDDBox_DailyStats.Add(Write_Curves())
        Tools.Radio_ComputeStat_Monthly.Checked = True
        Assert.Equal({"Compute stats"}, Closing_Boxes(Sub() Tools.Cmd_ComputeNowDailyStats.PerformClick()))
    End Sub
End Class
