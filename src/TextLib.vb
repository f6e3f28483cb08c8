Option Compare Text

Imports System.Text

Public Class TextLib

    Public Shared Function SplitAndTrim(sourceStr As String, delimitStr As String) As String()
        ' Empty tokens are kept so column positions stay aligned. Trim also strips the carriage
        ' return left when lines are split on LF.
        Dim tokens = sourceStr.Split(New String() {delimitStr}, StringSplitOptions.None)
        Dim result(tokens.Length - 1) As String
        For ith = 0 To tokens.Length - 1
            result(ith) = tokens(ith).Trim
        Next
        Return result
    End Function

    ''' <summary>
    ''' Get the 2D matrix (Excel Like) from a Long string represented by Excel (*.CSV) File
    ''' </summary>
    ''' <param name="SourceStr"></param>
    ''' <param name="DelimitChar"></param>
    ''' <param name="IsShowProgressWindow"></param>
    ''' <returns>When error occur, return null instructing the caller to handle the error</returns>
    Public Function Get_String2DAarry_From_LongString_Parallel(ByRef SourceStr As String, ByVal DelimitChar As String, ByVal IsShowProgressWindow As Boolean) As String()()
        Dim aryRows() As String 'To determine Line Feed Character        
        Dim Matrix2D()() As String

        ' Splitting on LF alone handles both LF and CRLF text, and SplitAndTrim removes the
        ' leftover CR.
        aryRows = SourceStr.Split(vbLf)
        ReDim Matrix2D(aryRows.Length - 1)
        ' Slot 0 is for the single-thread path and slots 1 to ParallelCount are for the parallel
        ' units, so no two threads write the same slot.
        Dim aryRecoreCount(MyBas.ParallelCount) As Integer

        'Rowcount: 46857
        'If every single cell processing requires 0.0007 seconds to process, 
        'The total count of cells is going to be (46857 * 30 = 1,405,710).
        'Run Parallel.For loop without using multi-thread requires 1,405,710 * 0.0007 = 1002 seconds
        'Because the file size is very small, it is not necessary to apply multiple-thread parallel computing
        If aryRows.Length < 10000 Then
            'Run on Single thread
            MyBas.ParallelProgressValue = 0
            Call Get_String2DAarry_From_LongString_Parallel_Unit(aryRecoreCount, aryRows, Matrix2D, DelimitChar, 0, 0, aryRows.Length - 1, 10, IsShowProgressWindow)
        Else
            'Run on Multiple thread
            MyBas.ParallelProgressValue = 0
            Parallel.For(1, MyBas.ParallelCount + 1, New ParallelOptions With {.MaxDegreeOfParallelism = MyBas.ParallelCount},
                  Sub(ith)
                      ' Each unit takes its own contiguous row range and writes only those matrix
                      ' slots. Example: 20000 rows and ParallelCount 4 give unit 1 rows 0 to 5000,
                      ' unit 2 rows 5001 to 10000 and unit 4 rows 15001 to 19999. Whole-number
                      ' bounds make each unit start right after the previous one ends.
                      Dim ijBegin = (Matrix2D.Length * (ith - 1)) \ ParallelCount + 1
                      If ith = 1 Then ijBegin = 0
                      Dim ijEnd = Math.Min((Matrix2D.Length * ith) \ ParallelCount, Matrix2D.Length - 1)
                      Call Get_String2DAarry_From_LongString_Parallel_Unit(aryRecoreCount, aryRows, Matrix2D, DelimitChar, ith, ijBegin, ijEnd, 10, IsShowProgressWindow)
                  End Sub)
        End If

        ' Drops the last element of the split when it is empty, the piece after a final line feed;
        ' a last line with no line feed stays. An empty text gives an empty array.
        If aryRows(aryRows.Length - 1) = "" Then ReDim Preserve Matrix2D(aryRows.Length - 2)
        Return Matrix2D
    End Function

    Public Sub Get_String2DAarry_From_LongString_Parallel_Unit(ByRef TotalRecordCount As Integer(), ByRef rows() As String, ByRef matrix As String()(), ByVal DelimitChar As String, ByVal ParallelUnit As Integer,
                                              ByVal IndexBegin As Integer, ByVal IndexEnd As Integer, ByVal UI_UpdateCount As Integer, ByVal IsShowProgressWindow As Boolean)
        ' Counts only when a progress window is requested; otherwise the slot stays 0.
        TotalRecordCount(ParallelUnit) = 0
        For ith = IndexBegin To IndexEnd
            matrix(ith) = SplitAndTrim(rows(ith), DelimitChar)

            If IsShowProgressWindow Then
                TotalRecordCount(ParallelUnit) += 1
            End If
        Next
    End Sub

    Public Sub Set_CursorToEndOfTextBox(ByRef SrcTextBox As System.Windows.Forms.TextBox)
        If SrcTextBox.TextLength > 0 Then
            ' Moving the caret to the end first makes ScrollToCaret show the last line.
            SrcTextBox.SelectionStart = SrcTextBox.Text.Length
            SrcTextBox.ScrollToCaret()
        End If
    End Sub

    ''' <summary>
    ''' Return 2D String Array from a Excel Like File
    ''' </summary>
    ''' <param name="Par_Filename"></param>
    ''' <param name="IsShowProgressWindow">If lines of file is greater than 10,000, setting IsShowProgressWindow to True will show a progress window</param>
    ''' <returns>Return nothing in case of error</returns>
    Public Function Get_String2DAarry_From_File_Parallel(ByVal Par_Filename As String, ByVal IsShowProgressWindow As Boolean) As String()()
        Dim LongStr As String = MyArchive.ReadAllText_From_File(Par_Filename, IsShowProgressWindow)
        If LongStr Is Nothing Then Return Nothing 'Read file error from MyArchive.ReadAllText_From_File

        Dim DelimitChar As String
        Dim Matrix As String()()

        ' Only the first 100 characters decide the delimiter. Any comma there means
        ' comma-separated, otherwise tab.
        If InStr(Left(LongStr, 100), ",") <> 0 Then DelimitChar = "," Else DelimitChar = vbTab
        Matrix = Get_String2DAarry_From_LongString_Parallel(LongStr, DelimitChar, IsShowProgressWindow)

        Return Matrix

    End Function

    Public Function IsContainSpecialSymbols(ByRef SourceStr As String, ByRef SpecialSymbols() As Char) As Boolean
        If (SourceStr.IndexOfAny(SpecialSymbols) = -1) Then Return False Else Return True
    End Function

    ''' <summary>
    ''' Convert the 2D String Array into LongString  
    ''' </summary>
    ''' <param name="String2DArray"></param>
    ''' <param name="delimitStr">the Delimit Char used when reading (Get_String2DA) the string</param>
    ''' <param name="ColumnBeginIndex">the beginning column index of 2D array, through it should be Zero</param>
    ''' <param name="RowBeingIndex">the beginning row index of 2D array, it can be Zero</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Convert_String2DYXArray_To_LongString(ByVal String2DArray As String(,), ByVal delimitStr As String, ColumnBeginIndex As Integer, RowBeingIndex As Integer) As String
        'To avoid internal reallocations
        Dim LongStr As New StringBuilder 'The deflaute size is 16

        Dim IX_Col, iY_Row As Integer
        Dim RowUpperBound, ColumnUpperBound As Integer

        RowUpperBound = String2DArray.GetUpperBound(0)
        ColumnUpperBound = String2DArray.GetUpperBound(1)

        For iY_Row = RowBeingIndex To RowUpperBound
            ' The last column is written separately so that no row ends with a delimiter. Example:
            ' {{a,b},{c,d}} with "," gives "a,b" & vbNewLine & "c,d" & vbNewLine.
            For IX_Col = ColumnBeginIndex To ColumnUpperBound - 1
                LongStr.Append(String2DArray(iY_Row, IX_Col) & delimitStr)
            Next

            LongStr.Append(String2DArray(iY_Row, ColumnUpperBound) & vbNewLine)
        Next

        Return LongStr.ToString
    End Function

End Class
