' Walks the user through learning an infrared code for each IRFunction in LearnFunctions, one
' entry at a time, using the shared CommonCode.IRLearner device. Start sends the "TIRLLIR"
' command. The device answers through DataReceived with "RIRLLIR" messages whose data moves the
' session through START, SIGNAL, an "IRCODE:" payload and END, or TIMEOUT. A parsed payload is
' copied into the current entry. END then advances by clicking Next, which re-sends "TIRLLIR" for
' the following entry while Start stays disabled. The event handler may run off the UI thread, so
' control updates go through the Invoke wrappers.
Imports System.Threading

Public Class frmLearnIR
    ''' <summary>
    ''' Items are treated as IxdeNex.IRFunction. Its count drives the label, the progress bar and
    ''' the Next/Prev limits, and learned results are written back into these entries.
    ''' </summary>
    Public LearnFunctions As New ArrayList
    ''' <summary>
    ''' Zero-based index of the entry being learned. It is normally 0 to Count-1, but the final
    ''' error-cancel path in IR_DataReceived sets it to Count.
    ''' </summary>
    Dim currentFunction As Integer = 0
    ''' <summary>
    ''' Set by the IRCODE parsing branch and read when END arrives. It keeps its last value until
    ''' the next payload is parsed.
    ''' </summary>
    Dim functionError As Boolean = False
    ''' <summary>
    ''' Parameterless delegate used to marshal UpdateProgress() and DoNext() onto the UI thread.
    ''' </summary>
    Public Delegate Sub Invoker()
    ''' <summary>
    ''' Matches the four-argument UpdateProgress overload so it can be passed to Invoke.
    ''' </summary>
    Public Delegate Sub InvokerProgress(max As Integer, value As Integer, msg As String, startEnabled As Boolean)
    Public Delegate Sub UpdateMessagesInvoker(name As String, msg As String)

    ''' <summary>
    ''' The handler added here is removed in FormClosing unless the close is cancelled; both must
    ''' stay paired or a closed form keeps receiving device events.
    ''' </summary>
    Private Sub frmLearnIR_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        'Connect Data Received Handler
        AddHandler CommonCode.IRLearner.DataReceived, AddressOf Me.IR_DataReceived

        'Update Visual Status
        UpdateProgress()

        'Set accept button
        Me.AcceptButton = btnStart

        'Set the current fucntion to the first on the list
        currentFunction = 0
        ' The form always starts at the first entry, so there is no previous one. With a single
        ' entry there is no next one either.
        btnPrev.Enabled = False
        If LearnFunctions.Count = 1 Then btnNext.Enabled = False
    End Sub

    Private Sub LogIRData(irData As IxdeNex.IRData)
        CommonCode.WriteToLog("Returned IRFunction IRData:", True)
        CommonCode.WriteToLog("Header: " & irData.Header, True)
        CommonCode.WriteToLog("Repeater: " & irData.Repeater, True)
    End Sub

    Private Sub UpdateMessages(name As String, msg As String)
        'frmLearnIR - Also called within a thread - need to invoke!
        If Me.InvokeRequired Then
            Dim d As New UpdateMessagesInvoker(AddressOf UpdateMessages)
            Me.Invoke(d, New Object() {name, msg})
        Else
            ' Passing Nothing for either argument leaves that label unchanged, so callers can
            ' update only the status line.
            If name IsNot Nothing Then lblName.Text = name
            If msg IsNot Nothing Then lblStatusMessage.Text = msg
        End If
    End Sub

    Private Sub IR_DataReceived(ByVal Address As String, ByVal CFLinkID As Integer, ByVal Command As String, ByVal Data As String)
        'Handles all the Serial Requests, based on the serialHandler state, reads the serial lines
        Select Case Command
            ' Only the learner's "RIRLLIR" replies are acted on; any other command is ignored.
            Case "RIRLLIR"
                Select Case Data
                    Case "START"
                        UpdateMessages(CType(LearnFunctions(currentFunction), IxdeNex.IRFunction).FunctionID, "Ready to learn. Aim remote at IR Learner window and press button associated with the current function now.")
                    Case "SIGNAL"
                        UpdateMessages(Nothing, "Please continue holding button down...")
                        ' The pause blocks whichever thread raised the event before the release
                        ' prompt and the "TIRLRIR" command are sent.
                        System.Threading.Thread.Sleep(2000)
                        UpdateMessages(Nothing, "Please release button now...")
                        CommonCode.IRLearner.SendMsg(CommonCode.BuildIRCommand("TIRLRIR", ""))
                    Case "TIMEOUT"
                        ' Retry re-sends "TIRLLIR" for the same entry. Cancel skips to the next
                        ' entry, or on the last one reports completion with a full bar and
                        ' re-enables Start.
                        If MsgBox("There was an error learning the IR function. You can either retry or cancel this function.", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                            CommonCode.IRLearner.SendMsg(CommonCode.BuildIRCommand("TIRLLIR", ""))
                        ElseIf currentFunction < LearnFunctions.Count - 1 Then
                            DoNext()
                        Else
                            UpdateMessages("", "Learning Complete")
                            UpdateProgress(LearnFunctions.Count, LearnFunctions.Count, "Function " & LearnFunctions.Count & " of " & LearnFunctions.Count & " - Complete!", True)
                        End If
                    Case "END" 'Learn Cycle Complete.. Next
                        ' The outcome depends on the IRCODE payload having been processed before
                        ' END. A Nothing result or a failed parse sets functionError.
                        If Not functionError Then
                            UpdateMessages(Nothing, "Function complete. Please Wait...")
                            My.Computer.Audio.Play(My.Resources.beep, AudioPlayMode.Background)
                            System.Threading.Thread.Sleep(300)
                            If currentFunction < LearnFunctions.Count - 1 Then
                                DoNext()
                            Else
                                UpdateMessages("", "Learning Complete")
                                ' With 3 entries, currentFunction is 2 here, so the label reads
                                ' "Function 3 of 3" and the bar is set to 3 of 3, which is full.
                                UpdateProgress(LearnFunctions.Count, currentFunction + 1, "Function " & currentFunction + 1 & " of " & LearnFunctions.Count & " - Complete!", True)
                            End If

                        Else
                            UpdateMessages(Nothing, "Error learning!")
                            If MsgBox("There was an error learning the IR function. You can either retry or cancel this function.", MsgBoxStyle.RetryCancel) = MsgBoxResult.Retry Then
                                CommonCode.IRLearner.SendMsg(CommonCode.BuildIRCommand("TIRLLIR", ""))
                            Else
                                If currentFunction < LearnFunctions.Count - 1 Then
                                    DoNext()
                                Else
                                    MsgBox("Learning Complete")
                                    ' Moving the index to Count makes the label read N of N and
                                    ' fills the bar. UpdateProgress() guards its name lookup
                                    ' against this index, and FormClosing then sees no unlearned
                                    ' entries.
                                    currentFunction += 1
                                    UpdateProgress(LearnFunctions.Count, currentFunction, "Function " & currentFunction & " of " & LearnFunctions.Count & " - Complete!", True)
                                End If
                            End If

                        End If
                    Case Else 'Should be the IR Data...
                        If Data.StartsWith("IRCODE:") Then
                            Try
                                ' Drops the seven-character "IRCODE:" prefix. The remaining text
                                ' is kept in CommonCode.LastIRString and then parsed.
                                CommonCode.LastIRString = Data.Substring(7)
                                Dim irData As IxdeNex.IRFunction = IxdeNex.IRAnalyzer.ProcessIR(CommonCode.LastIRString)

                                If irData Is Nothing Then
                                    functionError = True
                                Else
                                    functionError = False
                                    ' ArrayList items are Object, so these assignments are
                                    ' late-bound onto the current entry. Only IRData and wFrqDiv
                                    ' are copied from the parsed result.
                                    LearnFunctions(currentFunction).IRData = irData.IRData
                                    LearnFunctions(currentFunction).wFrqDiv = irData.wFrqDiv
                                End If

                            Catch ex As Exception
                                functionError = True
                            End Try
                        End If
                End Select
        End Select

    End Sub

    Private Sub btnFinished_Click(sender As System.Object, e As System.EventArgs) Handles btnFinished.Click
        ' OK is reported to a ShowDialog caller, but FormClosing may still cancel the close.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnNext_Click(sender As System.Object, e As System.EventArgs) Handles btnNext.Click
        currentFunction += 1
        ' Past the last entry, the index is clamped back to Count-1 and Next is disabled, so a
        ' click from the last entry stays on it.
        If currentFunction >= LearnFunctions.Count Then
            btnNext.Enabled = False
            currentFunction = LearnFunctions.Count - 1
        End If
        btnPrev.Enabled = True
        UpdateProgress()

        'If learning is in progress then make sure we reset the learning state
        If Not btnStart.Enabled Then CommonCode.IRLearner.SendMsg(CommonCode.BuildIRCommand("TIRLLIR", ""))
    End Sub

    Private Sub btnPrev_Click(sender As System.Object, e As System.EventArgs) Handles btnPrev.Click
        currentFunction -= 1
        btnNext.Enabled = True
        ' Mirrors Next: below zero, the index is clamped to 0 and Prev is disabled.
        If currentFunction < 0 Then
            btnPrev.Enabled = False
            currentFunction = 0
        End If
        UpdateProgress()

        'If learning is in progress then make sure we reset the learning state
        If Not btnStart.Enabled Then CommonCode.IRLearner.SendMsg(CommonCode.BuildIRCommand("TIRLLIR", ""))
    End Sub

    Private Sub UpdateProgress()
        'frmLearnIR - Also called within a thread - need to invoke!
        If Me.InvokeRequired Then
            Dim d As New Invoker(AddressOf UpdateProgress)
            Me.Invoke(d)
        Else
            ' The guard skips the name lookup when the list is empty or the index has reached
            ' Count.
            If LearnFunctions.Count > currentFunction Then lblName.Text = CType(LearnFunctions(currentFunction), IxdeNex.IRFunction).FunctionID
            lblFunctionCount.Text = "Function " & currentFunction + 1 & " of " & LearnFunctions.Count
            progressBar.Maximum = LearnFunctions.Count
            ' The bar counts entries already passed. For 3 entries at index 1, it reads 1 of 3
            ' while the label says "Function 2 of 3".
            progressBar.Value = currentFunction
        End If
    End Sub

    Private Sub DoNext()
        'frmLearnIR - Also called within a thread - need to invoke!
        If Me.InvokeRequired Then
            Dim d As New Invoker(AddressOf DoNext)
            Me.Invoke(d)
        Else
            ' Clicking Next reuses its clamping. While Start is disabled, it also reuses Next's
            ' re-send of "TIRLLIR" to begin the following entry.
            btnNext.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Used when learning ends. A True startEnabled re-enables Start, which ends the in-progress
    ''' state checked by Next, Prev and FormClosing.
    ''' </summary>
    Private Sub UpdateProgress(max As Integer, value As Integer, msg As String, startEnabled As Boolean)
        'frmLearnIR - Also called within a thread - need to invoke!
        If Me.InvokeRequired Then
            Dim d As New InvokerProgress(AddressOf UpdateProgress)
            Me.Invoke(d, New Object() {max, value, msg, startEnabled})
        Else
            lblFunctionCount.Text = msg
            progressBar.Maximum = max
            progressBar.Value = value
            btnStart.Enabled = startEnabled
        End If
    End Sub

    Private Sub frmLearnIR_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The prompt appears only when learning is idle (Start enabled) and the index is before
        ' the last entry.
        If currentFunction < LearnFunctions.Count - 1 And btnStart.Enabled = True Then
            If MsgBox("Not all selected IR functions have been learnt. Are you sure you want to finish learning?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                e.Cancel = True
            End If
        End If
        If Not e.Cancel Then RemoveHandler CommonCode.IRLearner.DataReceived, AddressOf Me.IR_DataReceived
    End Sub

    Private Sub btnStart_Click(sender As System.Object, e As System.EventArgs) Handles btnStart.Click
        currentFunction = 0
        btnPrev.Enabled = False
        ' Next is enabled only when there is more than one entry.
        btnNext.Enabled = LearnFunctions.Count > 1
        UpdateProgress()
        CommonCode.IRLearner.SendMsg(CommonCode.BuildIRCommand("TIRLLIR", ""))
        ' Enter now triggers Finished instead of restarting learning.
        Me.AcceptButton = btnFinished
        ' A disabled Start marks learning as in progress. Next, Prev and FormClosing test it, and
        ' the final UpdateProgress call turns it back on.
        btnStart.Enabled = False
    End Sub

    Private Sub frmLearnIR_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focusing Start lets the keyboard begin learning as soon as the form appears.
        btnStart.Focus()
    End Sub
End Class
