' Stand-in for the parts of the .NET Framework's System.Windows.Forms.DataVisualization.Charting
' (chart areas, axes, series, data points), whose Mono build fails here. It holds only what
' FenmeNix's waveform chart (frmMain.chartWave) uses; Chart.vb draws them.
Imports System.Drawing

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Enum SeriesChartType
        StepLine
    End Enum

    Public Enum ChartDashStyle
        Solid
        Dash
    End Enum

    Public Enum LabelMarkStyle
        LineSideMark
    End Enum

    Public Enum MarkerStyle
        None
        Circle
    End Enum

    Public Enum ChartHatchStyle
        None
        ZigZag
    End Enum

    Public Enum ChartElementType
        [Nothing]
        DataPoint
    End Enum

    ''' <summary>
    ''' The chart draws no legends; the code only clears them.
    ''' </summary>
    Public Class Legend
    End Class

    ''' <summary>
    ''' The chart draws no titles; the code only clears them.
    ''' </summary>
    Public Class Title
    End Class

    Public Class ChartAreaCollection
        Inherits List(Of ChartArea)

        Private ReadOnly chart As Chart

        Friend Sub New(chart As Chart)
            Me.chart = chart
        End Sub

        Public Shadows Sub Add(area As ChartArea)
            area.Chart = chart
            MyBase.Add(area)
            chart.Invalidate()
        End Sub
    End Class

    Public Class SeriesCollection
        Inherits List(Of Series)

        Private ReadOnly chart As Chart

        Friend Sub New(chart As Chart)
            Me.chart = chart
        End Sub

        Public Shadows Sub Add(series As Series)
            MyBase.Add(series)
            chart.Invalidate()
        End Sub

        Public Shadows Sub Clear()
            MyBase.Clear()
            chart.Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' The plotting area: its background, its two axes and the cursor that selects a time span.
    ''' BackColor Empty leaves the chart's own background.
    ''' </summary>
    Public Class ChartArea
        Public Property Name As String
        Public Property BackColor As Color
        Public ReadOnly Property AxisX As Axis
        Public ReadOnly Property AxisY As Axis
        Public ReadOnly Property CursorX As New Cursor

        Friend Chart As Chart

        Public Sub New()
            AxisX = New Axis(Me, True)
            AxisY = New Axis(Me, False)
        End Sub
    End Class

    ''' <summary>
    ''' Crossing is the value on this axis where the other axis is drawn (NaN: at this axis's
    ''' minimum). With IsMarksNextToAxis the ticks and labels follow the axis line, otherwise they
    ''' stay at the edge of the plotting area. IsMarginVisible widens the data range to whole
    ''' intervals beyond the points; without it the axis ends at the first and last point.
    ''' Title shows under the X axis, the only one the code titles.
    ''' </summary>
    Public Class Axis
        Public Property Crossing As Double = Double.NaN
        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property Title As String = ""
        Public Property TitleForeColor As Color = Color.Black
        Public Property IsMarksNextToAxis As Boolean = True
        Public Property IsMarginVisible As Boolean = True
        Public ReadOnly Property CustomLabels As New List(Of CustomLabel)
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property MajorGrid As New Grid
        Public ReadOnly Property MajorTickMark As New TickMark
        Public ReadOnly Property ScaleView As New AxisScaleView
        Public ReadOnly Property ScrollBar As New AxisScrollBar

        Friend ReadOnly Area As ChartArea
        Friend ReadOnly IsX As Boolean

        Friend Sub New(area As ChartArea, isX As Boolean)
            Me.Area = area
            Me.IsX = isX
        End Sub

        ''' <summary>
        ''' The value at a pixel position of the chart (X for the X axis, Y for the Y axis), in the
        ''' view that the chart draws now.
        ''' </summary>
        Public Function PixelPositionToValue(position As Double) As Double
            Return GetScale(Area.Chart.PlotRectangle()).ToValue(position)
        End Function

        ''' <summary>
        ''' The whole range of the axis, from the points of every series.
        ''' </summary>
        Friend Sub GetRange(ByRef min As Double, ByRef max As Double)
            min = Double.MaxValue
            max = Double.MinValue
            For Each s As Series In Area.Chart.Series
                For Each p As DataPoint In s.Points
                    Dim v As Double = If(IsX, p.XValue, p.YValue)
                    min = Math.Min(min, v)
                    max = Math.Max(max, v)
                Next
            Next
            If min > max Then
                min = 0
                max = 1
            ElseIf min = max Then
                min -= 1
                max += 1
            End If
            If IsMarginVisible Then
                Dim interval As Double = NiceInterval(max - min)
                Dim low As Double = Math.Floor(min / interval) * interval
                Dim high As Double = Math.Ceiling(max / interval) * interval
                min = If(low = min, low - interval, low)
                max = If(high = max, high + interval, high)
            End If
        End Sub

        ''' <summary>
        ''' The zoomed view, or the whole range when not zoomed, mapped onto the plotting area.
        ''' </summary>
        Friend Function GetScale(plot As Rectangle) As AxisScale
            Dim scale As New AxisScale With {.Plot = plot, .IsX = IsX}
            If ScaleView.IsZoomed Then
                scale.Min = ScaleView.Position
                scale.Max = ScaleView.Position + ScaleView.Size
            Else
                GetRange(scale.Min, scale.Max)
            End If
            Return scale
        End Function

        ''' <summary>
        ''' About five steps of 1, 2 or 5 times a power of ten across the range.
        ''' </summary>
        Friend Shared Function NiceInterval(range As Double) As Double
            Dim raw As Double = range / 5
            Dim power As Double = Math.Pow(10, Math.Floor(Math.Log10(raw)))
            For Each factor As Double In {1, 2, 5}
                If factor * power >= raw * 0.999999 Then Return factor * power
            Next
            Return 10 * power
        End Function
    End Class

    ''' <summary>
    ''' Maps the values of one axis from Min to Max onto the plotting area's pixels.
    ''' </summary>
    Friend Class AxisScale
        Friend Min As Double
        Friend Max As Double
        Friend Plot As Rectangle
        Friend IsX As Boolean

        ' Far-off points are held a little outside the area; the step line's segments are
        ' horizontal or vertical, so they keep their course.
        Friend Function ToPixel(value As Double) As Single
            Dim fraction As Double = (value - Min) / (Max - Min)
            Dim pixel As Double = If(IsX, Plot.Left + fraction * Plot.Width, Plot.Bottom - fraction * Plot.Height)
            Return CSng(Math.Max(-10000, Math.Min(20000, pixel)))
        End Function

        Friend Function ToValue(pixel As Double) As Double
            Dim fraction As Double = If(IsX, (pixel - Plot.Left) / Plot.Width, (Plot.Bottom - pixel) / Plot.Height)
            Return Min + fraction * (Max - Min)
        End Function

        Friend ReadOnly Property Interval As Double
            Get
                Return Axis.NiceInterval(Max - Min)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A label drawn beside the axis, centred on the span FromPosition to ToPosition, which its
    ''' mark spans. When an axis has custom labels they replace its value labels.
    ''' </summary>
    Public Class CustomLabel
        Public Property ForeColor As Color = Color.Black

        Friend ReadOnly FromPosition As Double
        Friend ReadOnly ToPosition As Double
        Friend ReadOnly Text As String
        Friend ReadOnly LabelMark As LabelMarkStyle

        ' Row 0 is the row next to the axis, the only one the code uses.
        Public Sub New(fromPosition As Double, toPosition As Double, text As String, rowIndex As Integer, markStyle As LabelMarkStyle)
            Me.FromPosition = fromPosition
            Me.ToPosition = toPosition
            Me.Text = text
            LabelMark = markStyle
        End Sub
    End Class

    Public Class LabelStyle
        Public Property ForeColor As Color = Color.Black
    End Class

    ''' <summary>
    ''' Grid lines across the plotting area every Interval (NaN: at the axis's label interval).
    ''' </summary>
    Public Class Grid
        Public Property Interval As Double = Double.NaN
        Public Property LineColor As Color = Color.Black
        Public Property LineDashStyle As ChartDashStyle = ChartDashStyle.Solid
    End Class

    Public Class TickMark
        Public Property LineColor As Color = Color.Black
    End Class

    ''' <summary>
    ''' The zoomed part of the axis: Position and Size are NaN when the whole range shows.
    ''' Each zoom keeps the view it replaced, for ZoomReset.
    ''' </summary>
    Public Class AxisScaleView
        Public Property Zoomable As Boolean = True

        Friend Position As Double = Double.NaN
        Friend Size As Double = Double.NaN
        Private ReadOnly saved As New Stack(Of Double())

        Friend ReadOnly Property IsZoomed As Boolean
            Get
                Return Not Double.IsNaN(Size)
            End Get
        End Property

        Friend Sub Zoom(viewStart As Double, viewEnd As Double)
            saved.Push({Position, Size})
            Position = viewStart
            Size = viewEnd - viewStart
        End Sub

        ''' <summary>
        ''' Goes back to the view before the last zoom, as the framework's ZoomReset() does.
        ''' </summary>
        Public Sub ZoomReset()
            If saved.Count = 0 Then Exit Sub
            Dim view As Double() = saved.Pop()
            Position = view(0)
            Size = view(1)
        End Sub
    End Class

    ''' <summary>
    ''' The bar that pans a zoomed axis: arrow buttons and a thumb over a track, inside the
    ''' plotting area or just outside it.
    ''' </summary>
    Public Class AxisScrollBar
        Public Property IsPositionedInside As Boolean = True
        Public Property BackColor As Color = Color.White
        Public Property ButtonColor As Color = Color.LightGray
        Public Property LineColor As Color = Color.Black
    End Class

    ''' <summary>
    ''' With IsUserEnabled a click puts the cursor line at that time; with IsUserSelectionEnabled
    ''' a drag selects a span, which zooms the axis when its ScaleView is Zoomable.
    ''' </summary>
    Public Class Cursor
        Public Property IsUserEnabled As Boolean
        Public Property IsUserSelectionEnabled As Boolean

        Friend Position As Double = Double.NaN
        Friend SelectionStart As Double = Double.NaN
        Friend SelectionEnd As Double = Double.NaN
    End Class

    Public Class Series
        Public Property Name As String
        Public Property ChartType As SeriesChartType
        Public ReadOnly Property Points As New DataPointCollection

        ''' <summary>
        ''' The colour of points whose Color is Empty: the first colour of the framework's default palette.
        ''' </summary>
        Friend ReadOnly PaletteColor As Color = Color.FromArgb(65, 140, 240)

        Public Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class DataPointCollection
        Inherits List(Of DataPoint)

        ''' <summary>
        ''' Adds a point and gives its index.
        ''' </summary>
        Public Function AddXY(xValue As Double, yValue As Double) As Integer
            Add(New DataPoint With {.XValue = xValue, .YValue = yValue})
            Return Count - 1
        End Function
    End Class

    ''' <summary>
    ''' On a step line, Color and BorderWidth draw the segment that leads to the point; the
    ''' marker shows when MarkerStyle is not None (MarkerColor Empty: the point's colour;
    ''' MarkerBorderColor Empty: no border). As on the framework's 2D line charts, BorderColor,
    ''' BackSecondaryColor and BackHatchStyle are kept but not drawn. The ToolTip shows while the
    ''' mouse is over the point.
    ''' </summary>
    Public Class DataPoint
        Public Property XValue As Double
        Public Property ToolTip As String = ""
        Public Property Color As Color
        Public Property BorderColor As Color
        Public Property BorderWidth As Integer = 1
        Public Property BackSecondaryColor As Color
        Public Property BackHatchStyle As ChartHatchStyle
        Public Property MarkerStyle As MarkerStyle
        Public Property MarkerSize As Integer = 5
        Public Property MarkerColor As Color
        Public Property MarkerBorderColor As Color
        Public Property MarkerBorderWidth As Integer = 1

        Friend YValue As Double
    End Class

    Public Class HitTestResult
        Public Property ChartElementType As ChartElementType
        Public Property PointIndex As Integer = -1

        Friend Series As Series
    End Class

End Namespace
