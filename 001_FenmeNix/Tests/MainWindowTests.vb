Imports System.Linq

''' <summary>
''' The main window, shown as the program shows it, with the given functions in its IR file.
''' </summary>
Public Class MainWindowTests

    ''' <summary>
    ''' A function as the learner gives it: level/count pairs (00 off, 01 on; counts of 25 uS) and
    ''' the carrier divisor.
    ''' </summary>
    Private Shared Function Learnt(id As String, header As String) As IRFunction
        Dim f As New IRFunction With {.FunctionID = id, .wFrqDiv = &H6D}
        f.IRData.Header = header
        Return f
    End Function

    <Fact>
    Public Sub MainWindowOpensWithItsColumnsTabsAndChart()
        Dim frm = ShowMain()
        Dim columns = frm.gridFunctions.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToArray()
        Dim tabs = frm.tabIR.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray()
        Dim areas = frm.chartWave.ChartAreas.Count
        Dim shown = frm.Visible
        CloseMain(frm)

        Assert.True(shown)
        ' The seventh column, hidden, holds each row's IRFunction.
        Assert.Equal({"Test", "Function ID", "Min Repeats", "Header Length", "Repeater Length", "Carrier"}, columns)
        Assert.Equal({"Hex", "Advanced Hex", "Waveform", "Onboard Database", "Database"}, tabs)
        Assert.Equal(1, areas)
    End Sub

    <Fact>
    Public Sub RawCodeInAdvancedHexGivesByteBoxesWithTheHeaderMarkedAndEachErasable()
        Dim power = Learnt("POWER", "01100020011000FF")
        Dim frm = ShowMain(power)
        SelectOnly(frm, 0)
        Dim boxes = frm.flowPanel.Controls.Cast(Of ByteBox)().ToArray()
        Dim texts = boxes.Select(Function(b) b.Text).ToArray()
        Dim tip = boxes(4).tipText
        ' Erased with backspace, the box keeps its last tip.
        boxes(4).Text = ""
        Dim erasedTip = boxes(4).tipText
        CloseMain(frm)

        Assert.Equal(power.Get_RAW().Split(" "c), texts)
        Assert.Equal(tip, erasedTip)
        ' Type, frequency and the two pair counts.
        Assert.Equal({Color.LightGreen, Color.LightGreen, Color.LightGreen, Color.LightGreen}, boxes.Take(4).Select(Function(b) b.BackColor))
        Assert.All(boxes.Skip(4), Sub(b) Assert.Equal(SystemColors.Control, b.BackColor))
    End Sub

    <Fact>
    Public Sub FilledGridShowsTheSelectedRowsCodeInTheHexTab()
        Dim power = Learnt("POWER", "01100020011000FF")
        Dim frm = ShowMain(power, Learnt("MUTE", "0120004001200080"))
        Dim hex = frm.txtHex.Text
        Dim buttons = frm.ToolStrip1.Enabled
        CloseMain(frm)

        Assert.Equal(power.Get_RAW().Trim(), hex)
        Assert.True(buttons)
    End Sub

    <Fact>
    Public Sub WaveformOfALearntFunctionHasAPointForEachLevelCountPair()
        Dim frm = ShowMain(Learnt("POWER", "01100020011000FF"))
        SelectOnly(frm, 0)
        frm.tabIR.SelectedTab = frm.tabWave
        Dim points = frm.chartWave.Series(0).Points
        Dim xs = points.Select(Function(p) p.XValue).ToArray()
        Dim tips = points.Select(Function(p) p.ToolTip).ToArray()
        CloseMain(frm)

        ' Each point starts where the one before ended: 0x10, 0x20, 0x10 and 0xFF counts of 25 uS.
        Assert.Equal({0.0, 400.0, 1200.0, 1600.0}, xs)
        Assert.Equal({"400 uS", "800 uS", "400 uS", "6375 uS"}, tips)
    End Sub

    <Fact>
    Public Sub CompareFlagsTheBoxesThatDifferByMoreThanFivePercent()
        ' 0110 and 0112 differ by less than 5%, 0020 and 0030 by more.
        Dim frm = ShowMain(Learnt("A", "0110002001100040"), Learnt("B", "0112003001100040"))
        SelectOnly(frm, 0, 1)
        Dim flagged As Func(Of FlowLayoutPanel, Integer()) = Function(panel) Enumerable.Range(0, panel.Controls.Count).Where(Function(i) panel.Controls(i).BackColor = Color.IndianRed).ToArray()
        Dim left As Integer() = Nothing, right As Integer() = Nothing
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    Dim cmp = Application.OpenForms.OfType(Of frmCompare)().FirstOrDefault()
                                    If cmp Is Nothing Then Return
                                    closer.Stop()
                                    left = flagged(cmp.flowLeft)
                                    right = flagged(cmp.flowRight)
                                    cmp.Close()
                                End Sub
        closer.Start()
        frm.mnuCompare.PerformClick()
        CloseMain(frm)

        ' Boxes 0 to 4 hold the lengths, repeats and divisor; 5 to 8 the pairs.
        Assert.Equal({6}, left)
        Assert.Equal({6}, right)
    End Sub

    <Fact>
    Public Sub LogKeepsAndColoursALineWrittenToIt()
        Dim frm = ShowMain()
        frm.IR_DataReceived("/dev/ttyUSB9", 5, "RIRLSND", "OK")
        Dim until = DateTime.Now.AddSeconds(10)
        While frm.txtLog(0).BackgroundBrush Is Nothing AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Dim line = frm.txtLog.GetLineText(0)
        Dim background = CType(frm.txtLog(0).BackgroundBrush, SolidBrush)
        CloseMain(frm)

        Assert.EndsWith(" FROM: /dev/ttyUSB9 CFLink ID: 05 COMMAND: RIRLSND DATA: OK", line)
        ' Lines from the learner are shaded green.
        Assert.Equal(Color.FromArgb(255, 215, 255, 215), background.Color)
    End Sub

End Class
