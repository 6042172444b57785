''' <summary>
''' Modal dialog that asks for a repeat count. OK closes it with an OK result only when the entered
''' value is at least 1, and Cancel closes it with Cancel. Key presses are filtered so only numeric
''' input reaches the box.
''' </summary>
Public Class frmRepeatCount

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' IRFunction.MinRepeats refuses 0, so a count below 1 keeps the dialog open.
        If Val(txtRepeats.Text) < 1 Then Return
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub NumericTextBox_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtRepeats.KeyPress
        ' Setting Handled to True drops the key, so CheckNumericKeyPress returns True for
        ' characters it rejects.
        e.Handled = CommonCode.CheckNumericKeyPress(e.KeyChar)
    End Sub

    Private Sub frmRepeatCount_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtRepeats.Focus()
    End Sub
End Class
