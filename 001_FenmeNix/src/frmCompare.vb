''' <summary>
''' Shows two IR functions from IRFunctions side by side, as ByteBox controls in two flow panels,
''' and highlights the positions where they differ. The caller sets IRFunctions and, if wanted,
''' IRLeft and IRRight, then calls UpdateSelection to fill both combo boxes. Choosing a function in
''' either combo looks it up by FunctionID and rebuilds that side's panel through updateHex.
''' updateHex then calls CompareCodes, so the colouring is refreshed after either side changes.
''' Scrolling the left panel moves the right one to the same position.
''' </summary>
Public Class frmCompare
    ''' <summary>
    ''' Must be set before UpdateSelection, because the combo boxes list these FunctionIDs.
    ''' </summary>
    Public IRFunctions As List(Of IxdeNex.IRFunction)

    Private m_ByteFieldsLeft As New List(Of ByteBox)
    Private m_ByteFieldsRight As New List(Of ByteBox)

    ''' <summary>
    ''' Preset by the caller to choose the first selection; each combo change overwrites it, with
    ''' Nothing when no match is found.
    ''' </summary>
    Public IRLeft As IxdeNex.IRFunction
    Public IRRight As IxdeNex.IRFunction

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Sub UpdateSelection()
        cboFunctionLeft.Items.Clear()
        cboFunctionRight.Items.Clear()
        For Each a As IxdeNex.IRFunction In IRFunctions
            cboFunctionLeft.Items.Add(a.FunctionID)
            cboFunctionRight.Items.Add(a.FunctionID)
        Next
        If IRLeft IsNot Nothing Then
            ' Setting SelectedItem raises SelectedIndexChanged, which loads and draws that side.
            cboFunctionLeft.SelectedItem = IRLeft.FunctionID
        End If

        If IRRight IsNot Nothing Then
            cboFunctionRight.SelectedItem = IRRight.FunctionID
        End If
    End Sub

    Private Sub cboFunctionLeft_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFunctionLeft.SelectedIndexChanged
        ' Find returns the first function with the chosen ID, so with duplicate IDs the later ones
        ' are never shown.
        IRLeft = IRFunctions.Find(Function(r) r.FunctionID = cboFunctionLeft.SelectedItem)
        If IRLeft Is Nothing Then
            MsgBox("IR Function cannot be loaded.")
        Else
            updateHex(flowLeft, IRLeft)
        End If
    End Sub

    Private Sub cboFunctionRight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFunctionRight.SelectedIndexChanged
        IRRight = IRFunctions.Find(Function(r) r.FunctionID = cboFunctionRight.SelectedItem)
        If IRRight Is Nothing Then
            MsgBox("IR Function cannot be loaded.")
        Else
            updateHex(flowRight, IRRight)
        End If
    End Sub

    Private Sub updateHex(ByRef thePanel As FlowLayoutPanel, ByVal theIR As IxdeNex.IRFunction)
        thePanel.SuspendLayout()
        ' The panel is cleared before the Nothing check, so a missing function leaves that side
        ' empty.
        thePanel.Controls.Clear()
        m_ByteFieldsLeft.Clear()

        If theIR Is Nothing Then
            MsgBox("IR Function cannot be loaded.")
            Exit Sub
        End If

        Dim theData() As String
        Dim theStr As String = theIR.Get_STR
        ' Spaces are removed before Chunk is called, so they never reach the boxes.
        theStr = theStr.Replace(" ", "")
        theData = Chunk(theStr, 4)

        If theData.Length < 1 Then
            thePanel.ResumeLayout()
            Exit Sub
        End If

        Dim counter As Integer = 0
        For Each b As String In theData
            ' The first non-hex entry stops the build. Boxes already added stay, and CompareCodes
            ' is skipped.
            If IsHex(b) = False Then
                thePanel.ResumeLayout()
                Exit Sub
            End If
            Dim NewByteBox As New ByteBox
            ' Index records the box's position, which matches its position in the panel's
            ' Controls.
            NewByteBox.Index = counter
            NewByteBox.isCCF = False
            NewByteBox.Text = b
            m_ByteFieldsLeft.Add(NewByteBox)
            thePanel.Controls.Add(NewByteBox)
            counter += 1
        Next
        thePanel.ResumeLayout()
        CompareCodes()
    End Sub

    Public Sub CompareCodes()
        ' Colours are only compared when both sides are chosen and both panels hold the same
        ' number of controls; otherwise the colours are left unchanged.
        If Not IRLeft Is Nothing And Not IRRight Is Nothing And flowLeft.Controls.Count = flowRight.Controls.Count Then
            Dim counter As Integer = 0
            For Each c As Control In flowLeft.Controls
                If TypeOf c Is ByteBox Then
                    Dim vLeft As Integer = CLng("&H" & c.Text)
                    Dim vRight As Integer = CLng("&H" & flowRight.Controls.Item(counter).Text)
                    ' Tolerance is ±5% of the left value, rounded by CInt. For a left value of
                    ' &H100 (256), the range is 243 to 269.
                    Dim theMinValue As Integer = CInt(vLeft - (vLeft / 100 * 5))
                    Dim theMaxValue As Integer = CInt(vLeft + (vLeft / 100 * 5))
                    ' A pair turns red only if the texts differ and the right value is outside the
                    ' range. So 260 against 256 stays plain, but 276 turns red.
                    If c.Text <> flowRight.Controls.Item(counter).Text AndAlso (vRight < theMinValue Or vRight > theMaxValue) Then
                        c.BackColor = Color.IndianRed
                        flowRight.Controls.Item(counter).BackColor = Color.IndianRed
                    Else
                        c.BackColor = System.Drawing.SystemColors.Control
                        flowRight.Controls.Item(counter).BackColor = System.Drawing.SystemColors.Control
                    End If
                End If
                counter += 1
            Next
        End If
    End Sub

    Private Sub flowLeft_Scroll(sender As Object, e As ScrollEventArgs) Handles flowLeft.Scroll
        Try
            ' Mirrors the scroll in one direction only. The empty Catch swallows errors such as a
            ' value outside the right panel's scroll range.
            flowRight.VerticalScroll.Value = flowLeft.VerticalScroll.Value
        Catch ex As Exception

        End Try
    End Sub
End Class
