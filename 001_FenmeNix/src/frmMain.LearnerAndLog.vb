' Handles the main form's IR function grid, IR file saving, the serial learner's log window and
' the CCF byte editor. Grid handlers read the IRFunction object held in cell 6 of each row, then
' either edit IRFile or send the function to the learner through IRLearner.SendMsg and
' BuildIRCommand. Learner callbacks and the WatchComPort polling loop format a line and pass it
' through Me.Invoke, so UpdateLog and the status handler run on the form's thread. UpdateLog
' stamps each line and appends it to txtLog. The delayed text-changed handler then colours those
' lines by matching the same timestamp and TO/FROM layout. UpdateCCF splits a hex code into
' ByteBox controls kept in m_ByteFields, and the test and copy buttons join them back into text.
Imports IxdeNex
Imports System.Text.RegularExpressions
Imports FastColoredTextBoxNS
Imports System.IO.Ports
Imports Newtonsoft.Json
Imports System.IO

Partial Public Class frmMain

#Region "EVENT HANDLERS"

    Private Sub gridFunctions_CellKeyPress(sender As Object, e As KeyPressEventArgs) Handles gridFunctions.KeyPress

        ' Backspace (ASCII 8) and Ctrl shortcuts are always let through, so an ID at full length
        ' can still be shortened or copied.
        If Asc(e.KeyChar) = 8 Or My.Computer.Keyboard.CtrlKeyDown Then Exit Sub

        For Each cell As DataGridViewCell In gridFunctions.SelectedCells
            ' A keypress is swallowed only while a selected cell in column 1 is being edited and
            ' the sender's text has reached FUNCTION_ID_LENGTH.
            If cell.IsInEditMode AndAlso cell.ColumnIndex = 1 AndAlso sender.Text.Length >= FUNCTION_ID_LENGTH Then e.Handled = True
        Next
    End Sub

    Private Sub btnToolbarSave_Click(sender As Object, e As EventArgs) Handles btnToolbarSave.Click, mnuSave.Click

        ' A file that has never been saved has no FileInfo, so it goes through the Save As path
        ' (empty filename) instead of overwriting a path.
        If IRFile.FileInfo Is Nothing Then
            SaveIRFile("")
        Else
            SaveIRFile(IRFile.FileInfo.FullName)
        End If
    End Sub

    Private Sub mnuSaveAs_Click(sender As Object, e As EventArgs) Handles mnuSaveAs.Click
        SaveIRFile("")
    End Sub

    Private Function SaveIRFile(filename As String) As Boolean

        ' Loops until a Device ID exists. Each pass runs the details handler, and choosing Cancel
        ' aborts the save with False so callers such as mnuNew can tell the save did not happen.
        While IRFile.DeviceID = ""

            Dim result = MsgBox("Before saving, you must enter a Device ID into the IR File Details.", MsgBoxStyle.OkCancel, "Enter File Details")
            If result = MsgBoxResult.Cancel Then Return False
            btnMoreDetails_Click(Nothing, Nothing)

        End While

        ' An empty filename means "ask the user". Save As always passes "" to force the dialog,
        ' even for a file that already has a path.
        If filename = "" Then
            dlgSaveIR.Title = "Save IR File As..."
            If dlgSaveIR.ShowDialog = Windows.Forms.DialogResult.OK Then
                filename = dlgSaveIR.FileName
            Else
                Return False
            End If
        End If

        IRFile.Save(filename)

        Return True
    End Function

    Private Sub gridFunctions_MouseUp(sender As Object, e As MouseEventArgs) Handles gridFunctions.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Right Then

            If gridFunctions.SelectedRows.Count > 1 Then

                ' The menu is attached only for the Show call and detached again, so the grid
                ' never pops it up by itself on other right-clicks.
                gridFunctions.ContextMenuStrip = cmnuMultipleIRFunctions
                gridFunctions.ContextMenuStrip.Show(gridFunctions, e.Location)
                gridFunctions.ContextMenuStrip = Nothing

            Else

                'Get the row that is being right clicked
                Dim HTI As DataGridView.HitTestInfo = gridFunctions.HitTest(e.X, e.Y)
                ' HitTest gives -1 when the click is on a header or the empty area below the rows,
                ' so no menu is shown there.
                If (HTI.RowIndex < 0) Then Exit Sub

                ' A right-click on a single row replaces the current selection, so the menu
                ' commands, which read SelectedRows(0), act on the clicked row.
                gridFunctions.ClearSelection()
                gridFunctions.Rows(HTI.RowIndex).Selected = True
                gridFunctions.ContextMenuStrip = cmnuIRFunction
                gridFunctions.ContextMenuStrip.Show(gridFunctions, e.Location)
                gridFunctions.ContextMenuStrip = Nothing

            End If

        End If
    End Sub

    Private Sub btnToolbarSort_Click(sender As Object, e As EventArgs) Handles btnToolbarSort.Click
        UpdateFunctionList()
    End Sub

    Private Sub gridFunctions_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles gridFunctions.CellContentClick

        If e.ColumnIndex = 0 Then

            ' Column 0 acts as a send button. An IRFunction with an empty STR has not been learnt,
            ' so only a non-empty STR is sent, as "P01:STR:" plus the data, through the TIRLSND
            ' command.
            If IRLearner.SerialPort.IsOpen AndAlso CType(gridFunctions.Rows(e.RowIndex).Cells(6).Value, IRFunction).Get_STR.Length > 0 Then
                IRLearner.SendMsg(BuildIRCommand("TIRLSND", "P01:STR:" & CType(gridFunctions.Rows(e.RowIndex).Cells(6).Value, IRFunction).Get_STR))
            ElseIf Not IRLearner.SerialPort.IsOpen Then
                MsgBox("IR Learner not connected!")
            Else
                MsgBox("IR data has not been successfuly learnt. Please re-learn the function ID '" & gridFunctions.Rows(e.RowIndex).Cells(1).Value & "'.")
            End If
        End If

    End Sub

    Private Sub mnuDeleteIR_Click(sender As System.Object, e As System.EventArgs) Handles mnuDeleteIR.Click, btnToolbarDelete.Click, mnuMultipleDelete.Click

        If MsgBox("Are you sure you want to delete all selected IR functions?", vbYesNo, "Delete Selected?") = vbYes Then

            Try
                For Each irToDelete As DataGridViewRow In gridFunctions.SelectedRows
                    ' Each row's IRFunction in cell 6 is removed from the file's list as well as
                    ' from the grid, so the two stay in step. Any exception ends the loop quietly.
                    IRFile.IRFunctions.Remove(irToDelete.Cells(6).Value)
                    gridFunctions.Rows.RemoveAt(irToDelete.Index)
                Next
                IRFile.Saved = False
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub mnuCopyRAW_Click(sender As System.Object, e As System.EventArgs) Handles mnuCopyRAW.Click

        Try

            ' Only the first selected row is used. When no row is selected the index fails, and
            ' the empty Catch turns that into no action.
            Dim irFunc As IRFunction = gridFunctions.SelectedRows(0).Cells(6).Value
            My.Computer.Clipboard.SetText(irFunc.Get_RAW.Trim)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub mnuCopySTR_Click(sender As System.Object, e As System.EventArgs) Handles mnuCopySTR.Click

        Try

            Dim irFunc As IRFunction = gridFunctions.SelectedRows(0).Cells(6).Value
            My.Computer.Clipboard.SetText(irFunc.Get_STR.Trim)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "IRLEARNER EVENT HANDLERS"

    Private Sub IR_Error(ComPort As String, Msg As String)

        Try

            ' Three leading spaces line the error up with the "  TO:" log lines that follow the
            ' timestamp.
            Msg = "   Error: " & Msg & " (" & ComPort & ")"
            Dim invoker As LogUpdateInvoker = AddressOf UpdateLog
            ' Invoke runs UpdateLog on the form's thread, because learner events may be raised
            ' from elsewhere.
            Me.Invoke(invoker, Msg)

        Catch ex As Exception

        End Try
    End Sub

    Public Sub IR_DataReceived(Address As String, CFLinkID As Integer, Command As String, Data As String)
        Try

            ' The ID is padded to two digits (5 becomes "05") so the CFLinkStyle pattern in the
            ' log highlighter, which takes exactly two characters, matches.
            Data = "FROM: " & Address & " CFLink ID: " & CStr(CFLinkID).PadLeft(2, "0") & " COMMAND: " & Command & " DATA: " & Data
            Dim invoker As LogUpdateInvoker = AddressOf UpdateLog
            Me.Invoke(invoker, Data)

        Catch ex As Exception

        End Try

    End Sub

    Public Sub IR_DataReceivedRaw(ComPort As String, Data As String)

        Try

            Data = "Recv: " & GetReadableFromString(Data) & " (FROM: " & ComPort & ")"
            Dim invoker As LogUpdateInvoker = AddressOf UpdateLog
            Me.Invoke(invoker, Data)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub IR_DataSent(ComPort As String, Data As String)

        Try

            ' Matches the escaped text form of a frame, with literal backslash-x sequences. For
            ' "\xF2\x03\xF3TIRLSND\xF4P01\xF5\xF5", group 1 is "03", group 2 is "TIRLSND" and
            ' group 3 is "P01". Sent text that does not fit this layout is not logged.
            Dim Match = Regex.Match(Data, "\\xF2\\x(.*?)\\xF3(.*?)\\xF4(.*)\\xF5\\xF5", RegexOptions.IgnoreCase)

            If Match.Success Then
                Data = "  TO: " & ComPort & " CFLink ID: " & Match.Groups(1).Value.PadLeft(2, "0") & " COMMAND: " + Match.Groups(2).Value & " DATA: " & Match.Groups(3).Value
                Dim invoker As LogUpdateInvoker = AddressOf UpdateLog
                Me.Invoke(invoker, Data)
            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Public Sub IRLearner_ConnectionStatus(status As Boolean)

        ' Nothing is invoked while the form is closing, since Invoke on a form being torn down
        ' would throw.
        If (AppClosing) Then Exit Sub

        Try

            Dim invoker As StatusUpdateInvoker = AddressOf ConnectionStatusChanged
            Me.Invoke(invoker, status)

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cboPorts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboPorts.SelectedIndexChanged

        ' This is fired when the user manually selects a different port entry
        IRLearner.Shutdown()
        ' Only entries after index 0 are written to the setting. Shutdown closes the current port,
        ' and WatchComPort opens the new one on its next pass.
        If (cboPorts.SelectedIndex > 0) Then
            My.Settings.IRLearnerPort = cboPorts.SelectedItem
        End If

        ' Change will be detected by watcher thread here on, any error with port will be detected there.
    End Sub

    Public Delegate Sub dlgSetSelectedIndex(Index As Integer)

    Public Sub SetSelectedIndex(index As Integer)

        ' When called off the form's thread, it re-enters itself through Invoke so cboPorts is
        ' only touched on its own thread.
        If (Me.InvokeRequired) Then

            Dim invoker As dlgSetSelectedIndex = AddressOf SetSelectedIndex
            Me.Invoke(invoker, index)

        Else

            cboPorts.SelectedIndex = index

        End If

    End Sub

    ''' <summary>
    ''' Never returns. It polls once a second, so it must run on its own thread. An empty
    ''' IRLearnerPort setting means auto-connect through GetComPort. A named port is reopened only
    ''' while closed and while the port is listed by the system. The port list is refreshed when the
    ''' count differs from m_PortCount.
    ''' </summary>
    Public Sub WatchComPort()
        While (1)
            Try
                If (Not IRLearner Is Nothing) Then
                    If My.Settings.IRLearnerPort = "" Then
                        ' The port has been set to auto, connect to any available device.
                        GetComPort()
                    ElseIf (Not IRLearner.SerialPort.IsOpen And (My.Settings.IRLearnerPort <> "")) Then
                        ' The port has been set and may or may not have been unplugged, check if available.
                        If (SerialPort.GetPortNames().Contains(My.Settings.IRLearnerPort)) Then
                            IRLearner.Open(My.Settings.IRLearnerPort)
                        End If
                    ElseIf (IRLearner.SerialPort.IsOpen) Then
                        ' The port has been set and currently connected.
                    End If

                    ' if the number of connected ports doesn't equal the number previously connected then update the list.
                    If m_PortCount <> IRLearner.GetCommPorts.Length Then UpdateCommPorts()

                End If

            Catch ex As Exception
                ' Any failure during a pass is reported as disconnected, and the loop carries on
                ' after the sleep.
                IRLearner_ConnectionStatus(False)
            End Try

            Threading.Thread.Sleep(1000)
        End While
    End Sub

#End Region

    Private Sub txtLog_TextChangedDelayed(sender As Object, e As FastColoredTextBoxNS.TextChangedEventArgs) Handles txtLog.TextChangedDelayed
        'reset styles of changed range
        Dim r As Range = e.ChangedRange
        ' Only the range that changed is restyled, so old styles are cleared first, before the
        ' patterns below are applied again.
        r.ClearStyle(New Style() {})
        ' Line backgrounds follow UpdateLog's layout: a timestamp, then three spaces before "TO:"
        ' for sent lines, and one space before "FROM:" for received lines. Sent lines to ID FF get
        ' their own colour.
        For Each mr In r.GetRangesByLines("\d{1,2}/\d{1,2}/\d{2} \d{1,2}:\d{1,2}:\d{1,2}\.\d{3}   TO:.*CFLink ID: (?!FF).*", RegexOptions.None)
            txtLog(mr.Start.iLine).BackgroundBrush = New SolidBrush(Color.FromArgb(255, 197, 236, 255))
        Next

        For Each mr In r.GetRangesByLines("\d{1,2}/\d{1,2}/\d{2} \d{1,2}:\d{1,2}:\d{1,2}\.\d{3}   TO:.*CFLink ID: FF.*", RegexOptions.None)
            txtLog(mr.Start.iLine).BackgroundBrush = New SolidBrush(Color.FromArgb(255, 249, 249, 177))
        Next

        For Each mr In r.GetRangesByLines("\d{1,2}/\d{1,2}/\d{2} \d{1,2}:\d{1,2}:\d{1,2}\.\d{3} FROM:.*", RegexOptions.None)
            txtLog(mr.Start.iLine).BackgroundBrush = New SolidBrush(Color.FromArgb(255, 215, 255, 215))
        Next

        ' Error lines are coloured last, so their background replaces any TO or FROM colour set
        ' above.
        For Each mr In r.GetRangesByLines("COMMAND: R...ERR| ERROR: ", RegexOptions.None)
            txtLog(mr.Start.iLine).BackgroundBrush = New SolidBrush(Color.FromArgb(255, 255, 223, 223))
        Next

        ' The named group "range" limits each style to part of the command. For "TIRLSND", the
        ' first character "T", then "IRL", then "SND" each get a separate style.
        r.SetStyle(commandStyleQTC, "TO: .* COMMAND: (?<range>.)")
        r.SetStyle(commandStyleR, "FROM: .* COMMAND: (?<range>.)")

        r.SetStyle(commandStyleQTCDEV, "TO: .* COMMAND: .(?<range>...)")
        r.SetStyle(commandStyleRDEV, "FROM: .* COMMAND: .(?<range>...)")

        r.SetStyle(commandStyleQTCCMD, "TO: .* COMMAND: ....(?<range>...)")
        r.SetStyle(commandStyleRCMD, "FROM: .* COMMAND: ....(?<range>...)")

        r.SetStyle(errorStyle, "FROM: .* COMMAND: R...ERR .*")
        r.SetStyle(errorStyle, " ERROR: (?<range>.*)")


        r.SetStyle(dataseparatorStyle, "\b:\b")
        r.SetStyle(portSeparatorStyle, "\b\|\b")
        r.SetStyle(moduleSeparatorStyle, "\b\,\b")
        r.SetStyle(hexByteStyle, "\\x[0-9A-F]{2}")

        ' The separator pattern also matches the colons inside timestamps, so they are unstyled
        ' here before the date style is applied.
        For Each mr In r.GetRanges("\d{1,2}/\d{1,2}/\d{2} \d{1,2}:\d{1,2}:\d{1,2}\.\d{3}")
            mr.ClearStyle(dataseparatorStyle)
        Next

        r.SetStyle(dateStyle, "\d{1,2}/\d{1,2}/\d{2} \d{1,2}:\d{1,2}:\d{1,2}\.\d{3}")
        r.SetStyle(CFLinkStyle, "CFLink ID: (?<range>(?!FF)..)")
        r.SetStyle(CFLinkStyleFF, "CFLink ID: (?<range>FF)")
        r.SetStyle(labelStyle, "(TO:|FROM:|CFLink ID:|COMMAND:|DATA:|ERROR:)")

    End Sub

    Private Sub UpdateLog(ByVal text As String, Optional useCurrentTime As Boolean = True)
        If Me.InvokeRequired Then

            Try
                Dim invoker As LogDelegate = AddressOf UpdateLog
                Me.Invoke(invoker, text, useCurrentTime)
            Catch ex As Exception

            End Try

        Else

            ' Text goes through GetReadableFromString and gets a newline. The timestamp format
            ' here must stay in step with the patterns in txtLog_TextChangedDelayed.
            text = GetReadableFromString(text) & Environment.NewLine
            If (useCurrentTime) Then text = DateTime.Now.ToString("dd/MM/yy HH:mm:ss.fff") & " " & text

            txtLog.BeginUpdate()
            txtLog.Selection.BeginUpdate()
            'remember user selection
            Dim ss = txtLog.Selection.Clone()
            'make selection to end of the text
            txtLog.Selection.Start = If(txtLog.LinesCount > 0, New Place(txtLog(txtLog.LinesCount - 1).Count, txtLog.LinesCount - 1), New Place(0, 0))
            'append text
            txtLog.InsertText(text)
            ' Auto-scroll happens only when the end of the second-to-last line is still visible,
            ' meaning the user is at the bottom. Otherwise their selection is restored so reading
            ' earlier lines is not disturbed. Logs of three lines or fewer always scroll.
            If txtLog.Range.End.iLine > 3 AndAlso Not txtLog.VisibleRange.Contains(txtLog.GetLine(txtLog.Range.End.iLine - 2).End) Then
                'restore user selection
                txtLog.Selection.Start = ss.Start
                txtLog.Selection.End = ss.End

            Else
                'scroll to end of the text
                txtLog.DoCaretVisible()
            End If


            ' Ends the updates in reverse order of the BeginUpdate calls above, so the control
            ' redraws once for the whole append.
            txtLog.Selection.EndUpdate()
            txtLog.EndUpdate()

        End If


    End Sub

    Private Sub txtLog_MouseDown(sender As Object, e As MouseEventArgs) Handles txtLog.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click moves the caret to the clicked point, so mnuCopyCFLinkCommand reads
            ' the line under the mouse.
            txtLog.SelectionStart = txtLog.PointToPosition(New Point(e.X, e.Y))
            txtLog.Invalidate()
        End If
    End Sub

    Private Sub mnuGoToEnd_Click(sender As Object, e As EventArgs) Handles mnuGoToEnd.Click

        txtLog.GoEnd()

    End Sub

    Private Sub mnuCopyCFLinkCommand_Click(sender As Object, e As EventArgs) Handles mnuCopyCFLinkCommand.Click

        Dim line = txtLog.GetLineText(txtLog.Selection.Start.iLine)
        Dim regex_string As String = "(TO|FROM): (.+?) CFLink ID: (.+?) COMMAND: (.+?) DATA: (.*)"
        Dim rx As New System.Text.RegularExpressions.Regex(regex_string)
        Dim match As System.Text.RegularExpressions.Match = rx.Match(line)
        Dim textToCopy As String

        If match.Success Then
            ' Reverses IR_DataSent's formatting. "TO: COM3 CFLink ID: 03 COMMAND: TIRLSND DATA:
            ' P01" becomes "\xF2\x03\xF3TIRLSND\xF4P01\xF5\xF5". Lines that don't match copy
            ' nothing.
            textToCopy = "\xF2\x" & match.Groups(3).Value & "\xF3" & match.Groups(4).Value & "\xF4" & match.Groups(5).Value & "\xF5\xF5"
            My.Computer.Clipboard.SetText(textToCopy)
            My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Asterisk)
        End If

    End Sub


    Private Sub mnuEnterCCF_Click(sender As Object, e As EventArgs) Handles mnuEnterCCF.Click

        If My.Computer.Clipboard.ContainsText Then

            ' The row index is kept because UpdateFunctionList rebuilds the grid, and the same
            ' position is reselected afterwards.
            Dim irFuncIndex = gridFunctions.SelectedRows(0).Index
            Dim irFunc As IRFunction = gridFunctions.SelectedRows(0).Cells(6).Value

            Try
                ' Set_RAW returns False for text it rejects. The file is marked unsaved only when
                ' the new data is accepted.
                If irFunc.Set_RAW(My.Computer.Clipboard.GetText) Then
                    IRFile.Saved = False
                    UpdateFunctionList()
                    gridFunctions.ClearSelection()
                    gridFunctions.Rows(irFuncIndex).Selected = True
                Else
                    MsgBox("Invalid CCF Code.")
                End If
            Catch ex As Exception
                MsgBox("Invalid CCF Code.")
            End Try

        End If

    End Sub

    Private Sub btnToolbarQuickTest_Click(sender As System.Object, e As System.EventArgs) Handles btnToolbarQuickTest.Click

        Dim ccfWindow As New frmCCF
        ccfWindow.ShowDialog()

    End Sub

    Private Sub btnTestCCF_Click(sender As Object, e As EventArgs) Handles btnTestCCF.Click
        ' With no byte boxes there is no code to send.
        If Not flowPanel.Controls.Count > 0 Then Exit Sub

        Dim CCF As String = "P01:RAW:"
        For Each byteBox In m_ByteFields
            ' Each box adds its text and a trailing space, so the sent RAW data ends with a space.
            CCF &= byteBox.Text & " "
        Next
        IRLearner.SendMsg(BuildIRCommand("TIRLSND", CCF))
    End Sub

    Public Sub UpdateCCF(CCF As String)

        m_CCF = CCF
        flowPanel.SuspendLayout()
        flowPanel.Controls.Clear()
        m_ByteFields.Clear()

        ' Spaces are removed and the rest is cut into 4-character groups, each shown as one
        ' ByteBox.
        Dim CCF_Bytes() As String = Chunk(CCF.Replace(" ", ""), 4)
        If CCF_Bytes.Length < 1 Then
            flowPanel.ResumeLayout()
            Exit Sub
        End If

        ' **********************************

        Dim index As Integer = 0
        For Each byt As String In CCF_Bytes
            ' Stops at the first group that is not hex. Boxes added before it stay on screen, and
            ' the header check below is skipped.
            If Not IsHex(byt) Then
                ' Error! Either not valid hex or not octet hex.
                flowPanel.ResumeLayout()
                Exit Sub
            End If

            Dim bytBox As New ByteBox
            bytBox.Index = index
            bytBox.Text = byt
            m_ByteFields.Add(bytBox)
            flowPanel.Controls.Add(bytBox)
            index += 1
        Next

        flowPanel.ResumeLayout()

        ' **********************************

        If CCF_Bytes.Length < 4 Then MsgBox("Byte length does not match CCF header. Invalid code.") : Exit Sub
        ' Chunks 2 and 3 give the header and repeat sizes. For "0003" and "0002", HeaderLength is
        ' 3*2+4 = 10 and RepeatLength is 4, so a 14-group code passes ((14-10) Mod 4 = 0) and a
        ' 16-group code is reported.
        Dim HeaderLength As Integer = CLng("&H" & CCF_Bytes(2)) * 2 + 4
        Dim RepeatLength As Integer = CLng("&H" & CCF_Bytes(3)) * 2

        ' AndAlso keeps Mod from running with a zero RepeatLength. With no repeat part, the length
        ' must equal HeaderLength exactly.
        If (RepeatLength > 0 AndAlso (CCF_Bytes.Length - HeaderLength) Mod RepeatLength) Or (RepeatLength = 0 And CCF_Bytes.Length <> HeaderLength) Then
            MsgBox("Byte length does not match CCF header. Invalid code." & Environment.NewLine & "Repeater Byte: " & RepeatLength & Environment.NewLine & "Repeater Length: " & (CCF_Bytes.Length - HeaderLength))
        End If

    End Sub

    Private Sub mnuNew_Click(sender As Object, e As EventArgs) Handles mnuNew.Click

        If Not IRFile.Saved Then
            Dim filename = IRFile.FileName
            If filename = "" Then filename = "no name"

            Dim result As DialogResult = MsgBox("The IR file '" & filename & "' has not been saved. Would you like to save it before exiting?", MsgBoxStyle.YesNoCancel)
            If (result = Windows.Forms.DialogResult.Cancel) Then
                Exit Sub
            ElseIf (result = Windows.Forms.DialogResult.Yes) Then

                ' Saves through the toolbar handler. If the save was cancelled, IRFile.Saved is
                ' still False and the new file is not created.
                btnToolbarSave.PerformClick()
                If Not IRFile.Saved Then Exit Sub
            End If
        End If

        ' A fresh file starts marked as saved, so the title shows no "*" until it is edited.
        IRFile = New IRDeviceFile
        IRFile.Saved = True
        UpdateFunctionList()
        UpdateProperties()
        UpdateFormTitle()
    End Sub

    Private Sub UpdateFormTitle()
        Me.Text = "CF IR Learner - "
        If IRFile.FileInfo IsNot Nothing Then
            Me.Text &= IRFile.FileInfo.Name
        Else
            Me.Text &= "Unsaved IR file"
        End If

        ' The "*" after the name marks unsaved changes.
        If IRFile.Saved = False Then Me.Text &= "*"
    End Sub

    Private Sub mnuAttemptClean_Click(sender As Object, e As EventArgs) Handles mnuAttemptClean.Click

        Dim irFunc As IRFunction = gridFunctions.SelectedRows(0).Cells(6).Value
        ' Acts on the first selected row only and passes its trimmed RAW data to CleanupCCF.
        CleanupCCF(irFunc.Get_RAW.Trim)

    End Sub

    Private Sub btnClearLog_Click(sender As Object, e As EventArgs) Handles btnClearLog.Click, mnuClearLog.Click

        txtLog.Clear()

    End Sub

    Private Sub btnCopyCCF_Click(sender As Object, e As EventArgs) Handles btnCopyCCF.Click
        If Not flowPanel.Controls.Count > 0 Then Exit Sub

        Dim CCF As String = ""
        ' Uses the same join as btnTestCCF, but without the "P01:RAW:" prefix. The trailing space
        ' is trimmed before copying.
        For Each byteBox In m_ByteFields
            CCF &= byteBox.Text & " "
        Next
        My.Computer.Clipboard.SetText(CCF.Trim)
    End Sub

End Class
