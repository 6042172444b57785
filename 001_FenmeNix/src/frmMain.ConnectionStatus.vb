' Shows the learner's serial connection state on the form, enables the device-dependent buttons
' only while connected, and paints two tool strips with a vertical gradient.
Imports IxdeNex

Imports System.IO.Ports

Imports System.Net.Sockets

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Sub ConnectionStatusChanged(ByVal status As Boolean)
        If status Then
            lblComPortStatus.Text = "Connected"
            lblComPortStatus.ForeColor = Color.Green
            lblComPortStatus.Font = New Font(lblComPortStatus.Font, FontStyle.Bold)
            ' The port name is read from CommonCode.IRLearner.SerialPort and is cleared again when
            ' the connection drops.
            lblComPort.Text = CommonCode.IRLearner.SerialPort.PortName
        Else
            lblComPortStatus.Text = "Not Connected"
            lblComPortStatus.ForeColor = Color.Red
            lblComPort.Text = ""
        End If
        ' All five buttons follow status together, so learning, testing and sending are only
        ' available while connected.
        btnToolbarLearn.Enabled = status
        btnToolbarQuickTest.Enabled = status
        btnTestCCF.Enabled = status
        btnTestCCFBasic.Enabled = status
        btnDatabaseSend.Enabled = status

    End Sub

    Private Sub ToolStrip4_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles ToolStrip4.Paint, ToolStrip5.Paint

        'tweak numbers 210, 227, 235 to raise or lower the base color
        Dim linear As Rectangle = New Rectangle(0, 0, sender.Width, sender.Height)

        ' Fills the strip's full bounds from the lighter top color to the darker bottom one.
        Dim br As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(linear, _
        Color.FromArgb(210, 227, 235), Color.FromArgb(178, 211, 230), Drawing2D.LinearGradientMode.Vertical)

        e.Graphics.FillRectangle(br, linear)
        ' Disposing here releases the brush each time Paint runs.
        br.Dispose()

    End Sub

End Class
