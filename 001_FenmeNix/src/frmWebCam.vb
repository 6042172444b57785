Imports WebCam

''' <summary>
''' Shows the camera's picture, renewed on each tmrFrame tick, and hands back the picture on show
''' when OK is pressed as theImage.
''' </summary>
Public Class frmWebCam

    Public theImage As Image
    Private m_Camera As New Camera

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        theImage = picCamera.Image
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmWebCam_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowFrame()
    End Sub

    Private Sub tmrFrame_Tick(sender As Object, e As EventArgs) Handles tmrFrame.Tick
        ShowFrame()
    End Sub

    ''' <summary>
    ''' The frame it replaces is disposed; the one returned as theImage is never replaced, because
    ''' the timer stops when the form closes.
    ''' </summary>
    Private Sub ShowFrame()
        Dim lastFrame As Image = picCamera.Image
        picCamera.Image = m_Camera.GetFrame()
        If lastFrame IsNot Nothing Then lastFrame.Dispose()
    End Sub

    Private Sub frmWebCam_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        tmrFrame.Stop()
    End Sub
End Class
