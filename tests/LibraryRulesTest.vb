''' <summary>The rules of the shared parts: natural order, files and archives, and reading the grid.</summary>
Public Class LibraryRulesTest
    Inherits TestKit

    <Fact>
    Public Sub NaturalComparer_DigitsCompareAsNumbers_TextIgnoresCase()
        Dim Names As New List(Of String) From {"P100", "P10", "p2", "P2a", "A", "P01"}
        Names.Sort(New NaturalComparer())
        ' A comes first. P01 precedes p2 because 1 < 2 and case is ignored, p2 precedes P2a as the
        ' shorter name, and P10 precedes P100.
        Assert.Equal({"A", "P01", "p2", "P2a", "P10", "P100"}, Names)
    End Sub

    <Fact>
    Public Sub Archive_SavesTextPlainZippedAnd7Zipped_AndReadsWhatCanBeRead()
        Dim Text As String = "a" & vbTab & "b" & vbCrLf & "1" & vbTab & "2" & vbCrLf
        ' The extension picks plain text, zip or 7z.
        For Each Name In {"t.txt", "t.zip", "t.7z"}
            Assert.Equal("", MyArchive.SaveStringToFile(Text, IO.Path.Combine(Folder, Name), False))
        Next
        Assert.Equal(Text, IO.File.ReadAllText(IO.Path.Combine(Folder, "t.txt")))
        Using Zip = IO.Compression.ZipFile.OpenRead(IO.Path.Combine(Folder, "t.zip"))
            ' The zip holds a single entry with the text.
            Assert.Equal(Text, New IO.StreamReader(Zip.Entries.Single.Open).ReadToEnd)
        End Using
        ' The 7zz tool's e -so command writes the unpacked file to standard output, which is read
        ' back here.
        Dim Unpack As New ProcessStartInfo("7zz", "e -so """ & IO.Path.Combine(Folder, "t.7z") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using SevenZip = Process.Start(Unpack)
            Assert.Equal(Text, SevenZip.StandardOutput.ReadToEnd)
        End Using
        ' A missing file gives Nothing.
        Assert.Null(MyArchive.ReadAllText_From_File(IO.Path.Combine(Folder, "missing.txt"), False))
        ' The log reader also reads a log still open for writing.
        Using Writer As New IO.FileStream(IO.Path.Combine(Folder, "t.txt"), IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.Read)
            ' The writer shares only reading; row 1 of the result is the second line, 1 and 2.
            Assert.Equal({"1", "2"}, MyArchive.Get_LogFile_String2DAarry_From_File_Parallel(IO.Path.Combine(Folder, "t.txt"), False, True)(1))
        End Using
    End Sub

    <Fact>
    Public Sub LongTextSplitInParallel_KeepsEveryRowInOrder()
        ParallelCount = 4
        Dim Text As String = String.Concat(Enumerable.Range(0, 10000).Select(Function(i) i & vbTab & "x" & vbLf))
        ' With ParallelCount at 4, all 10,000 rows must come back whole and in order, with first
        ' fields 0 to 9999.
        Assert.Equal(Enumerable.Range(0, 10000).Select(Function(i) i.ToString), MyText.Get_String2DAarry_From_LongString_Parallel(Text, vbTab, False).Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub ReadFromExcelSheet_EndsAtTwoEmptyRows_AndTrimsTheCells()
        Dim Sheet = New unvell.ReoGrid.ReoGridControl().Worksheets(0)
        Sheet.RowCount = 8
        For r = 0 To 4
            Sheet(r, 0) = " r" & r & " "
        Next
        ' Rows 5 and 6 stay empty, so the read stops before the text in row 7.
        Sheet(7, 0) = "after"
        Dim Upper As Integer
        Dim Cells = ReadFromExcelSheet(Sheet, 1, Upper)
        Assert.Equal(4, Upper)
        ' Each row gives two entries, the trimmed text and Nothing, and Upper is the last row
        ' read, 4.
        Assert.Equal({"r0", Nothing, "r1", Nothing, "r2", Nothing, "r3", Nothing, "r4", Nothing}, Cells.Cast(Of String))
    End Sub
End Class
