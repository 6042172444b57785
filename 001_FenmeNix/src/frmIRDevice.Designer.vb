<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmIRDevice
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmIRDevice))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.toolbarIR = New System.Windows.Forms.ToolStrip()
        Me.btnToolbarSave = New System.Windows.Forms.ToolStripButton()
        Me.btnToolbarAdd = New System.Windows.Forms.ToolStripButton()
        Me.btnToolbarLearn = New System.Windows.Forms.ToolStripButton()
        Me.btnToolbarSort = New System.Windows.Forms.ToolStripButton()
        Me.gridFunctions = New System.Windows.Forms.DataGridView()
        Me.dlgSaveIR = New System.Windows.Forms.SaveFileDialog()
        Me.cmnuIRFunction = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDeleteIR = New System.Windows.Forms.ToolStripMenuItem()
        Me.colTest = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colFunctionID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFunctionName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMinRepeats = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHeaderLength = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRepeaterLength = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCarrier = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.mnuCopyCCF = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolbarIR.SuspendLayout()
        CType(Me.gridFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmnuIRFunction.SuspendLayout()
        Me.SuspendLayout()
        '
        'toolbarIR
        '
        Me.toolbarIR.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolbarIR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnToolbarSave, Me.btnToolbarAdd, Me.btnToolbarLearn, Me.btnToolbarSort})
        Me.toolbarIR.Location = New System.Drawing.Point(0, 0)
        Me.toolbarIR.Name = "toolbarIR"
        Me.toolbarIR.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolbarIR.Size = New System.Drawing.Size(628, 25)
        Me.toolbarIR.TabIndex = 6
        Me.toolbarIR.Text = "toolBar"
        '
        'btnToolbarSave
        '
        Me.btnToolbarSave.AutoSize = False
        Me.btnToolbarSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolbarSave.Image = CType(resources.GetObject("btnToolbarSave.Image"), System.Drawing.Image)
        Me.btnToolbarSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnToolbarSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolbarSave.Name = "btnToolbarSave"
        Me.btnToolbarSave.Size = New System.Drawing.Size(26, 22)
        Me.btnToolbarSave.Text = "Save"
        '
        'btnToolbarAdd
        '
        Me.btnToolbarAdd.AutoSize = False
        Me.btnToolbarAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnToolbarAdd.Image = CType(resources.GetObject("btnToolbarAdd.Image"), System.Drawing.Image)
        Me.btnToolbarAdd.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnToolbarAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolbarAdd.Name = "btnToolbarAdd"
        Me.btnToolbarAdd.Size = New System.Drawing.Size(26, 22)
        Me.btnToolbarAdd.Text = "Add Functions"
        '
        'btnToolbarLearn
        '
        Me.btnToolbarLearn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnToolbarLearn.Image = CType(resources.GetObject("btnToolbarLearn.Image"), System.Drawing.Image)
        Me.btnToolbarLearn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolbarLearn.Name = "btnToolbarLearn"
        Me.btnToolbarLearn.Size = New System.Drawing.Size(82, 22)
        Me.btnToolbarLearn.Text = "Learn Selected"
        '
        'btnToolbarSort
        '
        Me.btnToolbarSort.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnToolbarSort.Image = CType(resources.GetObject("btnToolbarSort.Image"), System.Drawing.Image)
        Me.btnToolbarSort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnToolbarSort.Name = "btnToolbarSort"
        Me.btnToolbarSort.Size = New System.Drawing.Size(62, 22)
        Me.btnToolbarSort.Text = "Reset Sort"
        '
        'gridFunctions
        '
        Me.gridFunctions.AllowUserToAddRows = False
        Me.gridFunctions.AllowUserToResizeRows = False
        Me.gridFunctions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gridFunctions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridFunctions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTest, Me.colFunctionID, Me.colFunctionName, Me.colMinRepeats, Me.colHeaderLength, Me.colRepeaterLength, Me.colCarrier, Me.colObject})
        Me.gridFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridFunctions.Location = New System.Drawing.Point(0, 25)
        Me.gridFunctions.Name = "gridFunctions"
        Me.gridFunctions.RowHeadersVisible = False
        Me.gridFunctions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridFunctions.Size = New System.Drawing.Size(628, 392)
        Me.gridFunctions.TabIndex = 9
        '
        'dlgSaveIR
        '
        Me.dlgSaveIR.DefaultExt = "wellerio"
        Me.dlgSaveIR.Filter = "QuameDex IR Files|*.wellerio"
        '
        'cmnuIRFunction
        '
        Me.cmnuIRFunction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteIR, Me.mnuCopyCCF})
        Me.cmnuIRFunction.Name = "cmnuIRFunction"
        Me.cmnuIRFunction.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.cmnuIRFunction.Size = New System.Drawing.Size(162, 48)
        '
        'mnuDeleteIR
        '
        Me.mnuDeleteIR.Name = "mnuDeleteIR"
        Me.mnuDeleteIR.Size = New System.Drawing.Size(161, 22)
        Me.mnuDeleteIR.Text = "Delete"
        '
        'colTest
        '
        Me.colTest.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colTest.HeaderText = ""
        Me.colTest.Name = "colTest"
        Me.colTest.ReadOnly = True
        Me.colTest.Width = 60
        '
        'colFunctionID
        '
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.colFunctionID.DefaultCellStyle = DataGridViewCellStyle1
        Me.colFunctionID.FillWeight = 105.9645!
        Me.colFunctionID.HeaderText = "Function ID"
        Me.colFunctionID.Name = "colFunctionID"
        '
        'colFunctionName
        '
        Me.colFunctionName.FillWeight = 105.9645!
        Me.colFunctionName.HeaderText = "Function Name"
        Me.colFunctionName.Name = "colFunctionName"
        '
        'colMinRepeats
        '
        Me.colMinRepeats.FillWeight = 76.14214!
        Me.colMinRepeats.HeaderText = "Min Repeats"
        Me.colMinRepeats.Name = "colMinRepeats"
        '
        'colHeaderLength
        '
        Me.colHeaderLength.FillWeight = 105.9645!
        Me.colHeaderLength.HeaderText = "Header Length"
        Me.colHeaderLength.Name = "colHeaderLength"
        Me.colHeaderLength.ReadOnly = True
        '
        'colRepeaterLength
        '
        Me.colRepeaterLength.FillWeight = 105.9645!
        Me.colRepeaterLength.HeaderText = "Repeater Length"
        Me.colRepeaterLength.Name = "colRepeaterLength"
        Me.colRepeaterLength.ReadOnly = True
        '
        'colCarrier
        '
        Me.colCarrier.HeaderText = "Carrier Freq"
        Me.colCarrier.Name = "colCarrier"
        '
        'colObject
        '
        Me.colObject.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colObject.HeaderText = ""
        Me.colObject.Name = "colObject"
        Me.colObject.Visible = False
        Me.colObject.Width = 5
        '
        'mnuCopyCCF
        '
        Me.mnuCopyCCF.Name = "mnuCopyCCF"
        Me.mnuCopyCCF.Size = New System.Drawing.Size(161, 22)
        Me.mnuCopyCCF.Text = "Copy CCF Code"
        '
        'frmIRDevice
        '
        Me.ClientSize = New System.Drawing.Size(628, 417)
        Me.Controls.Add(Me.gridFunctions)
        Me.Controls.Add(Me.toolbarIR)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmIRDevice"
        Me.Text = "IR File"
        Me.toolbarIR.ResumeLayout(False)
        Me.toolbarIR.PerformLayout()
        CType(Me.gridFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmnuIRFunction.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents toolbarIR As System.Windows.Forms.ToolStrip
    Friend WithEvents btnToolbarAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents gridFunctions As System.Windows.Forms.DataGridView
    Friend WithEvents btnToolbarLearn As System.Windows.Forms.ToolStripButton
    Friend WithEvents dlgSaveIR As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnToolbarSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuIRFunction As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDeleteIR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnToolbarSort As System.Windows.Forms.ToolStripButton
    Friend WithEvents colTest As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents colFunctionID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colFunctionName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMinRepeats As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colHeaderLength As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colRepeaterLength As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colCarrier As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colObject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents mnuCopyCCF As System.Windows.Forms.ToolStripMenuItem
End Class
