Public Class frmIRLearnerHardwareSettings

    ''' <summary>
    ''' Handles cancel and OK button click events of the hardware settings form.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' OK_Button has no DialogResult in the designer, so this line is what returns OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    'determine COM ports on this computer
    'set the last selected value as selected index
    Private Sub frmIRLearnerHardwareSettings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim coms As String() = System.IO.Ports.SerialPort.GetPortNames
        cboComPort.Items.AddRange(coms)
        ' IndexOf gives -1 when the saved port is absent or no ports exist, which leaves nothing
        ' selected instead of throwing.
        cboComPort.SelectedIndex = cboComPort.Items.IndexOf(My.Settings.IRLearnerPort)

        'default device ID for IR Learners is 01
        txtDeviceID.Value = 1
    End Sub


End Class
