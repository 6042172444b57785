''' <summary>
''' Dialog for editing an IR device's header: OK stays disabled until the remote ID, manufacturer
''' and device family boxes all hold text, and the chosen DialogResult tells the caller whether to
''' keep the edits. A photo, either loaded from disk or captured through the webcam form, is written
''' straight into frmMain.IRFile.Photo and previewed.
''' </summary>
Public Class frmIRDeviceHeader

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub txtRemoteID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRemoteID.TextChanged, txtManufacturer.TextChanged, txtDeviceFamily.TextChanged
        ' Shared by all three boxes, so editing any one rechecks every field; manufacturer filled
        ' but family blank leaves OK disabled.
        If txtRemoteID.Text = "" Or txtDeviceFamily.Text = "" Or txtManufacturer.Text = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub btnBrowsePhoto_Click(sender As Object, e As EventArgs) Handles btnBrowsePhoto.Click
        Dim theFile As Bitmap
        If dlgOpenFile.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            Try
                ' An unreadable or non-image file throws here, before the current photo is
                ' touched, so it survives the failure.
                theFile = New Bitmap(dlgOpenFile.FileName)
                ' The photo replaced here is released, so its file isn't held open.
                If frmMain.IRFile.Photo IsNot Nothing Then frmMain.IRFile.Photo.Dispose()
                frmMain.IRFile.Photo = theFile
                picPhoto.Image = theFile
                picPhoto.Refresh()
            Catch ex As Exception
                MsgBox("Unable to open image file. See error log for more details.")
                CommonCode.WriteToLog("Unable to open image file: " & ex.ToString, True)
            End Try
        End If
    End Sub

    Private Sub btnCapture_Click(sender As Object, e As EventArgs) Handles btnCapture.Click
        Dim frm As New frmWebCam

        ' Only an OK result from the webcam form replaces the photo.
        If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            frmMain.IRFile.Photo = frm.theImage
            picPhoto.Image = frm.theImage
            picPhoto.Refresh()
        End If

    End Sub
End Class
