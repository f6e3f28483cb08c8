' Stand-in for ReoGrid's grid control (unvell.ReoGrid.dll), which no registry here serves. It
' holds only the members that SensorDataProcessor calls, written from those calls: one worksheet
' of cells shown read-only under its column headers, copied to the clipboard as tab-separated
' lines, and saved as an .xlsx workbook by the MiniExcel package.

''' <summary>Shows the first worksheet's cells, scrollable; the user cannot edit them.</summary>
Public Class ReoGridControl
    Inherits UserControl

    Private Const HeaderHeight As Integer = 20
    Private Const RowHeight As Integer = 20
    Private ReadOnly Fonts As New Dictionary(Of String, Font)

    Public ReadOnly Property Worksheets As New List(Of Worksheet)
    ''' <summary>
    ''' This stub keeps the value but never lets the user edit a cell, whatever it is set to, while
    ''' ReoGrid allows editing unless it is True.
    ''' </summary>
    Public Property [Readonly] As Boolean
    Public Property Script As Object
    ''' <summary>
    ''' The sheet-tab settings here and below are stored only: this stub draws no sheet tab bar,
    ''' which ReoGrid shows and sizes by them.
    ''' </summary>
    Public Property SheetTabContextMenuStrip As ContextMenuStrip
    Public Property SheetTabNewButtonVisible As Boolean
    Public Property SheetTabVisible As Boolean
    Public Property SheetTabWidth As Integer
    Public Property ShowScrollEndSpacing As Boolean
    ''' <summary>
    ''' These context menus are stored only and never shown by this stub, while ReoGrid opens them
    ''' on a right-click of the column, corner or row headers.
    ''' </summary>
    Public Property ColumnHeaderContextMenuStrip As ContextMenuStrip
    Public Property LeadHeaderContextMenuStrip As ContextMenuStrip
    Public Property RowHeaderContextMenuStrip As ContextMenuStrip

    Public Sub New()
        DoubleBuffered = True
        AutoScroll = True
        Worksheets.Add(New Worksheet(Me))
        Update_View()
    End Sub

    Public ReadOnly Property CurrentWorksheet As Worksheet
        Get
            Return Worksheets(0)
        End Get
    End Property

    ''' <summary>Writes the first worksheet's cells to an .xlsx workbook.</summary>
    Public Sub Save(fileName As String)
        Dim Sheet As Worksheet = Worksheets(0)
        Dim Rows As New List(Of Dictionary(Of String, Object))
        For r = 0 To Sheet.RowCount - 1
            Dim Row As New Dictionary(Of String, Object)
            For c = 0 To Sheet.ColumnCount - 1
                Row.Add(c.ToString, Sheet(r, c))
            Next
            Rows.Add(Row)
        Next
        ' Only the first worksheet's cell values are written here, without styles or column
        ' widths, while ReoGrid saves every worksheet of the workbook with its formatting.
        MiniExcelLibs.MiniExcel.SaveAs(fileName, Rows, printHeader:=False, overwriteFile:=True)
    End Sub

    ''' <summary>Sizes the scrolled area to the worksheet and redraws it.</summary>
    Friend Sub Update_View()
        Dim Sheet As Worksheet = Worksheets(0)
        AutoScrollMinSize = New Size(Sheet.RowHeaderWidth + Sheet.ColumnHeaders.Sum(Function(h) h.Width), HeaderHeight + Sheet.RowCount * RowHeight)
        Invalidate()
    End Sub

    Protected Overrides Sub OnScroll(se As ScrollEventArgs)
        MyBase.OnScroll(se)
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        MyBase.OnMouseWheel(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Dim Sheet As Worksheet = Worksheets(0)
        Dim g As Graphics = e.Graphics
        Dim ox As Integer = AutoScrollPosition.X, oy As Integer = AutoScrollPosition.Y
        g.Clear(BackColor)
        ' The cells scroll; the column headers stay on top and the row numbers on the left.
        Dim FirstRow As Integer = Math.Max(0, -oy \ RowHeight)
        Dim LastRow As Integer = Math.Min(Sheet.RowCount - 1, FirstRow + ClientSize.Height \ RowHeight + 1)
        For r = FirstRow To LastRow
            Dim y As Integer = HeaderHeight + r * RowHeight + oy
            Dim x As Integer = Sheet.RowHeaderWidth + ox
            For c = 0 To Sheet.ColumnCount - 1
                Dim w As Integer = Sheet.ColumnHeaders(c).Width
                If x + w >= 0 AndAlso x <= ClientSize.Width Then
                    g.DrawRectangle(Pens.LightGray, x, y, w, RowHeight)
                    Dim Item As Object = Sheet(r, c)
                    If Item IsNot Nothing Then g.DrawString(Item.ToString, Font_Of(Sheet.Cells(r, c).Style), Brushes.Black, New RectangleF(x + 2, y + 3, w - 4, RowHeight - 4))
                End If
                x += w
            Next
            g.FillRectangle(SystemBrushes.Control, 0, y, Sheet.RowHeaderWidth, RowHeight)
            g.DrawRectangle(Pens.Gray, 0, y, Sheet.RowHeaderWidth, RowHeight)
            g.DrawString((r + 1).ToString, Font, Brushes.Black, 3, y + 2)
        Next
        g.FillRectangle(SystemBrushes.Control, 0, 0, ClientSize.Width, HeaderHeight)
        Dim hx As Integer = Sheet.RowHeaderWidth + ox
        For c = 0 To Sheet.ColumnCount - 1
            Dim w As Integer = Sheet.ColumnHeaders(c).Width
            g.DrawRectangle(Pens.Gray, hx, 0, w, HeaderHeight)
            g.DrawString(Sheet.ColumnHeaders(c).Text, Font, Brushes.Black, New RectangleF(hx + 2, 2, w - 4, HeaderHeight - 2))
            hx += w
        Next
        g.FillRectangle(SystemBrushes.Control, 0, 0, Sheet.RowHeaderWidth, HeaderHeight)
    End Sub

    Private Function Font_Of(Style As RangeStyle) As Font
        Dim Key As String = Style.Bold & "|" & Style.FontSize
        If Not Fonts.ContainsKey(Key) Then Fonts(Key) = New Font(Font.FontFamily, If(Style.FontSize > 0, Style.FontSize, Font.Size), If(Style.Bold, FontStyle.Bold, FontStyle.Regular))
        Return Fonts(Key)
    End Function
End Class

''' <summary>A sheet of cells, RowCount by ColumnCount; a cell never set holds Nothing.</summary>
Public Class Worksheet
    Private ReadOnly Owner As ReoGridControl
    Private ReadOnly CellTable As New Dictionary(Of (Integer, Integer), Cell)
    Private _RowCount As Integer = 200
    Private IsUIUpdatesSuspended As Boolean

    Public ReadOnly Property ColumnHeaders As New List(Of ColumnHeader)
    Public Property RowHeaderWidth As Integer = 40
    Public Property SelectionRange As RangePosition

    Friend Sub New(Owner As ReoGridControl)
        ColumnCount = 100
        Me.Owner = Owner
    End Sub

    Default Public Property Item(row As Integer, col As Integer) As Object
        Get
            Dim Found As Cell = Nothing
            If CellTable.TryGetValue((row, col), Found) Then Return Found.Data
            Return Nothing
        End Get
        Set(value As Object)
            Cells(row, col).Data = value
            Changed()
        End Set
    End Property

    Public ReadOnly Property Cells(row As Integer, col As Integer) As Cell
        Get
            Dim Found As Cell = Nothing
            If Not CellTable.TryGetValue((row, col), Found) Then
                Found = New Cell
                CellTable.Add((row, col), Found)
            End If
            Return Found
        End Get
    End Property

    ''' <summary>Fewer rows drop the cells of the rows cut off.</summary>
    Public Property RowCount As Integer
        Get
            Return _RowCount
        End Get
        Set(value As Integer)
            If value < _RowCount Then
                For Each Key In CellTable.Keys.Where(Function(k) k.Item1 >= value).ToList
                    CellTable.Remove(Key)
                Next
            End If
            _RowCount = value
            Changed()
        End Set
    End Property

    ''' <summary>Fewer columns drop the cells and headers of the columns cut off.</summary>
    Public Property ColumnCount As Integer
        Get
            Return ColumnHeaders.Count
        End Get
        Set(value As Integer)
            Do While ColumnHeaders.Count < value
                ColumnHeaders.Add(New ColumnHeader)
            Loop
            If value < ColumnHeaders.Count Then
                ColumnHeaders.RemoveRange(value, ColumnHeaders.Count - value)
                For Each Key In CellTable.Keys.Where(Function(k) k.Item2 >= value).ToList
                    CellTable.Remove(Key)
                Next
            End If
            Changed()
        End Set
    End Property

    Public Sub SuspendUIUpdates()
        IsUIUpdatesSuspended = True
    End Sub

    Public Sub ResumeUIUpdates()
        IsUIUpdatesSuspended = False
        Changed()
    End Sub

    Private Sub Changed()
        If Not IsUIUpdatesSuspended AndAlso Owner IsNot Nothing Then Owner.Update_View()
    End Sub

    ''' <summary>Puts the selected cells on the clipboard: a line a row, the cells separated by tabs.</summary>
    Public Sub Copy()
        Dim Lines As New List(Of String)
        With SelectionRange
            For r = .Row To .Row + .Rows - 1
                Dim Line As New List(Of String)
                For c = .Col To .Col + .Cols - 1
                    Line.Add(If(Item(r, c), "").ToString)
                Next
                Lines.Add(String.Join(vbTab, Line) & vbCrLf)
            Next
        End With
        Clipboard.SetText(String.Concat(Lines))
    End Sub
End Class

Public Class Cell
    Friend Data As Object
    Public ReadOnly Property Style As New RangeStyle
End Class

Public Class ColumnHeader
    Public Property Width As Integer = 70
    Public Property Text As String = ""
    Public ReadOnly Property Style As New RangeStyle
End Class

Public Class RangeStyle
    Public Property Bold As Boolean
    ''' <summary>0 keeps the grid's own font size.</summary>
    Public Property FontSize As Single
    Public Property HorizontalAlign As ReoGridHorAlign
End Class

Public Enum ReoGridHorAlign
    Left
End Enum

Public Structure RangePosition
    Public ReadOnly Row As Integer, Col As Integer, Rows As Integer, Cols As Integer

    Public Sub New(row As Integer, col As Integer, rows As Integer, cols As Integer)
        Me.Row = row
        Me.Col = col
        Me.Rows = rows
        Me.Cols = cols
    End Sub
End Structure
