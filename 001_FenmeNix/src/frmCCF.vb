''' <summary>
''' Lets the user learn an IR code from a remote through IRLearner, show it as raw text, and send
''' that text back as a test. The toolbar button starts learning, and the learner's replies arrive
''' as DataReceived events. Replies with command RIRLLIR drive the status label, and an IRCODE
''' payload is parsed by ProcessIR and put into the text box. The END reply reports success or
''' failure from functionError. The event handler is attached on Load and removed on FormClosing, so
''' it is only active while the form is open.
''' </summary>
Public Class frmCCF
    ''' <summary>
    ''' Set by each IRCODE reply and read when END arrives, so END reports on the last code parsed;
    ''' starts False, so an END with no IRCODE reports completion.
    ''' </summary>
    Private functionError As Boolean = False

#Region "Variables"
    ''' <summary>
    ''' Holds the last code that parsed; a failed parse leaves the earlier one in place.
    ''' </summary>
    Private CurrentFunction As IxdeNex.IRFunction
#End Region

    Private Sub btnTest_Click(sender As Object, e As EventArgs) Handles btnTest.Click
        If txtCCF.Text <> "" Then
            ' The trimmed text is sent after the P01:RAW: prefix, followed by a trailing space.
            IRLearner.SendMsg(BuildIRCommand("TIRLSND", "P01:RAW:" & txtCCF.Text.Trim & " "))
        End If
    End Sub

    Private Sub frmCCF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Paired with the RemoveHandler in FormClosing, so a closed form stops receiving learner
        ' events.
        AddHandler IRLearner.DataReceived, AddressOf DataReceived
    End Sub

    Public Delegate Sub UpdateMessagesInvoker(msg As String)

    Private Sub UpdateMessages(msg As String)
        ' DataReceived can run off the UI thread, so the call is re-entered on the form's thread
        ' through Invoke, which waits until the label is set.
        If Me.InvokeRequired Then
            Dim d As New UpdateMessagesInvoker(AddressOf UpdateMessages)
            Me.Invoke(d, New Object() {msg})
        Else
            ' A Nothing message leaves the label unchanged.
            If Not msg Is Nothing Then
                lblStatus.Text = msg
            End If
        End If
    End Sub

    Private Sub UpdateCCF(msg As String)
        If Me.InvokeRequired Then
            Dim d As New UpdateMessagesInvoker(AddressOf UpdateCCF)
            Me.Invoke(d, New Object() {msg})
        Else
            If Not msg Is Nothing Then
                txtCCF.Text = msg
                ' Selecting the new code lets the user copy or overwrite it at once.
                txtCCF.SelectAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only the RIRLLIR command is acted on; Address and CFLinkID are not used here.
    ''' </summary>
    Private Sub DataReceived(ByVal Address As String, ByVal CFLinkID As Integer, ByVal Command As String, ByVal Data As String)
        Select Case Command
            Case "RIRLLIR"
                Select Case Data
                    Case "START"
                        UpdateMessages("Ready to learn. Aim remote at IR Learner now.")
                    Case "SIGNAL"
                        UpdateMessages("Please continue holding button down...")
                        ' Blocks the calling thread for two seconds between the two prompts, and
                        ' only then sends TIRLRIR.
                        System.Threading.Thread.Sleep(2000)
                        UpdateMessages("Please release button now...")
                        IRLearner.SendMsg(BuildIRCommand("TIRLRIR", ""))
                    Case "TIMEOUT"
                        UpdateMessages("Learner Timeout!")
                    Case "END"
                        If functionError = False Then
                            UpdateMessages("Learning Complete")
                            My.Computer.Audio.Play(My.Resources.beep, AudioPlayMode.Background)
                        Else
                            UpdateMessages("Error Learning!")
                        End If
                    Case Else
                        If Data.StartsWith("IRCODE:") = True Then
                            Try
                                ' Substring(7) drops the seven-character "IRCODE:" prefix, e.g.
                                ' "IRCODE:0000 006D" gives "0000 006D".
                                LastIRString = Data.Substring(7)
                                Dim NewIR As IxdeNex.IRFunction = IxdeNex.IRAnalyzer.ProcessIR(LastIRString)
                                ' A Nothing result marks an error and leaves the text box
                                ' unchanged.
                                If NewIR Is Nothing Then
                                    functionError = True
                                Else
                                    functionError = False
                                    CurrentFunction = NewIR
                                    UpdateCCF(CurrentFunction.Get_RAW.Trim)
                                End If
                            Catch ex As Exception
                                ' Any parse exception is shown and flagged, so the coming END
                                ' reports "Error Learning!".
                                MsgBox(ex.ToString)
                                functionError = True
                            End Try
                        End If
                End Select
        End Select
    End Sub

    Private Sub ToolStripButton1_Click(sender As Object, e As EventArgs) Handles ToolStripButton1.Click
        IRLearner.SendMsg(BuildIRCommand("TIRLLIR", ""))
    End Sub

    Private Sub txtCCF_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtCCF.KeyPress
        ' Ctrl+A reaches KeyPress as character code 1; setting Handled stops that character being
        ' processed further.
        Const CtrlA As Char = ChrW(1)
        If e.KeyChar = CtrlA Then
            Dim sendertxt As TextBox = DirectCast(sender, TextBox)
            sendertxt.SelectAll()
            e.Handled = True
        End If
    End Sub

    Private Sub frmCCF_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        RemoveHandler IRLearner.DataReceived, AddressOf DataReceived
    End Sub
End Class
