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
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
        Dim captureFile = Path.GetTempFileName()
        File.WriteAllText(captureFile, "006D" & "0110" & "0020" & "0110" & "00FF00FF")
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

Public Class LearnerTests
    Implements IClassFixture(Of LearnerFixture)

    Private Shared Sub WaitFor(done As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(20)
        While Not done() AndAlso DateTime.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    <Fact>
    Public Sub LearnFillsSelectedFunctionFromCapture()
        Dim fn As New IRFunction With {.FunctionID = "POWER"}
        Dim form As New frmLearnIR
        form.LearnFunctions.Add(fn)
        form.Show()
        form.btnStart.PerformClick()
        WaitFor(Function() form.btnStart.Enabled)
        form.Close()
        ' The trailing off pairs are replaced by one 00FF; 006D is the carrier divisor.
        Assert.Equal("01100020011000FF", fn.IRData.Header)
        Assert.Equal(&H6D, fn.wFrqDiv)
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
