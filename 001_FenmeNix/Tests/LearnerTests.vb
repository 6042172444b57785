Imports System.IO

''' <summary>
''' Starts the IR Learner stand-in (stubs/learner/start.sh) on a small capture, opens its port
''' through IRLearner, and stops both at the end. Opening the pty needs the test process started
''' with LD_PRELOAD=stubs/learner/bin/libptyioctl.so.
''' </summary>
Public Class LearnerFixture
    Implements IDisposable
    Private ReadOnly standIn As Process

    Public Sub New()
        Me.New("006D" & "0110" & "0020" & "0110" & "00FF00FF")
    End Sub

    Protected Sub New(capture As String)
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
        Dim captureFile = Path.GetTempFileName()
        File.WriteAllText(captureFile, capture)
        standIn = Process.Start(New ProcessStartInfo("bash", "stubs/learner/start.sh " & captureFile) With {.WorkingDirectory = root, .UseShellExecute = False, .RedirectStandardOutput = True})
        ' The script prints its first line once the pty pair and the responder are up.
        standIn.StandardOutput.ReadLine()
        If Not IRLearner.Open("/dev/ttyUSB9") Then Dispose() : Throw New InvalidOperationException("/dev/ttyUSB9 did not open; is LD_PRELOAD set?")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IRLearner.Shutdown()
        Process.Start("kill", standIn.Id.ToString()).WaitForExit()
        standIn.WaitForExit()
    End Sub
End Class

''' <summary>
''' The stand-in with an empty capture, which can't be analysed, so every learn fails.
''' </summary>
Public Class EmptyCaptureLearnerFixture
    Inherits LearnerFixture

    Public Sub New()
        MyBase.New("")
    End Sub
End Class

Public Class LearnerTests
    Implements IClassFixture(Of LearnerFixture)

    ''' <summary>
    ''' The learn window as Learn Selected opens it, with the given functions.
    ''' </summary>
    Friend Shared Function ShowLearnWindow(ParamArray functions() As IRFunction) As frmLearnIR
        Dim form As New frmLearnIR
        form.LearnFunctions.AddRange(functions)
        form.Show()
        Return form
    End Function

    Friend Shared Sub WaitFor(done As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(20)
        While Not done() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub LearnFillsSelectedFunctionFromCapture()
        Dim fn As New IRFunction With {.FunctionID = "POWER"}
        Dim form = ShowLearnWindow(fn)
        form.btnStart.PerformClick()
        WaitFor(Function() form.btnStart.Enabled)
        form.Close()
        ' The trailing off pairs are replaced by one 00FF; 006D is the carrier divisor.
        Assert.Equal("01100020011000FF", fn.IRData.Header)
        Assert.Equal(&H6D, fn.wFrqDiv)
    End Sub

    <Fact>
    Public Sub StartAfterARefusedCloseAndStepsPastTheLastLearnsEveryFunction()
        Dim power As New IRFunction With {.FunctionID = "POWER"}, mute As New IRFunction With {.FunctionID = "MUTE"}
        Dim form = ShowLearnWindow(power, mute)
        ' "Are you sure you want to finish learning?" No keeps the window.
        Answering(Sub() form.Close(), Press("No"))
        form.btnNext.PerformClick()
        form.btnNext.PerformClick()
        form.btnStart.PerformClick()
        Dim shown = form.lblName.Text
        WaitFor(Function() form.btnStart.Enabled)
        form.Close()

        Assert.Equal("POWER", shown)
        Assert.Equal({"01100020011000FF", "01100020011000FF"}, {power.IRData.Header, mute.IRData.Header})
    End Sub

    <Fact>
    Public Sub SentFrameIsAnsweredThroughDataReceived()
        Dim reply As String = Nothing
        Dim handler As SerialComms.DataReceivedEventHandler = Sub(address, id, command, data) reply = String.Join("|", address, id, command, data)
        AddHandler IRLearner.DataReceived, handler
        IRLearner.SendMsg(BuildIRCommand("TIRLSND", "P01:STR:0ABC"))
        WaitFor(Function() reply IsNot Nothing)
        RemoveHandler IRLearner.DataReceived, handler
        Assert.Equal("/dev/ttyUSB9|1|RIRLSND|P01:STR:0ABC", reply)
    End Sub
End Class

Public Class LearningErrorTests
    Implements IClassFixture(Of EmptyCaptureLearnerFixture)

    <Fact>
    Public Sub CancellingTheLastFunctionAfterAnErrorCompletesLearning()
        Dim fn As New IRFunction With {.FunctionID = "POWER"}
        Dim form = LearnerTests.ShowLearnWindow(fn)
        ' The error's Retry/Cancel, then "Learning Complete".
        Dim dialogs = Answering(Sub()
                                    form.btnStart.PerformClick()
                                    LearnerTests.WaitFor(Function() form.btnStart.Enabled)
                                End Sub, Press("Cancel"), Press("OK"))
        Dim count = form.lblFunctionCount.Text
        form.Close()

        Assert.Equal(2, dialogs)
        Assert.Equal("Function 1 of 1 - Complete!", count)
        Assert.Equal("", fn.IRData.Header)
    End Sub
End Class

Public Class LearnerPortTests

    <Fact>
    Public Sub FailedReconnectsStartNoFurtherSendThreads()
        ' As the port watcher calls Open each second while the learner's port won't open.
        IRLearner.Open("/dev/no-such-port")
        Dim threads = Process.GetCurrentProcess().Threads.Count
        For i = 1 To 10
            IRLearner.Open("/dev/no-such-port")
        Next
        Threading.Thread.Sleep(200)

        Assert.InRange(Process.GetCurrentProcess().Threads.Count, 0, threads + 5)
    End Sub
End Class
