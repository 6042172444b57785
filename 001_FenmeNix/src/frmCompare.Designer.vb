<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCompare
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.flowLeft = New System.Windows.Forms.FlowLayoutPanel()
        Me.cboFunctionLeft = New System.Windows.Forms.ComboBox()
        Me.flowRight = New System.Windows.Forms.FlowLayoutPanel()
        Me.cboFunctionRight = New System.Windows.Forms.ComboBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.flowLeft)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cboFunctionLeft)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.flowRight)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cboFunctionRight)
        Me.SplitContainer1.Size = New System.Drawing.Size(700, 432)
        Me.SplitContainer1.SplitterDistance = 345
        Me.SplitContainer1.SplitterWidth = 10
        Me.SplitContainer1.TabIndex = 1
        '
        'flowLeft
        '
        Me.flowLeft.AutoScroll = True
        Me.flowLeft.BackColor = System.Drawing.SystemColors.ControlDark
        Me.flowLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowLeft.Location = New System.Drawing.Point(0, 21)
        Me.flowLeft.Name = "flowLeft"
        Me.flowLeft.Size = New System.Drawing.Size(345, 411)
        Me.flowLeft.TabIndex = 2
        '
        'cboFunctionLeft
        '
        Me.cboFunctionLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboFunctionLeft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunctionLeft.FormattingEnabled = True
        Me.cboFunctionLeft.Location = New System.Drawing.Point(0, 0)
        Me.cboFunctionLeft.Name = "cboFunctionLeft"
        Me.cboFunctionLeft.Size = New System.Drawing.Size(345, 21)
        Me.cboFunctionLeft.TabIndex = 0
        '
        'flowRight
        '
        Me.flowRight.AutoScroll = True
        Me.flowRight.BackColor = System.Drawing.SystemColors.ControlDark
        Me.flowRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowRight.Location = New System.Drawing.Point(0, 21)
        Me.flowRight.Name = "flowRight"
        Me.flowRight.Size = New System.Drawing.Size(345, 411)
        Me.flowRight.TabIndex = 2
        '
        'cboFunctionRight
        '
        Me.cboFunctionRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboFunctionRight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFunctionRight.FormattingEnabled = True
        Me.cboFunctionRight.Location = New System.Drawing.Point(0, 0)
        Me.cboFunctionRight.Name = "cboFunctionRight"
        Me.cboFunctionRight.Size = New System.Drawing.Size(345, 21)
        Me.cboFunctionRight.TabIndex = 1
        '
        'frmCompare
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(700, 432)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MinimizeBox = False
        Me.Name = "frmCompare"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Compare IR Functions"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents cboFunctionLeft As System.Windows.Forms.ComboBox
    Friend WithEvents cboFunctionRight As System.Windows.Forms.ComboBox
    Friend WithEvents flowLeft As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents flowRight As System.Windows.Forms.FlowLayoutPanel
End Class
