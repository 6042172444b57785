' Stand-in for the .NET Framework's System.Windows.Forms.DataVisualization.Charting.Chart, whose
' Mono build fails here (ChartAreas.Add throws NotImplementedException). It draws the first chart
' area with its axes, grid, custom labels and step-line series, shows the points' tooltips, and
' zooms the X axis by a dragged selection, with a scrollbar to pan the zoomed view.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace System.Windows.Forms.DataVisualization.Charting

    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public ReadOnly Property ChartAreas As ChartAreaCollection
        Public ReadOnly Property Series As SeriesCollection
        Public ReadOnly Property Legends As New List(Of Legend)
        Public ReadOnly Property Titles As New List(Of Title)

        Private Const Gap As Integer = 5
        Private Const MarkLength As Integer = 4
        Private Const ScrollBarSize As Integer = 14

        Private ReadOnly tip As New ToolTip
        Private tipPoint As DataPoint
        Private selecting As Boolean
        ' While the scrollbar's thumb is dragged: where on the thumb it was taken, in pixels.
        Private thumbGrab As Double = Double.NaN

        Public Sub New()
            ChartAreas = New ChartAreaCollection(Me)
            Series = New SeriesCollection(Me)
            BackColor = Color.White
            DoubleBuffered = True
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        ' The chart lays itself out whenever it paints, so there is nothing to hold back while the
        ' designer sets it up.
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>
        ''' The point whose marker (or, without one, the 3 pixels around it) is at x, y within the
        ''' plotting area; the last drawn wins, as it lies on top. With ignoreTransparent a point
        ''' drawn wholly transparent is passed over.
        ''' </summary>
        Public Function HitTest(x As Integer, y As Integer, ignoreTransparent As Boolean) As HitTestResult
            Dim result As New HitTestResult
            If ChartAreas.Count = 0 Then Return result
            Dim plot As Rectangle = PlotRectangle()
            If Not plot.Contains(x, y) Then Return result
            Dim xScale As AxisScale = ChartAreas(0).AxisX.GetScale(plot)
            Dim yScale As AxisScale = ChartAreas(0).AxisY.GetScale(plot)
            For Each s As Series In Series
                For i As Integer = 0 To s.Points.Count - 1
                    Dim p As DataPoint = s.Points(i)
                    Dim hasMarker As Boolean = p.MarkerStyle <> MarkerStyle.None
                    If ignoreTransparent AndAlso LineColor(s, p).A = 0 AndAlso (Not hasMarker OrElse MarkerColor(s, p).A = 0) Then Continue For
                    Dim reach As Double = Math.Max(3, If(hasMarker, p.MarkerSize / 2 + p.MarkerBorderWidth, 0))
                    If Math.Abs(x - xScale.ToPixel(p.XValue)) <= reach AndAlso Math.Abs(y - yScale.ToPixel(p.YValue)) <= reach Then
                        result.ChartElementType = ChartElementType.DataPoint
                        result.PointIndex = i
                        result.Series = s
                    End If
                Next
            Next
            Return result
        End Function

        ''' <summary>
        ''' Where the first chart area plots: the client area less room for the Y labels at the
        ''' left and for the X labels, X title and an outside scrollbar at the bottom.
        ''' </summary>
        Friend Function PlotRectangle() As Rectangle
            Dim area As ChartArea = ChartAreas(0)
            Dim labelWidth As Integer = 0
            For Each text As String In LabelTexts(area.AxisY, area.AxisY.GetScale(Rectangle.Empty))
                labelWidth = Math.Max(labelWidth, TextRenderer.MeasureText(text, Font).Width)
            Next
            Dim left As Integer = Gap + labelWidth + MarkLength + Gap
            Dim bottom As Integer = Gap + Font.Height + MarkLength + Gap
            If area.AxisX.Title <> "" Then bottom += Font.Height
            If area.AxisX.ScaleView.IsZoomed AndAlso Not area.AxisX.ScrollBar.IsPositionedInside Then bottom += ScrollBarSize
            Return Rectangle.FromLTRB(left, Gap + Font.Height \ 2, ClientSize.Width - Gap - 2 * Font.Height, ClientSize.Height - bottom)
        End Function

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If ChartAreas.Count = 0 Then Exit Sub
            Dim plot As Rectangle = PlotRectangle()
            If plot.Width <= 0 OrElse plot.Height <= 0 Then Exit Sub
            Dim g As Graphics = e.Graphics
            Dim area As ChartArea = ChartAreas(0)
            Dim xScale As AxisScale = area.AxisX.GetScale(plot)
            Dim yScale As AxisScale = area.AxisY.GetScale(plot)

            If Not area.BackColor.IsEmpty Then
                Using brush As New SolidBrush(area.BackColor)
                    g.FillRectangle(brush, plot)
                End Using
            End If
            DrawGrid(g, area.AxisX, xScale, yScale)
            DrawGrid(g, area.AxisY, yScale, xScale)

            g.SetClip(plot)
            Dim cursor As Cursor = area.CursorX
            If Not Double.IsNaN(cursor.SelectionStart) AndAlso cursor.SelectionStart <> cursor.SelectionEnd Then
                Dim x1 As Single = xScale.ToPixel(cursor.SelectionStart), x2 As Single = xScale.ToPixel(cursor.SelectionEnd)
                Using brush As New SolidBrush(Color.FromArgb(120, Color.LightGray))
                    g.FillRectangle(brush, Math.Min(x1, x2), plot.Top, Math.Abs(x2 - x1), plot.Height)
                End Using
            End If
            For Each s As Series In Series
                DrawStepLine(g, s, xScale, yScale)
            Next
            If Not Double.IsNaN(cursor.Position) Then
                Dim x As Single = xScale.ToPixel(cursor.Position)
                g.DrawLine(Pens.Red, x, plot.Top, x, plot.Bottom)
            End If
            g.ResetClip()

            DrawAxis(g, area.AxisX, xScale, yScale, area.AxisY.Crossing)
            DrawAxis(g, area.AxisY, yScale, xScale, area.AxisX.Crossing)
            DrawScrollBar(g, area.AxisX, ScrollBarRectangle(plot))
        End Sub

        ''' <summary>
        ''' Each segment runs level from the previous point, then straight to the point, in the
        ''' point's colour and width; the markers go on top.
        ''' </summary>
        Private Sub DrawStepLine(g As Graphics, s As Series, xScale As AxisScale, yScale As AxisScale)
            If s.ChartType <> SeriesChartType.StepLine Then Exit Sub
            For i As Integer = 1 To s.Points.Count - 1
                Dim p As DataPoint = s.Points(i)
                Dim x0 As Single = xScale.ToPixel(s.Points(i - 1).XValue), y0 As Single = yScale.ToPixel(s.Points(i - 1).YValue)
                Dim x As Single = xScale.ToPixel(p.XValue), y As Single = yScale.ToPixel(p.YValue)
                Using pen As New Pen(LineColor(s, p), p.BorderWidth)
                    g.DrawLines(pen, {New PointF(x0, y0), New PointF(x, y0), New PointF(x, y)})
                End Using
            Next
            g.SmoothingMode = SmoothingMode.AntiAlias
            For Each p As DataPoint In s.Points
                If p.MarkerStyle = MarkerStyle.Circle Then
                    Dim box As New RectangleF(xScale.ToPixel(p.XValue) - p.MarkerSize / 2.0F, yScale.ToPixel(p.YValue) - p.MarkerSize / 2.0F, p.MarkerSize, p.MarkerSize)
                    Using brush As New SolidBrush(MarkerColor(s, p))
                        g.FillEllipse(brush, box)
                    End Using
                    If Not p.MarkerBorderColor.IsEmpty Then
                        Using pen As New Pen(p.MarkerBorderColor, p.MarkerBorderWidth)
                            g.DrawEllipse(pen, box)
                        End Using
                    End If
                End If
            Next
            g.SmoothingMode = SmoothingMode.Default
        End Sub

        Private Shared Function LineColor(s As Series, p As DataPoint) As Color
            Return If(p.Color.IsEmpty, s.PaletteColor, p.Color)
        End Function

        Private Shared Function MarkerColor(s As Series, p As DataPoint) As Color
            Return If(p.MarkerColor.IsEmpty, LineColor(s, p), p.MarkerColor)
        End Function

        Private Shared Function DashStyleOf(style As ChartDashStyle) As DashStyle
            Return If(style = ChartDashStyle.Dash, DashStyle.Dash, DashStyle.Solid)
        End Function

        Private Sub DrawGrid(g As Graphics, axis As Axis, scale As AxisScale, other As AxisScale)
            Dim interval As Double = If(Double.IsNaN(axis.MajorGrid.Interval), scale.Interval, axis.MajorGrid.Interval)
            Using pen As New Pen(axis.MajorGrid.LineColor) With {.DashStyle = DashStyleOf(axis.MajorGrid.LineDashStyle)}
                For Each value As Double In Steps(scale, interval)
                    g.DrawLine(pen, AxisPoint(scale, value, other.ToPixel(other.Min), 0), AxisPoint(scale, value, other.ToPixel(other.Max), 0))
                Next
            End Using
        End Sub

        ''' <summary>
        ''' The axis line lies where the other axis's Crossing value is (NaN: at the other axis's
        ''' minimum). Its tick marks and labels go outside it, or outside the plotting area's edge
        ''' (and an outside scrollbar) when the marks are not next to the axis; the X axis's title
        ''' goes under its labels.
        ''' </summary>
        Private Sub DrawAxis(g As Graphics, axis As Axis, scale As AxisScale, other As AxisScale, crossing As Double)
            Dim edge As Single = other.ToPixel(other.Min)
            Dim line As Single = If(Double.IsNaN(crossing), edge, other.ToPixel(Math.Max(other.Min, Math.Min(other.Max, crossing))))
            Using pen As New Pen(axis.LineColor) With {.DashStyle = DashStyleOf(axis.LineDashStyle)}
                g.DrawLine(pen, AxisPoint(scale, scale.Min, line, 0), AxisPoint(scale, scale.Max, line, 0))
            End Using

            Dim base As Single = If(axis.IsMarksNextToAxis, line, edge)
            If base = edge AndAlso axis.IsX AndAlso axis.ScaleView.IsZoomed AndAlso Not axis.ScrollBar.IsPositionedInside Then base += ScrollBarSize
            Using pen As New Pen(axis.MajorTickMark.LineColor)
                For Each value As Double In Steps(scale, scale.Interval)
                    g.DrawLine(pen, AxisPoint(scale, value, base, 0), AxisPoint(scale, value, base, MarkLength))
                Next
            End Using

            Dim format As New StringFormat
            If axis.IsX Then
                format.Alignment = StringAlignment.Center
            Else
                format.Alignment = StringAlignment.Far
                format.LineAlignment = StringAlignment.Center
            End If
            Dim labelOffset As Integer = MarkLength + 1
            If axis.CustomLabels.Count > 0 Then
                For Each label As CustomLabel In axis.CustomLabels
                    Dim middle As Double = (label.FromPosition + label.ToPosition) / 2
                    If middle < scale.Min OrElse middle > scale.Max Then Continue For
                    ' LineSideMark: a line along the label's span, with a mark at each end toward the axis.
                    Dim low As Double = Math.Max(scale.Min, Math.Min(label.FromPosition, label.ToPosition))
                    Dim high As Double = Math.Min(scale.Max, Math.Max(label.FromPosition, label.ToPosition))
                    Using pen As New Pen(label.ForeColor), brush As New SolidBrush(label.ForeColor)
                        g.DrawLines(pen, {AxisPoint(scale, low, base, 0), AxisPoint(scale, low, base, MarkLength), AxisPoint(scale, high, base, MarkLength), AxisPoint(scale, high, base, 0)})
                        g.DrawString(label.Text, Font, brush, AxisPoint(scale, middle, base, labelOffset), format)
                    End Using
                Next
            Else
                Using brush As New SolidBrush(axis.LabelStyle.ForeColor)
                    For Each value As Double In Steps(scale, scale.Interval)
                        g.DrawString(LabelText(value), Font, brush, AxisPoint(scale, value, base, labelOffset), format)
                    Next
                End Using
            End If

            If axis.IsX AndAlso axis.Title <> "" Then
                Using brush As New SolidBrush(axis.TitleForeColor)
                    g.DrawString(axis.Title, Font, brush, AxisPoint(scale, (scale.Min + scale.Max) / 2, base, labelOffset + Font.Height), format)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' The point at value along the axis, offset pixels outward (down for X, left for Y) from
        ''' the line at position across it.
        ''' </summary>
        Private Shared Function AxisPoint(scale As AxisScale, value As Double, position As Single, offset As Single) As PointF
            If scale.IsX Then Return New PointF(scale.ToPixel(value), position + offset)
            Return New PointF(position - offset, scale.ToPixel(value))
        End Function

        ''' <summary>
        ''' The axis's labels: its custom labels' texts, or else its values at each interval.
        ''' </summary>
        Private Shared Function LabelTexts(axis As Axis, scale As AxisScale) As IEnumerable(Of String)
            If axis.CustomLabels.Count > 0 Then Return axis.CustomLabels.Select(Function(label) label.Text)
            Return Steps(scale, scale.Interval).Select(AddressOf LabelText)
        End Function

        Private Shared Function LabelText(value As Double) As String
            Return value.ToString("G10")
        End Function

        ''' <summary>
        ''' The multiples of interval from the scale's Min to its Max.
        ''' </summary>
        Private Shared Iterator Function Steps(scale As AxisScale, interval As Double) As IEnumerable(Of Double)
            For k As Double = Math.Ceiling(scale.Min / interval - 0.000001) To Math.Floor(scale.Max / interval + 0.000001)
                Yield k * interval
            Next
        End Function

        ''' <summary>
        ''' The X axis's scrollbar: shown while it is zoomed, along the bottom of the plotting area,
        ''' inside or just below it.
        ''' </summary>
        Private Function ScrollBarRectangle(plot As Rectangle) As Rectangle
            Dim axis As Axis = ChartAreas(0).AxisX
            If Not axis.ScaleView.IsZoomed Then Return Rectangle.Empty
            Dim top As Integer = If(axis.ScrollBar.IsPositionedInside, plot.Bottom - ScrollBarSize, plot.Bottom)
            Return New Rectangle(plot.Left, top, plot.Width, ScrollBarSize)
        End Function

        ''' <summary>
        ''' The thumb covers the view's part of the whole range, on the track between the arrow buttons.
        ''' </summary>
        Private Shared Function ThumbRectangle(axis As Axis, bar As Rectangle) As RectangleF
            Dim min, max As Double
            axis.GetRange(min, max)
            Dim trackWidth As Integer = bar.Width - 2 * bar.Height
            Dim left As Double = bar.Left + bar.Height + (axis.ScaleView.Position - min) / (max - min) * trackWidth
            Dim width As Double = Math.Max(8, axis.ScaleView.Size / (max - min) * trackWidth)
            Return New RectangleF(CSng(left), bar.Top, CSng(width), bar.Height)
        End Function

        Private Sub DrawScrollBar(g As Graphics, axis As Axis, bar As Rectangle)
            If bar.IsEmpty Then Exit Sub
            Dim size As Integer = bar.Height
            Dim leftButton As New Rectangle(bar.Left, bar.Top, size, size)
            Dim rightButton As New Rectangle(bar.Right - size, bar.Top, size, size)
            Dim thumb As RectangleF = ThumbRectangle(axis, bar)
            Using back As New SolidBrush(axis.ScrollBar.BackColor), button As New SolidBrush(axis.ScrollBar.ButtonColor),
                  pen As New Pen(axis.ScrollBar.LineColor), arrow As New SolidBrush(axis.ScrollBar.LineColor)
                g.FillRectangle(back, bar)
                For Each box As RectangleF In New RectangleF() {leftButton, rightButton, thumb}
                    g.FillRectangle(button, box)
                    g.DrawRectangle(pen, box.X, box.Y, box.Width - 1, box.Height - 1)
                Next
                Dim middle As Integer = bar.Top + size \ 2
                g.FillPolygon(arrow, {New Point(leftButton.Left + 4, middle), New Point(leftButton.Right - 5, middle - 4), New Point(leftButton.Right - 5, middle + 4)})
                g.FillPolygon(arrow, {New Point(rightButton.Right - 4, middle), New Point(rightButton.Left + 4, middle - 4), New Point(rightButton.Left + 4, middle + 4)})
            End Using
        End Sub

        ''' <summary>
        ''' Moves the zoomed view to start at position, kept within the whole range.
        ''' </summary>
        Private Shared Sub ScrollTo(axis As Axis, position As Double)
            Dim min, max As Double
            axis.GetRange(min, max)
            axis.ScaleView.Position = Math.Max(min, Math.Min(max - axis.ScaleView.Size, position))
        End Sub

        ' A click on the scrollbar's arrows moves the view a tenth of its width, on its track a
        ' whole width; the thumb is dragged.
        Private Sub ScrollBarMouseDown(axis As Axis, bar As Rectangle, x As Integer)
            Dim view As AxisScaleView = axis.ScaleView
            Dim thumb As RectangleF = ThumbRectangle(axis, bar)
            If x < bar.Left + bar.Height Then
                ScrollTo(axis, view.Position - view.Size / 10)
            ElseIf x >= bar.Right - bar.Height Then
                ScrollTo(axis, view.Position + view.Size / 10)
            ElseIf x < thumb.Left Then
                ScrollTo(axis, view.Position - view.Size)
            ElseIf x > thumb.Right Then
                ScrollTo(axis, view.Position + view.Size)
            Else
                thumbGrab = x - thumb.Left
            End If
        End Sub

        ' The chart repaints after each mouse event it raises, as its handlers restyle points and zoom.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If e.Button = MouseButtons.Left AndAlso ChartAreas.Count > 0 Then
                Dim area As ChartArea = ChartAreas(0)
                Dim plot As Rectangle = PlotRectangle()
                Dim bar As Rectangle = ScrollBarRectangle(plot)
                If bar.Contains(e.Location) Then
                    ScrollBarMouseDown(area.AxisX, bar, e.X)
                ElseIf plot.Contains(e.Location) Then
                    Dim x As Double = area.AxisX.GetScale(plot).ToValue(e.X)
                    If area.CursorX.IsUserEnabled Then area.CursorX.Position = x
                    If area.CursorX.IsUserSelectionEnabled Then
                        area.CursorX.SelectionStart = x
                        area.CursorX.SelectionEnd = x
                        selecting = True
                    End If
                End If
            End If
            MyBase.OnMouseDown(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            If ChartAreas.Count > 0 Then
                Dim area As ChartArea = ChartAreas(0)
                Dim plot As Rectangle = PlotRectangle()
                If selecting Then
                    Dim x As Double = area.AxisX.GetScale(plot).ToValue(Math.Max(plot.Left, Math.Min(plot.Right, e.X)))
                    area.CursorX.SelectionEnd = x
                    If area.CursorX.IsUserEnabled Then area.CursorX.Position = x
                ElseIf Not Double.IsNaN(thumbGrab) Then
                    Dim bar As Rectangle = ScrollBarRectangle(plot)
                    Dim min, max As Double
                    area.AxisX.GetRange(min, max)
                    ScrollTo(area.AxisX, min + (e.X - thumbGrab - bar.Left - bar.Height) / (bar.Width - 2 * bar.Height) * (max - min))
                End If
                ShowToolTip(e)
            End If
            MyBase.OnMouseMove(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            If selecting Then
                selecting = False
                Dim cursor As Cursor = ChartAreas(0).CursorX
                Dim view As AxisScaleView = ChartAreas(0).AxisX.ScaleView
                If cursor.SelectionStart <> cursor.SelectionEnd AndAlso view.Zoomable Then
                    view.Zoom(Math.Min(cursor.SelectionStart, cursor.SelectionEnd), Math.Max(cursor.SelectionStart, cursor.SelectionEnd))
                    cursor.SelectionStart = Double.NaN
                    cursor.SelectionEnd = Double.NaN
                End If
            End If
            thumbGrab = Double.NaN
            MyBase.OnMouseUp(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            tipPoint = Nothing
            tip.Hide(Me)
            MyBase.OnMouseLeave(e)
        End Sub

        ''' <summary>
        ''' Shows the tooltip of the point under the mouse, and hides it off the points.
        ''' </summary>
        Private Sub ShowToolTip(e As MouseEventArgs)
            Dim hit As HitTestResult = HitTest(e.X, e.Y, True)
            Dim point As DataPoint = Nothing
            If hit.ChartElementType = ChartElementType.DataPoint Then point = hit.Series.Points(hit.PointIndex)
            If point Is tipPoint Then Exit Sub
            tipPoint = point
            If point Is Nothing OrElse point.ToolTip = "" Then
                tip.Hide(Me)
            Else
                tip.Show(point.ToolTip, Me, e.X + 10, e.Y + 20)
            End If
        End Sub

    End Class

End Namespace
