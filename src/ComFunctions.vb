Option Compare Text

Imports System.Drawing.Imaging
Imports unvell.ReoGrid

Module MyBas
    Public WithEvents MyFile As New FileSystemEngine()
    Public WithEvents MyText As New TextLib()
    Public WithEvents MyMath As New MathLib
    Public WithEvents MyTime As New TimeLib
    Public WithEvents MyArchive As New ArchiveUtility

    ''' <summary>Used for Parallel Computing for</summary>
    Public AllowFormCloseToEnd As Boolean = False

    ''' <summary>The Maximum Number of Variables in a Single Application Can Be Maintained </summary>
    Public Variables_Max As Integer = 5000 'Maximum 5000 variables

    Public DataTable As String()()

    ''' <summary>the Data Table is defined as [ ii, jj ], [ii] is  variable index, [jj] is record index </summary>
    Public DataTableList As List(Of List(Of String())) = New List(Of List(Of String()))(Variables_Max)  ' This may be replaced by using ReoGrid.Worksheet
    Public DataTableList_Index As Integer
    Public DataTableList_IsValid As Boolean

    Public VariableName As List(Of String) = New List(Of String)(Variables_Max)
    Public VariableListIndexDict As Hashtable = New Hashtable(Variables_Max)

    Public LastLogFileName As String = ""
    Public LastLogFileDateStr As Date = Nothing 'The last log Date in LastLogFileName, Because the file name might not be the Last log File Action Date

    Public ReadOnly LoRaPorhibitSpecialSymbols() As Char = "~`!@#$%^&*()+=|{}()\':;,<>/?".ToCharArray

    ''' <summary>Get Excel Anchor Style: <see cref="AnchorStyles.Top"/> Or <see cref="AnchorStyles.Bottom"/> Or <see cref="AnchorStyles.Left"/> Or <see cref="AnchorStyles.Right"/> </summary>
    Public Const AnchorStyle_AllDirection As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

    ''' <summary>Get Excel Anchor Style: <see cref="AnchorStyles.Top"/> Or <see cref="AnchorStyles.Bottom"/> Or <see cref="AnchorStyles.Left"/> </summary>
    Public Const AnchorStyle_TopBottomLeft As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left

    Public ParallelCount As Integer
    Public ParallelProgressValue As Integer

#Region "Core Functions ----------------------------------------------------------------------------------------------------------"

    ''' <summary>Transform the format from ARGB to RGB in case of Bitmap.Save to JPG </summary>
    ''' <param name="SourceBitmap">Source ARGB Bitmap</param>
    ''' <returns>Return RGB Bitmap <see cref="PixelFormat.Format24bppRgb"/></returns>
    ''' <remarks>Reduces the byte size from 32Bpp to 24Bpp</remarks>
    Public Function Convert_ARGB_To_RGB_Bitmap(ByVal SourceBitmap As Bitmap) As Bitmap
        ' Drawing onto a new 24bpp bitmap drops the alpha channel. The white clear below decides
        ' what transparent pixels become.
        Dim bmpNew = New Bitmap(SourceBitmap.Width, SourceBitmap.Height, PixelFormat.Format24bppRgb)
        Using gr = Graphics.FromImage(bmpNew)
            ' Without this fill, transparent source pixels would come out black in the 24bpp copy.
            gr.Clear(Color.White)
            ' Rectangle(Nothing, Size) starts at (0,0), so the whole image is copied at its own
            ' size with no scaling.
            gr.DrawImage(SourceBitmap, New Rectangle(Nothing, SourceBitmap.Size), New Rectangle(Nothing, SourceBitmap.Size), GraphicsUnit.Pixel)
        End Using
        ' The source bitmap is left unchanged, and the caller owns the returned bitmap.
        Return bmpNew
    End Function

    ''' <summary> Show Color List Item in a ComboBox or a ListView </summary>
    ''' <remarks>Examples: <code>
    '''   Before Using the following code sample, the caller must specifically define the property of the ListView or ComboBox: 
    '''   Me.ListView1.OwnerDraw = True: Me.ComboBox1.DrawMode = DrawMode.OwnerDrawFixed
    '''   Private Sub ComboBox1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ComboBox1.DrawItem
    '''      Call DrawItem(Me.ComboBox1, e)
    '''   End Sub
    '''   Call path for ListView
    '''   Private Sub ListView1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListView1.DrawItem
    '''      Call DrawItem(Me.ListView1, e)
    '''   End Sub
    ''' </code></remarks>
    Public Sub DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs)

        ' Index is -1 when there is no item to draw, e.g. in an empty ComboBox.
        If e.Index = -1 Then Return
        ' sender is late-bound and must expose Items. Items with empty text are left undrawn.
        If sender.Items(e.Index).ToString.Length < 1 Then Exit Sub
        Dim oItem As ListItem
        ' Selected items ignore the item's own colours and always draw white on blue.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then 'Item is Selected
            e.Graphics.FillRectangle(Brushes.Blue, e.Bounds)
            e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, Brushes.White, New PointF(e.Bounds.X, e.Bounds.Y))
            e.DrawFocusRectangle()
        Else
            ' The unselected path requires every item to be a ListItem, because this assignment
            ' casts it.
            oItem = sender.Items(e.Index)
            Using BackBrush As New SolidBrush(oItem.BackColor), ForeBrush As New SolidBrush(oItem.ForeColor)
                e.Graphics.FillRectangle(BackBrush, e.Bounds)
                e.Graphics.DrawString(sender.Items(e.Index).ToString(), e.Font, ForeBrush, New PointF(e.Bounds.X, e.Bounds.Y))
            End Using
        End If
    End Sub

#End Region

#Region "Unit Category ----------------------------------------------------------------------------------------------------------"

    ''' <summary>
    ''' Rewrites only when the 12th character is "(" and the 25th is ")". It keeps the first 11
    ''' characters and appends characters 13 to 20 with "-" turned into ":". Any other string is
    ''' returned unchanged.
    ''' </summary>
    Public Function Get_TimeDate(ByVal SrcStr As String) As String
        'Process the str 2015-06-09(11-26-33). Reformat to the time string 2015-06-09 11:26:33
        '012345678912'                                                              0
        If Mid(SrcStr, 12, 1) = "(" AndAlso Mid(SrcStr, 25, 1) = ")" Then
            Dim strTime As String = Mid(SrcStr, 13, 8).Replace("-", ":")
            strTime = Left(SrcStr, 11) & strTime
            Return strTime
        End If
        Return SrcStr
    End Function

    ''' <summary>
    ''' When RowUpperIndex returns it starts from Zero-Based
    ''' </summary>
    ''' <param name="SourceSheet"></param>
    ''' <param name="ColumnUpperIndex"></param>
    ''' <param name="RowUpperIndex">When RowUpperIndex returns it starts from Zero-Based</param>
    ''' <returns></returns>
    ''' <remarks>
    ''' The last cell might be assigned with Empty-String. 
    ''' so the function will test the condition. However, there are exceptions. if the Last Line of file is empty but the previous Line of file is NOT empty, then this Function will be wrong. 
    ''' </remarks>
    Public Function ReadFromExcelSheet(ByVal SourceSheet As Worksheet, ByVal ColumnUpperIndex As Integer, ByRef RowUpperIndex As Integer) As String(,)
        ' Start from the last row, and drop it when its first cell is empty. An unset cell
        ' (Nothing) also compares equal to "" here.
        RowUpperIndex = SourceSheet.RowCount - 1
        If SourceSheet(SourceSheet.RowCount - 1, 0) = "" Then RowUpperIndex = SourceSheet.RowCount - 2 ' the last cell might be set "" , so test the condition

        'If the Last Line of file is empty but the previous Line of file is NOT empty, then this function will be wrong.  3-26-2020
        For ii As Integer = 0 To SourceSheet.RowCount - 2
            ' The first two consecutive empty first-column cells end the data. Example: rows 0 to
            ' 4 filled and rows 5 and 6 empty gives RowUpperIndex 4.
            If SourceSheet(ii, 0) = "" AndAlso SourceSheet(ii + 1, 0) = "" Then ' the last cell might be set "" , so test the condition
                RowUpperIndex = ii - 1
                Exit For
            End If
        Next

        ' Bounds are inclusive, so the array holds RowUpperIndex+1 rows and ColumnUpperIndex+1
        ' columns. Unset cells stay Nothing and all others are trimmed.
        Dim aryS(RowUpperIndex, ColumnUpperIndex) As String
        For ii As Integer = 0 To RowUpperIndex
            For jj As Integer = 0 To ColumnUpperIndex
                If SourceSheet(ii, jj) IsNot Nothing Then aryS(ii, jj) = SourceSheet(ii, jj).ToString.Trim
            Next
        Next
        Return aryS
    End Function
#End Region

End Module
