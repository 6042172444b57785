<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIRDeviceHeader
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.lblRemoteID = New System.Windows.Forms.Label()
        Me.txtRemoteID = New System.Windows.Forms.TextBox()
        Me.txtDeviceFamily = New System.Windows.Forms.TextBox()
        Me.lblDeviceFamily = New System.Windows.Forms.Label()
        Me.txtManufacturer = New System.Windows.Forms.TextBox()
        Me.lblManufacturer = New System.Windows.Forms.Label()
        Me.txtDeviceModel = New System.Windows.Forms.TextBox()
        Me.lblDeviceModel = New System.Windows.Forms.Label()
        Me.txtRemoteModel = New System.Windows.Forms.TextBox()
        Me.lblRemoteModel = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblPhoto = New System.Windows.Forms.Label()
        Me.picPhoto = New System.Windows.Forms.PictureBox()
        Me.btnBrowsePhoto = New System.Windows.Forms.Button()
        Me.dlgOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.btnCapture = New System.Windows.Forms.Button()
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OK_Button.Location = New System.Drawing.Point(208, 372)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 16
        Me.OK_Button.Text = "OK"
        '
        'lblRemoteID
        '
        Me.lblRemoteID.AutoSize = True
        Me.lblRemoteID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteID.ForeColor = System.Drawing.Color.Red
        Me.lblRemoteID.Location = New System.Drawing.Point(21, 13)
        Me.lblRemoteID.Name = "lblRemoteID"
        Me.lblRemoteID.Size = New System.Drawing.Size(68, 13)
        Me.lblRemoteID.TabIndex = 0
        Me.lblRemoteID.Text = "Device ID:"
        '
        'txtRemoteID
        '
        Me.txtRemoteID.Location = New System.Drawing.Point(95, 10)
        Me.txtRemoteID.MaxLength = 10
        Me.txtRemoteID.Name = "txtRemoteID"
        Me.txtRemoteID.Size = New System.Drawing.Size(117, 20)
        Me.txtRemoteID.TabIndex = 1
        '
        'txtDeviceFamily
        '
        Me.txtDeviceFamily.Location = New System.Drawing.Point(95, 36)
        Me.txtDeviceFamily.Name = "txtDeviceFamily"
        Me.txtDeviceFamily.Size = New System.Drawing.Size(252, 20)
        Me.txtDeviceFamily.TabIndex = 4
        '
        'lblDeviceFamily
        '
        Me.lblDeviceFamily.AutoSize = True
        Me.lblDeviceFamily.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeviceFamily.ForeColor = System.Drawing.Color.Red
        Me.lblDeviceFamily.Location = New System.Drawing.Point(-1, 39)
        Me.lblDeviceFamily.Name = "lblDeviceFamily"
        Me.lblDeviceFamily.Size = New System.Drawing.Size(90, 13)
        Me.lblDeviceFamily.TabIndex = 3
        Me.lblDeviceFamily.Text = "Device Family:"
        '
        'txtManufacturer
        '
        Me.txtManufacturer.Location = New System.Drawing.Point(95, 62)
        Me.txtManufacturer.Name = "txtManufacturer"
        Me.txtManufacturer.Size = New System.Drawing.Size(252, 20)
        Me.txtManufacturer.TabIndex = 6
        '
        'lblManufacturer
        '
        Me.lblManufacturer.AutoSize = True
        Me.lblManufacturer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManufacturer.ForeColor = System.Drawing.Color.Red
        Me.lblManufacturer.Location = New System.Drawing.Point(3, 65)
        Me.lblManufacturer.Name = "lblManufacturer"
        Me.lblManufacturer.Size = New System.Drawing.Size(86, 13)
        Me.lblManufacturer.TabIndex = 5
        Me.lblManufacturer.Text = "Manufacturer:"
        '
        'txtDeviceModel
        '
        Me.txtDeviceModel.Location = New System.Drawing.Point(95, 88)
        Me.txtDeviceModel.Name = "txtDeviceModel"
        Me.txtDeviceModel.Size = New System.Drawing.Size(252, 20)
        Me.txtDeviceModel.TabIndex = 8
        '
        'lblDeviceModel
        '
        Me.lblDeviceModel.AutoSize = True
        Me.lblDeviceModel.Location = New System.Drawing.Point(13, 91)
        Me.lblDeviceModel.Name = "lblDeviceModel"
        Me.lblDeviceModel.Size = New System.Drawing.Size(76, 13)
        Me.lblDeviceModel.TabIndex = 7
        Me.lblDeviceModel.Text = "Device Model:"
        '
        'txtRemoteModel
        '
        Me.txtRemoteModel.Location = New System.Drawing.Point(95, 114)
        Me.txtRemoteModel.Name = "txtRemoteModel"
        Me.txtRemoteModel.Size = New System.Drawing.Size(252, 20)
        Me.txtRemoteModel.TabIndex = 10
        '
        'lblRemoteModel
        '
        Me.lblRemoteModel.AutoSize = True
        Me.lblRemoteModel.Location = New System.Drawing.Point(10, 117)
        Me.lblRemoteModel.Name = "lblRemoteModel"
        Me.lblRemoteModel.Size = New System.Drawing.Size(79, 13)
        Me.lblRemoteModel.TabIndex = 9
        Me.lblRemoteModel.Text = "Remote Model:"
        '
        'txtDescription
        '
        Me.txtDescription.Location = New System.Drawing.Point(95, 140)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(252, 72)
        Me.txtDescription.TabIndex = 12
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(26, 143)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(63, 13)
        Me.lblDescription.TabIndex = 11
        Me.lblDescription.Text = "Description:"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(281, 372)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 17
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblInfo
        '
        Me.lblInfo.AutoSize = True
        Me.lblInfo.Location = New System.Drawing.Point(218, 13)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(135, 13)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "( for sending IR via CFLink)"
        '
        'lblPhoto
        '
        Me.lblPhoto.AutoSize = True
        Me.lblPhoto.Location = New System.Drawing.Point(11, 230)
        Me.lblPhoto.Name = "lblPhoto"
        Me.lblPhoto.Size = New System.Drawing.Size(78, 13)
        Me.lblPhoto.TabIndex = 13
        Me.lblPhoto.Text = "Remote Photo:"
        '
        'picPhoto
        '
        Me.picPhoto.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picPhoto.Location = New System.Drawing.Point(95, 218)
        Me.picPhoto.Name = "picPhoto"
        Me.picPhoto.Size = New System.Drawing.Size(252, 148)
        Me.picPhoto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPhoto.TabIndex = 16
        Me.picPhoto.TabStop = False
        '
        'btnBrowsePhoto
        '
        Me.btnBrowsePhoto.Location = New System.Drawing.Point(12, 246)
        Me.btnBrowsePhoto.Name = "btnBrowsePhoto"
        Me.btnBrowsePhoto.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowsePhoto.TabIndex = 14
        Me.btnBrowsePhoto.Text = "Browse..."
        Me.btnBrowsePhoto.UseVisualStyleBackColor = True
        '
        'dlgOpenFile
        '
        Me.dlgOpenFile.DefaultExt = "jpg"
        Me.dlgOpenFile.Filter = "JPEG Files|*.jpg;*.jpeg"
        '
        'btnCapture
        '
        Me.btnCapture.Location = New System.Drawing.Point(12, 275)
        Me.btnCapture.Name = "btnCapture"
        Me.btnCapture.Size = New System.Drawing.Size(75, 23)
        Me.btnCapture.TabIndex = 15
        Me.btnCapture.Text = "Capture..."
        Me.btnCapture.UseVisualStyleBackColor = True
        '
        'frmIRDeviceHeader
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(366, 407)
        Me.Controls.Add(Me.btnCapture)
        Me.Controls.Add(Me.btnBrowsePhoto)
        Me.Controls.Add(Me.picPhoto)
        Me.Controls.Add(Me.lblPhoto)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.txtRemoteModel)
        Me.Controls.Add(Me.lblRemoteModel)
        Me.Controls.Add(Me.txtDeviceModel)
        Me.Controls.Add(Me.lblDeviceModel)
        Me.Controls.Add(Me.txtManufacturer)
        Me.Controls.Add(Me.lblManufacturer)
        Me.Controls.Add(Me.txtDeviceFamily)
        Me.Controls.Add(Me.lblDeviceFamily)
        Me.Controls.Add(Me.txtRemoteID)
        Me.Controls.Add(Me.lblRemoteID)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(382, 441)
        Me.Name = "frmIRDeviceHeader"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IR Device Information"
        CType(Me.picPhoto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lblRemoteID As System.Windows.Forms.Label
    Friend WithEvents txtRemoteID As System.Windows.Forms.TextBox
    Friend WithEvents txtDeviceFamily As System.Windows.Forms.TextBox
    Friend WithEvents lblDeviceFamily As System.Windows.Forms.Label
    Friend WithEvents txtManufacturer As System.Windows.Forms.TextBox
    Friend WithEvents lblManufacturer As System.Windows.Forms.Label
    Friend WithEvents txtDeviceModel As System.Windows.Forms.TextBox
    Friend WithEvents lblDeviceModel As System.Windows.Forms.Label
    Friend WithEvents txtRemoteModel As System.Windows.Forms.TextBox
    Friend WithEvents lblRemoteModel As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblPhoto As System.Windows.Forms.Label
    Friend WithEvents picPhoto As System.Windows.Forms.PictureBox
    Friend WithEvents btnBrowsePhoto As System.Windows.Forms.Button
    Friend WithEvents dlgOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnCapture As System.Windows.Forms.Button

End Class
