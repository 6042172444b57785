' Stand-in for the FastColoredTextBox package (namespace FastColoredTextBoxNS), which the NuGet
' registry here does not serve. It holds only what FenmeNix's log (frmMain.txtLog) uses.
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Namespace FastColoredTextBoxNS

    ''' <summary>
    ''' A position in the text: character iChar of line iLine.
    ''' </summary>
    Public Structure Place
        Public iChar As Integer
        Public iLine As Integer

        Public Sub New(iChar As Integer, iLine As Integer)
            Me.iChar = iChar
            Me.iLine = iLine
        End Sub

        Friend Function CompareTo(other As Place) As Integer
            If iLine <> other.iLine Then Return iLine.CompareTo(other.iLine)
            Return iChar.CompareTo(other.iChar)
        End Function
    End Structure

    Public MustInherit Class Style
    End Class

    ''' <summary>
    ''' Text drawn with ForeBrush and FontStyle over BackgroundBrush (Nothing: no fill).
    ''' </summary>
    Public Class TextStyle
        Inherits Style

        Public Property ForeBrush As Brush
        Public Property BackgroundBrush As Brush
        Public Property FontStyle As FontStyle

        Public Sub New(foreBrush As Brush, backgroundBrush As Brush, fontStyle As FontStyle)
            Me.ForeBrush = foreBrush
            Me.BackgroundBrush = backgroundBrush
            Me.FontStyle = fontStyle
        End Sub
    End Class

    ''' <summary>
    ''' One line of text; each character has a bit mask of the styles on it.
    ''' </summary>
    Public Class Line
        Friend Text As String = ""
        Friend StyleMasks As New List(Of Long)

        ''' <summary>
        ''' Fills the whole line behind its text (Nothing: no fill).
        ''' </summary>
        Public Property BackgroundBrush As Brush

        Public ReadOnly Property Count As Integer
            Get
                Return Text.Length
            End Get
        End Property
    End Class

    Public Class TextChangedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The whole lines changed since the last TextChangedDelayed.
        ''' </summary>
        Public ReadOnly Property ChangedRange As Range

        Public Sub New(changedRange As Range)
            Me.ChangedRange = changedRange
        End Sub
    End Class

    ''' <summary>
    ''' The text from Start up to End (End's character not included).
    ''' </summary>
    Public Class Range
        Private ReadOnly tb As FastColoredTextBox
        Private m_Start As Place

        Public Property [End] As Place

        Friend Sub New(tb As FastColoredTextBox, start As Place, [end] As Place)
            Me.tb = tb
            m_Start = start
            Me.End = [end]
        End Sub

        ''' <summary>
        ''' Setting Start moves End to it too, as moving the caret does.
        ''' </summary>
        Public Property Start As Place
            Get
                Return m_Start
            End Get
            Set(value As Place)
                m_Start = value
                [End] = value
            End Set
        End Property

        Public Function Clone() As Range
            Return New Range(tb, m_Start, [End])
        End Function

        ' This range raises no selection events, so there is nothing for these two to hold back.
        Public Sub BeginUpdate()
        End Sub

        Public Sub EndUpdate()
        End Sub

        Public Function Contains(place As Place) As Boolean
            Dim a = If(m_Start.CompareTo([End]) <= 0, m_Start, [End])
            Dim b = If(m_Start.CompareTo([End]) <= 0, [End], m_Start)
            Return place.CompareTo(a) >= 0 AndAlso place.CompareTo(b) <= 0
        End Function

        ''' <summary>
        ''' Removes the given styles from the range's characters; with none given, removes them all.
        ''' </summary>
        Public Sub ClearStyle(ParamArray styles() As Style)
            Dim mask As Long = If(styles.Length = 0, -1L, tb.GetStyleMask(styles))
            For Each s In Spans()
                Dim line = tb(s.Item1)
                For c = s.Item2 To s.Item3 - 1
                    line.StyleMasks(c) = line.StyleMasks(c) And Not mask
                Next
            Next
            tb.Invalidate()
        End Sub

        ''' <summary>
        ''' Puts the style on every match of the pattern (on its "range" group where it has one).
        ''' </summary>
        Public Sub SetStyle(style As Style, regexPattern As String)
            Dim mask = tb.GetStyleMask(New Style() {style})
            For Each r In GetRanges(regexPattern)
                For Each s In r.Spans()
                    Dim line = tb(s.Item1)
                    For c = s.Item2 To s.Item3 - 1
                        line.StyleMasks(c) = line.StyleMasks(c) Or mask
                    Next
                Next
            Next
            tb.Invalidate()
        End Sub

        Public Function GetRanges(regexPattern As String) As IEnumerable(Of Range)
            Return Matches(New Regex(regexPattern))
        End Function

        Public Function GetRangesByLines(regexPattern As String, options As RegexOptions) As IEnumerable(Of Range)
            Return Matches(New Regex(regexPattern, options))
        End Function

        ' Matches line by line inside the range; a match gives its "range" group where the pattern has one.
        Private Iterator Function Matches(regex As Regex) As IEnumerable(Of Range)
            Dim hasRangeGroup = regex.GroupNumberFromName("range") >= 0
            For Each s In Spans()
                Dim text = tb(s.Item1).Text.Substring(0, s.Item3)
                For Each m As Match In regex.Matches(text, s.Item2)
                    Dim g As Group = m
                    If hasRangeGroup Then g = m.Groups("range")
                    If g.Success Then Yield New Range(tb, New Place(g.Index, s.Item1), New Place(g.Index + g.Length, s.Item1))
                Next
            Next
        End Function

        ' The part of each line that the range covers: (line, first character, character after the last).
        Private Iterator Function Spans() As IEnumerable(Of Tuple(Of Integer, Integer, Integer))
            Dim a = If(m_Start.CompareTo([End]) <= 0, m_Start, [End])
            Dim b = If(m_Start.CompareTo([End]) <= 0, [End], m_Start)
            For i = Math.Max(a.iLine, 0) To Math.Min(b.iLine, tb.LinesCount - 1)
                Dim count = tb(i).Count
                Dim first = If(i = a.iLine, Math.Min(a.iChar, count), 0)
                Dim last = If(i = b.iLine, Math.Min(b.iChar, count), count)
                Yield Tuple.Create(i, first, Math.Max(first, last))
            Next
        End Function
    End Class

    ''' <summary>
    ''' A double-buffered text view that keeps its text as lines, colours characters with styles and
    ''' whole lines with background brushes, and scrolls by lines with a vertical scroll bar. Text is
    ''' drawn on a grid of fixed-width cells, so a fixed-pitch font suits it.
    ''' </summary>
    Public Class FastColoredTextBox
        Inherits Control

        Private Const LeftPadding As Integer = 2

        Private ReadOnly lines As New List(Of Line)
        Private ReadOnly registeredStyles As New List(Of Style)
        Private ReadOnly fonts As New Dictionary(Of FontStyle, Font)
        Private WithEvents vScroll As New VScrollBar With {.Dock = DockStyle.Right}
        Private WithEvents delayTimer As New System.Windows.Forms.Timer With {.Interval = 100}
        Private updating As Integer
        Private changedFrom As Integer = -1
        Private changedTo As Integer = -1
        Private charWidth As Single
        Private lineHeight As Integer

        ''' <summary>
        ''' Raised a short while after the text changes (after EndUpdate while updating), with the
        ''' changed lines.
        ''' </summary>
        Public Event TextChangedDelayed As EventHandler(Of TextChangedEventArgs)

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            Cursor = Cursors.IBeam
            lines.Add(New Line())
            Selection = New Range(Me, New Place(0, 0), New Place(0, 0))
            Controls.Add(vScroll)
            MeasureFont()
        End Sub

        Public ReadOnly Property Selection As Range

        Default Public ReadOnly Property Item(iLine As Integer) As Line
            Get
                Return lines(iLine)
            End Get
        End Property

        Public ReadOnly Property LinesCount As Integer
            Get
                Return lines.Count
            End Get
        End Property

        ''' <summary>
        ''' The whole text.
        ''' </summary>
        Public ReadOnly Property Range As Range
            Get
                Return New Range(Me, New Place(0, 0), New Place(lines(lines.Count - 1).Count, lines.Count - 1))
            End Get
        End Property

        ''' <summary>
        ''' The lines shown, the last one possibly in part.
        ''' </summary>
        Public ReadOnly Property VisibleRange As Range
            Get
                Dim first = Math.Min(vScroll.Value, lines.Count - 1)
                Dim last = Math.Min(lines.Count - 1, first + Math.Max(1, CInt(Math.Ceiling(ClientSize.Height / lineHeight))) - 1)
                Return New Range(Me, New Place(0, first), New Place(lines(last).Count, last))
            End Get
        End Property

        ''' <summary>
        ''' The caret's position in the text, each line break counting as Environment.NewLine.
        ''' </summary>
        Public Property SelectionStart As Integer
            Get
                Return PlaceToPosition(If(Selection.Start.CompareTo(Selection.End) <= 0, Selection.Start, Selection.End))
            End Get
            Set(value As Integer)
                Dim i = 0
                While i < lines.Count - 1 AndAlso value > lines(i).Count
                    value -= lines(i).Count + Environment.NewLine.Length
                    i += 1
                End While
                Selection.Start = New Place(Math.Max(0, Math.Min(value, lines(i).Count)), i)
            End Set
        End Property

        Public Function GetLine(iLine As Integer) As Range
            Return New Range(Me, New Place(0, iLine), New Place(lines(iLine).Count, iLine))
        End Function

        Public Function GetLineText(iLine As Integer) As String
            Return lines(iLine).Text
        End Function

        ''' <summary>
        ''' The text position of the character cell under a point of the control.
        ''' </summary>
        Public Function PointToPosition(point As Point) As Integer
            Dim iLine = Math.Max(0, Math.Min(lines.Count - 1, vScroll.Value + point.Y \ lineHeight))
            Dim iChar = Math.Max(0, Math.Min(lines(iLine).Count, CInt(Math.Round((point.X - LeftPadding) / charWidth))))
            Return PlaceToPosition(New Place(iChar, iLine))
        End Function

        ''' <summary>
        ''' Inserts the text at the caret and leaves the caret after it.
        ''' </summary>
        Public Sub InsertText(text As String)
            Dim p = Selection.Start
            Dim parts = text.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
            Dim line = lines(p.iLine)
            Dim tailText = line.Text.Substring(p.iChar)
            Dim tailMasks = line.StyleMasks.GetRange(p.iChar, tailText.Length)
            line.Text = line.Text.Substring(0, p.iChar)
            line.StyleMasks.RemoveRange(p.iChar, tailText.Length)
            For i = 0 To parts.Length - 1
                If i > 0 Then
                    line = New Line()
                    lines.Insert(p.iLine + i, line)
                End If
                line.Text &= parts(i)
                line.StyleMasks.AddRange(New Long(parts(i).Length - 1) {})
            Next
            Dim caret = New Place(line.Count, p.iLine + parts.Length - 1)
            line.Text &= tailText
            line.StyleMasks.AddRange(tailMasks)
            Selection.Start = caret
            TextWasChanged(p.iLine, caret.iLine)
        End Sub

        Public Sub Clear()
            lines.Clear()
            lines.Add(New Line())
            Selection.Start = New Place(0, 0)
            vScroll.Value = 0
            TextWasChanged(0, 0)
        End Sub

        ''' <summary>
        ''' Holds TextChangedDelayed back until the matching EndUpdate.
        ''' </summary>
        Public Sub BeginUpdate()
            updating += 1
        End Sub

        Public Sub EndUpdate()
            updating -= 1
            If updating = 0 AndAlso changedFrom >= 0 Then RestartDelay()
        End Sub

        ''' <summary>
        ''' Scrolls so that the caret's line is shown.
        ''' </summary>
        Public Sub DoCaretVisible()
            Dim iLine = Selection.Start.iLine
            If iLine < vScroll.Value Then
                SetFirstLine(iLine)
            ElseIf iLine >= vScroll.Value + FullLines Then
                SetFirstLine(iLine - FullLines + 1)
            End If
            Invalidate()
        End Sub

        Public Sub GoEnd()
            Selection.Start = New Place(lines(lines.Count - 1).Count, lines.Count - 1)
            DoCaretVisible()
        End Sub

        Friend Function GetStyleMask(styles As Style()) As Long
            Dim mask As Long
            For Each s In styles
                If Not registeredStyles.Contains(s) Then registeredStyles.Add(s)
                mask = mask Or (1L << registeredStyles.IndexOf(s))
            Next
            Return mask
        End Function

        Private Function PlaceToPosition(place As Place) As Integer
            Dim position = place.iChar
            For i = 0 To place.iLine - 1
                position += lines(i).Count + Environment.NewLine.Length
            Next
            Return position
        End Function

        Private Sub TextWasChanged(fromLine As Integer, toLine As Integer)
            changedFrom = If(changedFrom < 0, fromLine, Math.Min(changedFrom, fromLine))
            changedTo = Math.Max(changedTo, toLine)
            UpdateScrollBar()
            If updating = 0 Then RestartDelay()
            Invalidate()
        End Sub

        Private Sub RestartDelay()
            delayTimer.Stop()
            delayTimer.Start()
        End Sub

        Private Sub delayTimer_Tick(sender As Object, e As EventArgs) Handles delayTimer.Tick
            delayTimer.Stop()
            Dim toLine = Math.Min(changedTo, lines.Count - 1)
            Dim fromLine = Math.Min(changedFrom, toLine)
            changedFrom = -1
            changedTo = -1
            RaiseEvent TextChangedDelayed(Me, New TextChangedEventArgs(New Range(Me, New Place(0, fromLine), New Place(lines(toLine).Count, toLine))))
            Invalidate()
        End Sub

        ' The number of lines that fit whole in the control.
        Private ReadOnly Property FullLines As Integer
            Get
                Return Math.Max(1, ClientSize.Height \ lineHeight)
            End Get
        End Property

        Private Sub SetFirstLine(iLine As Integer)
            vScroll.Value = Math.Max(0, Math.Min(iLine, lines.Count - FullLines))
        End Sub

        Private Sub UpdateScrollBar()
            vScroll.Maximum = lines.Count - 1
            vScroll.LargeChange = FullLines
            SetFirstLine(vScroll.Value)
        End Sub

        Private Sub vScroll_ValueChanged(sender As Object, e As EventArgs) Handles vScroll.ValueChanged
            Invalidate()
        End Sub

        Private Sub MeasureFont()
            For Each f In fonts.Values
                f.Dispose()
            Next
            fonts.Clear()
            lineHeight = Font.Height
            Using bmp As New Bitmap(1, 1), g = Graphics.FromImage(bmp)
                charWidth = g.MeasureString(New String("M"c, 100), Font, PointF.Empty, StringFormat.GenericTypographic).Width / 100
            End Using
        End Sub

        Private Function GetFont(fs As FontStyle) As Font
            Dim f As Font = Nothing
            If Not fonts.TryGetValue(fs, f) Then
                f = New Font(Font, fs)
                fonts(fs) = f
            End If
            Return f
        End Function

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            MeasureFont()
            UpdateScrollBar()
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateScrollBar()
        End Sub

        ' Each line: its background, then runs of characters with the same styles. The styles on a
        ' run fill their backgrounds in the order they were first used, and the last of them gives
        ' the text its brush and font style.
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g = e.Graphics
            Dim width = ClientSize.Width - vScroll.Width
            Using foreColorBrush As New SolidBrush(ForeColor)
                For i = vScroll.Value To Math.Min(lines.Count - 1, vScroll.Value + FullLines)
                    Dim line = lines(i)
                    Dim y = (i - vScroll.Value) * lineHeight
                    If line.BackgroundBrush IsNot Nothing Then g.FillRectangle(line.BackgroundBrush, 0, y, width, lineHeight)
                    Dim c = 0
                    While c < line.Count
                        Dim mask = line.StyleMasks(c)
                        Dim n = c + 1
                        While n < line.Count AndAlso line.StyleMasks(n) = mask
                            n += 1
                        End While
                        Dim x = LeftPadding + c * charWidth
                        Dim fore As Brush = foreColorBrush
                        Dim fs = FontStyle.Regular
                        For s = 0 To registeredStyles.Count - 1
                            If (mask And (1L << s)) <> 0 Then
                                Dim ts = DirectCast(registeredStyles(s), TextStyle)
                                If ts.BackgroundBrush IsNot Nothing Then g.FillRectangle(ts.BackgroundBrush, x, y, (n - c) * charWidth, lineHeight)
                                fore = ts.ForeBrush
                                fs = ts.FontStyle
                            End If
                        Next
                        g.DrawString(line.Text.Substring(c, n - c), GetFont(fs), fore, x, y, StringFormat.GenericTypographic)
                        c = n
                    End While
                Next
            End Using
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                delayTimer.Dispose()
                For Each f In fonts.Values
                    f.Dispose()
                Next
            End If
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace
