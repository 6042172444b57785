Imports System.Collections.ObjectModel
Imports System.Linq
Imports System.Reflection

''' <summary>
''' The main window, shown as the program shows it, with the given functions in its IR file.
''' </summary>
Public Class MainWindowTests

    Private Shared Function OpenMainWindow(ParamArray functions() As IRFunction) As frmMain
        ' Load opens each command-line argument as an IR file; the test host's own arguments are not.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Global.FenmeNix.My.MyProject.Application, New ReadOnlyCollection(Of String)({}))
        Dim frm As New frmMain
        frm.IRFile.IRFunctions.AddRange(functions)
        frm.Show()
        Return frm
    End Function

    Private Shared Sub CloseMainWindow(frm As frmMain)
        ' Under Mono, disposing the grid with rows selected runs gridFunctions_SelectionChanged on the
        ' half-disposed window.
        frm.gridFunctions.ClearSelection()
        frm.Close()
        ' Load's handlers stay on the shared IRLearner, and a closed window's IR_DataSent would show a
        ' message box on each later send.
        RemoveHandler IRLearner.DataSent, CType([Delegate].CreateDelegate(GetType(SerialComms.DataSentEventHandler), frm, "IR_DataSent"), SerialComms.DataSentEventHandler)
    End Sub

    ''' <summary>
    ''' A function as the learner gives it: level/count pairs (00 off, 01 on; counts of 25 uS) and
    ''' the carrier divisor.
    ''' </summary>
    Private Shared Function Learnt(id As String, header As String) As IRFunction
        Dim f As New IRFunction With {.FunctionID = id, .wFrqDiv = &H6D}
        f.IRData.Header = header
        Return f
    End Function

    Private Shared Sub SelectOnly(frm As frmMain, ParamArray rows() As Integer)
        frm.gridFunctions.ClearSelection()
        For Each r In rows
            frm.gridFunctions.Rows(r).Selected = True
        Next
    End Sub

    <Fact>
    Public Sub MainWindowOpensWithItsColumnsTabsAndChart()
        Dim frm = OpenMainWindow()
        Dim columns = frm.gridFunctions.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Select(Function(c) c.HeaderText).ToArray()
        Dim tabs = frm.tabIR.TabPages.Cast(Of TabPage)().Select(Function(t) t.Text).ToArray()
        Dim areas = frm.chartWave.ChartAreas.Count
        Dim shown = frm.Visible
        CloseMainWindow(frm)

        Assert.True(shown)
        ' The seventh column, hidden, holds each row's IRFunction.
        Assert.Equal({"Test", "Function ID", "Min Repeats", "Header Length", "Repeater Length", "Carrier"}, columns)
        Assert.Equal({"Hex", "Advanced Hex", "Waveform", "Onboard Database", "Database"}, tabs)
        Assert.Equal(1, areas)
    End Sub

    <Fact>
    Public Sub RawCodeInAdvancedHexGivesByteBoxesWithTheHeaderMarked()
        Dim power = Learnt("POWER", "01100020011000FF")
        Dim frm = OpenMainWindow(power)
        SelectOnly(frm, 0)
        Dim boxes = frm.flowPanel.Controls.Cast(Of ByteBox)().ToArray()
        CloseMainWindow(frm)

        Assert.Equal(power.Get_RAW().Split(" "c), boxes.Select(Function(b) b.Text))
        ' Type, frequency and the two pair counts.
        Assert.Equal({Color.LightGreen, Color.LightGreen, Color.LightGreen, Color.LightGreen}, boxes.Take(4).Select(Function(b) b.BackColor))
        Assert.All(boxes.Skip(4), Sub(b) Assert.Equal(SystemColors.Control, b.BackColor))
    End Sub

    <Fact>
    Public Sub WaveformOfALearntFunctionHasAPointForEachLevelCountPair()
        Dim frm = OpenMainWindow(Learnt("POWER", "01100020011000FF"))
        SelectOnly(frm, 0)
        frm.tabIR.SelectedTab = frm.tabWave
        Dim points = frm.chartWave.Series(0).Points
        Dim xs = points.Select(Function(p) p.XValue).ToArray()
        Dim tips = points.Select(Function(p) p.ToolTip).ToArray()
        CloseMainWindow(frm)

        ' Each point starts where the one before ended: 0x10, 0x20, 0x10 and 0xFF counts of 25 uS.
        Assert.Equal({0.0, 400.0, 1200.0, 1600.0}, xs)
        Assert.Equal({"400 uS", "800 uS", "400 uS", "6375 uS"}, tips)
    End Sub

    <Fact>
    Public Sub CompareFlagsTheBoxesThatDifferByMoreThanFivePercent()
        ' 0110 and 0112 differ by less than 5%, 0020 and 0030 by more.
        Dim frm = OpenMainWindow(Learnt("A", "0110002001100040"), Learnt("B", "0112003001100040"))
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
        CloseMainWindow(frm)

        ' Boxes 0 to 4 hold the lengths, repeats and divisor; 5 to 8 the pairs.
        Assert.Equal({6}, left)
        Assert.Equal({6}, right)
    End Sub

    <Fact>
    Public Sub LogKeepsAndColoursALineWrittenToIt()
        Dim frm = OpenMainWindow()
        frm.IR_DataReceived("192.168.0.5", 5, "RIRLSND", "OK")
        Dim until = DateTime.Now.AddSeconds(10)
        While frm.txtLog(0).BackgroundBrush Is Nothing AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Dim line = frm.txtLog.GetLineText(0)
        Dim background = CType(frm.txtLog(0).BackgroundBrush, SolidBrush)
        CloseMainWindow(frm)

        Assert.EndsWith(" FROM: 192.168.0.5 CFLink ID: 05 COMMAND: RIRLSND DATA: OK", line)
        ' Lines from the learner are shaded green.
        Assert.Equal(Color.FromArgb(255, 215, 255, 215), background.Color)
    End Sub

End Class
