' Stand-in for the chart control of ScottPlot 4 (ScottPlot.WinForms), which no registry here
' serves. It holds only the members that SensorDataProcessor calls, written from those calls: a
' plain renderer on System.Drawing that draws a frame with axis labels, the scatter series, a
' point, a crosshair, a text and the title. Left-drag moves the view and right-drag zooms it.

''' <summary>The chart control: draws its Plot, and moves or zooms it with the mouse.</summary>
Public Class FormsPlot
    Inherits UserControl

    Public ReadOnly Property Plot As New Plot
    Public ReadOnly Property Configuration As New Control.Configuration
    ''' <summary>Raised on each change of the axis limits made with the mouse.</summary>
    Public Event AxesChanged As EventHandler

    Private DragButton As MouseButtons = MouseButtons.None
    Private DragStart As Point
    Private DragStartLimits As Double()

    Public Sub New()
        DoubleBuffered = True
    End Sub

    ''' <summary>
    ''' Both arguments are ignored here and the control is simply repainted, while ScottPlot uses
    ''' them to render in low quality and to skip a render while one is running.
    ''' </summary>
    Public Overloads Sub Refresh(lowQuality As Boolean, skipIfCurrentlyRendering As Boolean)
        Refresh()
    End Sub

    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        Plot.Size = Size
        MyBase.OnSizeChanged(e)
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        Plot.Render(e.Graphics)
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' A right-click without a drag opens no menu in this stub, whereas ScottPlot 4 shows its
        ' context menu for it.
        If e.Button = MouseButtons.Left OrElse (e.Button = MouseButtons.Right AndAlso Configuration.Zoom) Then
            DragButton = e.Button
            DragStart = e.Location
            DragStartLimits = {Plot.XMin, Plot.XMax, Plot.YMin, Plot.YMax}
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        DragButton = MouseButtons.None
    End Sub

    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If DragButton = MouseButtons.None Then Exit Sub
        Dim Area As Rectangle = Plot.DataArea
        ' The drag as a fraction of the data area, positive to the right and upwards.
        Dim dx As Double = (e.X - DragStart.X) / Math.Max(1, Area.Width)
        Dim dy As Double = (DragStart.Y - e.Y) / Math.Max(1, Area.Height)
        Dim x0 = DragStartLimits(0), x1 = DragStartLimits(1), y0 = DragStartLimits(2), y1 = DragStartLimits(3)
        If DragButton = MouseButtons.Left Then
            Plot.SetAxisLimits(x0 - dx * (x1 - x0), x1 - dx * (x1 - x0), y0 - dy * (y1 - y0), y1 - dy * (y1 - y0), 0, 0)
        Else
            ' Dragging right or up zooms in around the point where the drag began, tenfold for a
            ' drag across the whole area; left or down zooms out.
            Dim fx As Double = Math.Pow(10, dx), fy As Double = Math.Pow(10, dy)
            Dim cx As Double = x0 + (DragStart.X - Area.Left) / Math.Max(1, Area.Width) * (x1 - x0)
            Dim cy As Double = y1 - (DragStart.Y - Area.Top) / Math.Max(1, Area.Height) * (y1 - y0)
            Plot.SetAxisLimits(cx - (cx - x0) / fx, cx + (x1 - cx) / fx, cy - (cy - y0) / fy, cy + (y1 - cy) / fy, 0, 0)
        End If
        Refresh()
        RaiseEvent AxesChanged(Me, EventArgs.Empty)
    End Sub
End Class

''' <summary>What is drawn, and the axis limits it is drawn in.</summary>
Public Class Plot
    Friend ReadOnly Plottables As New List(Of IPlottable)
    Friend XMin As Double = -10, XMax As Double = 10, YMin As Double = -10, YMax As Double = 10
    Friend Size As New Size(800, 600)
    Private TitleLabel As String = ""
    Private TitleBold As Boolean = True

    Public ReadOnly Property XAxis As New Axis

    Public Sub Clear()
        Plottables.Clear()
    End Sub

    ''' <summary>
    ''' Adding data does not refit the axes in this stub: they stay at their last limits, -10 to 10
    ''' at first, until SetAxisLimits or ResetLayout runs, while ScottPlot 4 fits them to the data
    ''' at the first render when no limits were set.
    ''' </summary>
    Public Function AddScatter(xs As Double(), ys As Double(), color As Color, lineWidth As Single, markerSize As Single, markerShape As MarkerShape, lineStyle As LineStyle) As Plottable.ScatterPlot
        Dim Scatter As New Plottable.ScatterPlot(xs, ys, color, lineWidth, markerShape) With {.MarkerSize = markerSize}
        Plottables.Add(Scatter)
        Return Scatter
    End Function

    Public Function AddCrosshair(x As Double, y As Double) As Plottable.Crosshair
        Dim Crosshair As New Plottable.Crosshair(x, y)
        Plottables.Add(Crosshair)
        Return Crosshair
    End Function

    Public Function AddPoint(x As Double, y As Double, color As Color, size As Single, shape As MarkerShape) As Plottable.MarkerPlot
        Dim Point As New Plottable.MarkerPlot(x, y, color, size, shape)
        Plottables.Add(Point)
        Return Point
    End Function

    Public Function AddText(label As String, x As Double, y As Double, size As Single) As Plottable.Text
        Dim Text As New Plottable.Text(label, x, y) With {.FontSize = size}
        Plottables.Add(Text)
        Return Text
    End Function

    ''' <summary>A limit given as Nothing is fitted to the scatter data present now.</summary>
    Public Sub SetAxisLimits(xMin As Double?, xMax As Double?, yMin As Double?, yMax As Double?, xAxisIndex As Integer, yAxisIndex As Integer)
        ' A limit passed as Nothing is refitted to the data here, while ScottPlot 4 leaves such a
        ' limit as it is; with no scatter points the stub also keeps the current limit.
        Dim Scatters = Plottables.OfType(Of Plottable.ScatterPlot).Where(Function(s) s.PointCount > 0).ToList
        If Scatters.Count > 0 Then
            Dim DataXMin = Scatters.Min(Function(s) s.Xs.Min), DataXMax = Scatters.Max(Function(s) s.Xs.Max)
            Dim DataYMin = Scatters.Min(Function(s) s.Ys.Min), DataYMax = Scatters.Max(Function(s) s.Ys.Max)
            ' A margin of 5 % on each side; a single value gets a span of 1 around it.
            Dim PadX = If(DataXMax > DataXMin, (DataXMax - DataXMin) * 0.05, 0.5), PadY = If(DataYMax > DataYMin, (DataYMax - DataYMin) * 0.05, 0.5)
            If Not xMin.HasValue Then xMin = DataXMin - PadX
            If Not xMax.HasValue Then xMax = DataXMax + PadX
            If Not yMin.HasValue Then yMin = DataYMin - PadY
            If Not yMax.HasValue Then yMax = DataYMax + PadY
        End If
        Me.XMin = If(xMin, Me.XMin)
        Me.XMax = If(xMax, Me.XMax)
        Me.YMin = If(yMin, Me.YMin)
        Me.YMax = If(yMax, Me.YMax)
    End Sub

    Public Function GetAxisLimits() As AxisLimits
        ' Only the X limits are carried in this stub's AxisLimits, unlike ScottPlot's, which also
        ' holds the Y limits.
        Return New AxisLimits(XMin, XMax)
    End Function

    ''' <summary>Fits the limits to all the data again.</summary>
    Public Sub ResetLayout()
        SetAxisLimits(Nothing, Nothing, Nothing, Nothing, 0, 0)
    End Sub

    Public Sub Title(label As String, Optional bold As Boolean = True)
        TitleLabel = label
        TitleBold = bold
    End Sub

    Public Function GetBitmap() As Bitmap
        Dim Image As New Bitmap(Math.Max(1, Size.Width), Math.Max(1, Size.Height))
        Using g = Graphics.FromImage(Image)
            Render(g)
        End Using
        Return Image
    End Function

    ''' <summary>Where the data is drawn: the control less the room for the title and the axis labels.</summary>
    Friend ReadOnly Property DataArea As Rectangle
        Get
            ' The margins are fixed here, whereas ScottPlot 4 sizes them to its title and tick
            ' labels.
            Return New Rectangle(70, 40, Math.Max(1, Size.Width - 95), Math.Max(1, Size.Height - 90))
        End Get
    End Property

    Friend Function XPixel(x As Double) As Single
        Return CSng(Math.Max(-100000.0, Math.Min(100000.0, DataArea.Left + (x - XMin) / (XMax - XMin) * DataArea.Width)))
    End Function

    Friend Function YPixel(y As Double) As Single
        Return CSng(Math.Max(-100000.0, Math.Min(100000.0, DataArea.Bottom - (y - YMin) / (YMax - YMin) * DataArea.Height)))
    End Function

    Friend Function IsInside(x As Double, y As Double) As Boolean
        Return x >= XMin AndAlso x <= XMax AndAlso y >= YMin AndAlso y <= YMax
    End Function

    Friend Sub Render(g As Graphics)
        Dim Area As Rectangle = DataArea
        g.Clear(Color.White)
        Using TitleFont As New Font(SystemFonts.DefaultFont.FontFamily, 14, If(TitleBold, FontStyle.Bold, FontStyle.Regular)),
              LabelFont As New Font(SystemFonts.DefaultFont.FontFamily, 8),
              GridPen As New Pen(Color.FromArgb(230, 230, 230))
            Dim TitleSize As SizeF = g.MeasureString(TitleLabel, TitleFont)
            g.DrawString(TitleLabel, TitleFont, Brushes.Black, Area.Left + (Area.Width - TitleSize.Width) / 2, 8)
            For Each x In Get_Ticks(XMin, XMax, Area.Width / 110, XAxis.IsDateTime)
                Dim px = XPixel(x)
                g.DrawLine(GridPen, px, Area.Top, px, Area.Bottom)
                Dim Label As String = If(XAxis.IsDateTime, DateTime.FromOADate(x).ToString(If(XMax - XMin < 2, "yyyy-MM-dd" & vbLf & "HH:mm", "yyyy-MM-dd")), x.ToString("G6"))
                g.DrawString(Label, LabelFont, Brushes.Black, px - g.MeasureString(Label, LabelFont).Width / 2, Area.Bottom + 4)
            Next
            For Each y In Get_Ticks(YMin, YMax, Area.Height / 50, False)
                Dim py = YPixel(y)
                g.DrawLine(GridPen, Area.Left, py, Area.Right, py)
                Dim Label As String = y.ToString("G6")
                Dim LabelSize As SizeF = g.MeasureString(Label, LabelFont)
                g.DrawString(Label, LabelFont, Brushes.Black, Area.Left - LabelSize.Width - 3, py - LabelSize.Height / 2)
            Next
        End Using
        g.SetClip(Area)
        For Each Item In Plottables
            Item.Render(g, Me)
        Next
        g.ResetClip()
        g.DrawRectangle(Pens.Black, Area)
    End Sub

    ''' <summary>
    ''' Tick positions at a round step giving about Count ticks. Dates below a day step by round
    ''' parts of a day (X values are days), and by whole days above.
    ''' </summary>
    Private Shared Function Get_Ticks(Min As Double, Max As Double, Count As Double, IsDateTime As Boolean) As List(Of Double)
        Dim Ticks As New List(Of Double)
        Dim RawStep As Double = (Max - Min) / Math.Max(1, Count)
        If Not (RawStep > 0) OrElse Double.IsInfinity(RawStep) Then Return Ticks
        Dim TickStep As Double
        If IsDateTime AndAlso RawStep < 1 Then
            TickStep = {1, 2, 5, 10, 15, 30, 60, 120, 180, 360, 720, 1440}.Select(Function(m) m / 1440.0).FirstOrDefault(Function(s) s >= RawStep)
            If TickStep = 0 Then TickStep = 1
        Else
            Dim Magnitude As Double = Math.Pow(10, Math.Floor(Math.Log10(RawStep)))
            TickStep = {1, 2, 5, 10}.Select(Function(m) m * Magnitude).First(Function(s) s >= RawStep)
        End If
        For t = Math.Ceiling(Min / TickStep) * TickStep To Max Step TickStep
            Ticks.Add(t)
        Next
        Return Ticks
    End Function
End Class

Public Class Axis
    Friend IsDateTime As Boolean

    ''' <summary>With enable, the labels of this axis show its values (OADate days) as dates.</summary>
    Public Sub DateTimeFormat(enable As Boolean)
        IsDateTime = enable
    End Sub
End Class

Public Structure AxisLimits
    Public ReadOnly XMin As Double
    Public ReadOnly XMax As Double

    Public Sub New(xMin As Double, xMax As Double)
        Me.XMin = xMin
        Me.XMax = xMax
    End Sub
End Structure

Public Enum MarkerShape
    filledCircle
    filledDiamond
End Enum

Public Enum LineStyle
    Solid
End Enum

Friend Interface IPlottable
    Sub Render(g As Graphics, Plot As Plot)
End Interface

Namespace Control
    Public Enum QualityMode
        Low
    End Enum

    Public Class Configuration
        Public Property Quality As QualityMode
        Public Property DoubleClickBenchmark As Boolean
        ''' <summary>Whether a right-drag zooms.</summary>
        Public Property Zoom As Boolean = True
        ''' <summary>
        ''' This setting, MiddleClickDragZoom, Quality and DoubleClickBenchmark are stored only:
        ''' this stub never zooms with the wheel or a middle-drag, never autoscales on a
        ''' middle-click and never shows a benchmark, whereas ScottPlot 4 does so as these settings
        ''' allow.
        ''' </summary>
        Public Property ScrollWheelZoom As Boolean
        Public Property MiddleClickDragZoom As Boolean
    End Class
End Namespace

Namespace Plottable
    Public Class ScatterPlot
        Implements IPlottable
        Friend ReadOnly Xs As Double(), Ys As Double()
        Private ReadOnly Color As Color
        Private ReadOnly LineWidth As Single
        Private ReadOnly Shape As MarkerShape
        Public Property MarkerSize As Single

        Friend Sub New(xs As Double(), ys As Double(), color As Color, lineWidth As Single, shape As MarkerShape)
            Me.Xs = xs
            Me.Ys = ys
            Me.Color = color
            Me.LineWidth = lineWidth
            Me.Shape = shape
        End Sub

        Public ReadOnly Property PointCount As Integer
            Get
                Return Xs.Length
            End Get
        End Property

        Friend Sub Render(g As Graphics, Plot As Plot) Implements IPlottable.Render
            Dim Points = Xs.Select(Function(x, i) New PointF(Plot.XPixel(x), Plot.YPixel(Ys(i)))).ToArray
            ' A line width of 0 draws the markers only.
            If LineWidth > 0 AndAlso Points.Length > 1 Then
                Using LinePen As New Pen(Color, LineWidth)
                    g.DrawLines(LinePen, Points)
                End Using
            End If
            For i = 0 To Points.Length - 1
                If Plot.IsInside(Xs(i), Ys(i)) Then Draw_Marker(g, Points(i), Color, MarkerSize, Shape)
            Next
        End Sub
    End Class

    Public Class MarkerPlot
        Implements IPlottable
        Private ReadOnly X As Double, Y As Double
        Private ReadOnly Color As Color
        Private ReadOnly Size As Single
        Private ReadOnly Shape As MarkerShape

        Friend Sub New(x As Double, y As Double, color As Color, size As Single, shape As MarkerShape)
            Me.X = x
            Me.Y = y
            Me.Color = color
            Me.Size = size
            Me.Shape = shape
        End Sub

        Friend Sub Render(g As Graphics, Plot As Plot) Implements IPlottable.Render
            If Plot.IsInside(X, Y) Then Draw_Marker(g, New PointF(Plot.XPixel(X), Plot.YPixel(Y)), Color, Size, Shape)
        End Sub
    End Class

    Public Class Crosshair
        Implements IPlottable
        Private ReadOnly X As Double, Y As Double
        Public Property Color As Color = Color.Red

        Friend Sub New(x As Double, y As Double)
            Me.X = x
            Me.Y = y
        End Sub

        Friend Sub Render(g As Graphics, Plot As Plot) Implements IPlottable.Render
            Dim Area As Rectangle = Plot.DataArea
            Using LinePen As New Pen(Color)
                If X >= Plot.XMin AndAlso X <= Plot.XMax Then g.DrawLine(LinePen, Plot.XPixel(X), Area.Top, Plot.XPixel(X), Area.Bottom)
                If Y >= Plot.YMin AndAlso Y <= Plot.YMax Then g.DrawLine(LinePen, Area.Left, Plot.YPixel(Y), Area.Right, Plot.YPixel(Y))
            End Using
        End Sub
    End Class

    Public Class Text
        Implements IPlottable
        Private ReadOnly Label As String
        Private ReadOnly X As Double, Y As Double
        Public Property FontName As String = "Microsoft Sans Serif"
        Public Property FontSize As Single = 12
        Public Property FontBold As Boolean
        Public Property BackgroundColor As Color = Color.White
        Public Property BackgroundFill As Boolean
        Public Property Color As Color = Color.Black

        Friend Sub New(label As String, x As Double, y As Double)
            Me.Label = label
            Me.X = x
            Me.Y = y
        End Sub

        Friend Sub Render(g As Graphics, Plot As Plot) Implements IPlottable.Render
            If Not Plot.IsInside(X, Y) Then Exit Sub
            Using TextFont As New Font(FontName, FontSize, If(FontBold, FontStyle.Bold, FontStyle.Regular)), TextBrush As New SolidBrush(Color), FillBrush As New SolidBrush(BackgroundColor)
                Dim Corner As New PointF(Plot.XPixel(X), Plot.YPixel(Y))
                If BackgroundFill Then g.FillRectangle(FillBrush, New RectangleF(Corner, g.MeasureString(Label, TextFont)))
                g.DrawString(Label, TextFont, TextBrush, Corner)
            End Using
        End Sub
    End Class

    Friend Module MarkerDrawing
        ''' <summary>Draws a filled marker of the given size centred on the point.</summary>
        Friend Sub Draw_Marker(g As Graphics, Center As PointF, Color As Color, Size As Single, Shape As MarkerShape)
            If Size <= 0 Then Exit Sub
            Dim r As Single = Size / 2
            Using Brush As New SolidBrush(Color)
                If Shape = MarkerShape.filledDiamond Then
                    g.FillPolygon(Brush, {New PointF(Center.X, Center.Y - r), New PointF(Center.X + r, Center.Y), New PointF(Center.X, Center.Y + r), New PointF(Center.X - r, Center.Y)})
                Else
                    g.FillEllipse(Brush, Center.X - r, Center.Y - r, Size, Size)
                End If
            End Using
        End Sub
    End Module
End Namespace
