Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImportCML = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportCrestron = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAsCrestron = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddFunctions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLearnSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRefreshUSB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolbarIR = New System.Windows.Forms.ToolStrip()
        Me.btnToolbarSave = New System.Windows.Forms.ToolStripButton()
        Me.btnToolbarAdd = New System.Windows.Forms.ToolStripButton()
        Me.btnToolbarLearn = New System.Windows.Forms.ToolStripButton()
        Me.btnToolbarDelete = New System.Windows.Forms.ToolStripButton()
        Me.btnToolbarSort = New System.Windows.Forms.ToolStripButton()
        Me.btnToolbarQuickTest = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cboPorts = New System.Windows.Forms.ToolStripComboBox()
        Me.btnRefreshComPorts = New System.Windows.Forms.ToolStripButton()
        Me.btnDisableTooltips = New System.Windows.Forms.ToolStripButton()
        Me.statusBarIR = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblComPort = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblComPortStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.gridFunctions = New System.Windows.Forms.DataGridView()
        Me.colTest = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.colFunctionID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMinRepeats = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHeaderLength = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRepeaterLength = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colCarrier = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnMoreDetails = New System.Windows.Forms.Button()
        Me.txtDeviceFamily = New System.Windows.Forms.TextBox()
        Me.lblDeviceFamily = New System.Windows.Forms.Label()
        Me.txtManufacturer = New System.Windows.Forms.TextBox()
        Me.lblManufacturer = New System.Windows.Forms.Label()
        Me.txtRemoteID = New System.Windows.Forms.TextBox()
        Me.lblRemoteID = New System.Windows.Forms.Label()
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.tabIR = New System.Windows.Forms.TabControl()
        Me.tabHexBasic = New System.Windows.Forms.TabPage()
        Me.txtHex = New System.Windows.Forms.TextBox()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.btnTestCCFBasic = New System.Windows.Forms.ToolStripButton()
        Me.btnCopyCCFBasic = New System.Windows.Forms.ToolStripButton()
        Me.btnPasteCCFBasic = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveToSelectedBasic = New System.Windows.Forms.ToolStripButton()
        Me.tabHex = New System.Windows.Forms.TabPage()
        Me.flowPanel = New System.Windows.Forms.FlowLayoutPanel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnTestCCF = New System.Windows.Forms.ToolStripButton()
        Me.btnCopyCCF = New System.Windows.Forms.ToolStripButton()
        Me.btnPasteCCF = New System.Windows.Forms.ToolStripButton()
        Me.btnSaveSelected = New System.Windows.Forms.ToolStripButton()
        Me.btnCleanup = New System.Windows.Forms.ToolStripButton()
        Me.tabWave = New System.Windows.Forms.TabPage()
        Me.chartWave = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.tabOnboardDB = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboManufacturer = New System.Windows.Forms.ComboBox()
        Me.lblDeviceType = New System.Windows.Forms.Label()
        Me.cboDeviceType = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboCodeSet = New System.Windows.Forms.ComboBox()
        Me.lblCommand = New System.Windows.Forms.Label()
        Me.cboCommand = New System.Windows.Forms.ComboBox()
        Me.lblDBCommand = New System.Windows.Forms.Label()
        Me.txtDBCommand = New System.Windows.Forms.TextBox()
        Me.btnDBCopyCommand = New System.Windows.Forms.Button()
        Me.btnDatabaseSend = New System.Windows.Forms.Button()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.tabDB = New System.Windows.Forms.TabPage()
        Me.btnDBBrowse = New System.Windows.Forms.Button()
        Me.lbDBManufacturer = New System.Windows.Forms.Label()
        Me.cboDBManufacturer = New System.Windows.Forms.ComboBox()
        Me.lblDBType = New System.Windows.Forms.Label()
        Me.cboDBType = New System.Windows.Forms.ComboBox()
        Me.lblDBModel = New System.Windows.Forms.Label()
        Me.cboDBModel = New System.Windows.Forms.ComboBox()
        Me.lblDBCommandName = New System.Windows.Forms.Label()
        Me.cboDBCommand = New System.Windows.Forms.ComboBox()
        Me.btnDBTest = New System.Windows.Forms.Button()
        Me.btnDBAddSingle = New System.Windows.Forms.Button()
        Me.btnDBAddAll = New System.Windows.Forms.Button()
        Me.tabImages = New System.Windows.Forms.ImageList(Me.components)
        Me.txtLog = New FastColoredTextBoxNS.FastColoredTextBox()
        Me.cmnuLog = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuClearLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoToEnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyCFLinkCommand = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnClearLog = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.cmnuIRFunction = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuDeleteIR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyRAW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopySTR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEnterCCF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAttemptClean = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmnuMultipleIRFunctions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuMultipleRepeat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMultipleDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCompare = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.dlgSaveIR = New System.Windows.Forms.SaveFileDialog()
        Me.dlgOpenIR = New System.Windows.Forms.OpenFileDialog()
        Me.dlgOpenCML = New System.Windows.Forms.OpenFileDialog()
        Me.dlgOpenDatabase = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1.SuspendLayout()
        Me.toolbarIR.SuspendLayout()
        Me.statusBarIR.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.gridFunctions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.tabIR.SuspendLayout()
        Me.tabHexBasic.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.tabHex.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.tabWave.SuspendLayout()
        CType(Me.chartWave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabOnboardDB.SuspendLayout()
        Me.tabDB.SuspendLayout()
        Me.cmnuLog.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.cmnuIRFunction.SuspendLayout()
        Me.cmnuMultipleIRFunctions.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.mnuOpenRecent, Me.mnuSave, Me.mnuSaveAs, Me.ToolStripSeparator1, Me.mnuImportCML, Me.mnuImportCrestron, Me.mnuSaveAsCrestron, Me.ToolStripSeparator2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuNew.Size = New System.Drawing.Size(195, 22)
        Me.mnuNew.Text = "&New"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Size = New System.Drawing.Size(195, 22)
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuOpenRecent
        '
        Me.mnuOpenRecent.Name = "mnuOpenRecent"
        Me.mnuOpenRecent.Size = New System.Drawing.Size(195, 22)
        Me.mnuOpenRecent.Text = "Open &Recent"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(195, 22)
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(195, 22)
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(192, 6)
        '
        'mnuImportCML
        '
        Me.mnuImportCML.Name = "mnuImportCML"
        Me.mnuImportCML.Size = New System.Drawing.Size(195, 22)
        Me.mnuImportCML.Text = "Import &CML..."
        '
        'mnuImportCrestron
        '
        Me.mnuImportCrestron.Name = "mnuImportCrestron"
        Me.mnuImportCrestron.Size = New System.Drawing.Size(195, 22)
        Me.mnuImportCrestron.Text = "&Import Crestron..."
        '
        'mnuSaveAsCrestron
        '
        Me.mnuSaveAsCrestron.Name = "mnuSaveAsCrestron"
        Me.mnuSaveAsCrestron.Size = New System.Drawing.Size(195, 22)
        Me.mnuSaveAsCrestron.Text = "Save As Crestron..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(192, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(195, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAddFunctions, Me.mnuLearnSelected, Me.mnuEditProperties, Me.mnuRefreshUSB})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuAddFunctions
        '
        Me.mnuAddFunctions.Name = "mnuAddFunctions"
        Me.mnuAddFunctions.Size = New System.Drawing.Size(180, 22)
        Me.mnuAddFunctions.Text = "&Add Functions..."
        '
        'mnuLearnSelected
        '
        Me.mnuLearnSelected.Name = "mnuLearnSelected"
        Me.mnuLearnSelected.Size = New System.Drawing.Size(180, 22)
        Me.mnuLearnSelected.Text = "&Learn Selected..."
        '
        'mnuEditProperties
        '
        Me.mnuEditProperties.Name = "mnuEditProperties"
        Me.mnuEditProperties.Size = New System.Drawing.Size(180, 22)
        Me.mnuEditProperties.Text = "Edit &Properties..."
        '
        'mnuRefreshUSB
        '
        Me.mnuRefreshUSB.Name = "mnuRefreshUSB"
        Me.mnuRefreshUSB.Size = New System.Drawing.Size(180, 22)
        Me.mnuRefreshUSB.Text = "&Refresh USB"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(180, 22)
        Me.mnuAbout.Text = "&About..."
        '
        'toolbarIR
        '
        Me.toolbarIR.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolbarIR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnToolbarSave, Me.btnToolbarAdd, Me.btnToolbarLearn, Me.btnToolbarDelete, Me.btnToolbarSort, Me.btnToolbarQuickTest, Me.ToolStripSeparator3, Me.ToolStripLabel1, Me.cboPorts, Me.btnRefreshComPorts, Me.btnDisableTooltips})
        Me.toolbarIR.Location = New System.Drawing.Point(0, 24)
        Me.toolbarIR.Name = "toolbarIR"
        Me.toolbarIR.Size = New System.Drawing.Size(1000, 25)
        Me.toolbarIR.TabIndex = 1
        Me.toolbarIR.Text = "toolbarIR"
        '
        'btnToolbarSave
        '
        Me.btnToolbarSave.Name = "btnToolbarSave"
        Me.btnToolbarSave.Size = New System.Drawing.Size(35, 22)
        Me.btnToolbarSave.Text = "Save"
        '
        'btnToolbarAdd
        '
        Me.btnToolbarAdd.Name = "btnToolbarAdd"
        Me.btnToolbarAdd.Size = New System.Drawing.Size(33, 22)
        Me.btnToolbarAdd.Text = "Add"
        '
        'btnToolbarLearn
        '
        Me.btnToolbarLearn.Enabled = False
        Me.btnToolbarLearn.Name = "btnToolbarLearn"
        Me.btnToolbarLearn.Size = New System.Drawing.Size(38, 22)
        Me.btnToolbarLearn.Text = "Learn"
        '
        'btnToolbarDelete
        '
        Me.btnToolbarDelete.Name = "btnToolbarDelete"
        Me.btnToolbarDelete.Size = New System.Drawing.Size(44, 22)
        Me.btnToolbarDelete.Text = "Delete"
        '
        'btnToolbarSort
        '
        Me.btnToolbarSort.Name = "btnToolbarSort"
        Me.btnToolbarSort.Size = New System.Drawing.Size(32, 22)
        Me.btnToolbarSort.Text = "Sort"
        '
        'btnToolbarQuickTest
        '
        Me.btnToolbarQuickTest.Enabled = False
        Me.btnToolbarQuickTest.Name = "btnToolbarQuickTest"
        Me.btnToolbarQuickTest.Size = New System.Drawing.Size(66, 22)
        Me.btnToolbarQuickTest.Text = "Quick Test"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(89, 22)
        Me.ToolStripLabel1.Text = "IR Learner Port:"
        '
        'cboPorts
        '
        Me.cboPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPorts.Items.AddRange(New Object() {"Choose..."})
        Me.cboPorts.Name = "cboPorts"
        Me.cboPorts.Size = New System.Drawing.Size(121, 25)
        '
        'btnRefreshComPorts
        '
        Me.btnRefreshComPorts.Name = "btnRefreshComPorts"
        Me.btnRefreshComPorts.Size = New System.Drawing.Size(50, 22)
        Me.btnRefreshComPorts.Text = "Refresh"
        '
        'btnDisableTooltips
        '
        Me.btnDisableTooltips.Name = "btnDisableTooltips"
        Me.btnDisableTooltips.Size = New System.Drawing.Size(98, 22)
        Me.btnDisableTooltips.Text = "Disable Tooltips"
        '
        'statusBarIR
        '
        Me.statusBarIR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.lblComPort, Me.lblComPortStatus})
        Me.statusBarIR.Location = New System.Drawing.Point(0, 678)
        Me.statusBarIR.Name = "statusBarIR"
        Me.statusBarIR.Size = New System.Drawing.Size(1000, 22)
        Me.statusBarIR.TabIndex = 3
        Me.statusBarIR.Text = "statusBarIR"
        '
        'lblStatus
        '
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(868, 17)
        Me.lblStatus.Spring = True
        Me.lblStatus.Text = "Ready"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblComPort
        '
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.Size = New System.Drawing.Size(0, 17)
        '
        'lblComPortStatus
        '
        Me.lblComPortStatus.ForeColor = System.Drawing.Color.Red
        Me.lblComPortStatus.Name = "lblComPortStatus"
        Me.lblComPortStatus.Size = New System.Drawing.Size(86, 17)
        Me.lblComPortStatus.Text = "Not Connected"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 49)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtLog)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.ToolStrip5)
        Me.SplitContainer1.Size = New System.Drawing.Size(1000, 629)
        Me.SplitContainer1.SplitterDistance = 430
        Me.SplitContainer1.TabIndex = 2
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.gridFunctions)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip4)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.tabIR)
        Me.SplitContainer2.Size = New System.Drawing.Size(1000, 430)
        Me.SplitContainer2.SplitterDistance = 480
        Me.SplitContainer2.TabIndex = 0
        '
        'gridFunctions
        '
        Me.gridFunctions.AllowUserToAddRows = False
        Me.gridFunctions.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gridFunctions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridFunctions.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colTest, Me.colFunctionID, Me.colMinRepeats, Me.colHeaderLength, Me.colRepeaterLength, Me.colCarrier, Me.colObject})
        Me.gridFunctions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gridFunctions.Location = New System.Drawing.Point(0, 85)
        Me.gridFunctions.Name = "gridFunctions"
        Me.gridFunctions.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridFunctions.Size = New System.Drawing.Size(480, 345)
        Me.gridFunctions.TabIndex = 2
        '
        'colTest
        '
        Me.colTest.FillWeight = 60.0!
        Me.colTest.HeaderText = "Test"
        Me.colTest.Name = "colTest"
        '
        'colFunctionID
        '
        Me.colFunctionID.FillWeight = 130.0!
        Me.colFunctionID.HeaderText = "Function ID"
        Me.colFunctionID.MaxInputLength = 10
        Me.colFunctionID.Name = "colFunctionID"
        '
        'colMinRepeats
        '
        Me.colMinRepeats.HeaderText = "Min Repeats"
        Me.colMinRepeats.Name = "colMinRepeats"
        '
        'colHeaderLength
        '
        Me.colHeaderLength.HeaderText = "Header Length"
        Me.colHeaderLength.Name = "colHeaderLength"
        Me.colHeaderLength.ReadOnly = True
        '
        'colRepeaterLength
        '
        Me.colRepeaterLength.HeaderText = "Repeater Length"
        Me.colRepeaterLength.Name = "colRepeaterLength"
        Me.colRepeaterLength.ReadOnly = True
        '
        'colCarrier
        '
        Me.colCarrier.HeaderText = "Carrier"
        Me.colCarrier.Name = "colCarrier"
        Me.colCarrier.ReadOnly = True
        '
        'colObject
        '
        Me.colObject.HeaderText = "Object"
        Me.colObject.Name = "colObject"
        Me.colObject.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnMoreDetails)
        Me.Panel1.Controls.Add(Me.txtDeviceFamily)
        Me.Panel1.Controls.Add(Me.lblDeviceFamily)
        Me.Panel1.Controls.Add(Me.txtManufacturer)
        Me.Panel1.Controls.Add(Me.lblManufacturer)
        Me.Panel1.Controls.Add(Me.txtRemoteID)
        Me.Panel1.Controls.Add(Me.lblRemoteID)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(480, 60)
        Me.Panel1.TabIndex = 1
        '
        'btnMoreDetails
        '
        Me.btnMoreDetails.Location = New System.Drawing.Point(320, 31)
        Me.btnMoreDetails.Name = "btnMoreDetails"
        Me.btnMoreDetails.Size = New System.Drawing.Size(150, 23)
        Me.btnMoreDetails.TabIndex = 6
        Me.btnMoreDetails.Text = "More Details..."
        Me.btnMoreDetails.UseVisualStyleBackColor = True
        '
        'txtDeviceFamily
        '
        Me.txtDeviceFamily.Location = New System.Drawing.Point(90, 33)
        Me.txtDeviceFamily.Name = "txtDeviceFamily"
        Me.txtDeviceFamily.ReadOnly = True
        Me.txtDeviceFamily.Size = New System.Drawing.Size(130, 20)
        Me.txtDeviceFamily.TabIndex = 5
        '
        'lblDeviceFamily
        '
        Me.lblDeviceFamily.AutoSize = True
        Me.lblDeviceFamily.Location = New System.Drawing.Point(6, 36)
        Me.lblDeviceFamily.Name = "lblDeviceFamily"
        Me.lblDeviceFamily.Size = New System.Drawing.Size(76, 13)
        Me.lblDeviceFamily.TabIndex = 4
        Me.lblDeviceFamily.Text = "Device Family:"
        '
        'txtManufacturer
        '
        Me.txtManufacturer.Location = New System.Drawing.Point(320, 7)
        Me.txtManufacturer.Name = "txtManufacturer"
        Me.txtManufacturer.ReadOnly = True
        Me.txtManufacturer.Size = New System.Drawing.Size(150, 20)
        Me.txtManufacturer.TabIndex = 3
        '
        'lblManufacturer
        '
        Me.lblManufacturer.AutoSize = True
        Me.lblManufacturer.Location = New System.Drawing.Point(236, 10)
        Me.lblManufacturer.Name = "lblManufacturer"
        Me.lblManufacturer.Size = New System.Drawing.Size(73, 13)
        Me.lblManufacturer.TabIndex = 2
        Me.lblManufacturer.Text = "Manufacturer:"
        '
        'txtRemoteID
        '
        Me.txtRemoteID.Location = New System.Drawing.Point(90, 7)
        Me.txtRemoteID.Name = "txtRemoteID"
        Me.txtRemoteID.ReadOnly = True
        Me.txtRemoteID.Size = New System.Drawing.Size(130, 20)
        Me.txtRemoteID.TabIndex = 1
        '
        'lblRemoteID
        '
        Me.lblRemoteID.AutoSize = True
        Me.lblRemoteID.Location = New System.Drawing.Point(6, 10)
        Me.lblRemoteID.Name = "lblRemoteID"
        Me.lblRemoteID.Size = New System.Drawing.Size(58, 13)
        Me.lblRemoteID.TabIndex = 0
        Me.lblRemoteID.Text = "Device ID:"
        '
        'ToolStrip4
        '
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(480, 25)
        Me.ToolStrip4.TabIndex = 0
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(68, 22)
        Me.ToolStripLabel2.Text = "IR Functions"
        '
        'tabIR
        '
        Me.tabIR.Controls.Add(Me.tabHexBasic)
        Me.tabIR.Controls.Add(Me.tabHex)
        Me.tabIR.Controls.Add(Me.tabWave)
        Me.tabIR.Controls.Add(Me.tabOnboardDB)
        Me.tabIR.Controls.Add(Me.tabDB)
        Me.tabIR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabIR.ImageList = Me.tabImages
        Me.tabIR.Location = New System.Drawing.Point(0, 0)
        Me.tabIR.Name = "tabIR"
        Me.tabIR.Size = New System.Drawing.Size(516, 430)
        Me.tabIR.TabIndex = 0
        '
        'tabHexBasic
        '
        Me.tabHexBasic.Controls.Add(Me.txtHex)
        Me.tabHexBasic.Controls.Add(Me.ToolStrip3)
        Me.tabHexBasic.Location = New System.Drawing.Point(4, 22)
        Me.tabHexBasic.Name = "tabHexBasic"
        Me.tabHexBasic.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHexBasic.Size = New System.Drawing.Size(508, 404)
        Me.tabHexBasic.TabIndex = 0
        Me.tabHexBasic.Text = "Hex"
        Me.tabHexBasic.UseVisualStyleBackColor = True
        '
        'txtHex
        '
        Me.txtHex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtHex.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHex.Location = New System.Drawing.Point(3, 28)
        Me.txtHex.Multiline = True
        Me.txtHex.Name = "txtHex"
        Me.txtHex.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHex.Size = New System.Drawing.Size(502, 373)
        Me.txtHex.TabIndex = 1
        '
        'ToolStrip3
        '
        Me.ToolStrip3.Enabled = False
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnTestCCFBasic, Me.btnCopyCCFBasic, Me.btnPasteCCFBasic, Me.btnSaveToSelectedBasic})
        Me.ToolStrip3.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(502, 25)
        Me.ToolStrip3.TabIndex = 0
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'btnTestCCFBasic
        '
        Me.btnTestCCFBasic.Enabled = False
        Me.btnTestCCFBasic.Name = "btnTestCCFBasic"
        Me.btnTestCCFBasic.Size = New System.Drawing.Size(33, 22)
        Me.btnTestCCFBasic.Text = "Test"
        '
        'btnCopyCCFBasic
        '
        Me.btnCopyCCFBasic.Name = "btnCopyCCFBasic"
        Me.btnCopyCCFBasic.Size = New System.Drawing.Size(39, 22)
        Me.btnCopyCCFBasic.Text = "Copy"
        '
        'btnPasteCCFBasic
        '
        Me.btnPasteCCFBasic.Name = "btnPasteCCFBasic"
        Me.btnPasteCCFBasic.Size = New System.Drawing.Size(39, 22)
        Me.btnPasteCCFBasic.Text = "Paste"
        '
        'btnSaveToSelectedBasic
        '
        Me.btnSaveToSelectedBasic.Name = "btnSaveToSelectedBasic"
        Me.btnSaveToSelectedBasic.Size = New System.Drawing.Size(100, 22)
        Me.btnSaveToSelectedBasic.Text = "Save To Selected"
        '
        'tabHex
        '
        Me.tabHex.Controls.Add(Me.flowPanel)
        Me.tabHex.Controls.Add(Me.ToolStrip1)
        Me.tabHex.Location = New System.Drawing.Point(4, 22)
        Me.tabHex.Name = "tabHex"
        Me.tabHex.Padding = New System.Windows.Forms.Padding(3)
        Me.tabHex.Size = New System.Drawing.Size(508, 404)
        Me.tabHex.TabIndex = 1
        Me.tabHex.Text = "Advanced Hex"
        Me.tabHex.UseVisualStyleBackColor = True
        '
        'flowPanel
        '
        Me.flowPanel.AutoScroll = True
        Me.flowPanel.BackColor = System.Drawing.SystemColors.ControlDark
        Me.flowPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flowPanel.Location = New System.Drawing.Point(3, 28)
        Me.flowPanel.Name = "flowPanel"
        Me.flowPanel.Size = New System.Drawing.Size(502, 373)
        Me.flowPanel.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Enabled = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnTestCCF, Me.btnCopyCCF, Me.btnPasteCCF, Me.btnSaveSelected, Me.btnCleanup})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(502, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnTestCCF
        '
        Me.btnTestCCF.Enabled = False
        Me.btnTestCCF.Name = "btnTestCCF"
        Me.btnTestCCF.Size = New System.Drawing.Size(33, 22)
        Me.btnTestCCF.Text = "Test"
        '
        'btnCopyCCF
        '
        Me.btnCopyCCF.Name = "btnCopyCCF"
        Me.btnCopyCCF.Size = New System.Drawing.Size(39, 22)
        Me.btnCopyCCF.Text = "Copy"
        '
        'btnPasteCCF
        '
        Me.btnPasteCCF.Name = "btnPasteCCF"
        Me.btnPasteCCF.Size = New System.Drawing.Size(39, 22)
        Me.btnPasteCCF.Text = "Paste"
        '
        'btnSaveSelected
        '
        Me.btnSaveSelected.Name = "btnSaveSelected"
        Me.btnSaveSelected.Size = New System.Drawing.Size(100, 22)
        Me.btnSaveSelected.Text = "Save To Selected"
        '
        'btnCleanup
        '
        Me.btnCleanup.Name = "btnCleanup"
        Me.btnCleanup.Size = New System.Drawing.Size(57, 22)
        Me.btnCleanup.Text = "Clean Up"
        '
        'tabWave
        '
        Me.tabWave.Controls.Add(Me.chartWave)
        Me.tabWave.Location = New System.Drawing.Point(4, 22)
        Me.tabWave.Name = "tabWave"
        Me.tabWave.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWave.Size = New System.Drawing.Size(508, 404)
        Me.tabWave.TabIndex = 2
        Me.tabWave.Text = "Waveform"
        Me.tabWave.UseVisualStyleBackColor = True
        '
        'chartWave
        '
        ChartArea1.Name = "ChartArea1"
        Me.chartWave.ChartAreas.Add(ChartArea1)
        Me.chartWave.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chartWave.Location = New System.Drawing.Point(3, 3)
        Me.chartWave.Name = "chartWave"
        Me.chartWave.Size = New System.Drawing.Size(502, 398)
        Me.chartWave.TabIndex = 0
        '
        'tabOnboardDB
        '
        Me.tabOnboardDB.Controls.Add(Me.LinkLabel1)
        Me.tabOnboardDB.Controls.Add(Me.btnDatabaseSend)
        Me.tabOnboardDB.Controls.Add(Me.btnDBCopyCommand)
        Me.tabOnboardDB.Controls.Add(Me.txtDBCommand)
        Me.tabOnboardDB.Controls.Add(Me.lblDBCommand)
        Me.tabOnboardDB.Controls.Add(Me.cboCommand)
        Me.tabOnboardDB.Controls.Add(Me.lblCommand)
        Me.tabOnboardDB.Controls.Add(Me.cboCodeSet)
        Me.tabOnboardDB.Controls.Add(Me.Label1)
        Me.tabOnboardDB.Controls.Add(Me.cboDeviceType)
        Me.tabOnboardDB.Controls.Add(Me.lblDeviceType)
        Me.tabOnboardDB.Controls.Add(Me.cboManufacturer)
        Me.tabOnboardDB.Controls.Add(Me.Label2)
        Me.tabOnboardDB.Location = New System.Drawing.Point(4, 22)
        Me.tabOnboardDB.Name = "tabOnboardDB"
        Me.tabOnboardDB.Padding = New System.Windows.Forms.Padding(3)
        Me.tabOnboardDB.Size = New System.Drawing.Size(508, 404)
        Me.tabOnboardDB.TabIndex = 3
        Me.tabOnboardDB.Text = "Onboard Database"
        Me.tabOnboardDB.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Manufacturer:"
        '
        'cboManufacturer
        '
        Me.cboManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboManufacturer.FormattingEnabled = True
        Me.cboManufacturer.Location = New System.Drawing.Point(100, 9)
        Me.cboManufacturer.Name = "cboManufacturer"
        Me.cboManufacturer.Size = New System.Drawing.Size(250, 21)
        Me.cboManufacturer.TabIndex = 1
        '
        'lblDeviceType
        '
        Me.lblDeviceType.AutoSize = True
        Me.lblDeviceType.Location = New System.Drawing.Point(6, 39)
        Me.lblDeviceType.Name = "lblDeviceType"
        Me.lblDeviceType.Size = New System.Drawing.Size(71, 13)
        Me.lblDeviceType.TabIndex = 2
        Me.lblDeviceType.Text = "Device Type:"
        '
        'cboDeviceType
        '
        Me.cboDeviceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeviceType.FormattingEnabled = True
        Me.cboDeviceType.Location = New System.Drawing.Point(100, 36)
        Me.cboDeviceType.Name = "cboDeviceType"
        Me.cboDeviceType.Size = New System.Drawing.Size(250, 21)
        Me.cboDeviceType.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 66)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Code Set:"
        '
        'cboCodeSet
        '
        Me.cboCodeSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCodeSet.FormattingEnabled = True
        Me.cboCodeSet.Location = New System.Drawing.Point(100, 63)
        Me.cboCodeSet.Name = "cboCodeSet"
        Me.cboCodeSet.Size = New System.Drawing.Size(250, 21)
        Me.cboCodeSet.TabIndex = 5
        '
        'lblCommand
        '
        Me.lblCommand.AutoSize = True
        Me.lblCommand.Location = New System.Drawing.Point(6, 93)
        Me.lblCommand.Name = "lblCommand"
        Me.lblCommand.Size = New System.Drawing.Size(57, 13)
        Me.lblCommand.TabIndex = 6
        Me.lblCommand.Text = "Command:"
        '
        'cboCommand
        '
        Me.cboCommand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommand.FormattingEnabled = True
        Me.cboCommand.Location = New System.Drawing.Point(100, 90)
        Me.cboCommand.Name = "cboCommand"
        Me.cboCommand.Size = New System.Drawing.Size(250, 21)
        Me.cboCommand.TabIndex = 7
        '
        'lblDBCommand
        '
        Me.lblDBCommand.AutoSize = True
        Me.lblDBCommand.Location = New System.Drawing.Point(6, 120)
        Me.lblDBCommand.Name = "lblDBCommand"
        Me.lblDBCommand.Size = New System.Drawing.Size(88, 13)
        Me.lblDBCommand.TabIndex = 8
        Me.lblDBCommand.Text = "CFLink Data:"
        '
        'txtDBCommand
        '
        Me.txtDBCommand.Location = New System.Drawing.Point(100, 117)
        Me.txtDBCommand.Name = "txtDBCommand"
        Me.txtDBCommand.ReadOnly = True
        Me.txtDBCommand.Size = New System.Drawing.Size(250, 20)
        Me.txtDBCommand.TabIndex = 9
        '
        'btnDBCopyCommand
        '
        Me.btnDBCopyCommand.Location = New System.Drawing.Point(356, 115)
        Me.btnDBCopyCommand.Name = "btnDBCopyCommand"
        Me.btnDBCopyCommand.Size = New System.Drawing.Size(75, 23)
        Me.btnDBCopyCommand.TabIndex = 10
        Me.btnDBCopyCommand.Text = "Copy"
        Me.btnDBCopyCommand.UseVisualStyleBackColor = True
        '
        'btnDatabaseSend
        '
        Me.btnDatabaseSend.Enabled = False
        Me.btnDatabaseSend.Location = New System.Drawing.Point(100, 146)
        Me.btnDatabaseSend.Name = "btnDatabaseSend"
        Me.btnDatabaseSend.Size = New System.Drawing.Size(75, 23)
        Me.btnDatabaseSend.TabIndex = 11
        Me.btnDatabaseSend.Text = "Send"
        Me.btnDatabaseSend.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(6, 184)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(136, 13)
        Me.LinkLabel1.TabIndex = 12
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "UEI setup code list (online)"
        '
        'tabDB
        '
        Me.tabDB.Controls.Add(Me.btnDBAddAll)
        Me.tabDB.Controls.Add(Me.btnDBAddSingle)
        Me.tabDB.Controls.Add(Me.btnDBTest)
        Me.tabDB.Controls.Add(Me.cboDBCommand)
        Me.tabDB.Controls.Add(Me.lblDBCommandName)
        Me.tabDB.Controls.Add(Me.cboDBModel)
        Me.tabDB.Controls.Add(Me.lblDBModel)
        Me.tabDB.Controls.Add(Me.cboDBType)
        Me.tabDB.Controls.Add(Me.lblDBType)
        Me.tabDB.Controls.Add(Me.cboDBManufacturer)
        Me.tabDB.Controls.Add(Me.lbDBManufacturer)
        Me.tabDB.Controls.Add(Me.btnDBBrowse)
        Me.tabDB.Location = New System.Drawing.Point(4, 22)
        Me.tabDB.Name = "tabDB"
        Me.tabDB.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDB.Size = New System.Drawing.Size(508, 404)
        Me.tabDB.TabIndex = 4
        Me.tabDB.Text = "Database"
        Me.tabDB.UseVisualStyleBackColor = True
        '
        'btnDBBrowse
        '
        Me.btnDBBrowse.Location = New System.Drawing.Point(100, 6)
        Me.btnDBBrowse.Name = "btnDBBrowse"
        Me.btnDBBrowse.Size = New System.Drawing.Size(250, 23)
        Me.btnDBBrowse.TabIndex = 0
        Me.btnDBBrowse.Text = "Open Database (*.cml)..."
        Me.btnDBBrowse.UseVisualStyleBackColor = True
        '
        'lbDBManufacturer
        '
        Me.lbDBManufacturer.AutoSize = True
        Me.lbDBManufacturer.Location = New System.Drawing.Point(6, 41)
        Me.lbDBManufacturer.Name = "lbDBManufacturer"
        Me.lbDBManufacturer.Size = New System.Drawing.Size(73, 13)
        Me.lbDBManufacturer.TabIndex = 1
        Me.lbDBManufacturer.Text = "Manufacturer:"
        '
        'cboDBManufacturer
        '
        Me.cboDBManufacturer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDBManufacturer.FormattingEnabled = True
        Me.cboDBManufacturer.Location = New System.Drawing.Point(100, 38)
        Me.cboDBManufacturer.Name = "cboDBManufacturer"
        Me.cboDBManufacturer.Size = New System.Drawing.Size(250, 21)
        Me.cboDBManufacturer.TabIndex = 2
        '
        'lblDBType
        '
        Me.lblDBType.AutoSize = True
        Me.lblDBType.Location = New System.Drawing.Point(6, 68)
        Me.lblDBType.Name = "lblDBType"
        Me.lblDBType.Size = New System.Drawing.Size(34, 13)
        Me.lblDBType.TabIndex = 3
        Me.lblDBType.Text = "Type:"
        '
        'cboDBType
        '
        Me.cboDBType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDBType.FormattingEnabled = True
        Me.cboDBType.Location = New System.Drawing.Point(100, 65)
        Me.cboDBType.Name = "cboDBType"
        Me.cboDBType.Size = New System.Drawing.Size(250, 21)
        Me.cboDBType.TabIndex = 4
        '
        'lblDBModel
        '
        Me.lblDBModel.AutoSize = True
        Me.lblDBModel.Location = New System.Drawing.Point(6, 95)
        Me.lblDBModel.Name = "lblDBModel"
        Me.lblDBModel.Size = New System.Drawing.Size(39, 13)
        Me.lblDBModel.TabIndex = 5
        Me.lblDBModel.Text = "Model:"
        '
        'cboDBModel
        '
        Me.cboDBModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDBModel.FormattingEnabled = True
        Me.cboDBModel.Location = New System.Drawing.Point(100, 92)
        Me.cboDBModel.Name = "cboDBModel"
        Me.cboDBModel.Size = New System.Drawing.Size(250, 21)
        Me.cboDBModel.TabIndex = 6
        '
        'lblDBCommandName
        '
        Me.lblDBCommandName.AutoSize = True
        Me.lblDBCommandName.Location = New System.Drawing.Point(6, 122)
        Me.lblDBCommandName.Name = "lblDBCommandName"
        Me.lblDBCommandName.Size = New System.Drawing.Size(57, 13)
        Me.lblDBCommandName.TabIndex = 7
        Me.lblDBCommandName.Text = "Command:"
        '
        'cboDBCommand
        '
        Me.cboDBCommand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDBCommand.FormattingEnabled = True
        Me.cboDBCommand.Location = New System.Drawing.Point(100, 119)
        Me.cboDBCommand.Name = "cboDBCommand"
        Me.cboDBCommand.Size = New System.Drawing.Size(250, 21)
        Me.cboDBCommand.TabIndex = 8
        '
        'btnDBTest
        '
        Me.btnDBTest.Enabled = False
        Me.btnDBTest.Location = New System.Drawing.Point(100, 146)
        Me.btnDBTest.Name = "btnDBTest"
        Me.btnDBTest.Size = New System.Drawing.Size(75, 23)
        Me.btnDBTest.TabIndex = 9
        Me.btnDBTest.Text = "Test"
        Me.btnDBTest.UseVisualStyleBackColor = True
        '
        'btnDBAddSingle
        '
        Me.btnDBAddSingle.Enabled = False
        Me.btnDBAddSingle.Location = New System.Drawing.Point(181, 146)
        Me.btnDBAddSingle.Name = "btnDBAddSingle"
        Me.btnDBAddSingle.Size = New System.Drawing.Size(75, 23)
        Me.btnDBAddSingle.TabIndex = 10
        Me.btnDBAddSingle.Text = "Add Single"
        Me.btnDBAddSingle.UseVisualStyleBackColor = True
        '
        'btnDBAddAll
        '
        Me.btnDBAddAll.Enabled = False
        Me.btnDBAddAll.Location = New System.Drawing.Point(262, 146)
        Me.btnDBAddAll.Name = "btnDBAddAll"
        Me.btnDBAddAll.Size = New System.Drawing.Size(75, 23)
        Me.btnDBAddAll.TabIndex = 11
        Me.btnDBAddAll.Text = "Add All"
        Me.btnDBAddAll.UseVisualStyleBackColor = True
        '
        'tabImages
        '
        Me.tabImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        '
        'txtLog
        '
        Me.txtLog.ContextMenuStrip = Me.cmnuLog
        Me.txtLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLog.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLog.Location = New System.Drawing.Point(0, 50)
        Me.txtLog.Name = "txtLog"
        Me.txtLog.Size = New System.Drawing.Size(1000, 145)
        Me.txtLog.TabIndex = 2
        '
        'cmnuLog
        '
        Me.cmnuLog.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuClearLog, Me.mnuGoToEnd, Me.mnuCopyCFLinkCommand})
        Me.cmnuLog.Name = "cmnuLog"
        Me.cmnuLog.Size = New System.Drawing.Size(188, 70)
        '
        'mnuClearLog
        '
        Me.mnuClearLog.Name = "mnuClearLog"
        Me.mnuClearLog.Size = New System.Drawing.Size(187, 22)
        Me.mnuClearLog.Text = "Clear"
        '
        'mnuGoToEnd
        '
        Me.mnuGoToEnd.Name = "mnuGoToEnd"
        Me.mnuGoToEnd.Size = New System.Drawing.Size(187, 22)
        Me.mnuGoToEnd.Text = "Go To End"
        '
        'mnuCopyCFLinkCommand
        '
        Me.mnuCopyCFLinkCommand.Name = "mnuCopyCFLinkCommand"
        Me.mnuCopyCFLinkCommand.Size = New System.Drawing.Size(187, 22)
        Me.mnuCopyCFLinkCommand.Text = "Copy CFLink Command"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClearLog})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(1000, 25)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnClearLog
        '
        Me.btnClearLog.Name = "btnClearLog"
        Me.btnClearLog.Size = New System.Drawing.Size(59, 22)
        Me.btnClearLog.Text = "Clear Log"
        '
        'ToolStrip5
        '
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel3})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(1000, 25)
        Me.ToolStrip5.TabIndex = 0
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(26, 22)
        Me.ToolStripLabel3.Text = "Log"
        '
        'cmnuIRFunction
        '
        Me.cmnuIRFunction.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDeleteIR, Me.mnuCopyRAW, Me.mnuCopySTR, Me.mnuEnterCCF, Me.mnuAttemptClean})
        Me.cmnuIRFunction.Name = "cmnuIRFunction"
        Me.cmnuIRFunction.Size = New System.Drawing.Size(148, 114)
        '
        'mnuDeleteIR
        '
        Me.mnuDeleteIR.Name = "mnuDeleteIR"
        Me.mnuDeleteIR.Size = New System.Drawing.Size(147, 22)
        Me.mnuDeleteIR.Text = "Delete"
        '
        'mnuCopyRAW
        '
        Me.mnuCopyRAW.Name = "mnuCopyRAW"
        Me.mnuCopyRAW.Size = New System.Drawing.Size(147, 22)
        Me.mnuCopyRAW.Text = "Copy RAW"
        '
        'mnuCopySTR
        '
        Me.mnuCopySTR.Name = "mnuCopySTR"
        Me.mnuCopySTR.Size = New System.Drawing.Size(147, 22)
        Me.mnuCopySTR.Text = "Copy STR"
        '
        'mnuEnterCCF
        '
        Me.mnuEnterCCF.Name = "mnuEnterCCF"
        Me.mnuEnterCCF.Size = New System.Drawing.Size(147, 22)
        Me.mnuEnterCCF.Text = "Enter CCF"
        '
        'mnuAttemptClean
        '
        Me.mnuAttemptClean.Name = "mnuAttemptClean"
        Me.mnuAttemptClean.Size = New System.Drawing.Size(147, 22)
        Me.mnuAttemptClean.Text = "Attempt Clean"
        '
        'cmnuMultipleIRFunctions
        '
        Me.cmnuMultipleIRFunctions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMultipleRepeat, Me.mnuMultipleDelete, Me.mnuCompare})
        Me.cmnuMultipleIRFunctions.Name = "cmnuMultipleIRFunctions"
        Me.cmnuMultipleIRFunctions.Size = New System.Drawing.Size(153, 70)
        '
        'mnuMultipleRepeat
        '
        Me.mnuMultipleRepeat.Name = "mnuMultipleRepeat"
        Me.mnuMultipleRepeat.Size = New System.Drawing.Size(152, 22)
        Me.mnuMultipleRepeat.Text = "Repeat Count..."
        '
        'mnuMultipleDelete
        '
        Me.mnuMultipleDelete.Name = "mnuMultipleDelete"
        Me.mnuMultipleDelete.Size = New System.Drawing.Size(152, 22)
        Me.mnuMultipleDelete.Text = "Delete"
        '
        'mnuCompare
        '
        Me.mnuCompare.Name = "mnuCompare"
        Me.mnuCompare.Size = New System.Drawing.Size(152, 22)
        Me.mnuCompare.Text = "Compare"
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'dlgSaveIR
        '
        Me.dlgSaveIR.DefaultExt = "wellerio"
        Me.dlgSaveIR.Filter = "IR Files (*.wellerio)|*.wellerio"
        '
        'dlgOpenIR
        '
        Me.dlgOpenIR.Filter = "IR Files (*.wellerio)|*.wellerio"
        '
        'dlgOpenCML
        '
        Me.dlgOpenCML.Filter = "CML Database (*.cml)|*.cml"
        '
        'dlgOpenDatabase
        '
        Me.dlgOpenDatabase.Filter = "CML Database (*.cml)|*.cml"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.toolbarIR)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.statusBarIR)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmMain"
        Me.Text = "CF IR Learner"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.toolbarIR.ResumeLayout(False)
        Me.toolbarIR.PerformLayout()
        Me.statusBarIR.ResumeLayout(False)
        Me.statusBarIR.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.gridFunctions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.tabIR.ResumeLayout(False)
        Me.tabHexBasic.ResumeLayout(False)
        Me.tabHexBasic.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.tabHex.ResumeLayout(False)
        Me.tabHex.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tabWave.ResumeLayout(False)
        CType(Me.chartWave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabOnboardDB.ResumeLayout(False)
        Me.tabOnboardDB.PerformLayout()
        Me.tabDB.ResumeLayout(False)
        Me.tabDB.PerformLayout()
        Me.cmnuLog.ResumeLayout(False)
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.cmnuIRFunction.ResumeLayout(False)
        Me.cmnuMultipleIRFunctions.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddFunctions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents statusBarIR As System.Windows.Forms.StatusStrip
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblComPort As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblComPortStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents toolbarIR As System.Windows.Forms.ToolStrip
    Friend WithEvents btnToolbarSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmnuIRFunction As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDeleteIR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyRAW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgSaveIR As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents gridFunctions As System.Windows.Forms.DataGridView
    Friend WithEvents mnuEnterCCF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnToolbarQuickTest As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboPorts As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents mnuAttemptClean As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents mnuLearnSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopySTR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRefreshComPorts As System.Windows.Forms.ToolStripButton
    Friend WithEvents dlgOpenIR As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportCML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dlgOpenCML As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnClearLog As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents txtRemoteID As System.Windows.Forms.TextBox
    Friend WithEvents lblRemoteID As System.Windows.Forms.Label
    Friend WithEvents txtManufacturer As System.Windows.Forms.TextBox
    Friend WithEvents lblManufacturer As System.Windows.Forms.Label
    Friend WithEvents txtDeviceFamily As System.Windows.Forms.TextBox
    Friend WithEvents lblDeviceFamily As System.Windows.Forms.Label
    Friend WithEvents btnMoreDetails As System.Windows.Forms.Button
    Friend WithEvents mnuOpenRecent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRefreshUSB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabIR As System.Windows.Forms.TabControl
    Friend WithEvents tabDB As System.Windows.Forms.TabPage
    Friend WithEvents tabOnboardDB As System.Windows.Forms.TabPage
    Friend WithEvents tabHexBasic As System.Windows.Forms.TabPage
    Friend WithEvents ToolStrip3 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnTestCCFBasic As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopyCCFBasic As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPasteCCFBasic As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSaveToSelectedBasic As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents tabHex As System.Windows.Forms.TabPage
    Friend WithEvents flowPanel As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnTestCCF As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPasteCCF As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCompare As System.Windows.Forms.ToolStripMenuItem
End Class
