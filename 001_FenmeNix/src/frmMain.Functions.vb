' Runs the main editor form's startup and shutdown and keeps its function grid in step with the
' open IR file. Load restores window settings, registers a file association, reads autocomplete
' terms, opens files named on the command line, styles the grid and waveform chart, hooks the
' learner and database events, and starts a background thread. Each grid row mirrors one entry of
' IRFile.IRFunctions, and column 6 holds the IRFunction object itself, so learning, deleting and
' cell edits act on the same instance. The learn, add, delete and edit paths set IRFile.Saved to
' False. Closing or opening a recent file asks before unsaved changes are discarded.
Imports IxdeNex
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The handlers are registered first so that any failure later in the load reaches them.
        AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf MYExceptionHandler
        AddHandler Application.ThreadException, AddressOf MYThreadHandler
        ' Clearing the flag after Upgrade makes the upgrade run only once for a settings store,
        ' not on every start.
        If My.Settings.SettingsUpdateRequired = True Then
            My.Settings.Upgrade()
            My.Settings.SettingsUpdateRequired = False
        End If

        ' This runs before UpdateCommPorts further down, so a port found here is already in the
        ' settings when the port list picks its selection.
        GetComPort()
        Try
            ' The ProgID value names a second key whose open command passes the file as "%l". The
            ' command-line loop below then opens that file. Writing under ClassesRoot can fail
            ' without rights, so failures are only logged and loading carries on.
            My.Computer.Registry.ClassesRoot.CreateSubKey(".wellerio").SetValue("", My.Application.Info.ProductName, Microsoft.Win32.RegistryValueKind.String)
            My.Computer.Registry.ClassesRoot.CreateSubKey(My.Application.Info.ProductName.ToLower & "\shell\open\command").SetValue("", Application.ExecutablePath & " ""%l"" ", Microsoft.Win32.RegistryValueKind.String)
        Catch ex As Exception
            WriteToLog("Error associating .wellerio files with " & My.Application.Info.ProductName & ".", True)
            WriteToLog(ex.ToString(), True)
        End Try

        Me.WindowState = My.Settings.WinState
        ' Comparing these structures with Nothing compares them with their default value, so a
        ' stored position of exactly (0,0) or a size of 0×0 is treated as unset.
        If My.Settings.WinPos <> Nothing Then Me.Location = My.Settings.WinPos
        If My.Settings.WinSize <> Nothing Then Me.Size = My.Settings.WinSize
        btnDisableTooltips.Checked = My.Settings.DisableTooltips
        ' A collection is created here so that UpdateRecentList and later additions never meet
        ' Nothing.
        If My.Settings.RecentFiles Is Nothing Then My.Settings.RecentFiles = New Specialized.StringCollection()
        UpdateRecentList()
        lblComPort.Text = ""


        'autocomplete file loading
        Dim line As String
        ' Each line is split on commas, and its first two fields are paired with each later field.
        ' For example, "a,b,c,d" gives AddAutoCompleteMatch(a,b,c) and
        ' AddAutoCompleteMatch(a,b,d). Lines with fewer than three fields are ignored.
        If System.IO.File.Exists(m_AutoCompleteFile) Then
            Dim sr As StreamReader
            sr = System.IO.File.OpenText(m_AutoCompleteFile)
            line = sr.ReadLine()
            Dim terms As String()
            While (Not line Is Nothing)
                terms = line.Split(New Char() {","c})
                If terms.Length >= 3 Then
                    For i As Int32 = 2 To terms.Length - 1
                        AddAutoCompleteMatch(terms(0), terms(1), terms(i))
                    Next
                End If

                line = sr.ReadLine()
            End While
            sr.Close()
        End If


        ' Arguments that start with "-url" are skipped. An argument that fails to open only shows
        ' a message and is logged, so the remaining arguments are still tried.
        For Each s As String In My.Application.CommandLineArgs
            Try
                If s.StartsWith("-url") Then
                    Continue For
                End If
                OpenFile(s)
            Catch ex As Exception
                MsgBox("The file was not a valid GUI file.")
                WriteToLog(ex.ToString(), True)
            End Try
        Next

        m_CellStyleLearnt = New DataGridViewCellStyle(gridFunctions.DefaultCellStyle)
        m_CellStyleLearnt.BackColor = Color.FromArgb(220, 253, 215)
        m_CellStyleLearnt.ForeColor = Color.Black

        gridFunctions.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(255, 217, 218)

        UpdateFormTitle()

        ' The grid is filled before Saved is set to True, so opening files counts as an unsaved
        ' change. The title is refreshed again afterwards to reflect the new state.
        UpdateFunctionList()
        Me.IRFile.Saved = True
        UpdateProperties()
        UpdateFormTitle()

        LoadOnboardDatabase()

        ' The learner and database events are attached only after any command-line files have been
        ' opened.
        AddHandler IRLearner.ConnectionChanged, AddressOf IRLearner_ConnectionStatus
        AddHandler IRLearner.DataReceived, AddressOf IR_DataReceived
        AddHandler IRLearner.DataSent, AddressOf IR_DataSent
        AddHandler IRLearner.Error, AddressOf IR_Error
        AddHandler irDB.FinishedLoading, AddressOf FinishedLoading

        cboPorts.SelectedIndex = 0
        UpdateCommPorts()

        ' As a background thread, the watcher does not keep the process alive. FormClosing also
        ' aborts it.
        comWatcher = New Threading.Thread(AddressOf WatchComPort)
        comWatcher.IsBackground = True
        comWatcher.Start()

        ' chart setup

        chartWave.Legends.Clear()
        chartWave.Series.Clear()
        chartWave.Titles.Clear()

        chartWave.ChartAreas(0).BackColor = Color.Black
        ' The Y axis crosses at zero. The "ON" label spans 0 to 0.5 and the "OFF" label spans 0 to
        ' -0.5, so high levels read as ON and low levels as OFF.
        chartWave.ChartAreas(0).AxisY.Crossing = 0
        chartWave.ChartAreas(0).AxisY.LineColor = Color.White
        Dim cusLabel As DataVisualization.Charting.CustomLabel = New DataVisualization.Charting.CustomLabel(0, 0.5, "ON", 0, DataVisualization.Charting.LabelMarkStyle.LineSideMark)
        cusLabel.ForeColor = Color.White
        chartWave.ChartAreas(0).AxisY.CustomLabels.Add(cusLabel)
        Dim cusLabel2 As DataVisualization.Charting.CustomLabel = New DataVisualization.Charting.CustomLabel(0, -0.5, "OFF", 0, DataVisualization.Charting.LabelMarkStyle.LineSideMark)
        cusLabel2.ForeColor = Color.White

        chartWave.ChartAreas(0).AxisY.CustomLabels.Add(cusLabel2)
        chartWave.ChartAreas(0).AxisX.IsMarksNextToAxis = False
        chartWave.ChartAreas(0).AxisX.IsMarginVisible = False

        chartWave.ChartAreas(0).AxisX.LineColor = Color.DimGray
        chartWave.ChartAreas(0).AxisX.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dash
        chartWave.ChartAreas(0).AxisX.Title = "Time (uS)"

        chartWave.ChartAreas(0).AxisX.LabelStyle.ForeColor = Color.FromArgb(50, 50, 50)
        chartWave.ChartAreas(0).AxisX.TitleForeColor = Color.White
        ' The axis is titled in microseconds, so a major grid interval of 10000 places a line
        ' every 10 ms.
        chartWave.ChartAreas(0).AxisX.MajorGrid.Interval = 10000
        chartWave.ChartAreas(0).AxisX.MajorTickMark.LineColor = Color.Transparent
        chartWave.ChartAreas(0).AxisX.MajorGrid.LineColor = Color.FromArgb(50, 50, 50)
        chartWave.ChartAreas(0).AxisX.MajorGrid.LineDashStyle = DataVisualization.Charting.ChartDashStyle.Dash

        ' A user range selection together with a zoomable scale view lets the user drag across the
        ' X axis to zoom into part of the waveform.
        chartWave.ChartAreas(0).CursorX.IsUserEnabled = True
        chartWave.ChartAreas(0).CursorX.IsUserSelectionEnabled = True
        chartWave.ChartAreas(0).AxisX.ScaleView.Zoomable = True

        'scrollbar
        chartWave.ChartAreas(0).AxisX.ScrollBar.IsPositionedInside = False
        chartWave.ChartAreas(0).AxisX.ScrollBar.BackColor = Color.LightGray
        chartWave.ChartAreas(0).AxisX.ScrollBar.ButtonColor = Color.Gray
        chartWave.ChartAreas(0).AxisX.ScrollBar.LineColor = Color.Black
    End Sub

    ''' <summary>
    ''' The menu is rebuilt from the settings each time, with the file path as each item's text;
    ''' RecentItemClicked reads that text back. The cap is applied after the menu is built and drops
    ''' one last entry per call, so an extra entry stays visible until the next rebuild.
    ''' </summary>
    Private Sub UpdateRecentList()
        'get the recent items from the settings and display them in the recent menu
        ' a maximum of ten items
        mnuOpenRecent.DropDownItems.Clear()
        If My.Settings.RecentFiles Is Nothing OrElse My.Settings.RecentFiles.Count = 0 Then
            mnuOpenRecent.Enabled = False
        Else
            mnuOpenRecent.Enabled = True
            For Each item As String In My.Settings.RecentFiles
                mnuOpenRecent.DropDownItems.Add(item, Nothing, AddressOf RecentItemClicked)
            Next
        End If
        If My.Settings.RecentFiles.Count > 10 Then
            My.Settings.RecentFiles.RemoveAt(My.Settings.RecentFiles.Count - 1)
        End If
    End Sub
    ''' <summary>
    ''' This uses the same save prompt as closing. Cancel, or a save that still leaves the file
    ''' unsaved (for example a dismissed save dialog), abandons the open. Otherwise the clicked
    ''' item's text is opened as a path.
    ''' </summary>
    Private Sub RecentItemClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not IRFile.Saved Then
            ' Prompt to save file.
            Dim response As MsgBoxResult
            Dim filename = IRFile.FileName
            If filename = "" Then filename = "no name"
            response = MsgBox("The IR file '" & filename & "' has not been saved. Would you like to save it before exiting?", MsgBoxStyle.YesNoCancel)
            If response = vbCancel Then
                Return
            ElseIf response = vbYes Then
                btnToolbarSave.PerformClick()
                If Not IRFile.Saved Then Return
            End If
        End If
        OpenFile(sender.Text)
    End Sub
    ''' <summary>
    ''' The WMI MSSerial_PortName entries are searched for an instance name containing the USB
    ''' VID/PID string. When several entries match, the last one wins. If none match or the query
    ''' throws, the stored IRLearnerPort is left as it was.
    ''' </summary>
    Private Sub GetComPort()
        Dim portName As String = Nothing
        Try
            Dim wmiScope As System.Management.ConnectionOptions = New System.Management.ConnectionOptions()
            wmiScope.EnablePrivileges = False
            wmiScope.Impersonation = System.Management.ImpersonationLevel.Impersonate
            wmiScope.Authentication = System.Management.AuthenticationLevel.Connect

            Dim scope As System.Management.ManagementScope = New System.Management.ManagementScope("\\localhost\root\WMI", wmiScope)
            scope.Connect()

            Dim objectQuery As System.Management.ObjectQuery = New System.Management.ObjectQuery("SELECT * FROM MSSerial_PortName")
            Dim searcher As System.Management.ManagementObjectSearcher = New System.Management.ManagementObjectSearcher(scope, objectQuery)

            For Each queryObj As System.Management.ManagementObject In searcher.Get()
                ' get instance name, parse, with the match key
                If CStr(queryObj("InstanceName")).Contains("VID_0403+PID_6001") Then
                    portName = CStr(queryObj("PortName"))
                End If
            Next
        Catch ex As Exception
            WriteToLog("An error occurred while querying for WMI data: " & ex.ToString, True)
        End Try
        If portName IsNot Nothing Then
            My.Settings.IRLearnerPort = portName
        End If
    End Sub

    ''' <summary>
    ''' This can be called off the UI thread, so it re-enters itself through Invoke. Index 0 is
    ''' always a placeholder. The stored port is reselected when it is still listed, and otherwise
    ''' the placeholder is selected.
    ''' </summary>
    Private Sub UpdateCommPorts()
        If InvokeRequired Then
            Dim d As New Invoker(AddressOf UpdateCommPorts)
            Me.Invoke(d)
        Else
            cboPorts.Items.Clear()
            cboPorts.Items.Add("Choose...")
            For Each port As String In IRLearner.GetCommPorts()
                cboPorts.Items.Add(port)
            Next

            'if the selected port is no longer available, select a smart default
            If cboPorts.Items.Contains(My.Settings.IRLearnerPort) Then
                cboPorts.SelectedItem = My.Settings.IRLearnerPort
            Else
                cboPorts.SelectedIndex = 0
            End If

            ' A count of 1 means only the placeholder exists, so no ports were reported.
            If cboPorts.Items.Count = 1 Then
                cboPorts.Items(0) = "Not Found"
            End If

            ' The count comes from a second GetCommPorts call rather than from the items just
            ' added.
            m_PortCount = IRLearner.GetCommPorts().Length
        End If
    End Sub

    Private Sub SaveStateChanged(ByVal saveState As Boolean) Handles IRFile.SaveStateChanged
        UpdateFormTitle()
    End Sub

    ''' <summary>
    ''' Cancel keeps the form open. Yes clicks Save, and closing is also cancelled if the file is
    ''' still unsaved afterwards.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not Me.IRFile.Saved Then
            ' Prompt to save file.
            Dim response As MsgBoxResult
            Dim filename = IRFile.FileName
            If filename = "" Then filename = "no name"
            response = MsgBox("The IR file '" & filename & "' has not been saved. Would you like to save it before exiting?", MsgBoxStyle.YesNoCancel)
            If response = vbCancel Then
                e.Cancel = True
                Return
            ElseIf response = vbYes Then
                btnToolbarSave.PerformClick()
                If Not IRFile.Saved Then e.Cancel = True : Return
            End If
        End If

        ' Any exception from Abort is ignored, so the learner shutdown and settings capture below
        ' still run.
        Try
            comWatcher.Abort()
        Catch ex As Exception

        End Try

        IRLearner.Shutdown()
        ' Load reads these values back to restore the window.
        My.Settings.WinState = Me.WindowState
        My.Settings.WinPos = Me.Location
        My.Settings.WinSize = Me.Size
    End Sub

    Public Sub UpdateProperties()
        txtRemoteID.Text = Me.IRFile.DeviceID
        txtManufacturer.Text = Me.IRFile.Manufacturer
        txtDeviceFamily.Text = Me.IRFile.DeviceFamily
    End Sub

    ''' <summary>
    ''' The IRFunction objects from column 6 of the selected rows are added in reverse selection
    ''' order. On OK, each returned function replaces the list entry whose ID matches. The grid is
    ''' then rebuilt and the file marked unsaved.
    ''' </summary>
    Private Sub btnToolbarLearn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLearnSelected.Click, btnToolbarLearn.Click
        If gridFunctions.SelectedRows.Count < 1 Then
            MsgBox("Please select one or more IR Functions to learn.")
            Return
        End If
        Dim dlg As New frmLearnIR
        For i As Integer = gridFunctions.SelectedRows.Count - 1 To 0 Step -1
            dlg.LearnFunctions.Add(gridFunctions.SelectedRows(i).Cells(6).Value)
        Next
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            For Each newFunc As IRFunction In dlg.LearnFunctions
                Dim i As Integer = Me.IRFile.GetFunctionIndexByID(newFunc.FunctionID)
                Me.IRFile.IRFunctions(i) = newFunc
            Next
            UpdateFunctionList()
            Me.IRFile.Saved = False
        End If
    End Sub
    ''' <summary>
    ''' If GetAutoFunctionID returns Nothing, a unique ID is derived from the function's own ID. If
    ''' it returns an ID that already belongs to a function, a unique ID is derived from that
    ''' returned ID instead.
    ''' </summary>
    Private Sub btnToolbarAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddFunctions.Click, btnToolbarAdd.Click
        Dim newDevice As New AddFunctions

        If newDevice.ShowDialog() = Windows.Forms.DialogResult.OK Then
            For Each newFunc As IRFunction In newDevice.NewFunctions
                Dim autoID As String = GetAutoFunctionID(newFunc.FunctionID)
                If autoID = Nothing Then
                    newFunc.FunctionID = GenerateAutoID(newFunc.FunctionID)
                Else
                    If GetFunctionByID(autoID) IsNot Nothing Then
                        newFunc.FunctionID = GenerateAutoID(autoID)
                    End If
                End If
                Me.IRFile.IRFunctions.Add(newFunc)
                Me.IRFile.Saved = False
            Next
            UpdateFunctionList()
        End If
    End Sub
    ''' <summary>
    ''' This returns the name with "|" removed when no function has that ID, compared without case.
    ''' Otherwise it tries candidates, recursing until one is unused. First it keeps a lowercased
    ''' prefix of backtraceCharIndex characters and appends each later character in turn. It then
    ''' shortens the prefix by one and repeats. When the prefix reaches zero, it switches to a
    ''' prefix followed by a counter. Trace: "Power" taken gives "powe"+"r" = "power" (taken), then
    ''' "pow"+"e" = "powe".
    ''' </summary>
    Public Function GenerateAutoID(ByVal functionName As String, Optional ByVal lastCharIndex As Integer = 0, Optional ByVal backtraceCharIndex As Integer = 9, Optional ByVal numericCount As Integer = 0) As String
        Dim functionID As String
        Dim trimmedFunctionName = functionName.Replace("|", "")
        functionID = trimmedFunctionName
        ' The prefix length is clamped to the last index, so a five-character name starts with a
        ' four-character prefix.
        If backtraceCharIndex > functionID.Length - 1 Then backtraceCharIndex = functionID.Length - 1
        ' Once prefix plus offset would pass the end of the name, the prefix shrinks by one and
        ' the appended character restarts right after it.
        If lastCharIndex + backtraceCharIndex > functionID.Length - 1 Then
            backtraceCharIndex = backtraceCharIndex - 1
            lastCharIndex = 0
        End If
        If Me.GetFunctionByID(functionID) IsNot Nothing Then
            If backtraceCharIndex <= 0 And numericCount = 0 Then
                numericCount = 1
            End If

            If numericCount > 0 Then
                ' The counter's digits are reserved within FUNCTION_ID_LENGTH. For a name shorter
                ' than that, the prefix is the name length minus the digits, with at least one
                ' character. For example, "Ok" with counter 1 gives "o1".
                Dim quota As Integer = FUNCTION_ID_LENGTH - numericCount.ToString.Length
                If quota > trimmedFunctionName.Length Then quota = trimmedFunctionName.Length - numericCount.ToString.Length
                If quota < 1 Then quota = 1
                functionID = trimmedFunctionName.Substring(0, quota).ToLower & numericCount.ToString
                numericCount += 1
            ElseIf backtraceCharIndex > 0 Then
                functionID = trimmedFunctionName.Substring(0, backtraceCharIndex).ToLower & trimmedFunctionName(backtraceCharIndex + lastCharIndex)
                lastCharIndex += 1
            End If

            If Me.GetFunctionByID(functionID) IsNot Nothing Then
                Return GenerateAutoID(functionName, lastCharIndex, backtraceCharIndex, numericCount)
            End If
        End If
        Return functionID
    End Function

    Private Sub UpdateFunctionList()
        ' Rows are cleared and re-added in list order, so row i shows IRFunctions(i).
        ' CellValidating relies on this order when it checks for duplicates.
        gridFunctions.Rows.Clear()
        For Each func As IRFunction In IRFile.IRFunctions
            UpdateFunctionItem(func)
        Next
        ' Mono raises SelectionChanged for the first row before its values are set, so the views are
        ' shown once the rows are filled.
        gridFunctions_SelectionChanged(gridFunctions, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' An index of -1 appends a new row, and an index within the row count rewrites that row in
    ''' place. Columns hold the ID, repeats, header and repeater lengths halved, carrier text and
    ''' the function object. Division with "/" gives a Double, so a length of 7 shows as 3.5.
    ''' </summary>
    Private Sub UpdateFunctionItem(ByVal aFunction As IRFunction, Optional ByVal itemIndex As Integer = -1)
        Dim row As DataGridViewRow
        If itemIndex = -1 Then
            itemIndex = gridFunctions.Rows.Add("Test", aFunction.FunctionID, aFunction.MinRepeats, aFunction.IRData.Header.Length / 2, aFunction.IRData.Repeater.Length / 2, aFunction.GetCarrierFreq & " kHz", aFunction)
        ElseIf gridFunctions.Rows.Count > itemIndex Then
            row = gridFunctions.Rows(itemIndex)
            row.Cells(1).Value = aFunction.FunctionID
            row.Cells(2).Value = aFunction.MinRepeats
            row.Cells(3).Value = aFunction.IRData.Header.Length / 2
            row.Cells(4).Value = aFunction.IRData.Repeater.Length / 2
            row.Cells(5).Value = aFunction.GetCarrierFreq & " kHz"
            row.Cells(6).Value = aFunction
        End If
        ' The Test button stays read-only unless the function has a carrier frequency. Functions
        ' with a frequency count as learnt and also get the green style. The header tooltip shows
        ' the 1-based row number.
        CType(gridFunctions.Rows(itemIndex).Cells(0), DataGridViewButtonCell).ReadOnly = True
        gridFunctions.Rows(itemIndex).HeaderCell.ToolTipText = CStr(itemIndex + 1)
        If aFunction.GetCarrierFreq <> "" Then
            gridFunctions.Rows(itemIndex).DefaultCellStyle = m_CellStyleLearnt
            gridFunctions.Rows(itemIndex).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            CType(gridFunctions.Rows(itemIndex).Cells(0), DataGridViewButtonCell).ReadOnly = False
        End If
    End Sub

    ''' <summary>
    ''' This follows the same append path as UpdateFunctionItem with index -1, and also returns the
    ''' new row.
    ''' </summary>
    Private Function AddSingleFunction(ByVal aFunction As IRFunction) As DataGridViewRow
        Dim itemIndex As Integer = gridFunctions.Rows.Add("Test", aFunction.FunctionID, aFunction.MinRepeats, aFunction.IRData.Header.Length / 2, aFunction.IRData.Repeater.Length / 2, aFunction.GetCarrierFreq & " kHz", aFunction)
        CType(gridFunctions.Rows(itemIndex).Cells(0), DataGridViewButtonCell).ReadOnly = True
        gridFunctions.Rows(itemIndex).HeaderCell.ToolTipText = CStr(itemIndex + 1)
        If aFunction.GetCarrierFreq <> "" Then
            gridFunctions.Rows(itemIndex).DefaultCellStyle = m_CellStyleLearnt
            gridFunctions.Rows(itemIndex).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            CType(gridFunctions.Rows(itemIndex).Cells(0), DataGridViewButtonCell).ReadOnly = False
        End If
        Return gridFunctions.Rows(itemIndex)
    End Function

    ''' <summary>
    ''' This is a linear search that compares IDs in lower case and returns the first match, or
    ''' Nothing. For example, "Power" and "power" count as the same ID.
    ''' </summary>
    Public Function GetFunctionByID(ByVal functionID As String) As IRFunction
        For Each func As IRFunction In IRFile.IRFunctions
            If func.FunctionID.ToLower = functionID.ToLower Then
                Return func
            End If
        Next
        Return Nothing
    End Function

    Private Sub gridFunctions_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    End Sub

    Private Sub gridFunctions_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles gridFunctions.KeyDown
        ' This acts only when no cell is being edited. Answering No sets Handled. Outside Mono,
        ' answering Yes lets the grid delete the rows itself, which raises UserDeletedRow to
        ' remove the matching functions.
        If e.KeyValue = Keys.Delete And Not gridFunctions.IsCurrentCellInEditMode Then
            If MsgBox("Are you sure you want to delete all selected IR functions?", vbYesNo, "Delete Selected?") <> MsgBoxResult.Yes Then
                e.Handled = True
            ElseIf Type.GetType("Mono.Runtime") IsNot Nothing Then
                ' Mono's grid raises no UserDeletedRow and, with several rows selected, removes the
                ' wrong ones, so the rows and their functions are removed here instead.
                For Each irToDelete As DataGridViewRow In gridFunctions.SelectedRows
                    IRFile.IRFunctions.Remove(irToDelete.Cells(6).Value)
                    gridFunctions.Rows.RemoveAt(irToDelete.Index)
                Next
                IRFile.Saved = False
                e.Handled = True
            End If
            If e.Handled Then
                ' Mono's grid deletes the selected rows whatever Handled says, so deleting is off
                ' until the key has been processed.
                gridFunctions.AllowUserToDeleteRows = False
                ' BeginInvoke runs the re-enable only after the current key message has been
                ' processed.
                BeginInvoke(New MethodInvoker(Sub() gridFunctions.AllowUserToDeleteRows = True))
            End If
        End If
    End Sub

    Private Sub gridFunctions_UserDeletedRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles gridFunctions.UserDeletedRow
        ' The function object in column 6 is removed from the file, so the list stays in step with
        ' rows the grid has deleted.
        IRFile.IRFunctions.Remove(CType(e.Row.Cells(6).Value, IRFunction))
        IRFile.Saved = False
    End Sub

    Private Sub gridFunctions_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles gridFunctions.CellValidating
        ' Any error from an earlier failed validation is cleared first. Only cells in edit mode
        ' whose row maps to a function are checked.
        gridFunctions.Rows(e.RowIndex).ErrorText = ""
        Dim newCell As DataGridViewCell = gridFunctions(e.ColumnIndex, e.RowIndex)

        If newCell.IsInEditMode AndAlso IRFile.IRFunctions.Count > e.RowIndex Then
            If e.ColumnIndex = 1 Then
                Dim newFunctionCtrl As Control = gridFunctions.EditingControl
                ' Pipes, tabs and newlines are removed, and the result is cut to
                ' FUNCTION_ID_LENGTH. For example, "Vol|Up" becomes "VolUp".
                Dim newFunction As String = Regex.Replace(newFunctionCtrl.Text, "[|\t\n]", "", RegexOptions.Multiline)
                If newFunction.Length > FUNCTION_ID_LENGTH Then
                    newFunction = newFunction.Substring(0, FUNCTION_ID_LENGTH)
                End If
                Dim found = GetFunctionByID(newFunction)
                ' A match that is this row's own function is allowed, so re-entering an unchanged
                ' ID or changing only its case passes. Cancelling keeps the cell in edit mode with
                ' the row error shown.
                If Not found Is Nothing AndAlso found IsNot IRFile.IRFunctions(e.RowIndex) Then
                    gridFunctions.Rows(e.RowIndex).ErrorText = "The function ID already exists. Each function ID must be unique."
                    e.Cancel = True
                Else
                    ' set value to validate new cell value, and so that
                    ' when user presses enter, the new value is selected.
                    If newFunction <> gridFunctions.Rows(e.RowIndex).Cells(6).Value.FunctionID Then IRFile.Saved = False
                    gridFunctions.Rows(e.RowIndex).Cells(6).Value.FunctionID = newFunction
                    newFunctionCtrl.Text = newFunction

                End If
            ElseIf e.ColumnIndex = 2 Then
                Dim minRepeatCtrl As Control = gridFunctions.EditingControl
                Dim minRepeats As Integer
                ' Only whole numbers above zero are accepted. The value is written into the
                ' function, and SelectionChanged is called to refresh the views. Any other input
                ' cancels and keeps the cell in edit mode.
                If Integer.TryParse(minRepeatCtrl.Text, minRepeats) AndAlso minRepeats > 0 Then
                    If minRepeats <> gridFunctions.Rows(e.RowIndex).Cells(6).Value.MinRepeats Then IRFile.Saved = False
                    gridFunctions.Rows(e.RowIndex).Cells(6).Value.MinRepeats = minRepeatCtrl.Text
                    gridFunctions_SelectionChanged(Nothing, Nothing)
                Else
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

#Region "Autocomplete"
    Private Sub gridFunctions_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridFunctions.CellValidated
        ' After validation, the committed ID is cut to FUNCTION_ID_LENGTH again.
        If e.ColumnIndex = 1 AndAlso gridFunctions.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Length > FUNCTION_ID_LENGTH Then
            gridFunctions.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = gridFunctions.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.Substring(0, FUNCTION_ID_LENGTH)
        End If
    End Sub

#End Region


    Private Sub gridFunctions_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles gridFunctions.EditingControlShowing
        ' The grid reuses its editing control, so the handler from an earlier edit is taken off first.
        RemoveHandler e.Control.KeyPress, AddressOf gridFunctions_CellKeyPress
        ' Removing a handler that was never attached does nothing, so even the first edit ends up
        ' with exactly one KeyPress subscription.
        AddHandler e.Control.KeyPress, AddressOf gridFunctions_CellKeyPress
    End Sub

End Class
