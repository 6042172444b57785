''' <summary>
''' Collects a list of new IR function IDs from typed names and keeps them in the public
''' NewFunctions list for the caller to read once the dialog closes with OK. Typed text can be
''' swapped for a canonical ID from the AutoCompleteMatches table. It is rejected if it is already
''' queued or already exists on frmMain's current IR file. Some names offer to queue a whole digit
''' or arrow set instead. The ListView is always rebuilt from NewFunctions, so that list holds the
''' real state, and the combo box's dropdown is refilled with suggestions as the user types.
''' </summary>
Public Class AddFunctions

    ''' <summary>
    ''' Holds IxdeNex.IRFunction objects. Add and remove both edit this list first and then redraw
    ''' lstFunctions from it.
    ''' </summary>
    Public NewFunctions As New ArrayList

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        AddFunction()
    End Sub

    ''' <summary>
    ''' With no name given it uses the combo text. autoAdd is True only for the recursive calls made
    ''' for digit and arrow sets: those calls skip duplicates without a message box and never prompt
    ''' again.
    ''' </summary>
    Private Sub AddFunction(Optional ByVal functionName As String = "",
                            Optional ByVal autoAdd As Boolean = False)
        If functionName = "" Then functionName = cboName.Text
        If functionName <> "" Then
            ' When renaming is on, the name becomes entry.ID if it equals an entry's FunctionName
            ' or any of its Matches, ignoring case. A later matching entry overwrites an earlier
            ' one.
            If chkRename.Checked = True Then
                'Check to see see if it is in the AutoComplete list
                For Each entry As AutoComplete In AutoCompleteMatches
                    If String.Equals(entry.FunctionName, functionName, StringComparison.CurrentCultureIgnoreCase) Then
                        functionName = entry.ID
                    End If
                    For Each match As String In entry.Matches
                        If String.Equals(match, functionName, StringComparison.CurrentCultureIgnoreCase) Then
                            functionName = entry.ID
                        End If
                    Next
                Next
            End If

            'check to see if the name is already added
            For Each function_in_list As ListViewItem In lstFunctions.Items
                ' The list is compared with the name cut to FUNCTION_ID_LENGTH characters, since
                ' that is how it is stored in the final branch below.
                If function_in_list.Text = functionName.Substring(0, Math.Min(functionName.Length, FUNCTION_ID_LENGTH)) Then
                    If Not autoAdd Then MsgBox("This function name is already in the list of functions to add. Each function name must be unique.")
                    Exit Sub
                End If
            Next

            'check to see if it already exists for the current remote
            For Each function_in_list As IxdeNex.IRFunction In frmMain.IRFile.IRFunctions
                If function_in_list.FunctionID = functionName Then
                    If Not autoAdd Then MsgBox("This function ID already exists for the current remote. Each function ID must be unique.")
                    Exit Sub
                End If
            Next

            'Test for 0 and 1 (optionally prefixed by "num"). If found, offer to add functions 0-9.
            Dim NumericOnly As New Text.RegularExpressions.Regex("^(0|1|num0|num1|num 0|num 1)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim HasArrows As New Text.RegularExpressions.Regex("^(up|down|left|right|arrow.*|.* arrow)$", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' A Yes answer queues the set in place of the typed name. For example, "num1" leads to
            ' "1" through "9" and then "0" being queued, and "num1" itself is not added. Each
            ' Integer is converted to a String when passed as the name.
            If NumericOnly.IsMatch(functionName) And autoAdd = False Then
                If MsgBox("Do you want to automatically add functions 1 to 9 and 0?", MsgBoxStyle.YesNo, "Auto add numeric functions?") = MsgBoxResult.Yes Then
                    For i As Integer = 1 To 9
                        ' With autoAdd True, a digit already queued or present on the remote is
                        ' skipped silently. Because autoAdd is True, the regex tests are skipped
                        ' and the digit falls to the plain branch.
                        AddFunction(i, True)
                    Next
                    AddFunction(0, True)
                Else
                    Dim newFunc As New IxdeNex.IRFunction
                    newFunc.FunctionID = functionName
                    Me.NewFunctions.Add(newFunc)
                End If
            ElseIf HasArrows.IsMatch(functionName) And autoAdd = False Then
                If MsgBox("Do you want to automatically add arrow pad functions?", MsgBoxStyle.YesNo, "Auto add arrow functions?") = MsgBoxResult.Yes Then
                    ' "enter" is added with the four directions even though it does not match
                    ' HasArrows.
                    AddFunction("up", True)
                    AddFunction("down", True)
                    AddFunction("left", True)
                    AddFunction("right", True)
                    AddFunction("enter", True)
                Else
                    Dim newFunc As New IxdeNex.IRFunction
                    newFunc.FunctionID = functionName
                    Me.NewFunctions.Add(newFunc)
                End If
            Else
                Dim newFunc As New IxdeNex.IRFunction
                ' A name longer than FUNCTION_ID_LENGTH is stored as its first FUNCTION_ID_LENGTH
                ' characters.
                newFunc.FunctionID = functionName.Substring(0, Math.Min(functionName.Length, FUNCTION_ID_LENGTH))
                Me.NewFunctions.Add(newFunc)
            End If

            UpdateFunctionList()
            ' Selects the combo text so the next name typed replaces it.
            cboName.SelectAll()
        End If
    End Sub

    Private Sub UpdateFunctionList()
        lstFunctions.Items.Clear()
        For Each cFunction As IxdeNex.IRFunction In Me.NewFunctions
            Dim AddedFunction As ListViewItem = lstFunctions.Items.Add(cFunction.FunctionID)
            AddedFunction.EnsureVisible()
        Next
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        For Each SelectedFuncItem As ListViewItem In lstFunctions.SelectedItems
            ' Loops over a copy because removing from an ArrayList while enumerating it throws.
            ' Every queued function whose ID equals the item text is removed.
            For Each SelectedFunc As IxdeNex.IRFunction In CType(Me.NewFunctions.Clone, ArrayList)
                If SelectedFunc.FunctionID = SelectedFuncItem.Text Then
                    Me.NewFunctions.Remove(SelectedFunc)
                End If
            Next
            lstFunctions.Items.Remove(SelectedFuncItem)
        Next

        ' Redraws from NewFunctions so the ListView and the list agree again.
        UpdateFunctionList()
    End Sub

    Private Sub btnRemoveAll_Click(sender As Object, e As EventArgs) Handles btnRemoveAll.Click
        If MsgBox("Are you sure you want to remove all new functions?",
                  MsgBoxStyle.OkCancel, "Remove All?") = vbOK Then
            NewFunctions.Clear()
            lstFunctions.Items.Clear()
            UpdateFunctionList()
        End If
    End Sub

    Private Sub cboName_KeyUp(sender As Object, e As KeyEventArgs) Handles cboName.KeyUp
        ' Navigation, modifier and Enter keys leave the suggestion list alone. Enter is handled in
        ' KeyPress.
        If e.KeyCode = Keys.Left Or
            e.KeyCode = Keys.Right Or
            e.KeyCode = Keys.Up Or
            e.KeyCode = Keys.Down Or
            e.KeyCode = Keys.PageUp Or
            e.KeyCode = Keys.PageDown Or
            e.KeyCode = Keys.Home Or
            e.KeyCode = Keys.End Or
            e.KeyCode = Keys.Shift Or
            e.KeyCode = Keys.Control Or
            e.KeyCode = Keys.Alt Or
            e.KeyCode = Keys.Enter Then Exit Sub
        ' Only keys that can change the text rebuild the suggestions: letters, digits, space, the
        ' OEM punctuation range, Backspace and Delete.
        If (e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z) Or _
            (e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9) Or _
            (e.KeyCode = Keys.Space) Or _
            ((e.KeyCode >= Keys.OemSemicolon) And (e.KeyCode <= Keys.OemBackslash)) Or _
             e.KeyCode = Keys.Back Or _
             e.KeyCode = Keys.Delete Then

            ' The caret position is saved before Items.Clear and put back afterwards, so the user
            ' keeps typing where they were.
            Dim selectstart As Integer = cboName.SelectionStart
            Try
                cboName.Items.Clear()
                If cboName.Text <> "" Then
                    For Each entry As AutoComplete In AutoCompleteMatches
                        ' An entry is suggested, by its FunctionName, when that name or any of its
                        ' Matches begins with the typed text, ignoring case. The Contains checks
                        ' stop an entry from being listed twice.
                        If entry.FunctionName.StartsWith(cboName.Text, StringComparison.CurrentCultureIgnoreCase) AndAlso _
                        Not cboName.Items.Contains(entry.FunctionName) Then
                            cboName.Items.Add(entry.FunctionName)
                        End If

                        For Each match As String In entry.Matches
                            If match.StartsWith(cboName.Text, StringComparison.CurrentCultureIgnoreCase) AndAlso _
                           Not cboName.Items.Contains(entry.FunctionName) Then
                                cboName.Items.Add(entry.FunctionName)
                            End If
                        Next
                    Next 'entry
                    cboName.SelectionStart = selectstart
                End If
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End If
    End Sub

    Private Sub cboName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cboName.KeyPress
        ' Character 13 is carriage return, so Enter adds the current text. Setting Handled stops
        ' the combo box from processing the key further.
        If Asc(e.KeyChar) = 13 Then
            AddFunction()
            e.Handled = True
        End If
    End Sub

    Private Sub AddFunctions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cboName.Focus()
    End Sub
End Class
