<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportguiDesigner
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cboSystemList = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCFLinkID = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboModule = New System.Windows.Forms.ComboBox()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.cboPort = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cboSystemList
        '
        Me.cboSystemList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSystemList.FormattingEnabled = True
        Me.cboSystemList.Items.AddRange(New Object() {"guiDesigner Not Found"})
        Me.cboSystemList.Location = New System.Drawing.Point(12, 25)
        Me.cboSystemList.Name = "cboSystemList"
        Me.cboSystemList.Size = New System.Drawing.Size(211, 21)
        Me.cboSystemList.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(169, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "1. Choose which system to add to:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(246, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "2. Enter the CFLink ID to send the IR command to:"
        '
        'txtCFLinkID
        '
        Me.txtCFLinkID.Location = New System.Drawing.Point(12, 70)
        Me.txtCFLinkID.MaxLength = 2
        Me.txtCFLinkID.Name = "txtCFLinkID"
        Me.txtCFLinkID.Size = New System.Drawing.Size(43, 20)
        Me.txtCFLinkID.TabIndex = 4
        Me.txtCFLinkID.Text = "01"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(237, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "3. Choose which module and IR port to send via:"
        '
        'cboModule
        '
        Me.cboModule.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModule.FormattingEnabled = True
        Me.cboModule.Items.AddRange(New Object() {"Module 1", "Module 2", "Module 3", "Module 4"})
        Me.cboModule.Location = New System.Drawing.Point(12, 111)
        Me.cboModule.Name = "cboModule"
        Me.cboModule.Size = New System.Drawing.Size(90, 21)
        Me.cboModule.Sorted = True
        Me.cboModule.TabIndex = 5
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(152, 158)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(99, 23)
        Me.btnExport.TabIndex = 7
        Me.btnExport.Text = "Export Command"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'cboPort
        '
        Me.cboPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPort.FormattingEnabled = True
        Me.cboPort.Items.AddRange(New Object() {"Port A", "Port B", "Port C", "Port D"})
        Me.cboPort.Location = New System.Drawing.Point(108, 111)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(58, 21)
        Me.cboPort.TabIndex = 8
        '
        'frmExportguiDesigner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(263, 193)
        Me.Controls.Add(Me.cboPort)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboModule)
        Me.Controls.Add(Me.txtCFLinkID)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboSystemList)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExportguiDesigner"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export IR Command to guiDesigner"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboSystemList As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCFLinkID As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cboModule As System.Windows.Forms.ComboBox
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
End Class
