' Backs the main form's editing of an IR device file and its two code databases. Selecting a
' single row in gridFunctions, whose column 6 holds the IRFunction object, loads that function's
' RAW/CCF text into the editors. The save buttons write edited text back through Set_RAW and mark
' IRFile unsaved. The built-in database is parsed once from two embedded resources into theDB and
' browsed through a manufacturer, device type, code set and command chain of combo boxes. A
' user-chosen CML file is loaded through irDB and browsed through a manufacturer, type, model and
' command chain. Each chained handler refills the next box, and picking its first entry drives the
' following step. Test and send buttons wrap a "P01:RAW:" or "P01:DBA:" payload with
' BuildIRCommand("TIRLSND", …) and pass it to IRLearner.SendMsg.
Imports Newtonsoft.Json
Imports System.Reflection
Imports System.IO
Imports Microsoft.Win32
Imports IxdeNex

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Events"

    Private Sub btnPasteCCF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPasteCCF.Click
        ' Only text is accepted; UpdateCCF receives the clipboard text unchanged, so any trimming
        ' or validation is left to it.
        If My.Computer.Clipboard.ContainsText() Then
            UpdateCCF(My.Computer.Clipboard.GetText)
        Else
            MsgBox("Clipboard does not contain text data. Try copying the CCF text again.")
        End If
    End Sub

    Private Sub txtLog_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Ctrl+A reaches KeyPress as character code 1, so this gives the log box select-all and
        ' suppresses the key so no control character is inserted.
        If e.KeyChar = Convert.ToChar(1) Then
            Dim theBox As TextBox = sender
            theBox.SelectAll()
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds one CCF string from the individual byte fields, each followed by a space, and hands
    ''' it to CleanupCCF.
    ''' </summary>
    Private Sub btnCleanup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCleanup.Click
        Dim tempCCF As String = ""
        For Each bb As ByteBox In m_ByteFields
            tempCCF &= bb.Text & " "
        Next
        CleanupCCF(tempCCF)
    End Sub

    Private Sub btnDisableTooltips_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDisableTooltips.Click
        ' Flips the check state by hand and persists it, so the tooltip preference survives
        ' restarts through My.Settings.
        btnDisableTooltips.Checked = Not (btnDisableTooltips.Checked)
        My.Settings.DisableTooltips = btnDisableTooltips.Checked
    End Sub

    Private Sub btnRefreshComPorts_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshComPorts.Click, mnuRefreshUSB.Click
        UpdateCommPorts()
    End Sub

    Private Sub btnSaveSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveSelected.Click
        ' Works only on exactly one selected row, because the CCF is written into that single
        ' row's IRFunction.
        If gridFunctions.SelectedRows.Count <> 1 Then Exit Sub
        Dim theRow As Integer = gridFunctions.SelectedRows(0).Index
        If gridFunctions.SelectedRows.Count = 1 AndAlso m_CCF <> "" Then
            Dim theFunction As IRFunction = gridFunctions.SelectedRows.Item(0).Cells.Item(6).Value
            ' Set_RAW returns False for text it rejects, and in that case the grid and the saved
            ' flag are left alone.
            If theFunction.Set_RAW(m_CCF.Trim) Then
                ' The grid row is refreshed from the updated function so its displayed columns
                ' match the new code.
                UpdateFunctionItem(theFunction, theRow)
                IRFile.Saved = False
            Else
                MsgBox("The CCF was invalid")
            End If
        End If
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        ' With unsaved changes the user may cancel, discard, or save first. Choosing Yes runs the
        ' toolbar save, and opening is abandoned if the file is still unsaved afterward, so data
        ' is never silently lost.
        If (Not (IRFile.Saved)) Then
            Dim theDialog As DialogResult
            Dim theName As String = IRFile.FileName
            If theName = "" Then theName = "no name"
            theDialog = MsgBox("The IR file '" & theName & "' has not been saved. Would you like to save it before exiting?", MsgBoxStyle.YesNoCancel)
            If theDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            If theDialog = Windows.Forms.DialogResult.Yes Then
                btnToolbarSave.PerformClick()
                If Not IRFile.Saved Then Exit Sub
            End If
        End If

        dlgOpenIR.Title = "Open IR File"
        If dlgOpenIR.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            OpenFile(dlgOpenIR.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Opens a file and makes it the most recent entry.
    ''' </summary>
    Private Sub OpenFile(ByVal filename As String)
        ' add file to recently-opened file list
        Try
            ' Removing an existing copy before inserting at index 0 keeps the recent list free of
            ' duplicates and moves a reopened file to the top.
            If My.Settings.RecentFiles.Contains(filename) Then
                My.Settings.RecentFiles.Remove(filename)
            End If

            My.Settings.RecentFiles.Insert(0, filename)

            ' Any failure while updating the recent list is swallowed so it cannot stop the file
            ' itself from opening.
            UpdateRecentList()
        Catch ex As Exception
        End Try

        ' The new IRDeviceFile replaces the current one. The function grid, the properties and the
        ' title are then refreshed in that order from the new file.
        IRFile = New IRDeviceFile(filename)
        UpdateFunctionList()
        UpdateProperties()
        UpdateFormTitle()
    End Sub

    Private Sub btnDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tabIR.SelectTab(tabOnboardDB)
        btnDatabaseSend.Focus()
    End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        Dim dlg As New AboutBox
        dlg.ShowDialog()
    End Sub

    Private Sub mnuImportCML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportCML.Click
        If dlgOpenCML.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim func() As Byte = Nothing
            Dim numfunc As UInt32 = 0

            ' Reports only the function count that irLoadLibrary returns; the function bytes are
            ' not used here.
            If irLoadLibrary(dlgOpenCML.FileName, func, numfunc) Then
                MsgBox(numfunc)
            End If
        End If
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub btnMoreDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoreDetails.Click, mnuEditProperties.Click
        Dim dlg As New frmIRDeviceHeader
        ' A blank device ID is shown as "TempID" so the header dialog never opens with an empty
        ' ID.
        If IRFile.DeviceID = "" Then
            dlg.txtRemoteID.Text = "TempID"
        Else
            dlg.txtRemoteID.Text = IRFile.DeviceID
        End If
        dlg.txtDeviceFamily.Text = IRFile.DeviceFamily
        dlg.txtManufacturer.Text = IRFile.Manufacturer
        dlg.txtDeviceModel.Text = IRFile.DeviceModel
        dlg.txtRemoteModel.Text = IRFile.RemoteModel
        dlg.txtDescription.Text = IRFile.Description
        dlg.picPhoto.Image = IRFile.Photo

        ' Only the text fields are copied back on OK. The photo is shown but not written back
        ' here.
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            IRFile.DeviceID = dlg.txtRemoteID.Text
            IRFile.DeviceFamily = dlg.txtDeviceFamily.Text
            IRFile.Manufacturer = dlg.txtManufacturer.Text
            IRFile.DeviceModel = dlg.txtDeviceModel.Text
            IRFile.RemoteModel = dlg.txtRemoteModel.Text
            IRFile.Description = dlg.txtDescription.Text
            IRFile.Saved = False
            UpdateProperties()
        End If
    End Sub

    Private Sub btnCopyCCFBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopyCCFBasic.Click
        ' Trimmed so copied CCF text carries no leading or trailing whitespace.
        My.Computer.Clipboard.SetText(txtHex.Text.Trim)
    End Sub

    Private Sub btnPasteCCFBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPasteCCFBasic.Click
        If My.Computer.Clipboard.ContainsText() Then
            txtHex.Text = My.Computer.Clipboard.GetText
        End If
    End Sub

    Private Sub btnSaveToSelectedBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveToSelectedBasic.Click
        If gridFunctions.SelectedRows.Count <> 1 Then Exit Sub
        Dim theRow As Integer = gridFunctions.SelectedRows(0).Index
        ' Same single-row rule as btnSaveSelected_Click, but the source is the plain txtHex box
        ' instead of m_CCF.
        If gridFunctions.SelectedRows.Count = 1 AndAlso (txtHex.Text <> "") Then
            Dim theFunction As IRFunction = gridFunctions.SelectedRows.Item(0).Cells.Item(6).Value
            If theFunction.Set_RAW(txtHex.Text.Trim) Then
                UpdateFunctionItem(theFunction, theRow)
                IRFile.Saved = False
            Else
                MsgBox("The CCF was invalid")
            End If
        End If
    End Sub

    Private Sub gridFunctions_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridFunctions.SelectionChanged
        ' With zero or several rows selected there is no single function to edit, so the editors
        ' are cleared and both toolstrips disabled.
        If gridFunctions.SelectedRows.Count <> 1 Then
            txtHex.Text = ""
            flowPanel.Controls.Clear()
            ToolStrip1.Enabled = False
            ToolStrip3.Enabled = False
        ElseIf Disposing OrElse gridFunctions.SelectedRows(0).Cells(6).Value Is Nothing Then
            ' Mono raises this from Rows.Add before the new row's values are set, and while the
            ' window is being disposed.
        Else
            ' The toolstrips are enabled only once a row with a real IRFunction is selected.
            ToolStrip1.Enabled = True
            ToolStrip3.Enabled = True
            ' An empty RAW string leaves txtHex blank rather than calling Trim on nothing useful.
            If CType(gridFunctions.SelectedRows(0).Cells(6).Value, IRFunction).Get_RAW.Length > 0 Then
                txtHex.Text = CType(gridFunctions.SelectedRows(0).Cells(6).Value, IRFunction).Get_RAW.Trim
            Else
                txtHex.Text = ""
            End If

            Dim f As IRFunction = CType(gridFunctions.SelectedRows(0).Cells(6).Value, IRFunction)
            ' The structured CCF view is filled from the same RAW text as txtHex, so both editors
            ' show the selected function.
            UpdateCCF(f.Get_RAW)

            ' The waveform is redrawn only while its tab is visible; tabIR_SelectedIndexChanged
            ' redraws it when the tab is opened later.
            If tabIR.SelectedTab Is tabWave Then RedrawWaveform()
        End If
    End Sub

    Private Sub btnTestCCFBasic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestCCFBasic.Click
        If txtHex.Text.Trim <> "" Then
            ' Raw test format: for txtHex "0000 006D …" the payload becomes "P01:RAW:0000 006D …"
            ' before BuildIRCommand wraps it as a TIRLSND message.
            Dim ccfToSend As String = "P01:RAW:" & txtHex.Text.Trim
            IRLearner.SendMsg(BuildIRCommand("TIRLSND", ccfToSend))
        End If
    End Sub

    ''' <summary>
    ''' Sets MinRepeats on every selected function at once.
    ''' </summary>
    Private Sub mnuMultipleRepeat_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultipleRepeat.Click
        ' The dialog's default is the largest MinRepeats among the selected functions, and never
        ' less than 1. For example, selections with 2 and 5 repeats propose 5.
        Dim repeats As Integer = 1
        For Each r As DataGridViewRow In gridFunctions.SelectedRows()
            Dim f As IRFunction = CType(r.Cells(6).Value, IRFunction)
            If f IsNot Nothing AndAlso f.MinRepeats > repeats Then
                repeats = f.MinRepeats
            End If
        Next

        Dim dlg As New frmRepeatCount
        dlg.txtRepeats.Text = repeats
        dlg.lblSelectCount.Text = gridFunctions.SelectedRows.Count
        If dlg.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            For Each r As DataGridViewRow In gridFunctions.SelectedRows()
                Dim f As IRFunction = CType(r.Cells(6).Value, IRFunction)
                If f IsNot Nothing Then
                    ' The dialog's text is assigned to MinRepeats through VB's implicit
                    ' conversion, and each row is refreshed right after.
                    f.MinRepeats = dlg.txtRepeats.Text
                    UpdateFunctionItem(f, r.Index)
                End If
            Next
        End If
    End Sub


#End Region

#Region "Onboard Code Database"

    ''' <summary>
    ''' Parses the embedded brand list and key-code CSV into theDB. The early exit makes this run
    ''' only once, because categories are only ever added.
    ''' </summary>
    Private Sub LoadOnboardDatabase()
        If theDB.Categories.Count > 0 Then Exit Sub

        Dim thisAsm As Assembly = Assembly.GetExecutingAssembly()
        Dim asmName As String = thisAsm.GetName.Name.ToString
        ' The resource name is the assembly name plus the file name. A missing resource gives a
        ' null stream, which is reported and aborts the load.
        Dim theStream As Stream = thisAsm.GetManifestResourceStream(asmName & ".UEI_Brand_List.txt")

        If theStream Is Nothing Then
            MsgBox("IR Database Resource could not be loaded!")
            Exit Sub
        End If

        Using sr As New StreamReader(theStream)
            Dim inDB As Boolean = False

            ' Top-level heading such as "###### Setup Codes For Name (X) ######". Group 1 is the
            ' category name and group 2 a single-word letter code.
            Dim rx1 As New System.Text.RegularExpressions.Regex("^###### Setup Codes For (.*) \((\w)\) ######$")

            ' Sub-heading "--- Name (X) ---". It becomes its own category whose name is prefixed
            ' with the enclosing top-level category's name and ": ".
            Dim rx2 As New System.Text.RegularExpressions.Regex("^--- (.*) \((\w)\) ---$")

            ' Manufacturer line. The name may not start with whitespace, '#' or '-', and is
            ' followed by at least two spaces and a list of codes. Each repetition of group 2 is
            ' one code capture, for example "Name    0012, 0034" gives the captures "0012, " and
            ' "0034".
            Dim rx3 As New System.Text.RegularExpressions.Regex("^([^\s#-].*?)\s\s+(\d+,?\s?)+$")

            ' Indented continuation line holding only more codes for the previous manufacturer.
            Dim rx4 As New System.Text.RegularExpressions.Regex("^\s+(\d+,?\s?)+$")

            Dim theCategory As OnboardIRDatabase.IRCategory = Nothing
            Dim theManufacturer As OnboardIRDatabase.IRManufacturer = Nothing

            Dim currentDevice As String = ""
            Dim thisLine As String = sr.ReadLine
            Do Until thisLine Is Nothing

                Dim m As System.Text.RegularExpressions.Match = rx1.Match(thisLine)
                Dim m2 As System.Text.RegularExpressions.Match = rx2.Match(thisLine)
                Dim m3 As System.Text.RegularExpressions.Match = rx3.Match(thisLine)
                Dim m4 As System.Text.RegularExpressions.Match = rx4.Match(thisLine)

                ' Everything before the first top-level heading is skipped. A sub-heading is
                ' therefore accepted only after at least one rx1 match.
                If Not inDB And Not m.Success Then
                    ' skip this line. We haven't reached the start of the list yet.
                    thisLine = sr.ReadLine
                    Continue Do
                End If

                If m.Success Then
                    inDB = True
                    theCategory = New OnboardIRDatabase.IRCategory(m.Groups(1).Value, m.Groups(2).Value.ToUpper)
                    ' Remembered so later sub-headings can be prefixed with this top-level
                    ' category's name.
                    currentDevice = theCategory.Name
                    theDB.Categories.Add(theCategory)
                ElseIf m2.Success Then
                    inDB = True
                    theCategory = New OnboardIRDatabase.IRCategory(currentDevice & ": " & m2.Groups(1).Value, m2.Groups(2).Value.ToUpper)
                    theDB.Categories.Add(theCategory)
                ElseIf theCategory IsNot Nothing And m3.Success Then
                    Dim man As New OnboardIRDatabase.IRManufacturer(m3.Groups(1).Value)
                    For Each c As System.Text.RegularExpressions.Capture In m3.Groups(2).Captures
                        ' Commas and spaces left in each capture are stripped, so "0012, " is
                        ' stored as "0012".
                        man.CodeSets.Add(c.Value.Replace(",", "").Replace(" ", ""))
                    Next
                    theCategory.Manufacturers.Add(man)
                    theManufacturer = man
                ElseIf theCategory IsNot Nothing And theManufacturer IsNot Nothing And m4.Success Then
                    For Each c As System.Text.RegularExpressions.Capture In m4.Groups(1).Captures
                        theManufacturer.CodeSets.Add(c.Value.Replace(",", "").Replace(" ", ""))
                    Next
                End If

                thisLine = sr.ReadLine
            Loop
        End Using

        ' In the key-code CSV, the first line is a header and every single-character header
        ' becomes a device type, in header order.
        Using sr2 As New StreamReader(thisAsm.GetManifestResourceStream(asmName & ".UEI_KeyCodes.csv"))
            Dim line As String = sr2.ReadLine
            Dim headers() As String = line.Split(",")
            Dim numCodeSets As Integer = headers.Count - 2
            theDB.DeviceTypes.Clear()

            For Each h As String In headers
                If h.Length = 1 Then theDB.DeviceTypes.Add(New OnboardIRDatabase.IRDeviceType(h))
            Next

            Dim values() As String
            line = sr2.ReadLine
            Do Until line Is Nothing
                ' Splitting honours double-quoted fields, so commas inside quotes stay within one
                ' value.
                values = theDB.SplitDelimitedLine(line, ",", Chr(34)).ToArray
                ' Columns 2 onward map by position to device types 0 onward. This relies on the
                ' single-character headers being exactly those columns in that order.
                For k As Integer = 2 To values.Length - 1
                    theDB.DeviceTypes(k - 2).KeyCodes.Add(values(k))
                Next
                line = sr2.ReadLine
            Loop
        End Using

        ' Categories are sorted once after parsing, before the combo boxes are filled.
        theDB.Categories.Sort(New OnboardIRDatabase.IRCategoryComparer)

        UpdateDatabaseFields()
    End Sub

    ''' <summary>
    ''' Resets the device-type list and fills the manufacturer list with the unique manufacturers.
    ''' Code sets and commands are refilled later by the selection handlers.
    ''' </summary>
    Public Sub UpdateDatabaseFields()
        cboDeviceType.Items.Clear()

        cboManufacturer.Items.Clear()
        cboManufacturer.Items.AddRange(theDB.GetUniqueManufacturers())
    End Sub

    Private Sub cboManufacturer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboManufacturer.SelectedIndexChanged
        cboDeviceType.Items.Clear()
        cboDeviceType.Items.AddRange(theDB.GetManufacturersDeviceTypes(cboManufacturer.Text))
        ' Selecting the first device type fires cboDeviceType_SelectedIndexChanged, which fills
        ' the code sets and commands in turn.
        If cboDeviceType.Items.Count > 0 Then cboDeviceType.SelectedIndex = 0
    End Sub

    Private Sub cboDeviceType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDeviceType.SelectedIndexChanged
        cboCodeSet.Items.Clear()
        ' Code sets depend on both manufacturer and device type, but commands depend on the device
        ' type alone. A null result simply leaves that box empty.
        Dim codesets() As String = theDB.GetCodeSets(cboManufacturer.Text, cboDeviceType.Text)
        If codesets IsNot Nothing Then
            cboCodeSet.Items.AddRange(codesets)
            If cboCodeSet.Items.Count > 0 Then cboCodeSet.SelectedIndex = 0
        End If

        cboCommand.Items.Clear()
        Dim commands As String() = theDB.GetCommands(cboDeviceType.Text)
        If commands IsNot Nothing Then
            cboCommand.Items.AddRange(commands)
            If cboCommand.Items.Count > 0 Then cboCommand.SelectedIndex = 0
        End If
    End Sub

    Private Sub btnDatabaseSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDatabaseSend.Click
        ' Nothing is sent unless a device type, code set and command are all chosen.
        If cboDeviceType.Text = "" Or cboCodeSet.Text = "" Or cboCommand.Text = "" Then Exit Sub
        ' Database send format: device number padded to 2 digits, code set to 4, and the 1-based
        ' command position to 2. For example, device 3, code set "12" and the fifth command give
        ' "P01:DBA:03:0012:05".
        IRLearner.SendMsg(BuildIRCommand("TIRLSND", "P01:DBA:" & theDB.GetDeviceType(cboDeviceType.Text).DeviceNumber.ToString.PadLeft(2, "0") & ":" & cboCodeSet.Text.PadLeft(4, "0") & ":" & (cboCommand.SelectedIndex + 1).ToString.PadLeft(2, "0")))
    End Sub

    Private Sub tabOnboardDB_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles tabOnboardDB.PreviewKeyDown
        ' Enter anywhere on the database tab sends the current selection.
        If e.KeyCode = Keys.Enter Then
            btnDatabaseSend.PerformClick()
        End If
    End Sub

    Private Sub cboCommand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCommand.SelectedIndexChanged
        ' Same format as btnDatabaseSend_Click. The two must change together.
        txtDBCommand.Text = "P01:DBA:" & theDB.GetDeviceType(cboDeviceType.Text).DeviceNumber.ToString.PadLeft(2, "0") & ":" & cboCodeSet.Text.PadLeft(4, "0") & ":" & (cboCommand.SelectedIndex + 1).ToString.PadLeft(2, "0")
    End Sub

    Private Sub btnDBCopyCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBCopyCommand.Click
        ' Copies the preview command built by cboCommand_SelectedIndexChanged, and only when one
        ' exists.
        If txtDBCommand.Text <> "" Then
            My.Computer.Clipboard.SetText(txtDBCommand.Text)
        End If
    End Sub

    Private Sub btnDBBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBBrowse.Click
        ' Starts loading a CML database. Browsing controls stay disabled until FinishedLoading
        ' re-enables them.
        If dlgOpenCML.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The manufacturer box is unbound before clearing, because Items.Clear cannot be used
            ' on a data-bound ComboBox.
            cboDBManufacturer.DataSource = Nothing
            cboDBManufacturer.Items.Clear()
            cboDBManufacturer.Enabled = False
            cboDBCommand.Enabled = False
            cboDBModel.Enabled = False
            cboDBType.Enabled = False
            btnDBAddAll.Enabled = False
            btnDBAddSingle.Enabled = False
            btnDBBrowse.Enabled = False
            btnDBTest.Enabled = False

            btnDBBrowse.Text = "Loading Database..."

            ' After this call the button keeps its "Loading Database..." caption until
            ' FinishedLoading restores it.
            irDB.load(dlgOpenCML.FileName)
        End If
    End Sub

    Delegate Sub dlgFinishedLoading()
    ''' <summary>
    ''' May be called from a non-UI thread, so it re-invokes itself on the form's thread before
    ''' touching any controls.
    ''' </summary>
    Public Sub FinishedLoading()
        If InvokeRequired Then
            Invoke(New dlgFinishedLoading(AddressOf FinishedLoading))
        Else
            ' The add and test buttons stay disabled here; they are enabled later by the model and
            ' command selection handlers once valid items exist.
            UpdateDBManufacturers()
            cboDBManufacturer.Enabled = True
            cboDBCommand.Enabled = True
            cboDBModel.Enabled = True
            cboDBType.Enabled = True
            btnDBBrowse.Enabled = True
            btnDBBrowse.Text = "Open Database (*.cml)..."
        End If
    End Sub

    ''' <summary>
    ''' Binds manufacturers as a two-column table. "id" holds the RemoteManufacturer object and
    ''' "Name" its display text, so each selected row gives back the object itself.
    ''' </summary>
    Public Sub UpdateDBManufacturers()
        Dim dt As New DataTable
        dt.Columns.Add("id", GetType(IRDatabase.RemoteManufacturer))
        dt.Columns.Add("Name", GetType(String))

        Dim newRow As DataRow
        For Each man As IRDatabase.RemoteManufacturer In irDB.ListOfManufacturers
            newRow = dt.NewRow
            newRow("id") = man
            newRow("Name") = man.Name
            dt.Rows.Add(newRow)
        Next

        cboDBManufacturer.DataSource = dt
        cboDBManufacturer.DisplayMember = "Name"
        cboDBManufacturer.ValueMember = "id"
    End Sub

    Private Sub cboDBManufacturer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDBManufacturer.SelectedIndexChanged
        ' Returns while the box is unbound, as between btnDBBrowse_Click clearing the source and
        ' UpdateDBManufacturers rebinding it.
        If cboDBManufacturer.DataSource Is Nothing Then Exit Sub 'just in case
        Dim dt As New DataTable
        dt.Columns.Add("id", GetType(KeyValuePair(Of String, List(Of IRDatabase.Remote))))
        dt.Columns.Add("Name", GetType(String))

        Dim newRow As DataRow
        ' Each device type is a pair of type name and its remotes. The whole pair is stored as the
        ' id and its Key is displayed.
        For Each deviceType As KeyValuePair(Of String, List(Of IRDatabase.Remote)) In irDB.GetDeviceTypes(DirectCast(cboDBManufacturer.SelectedItem, DataRowView).Item("id"))
            newRow = dt.NewRow
            newRow("id") = deviceType
            newRow("Name") = deviceType.Key
            dt.Rows.Add(newRow)
        Next

        cboDBType.DataSource = dt
        cboDBType.DisplayMember = "Name"
        cboDBType.ValueMember = "id"
    End Sub

    Private Sub cboDBType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDBType.SelectedIndexChanged
        Dim dt As New DataTable
        dt.Columns.Add("id", GetType(IRDatabase.Remote))
        dt.Columns.Add("Name", GetType(String))

        Dim newRow As DataRow
        ' Remotes are looked up by the selected manufacturer object and the type's display name,
        ' and they are listed by model.
        For Each theRemote As IRDatabase.Remote In irDB.GetRemotes(DirectCast(cboDBManufacturer.SelectedItem, DataRowView).Item("id"), DirectCast(cboDBType.SelectedItem, DataRowView).Item("Name"))
            newRow = dt.NewRow
            newRow("id") = theRemote
            newRow("Name") = theRemote.Model
            dt.Rows.Add(newRow)
        Next

        cboDBModel.DataSource = dt
        cboDBModel.DisplayMember = "Name"
        cboDBModel.ValueMember = "id"
    End Sub

    Private Sub cboDBModel_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDBModel.SelectedIndexChanged
        If cboDBModel.SelectedItem IsNot Nothing Then
            Dim theRemote As IRDatabase.Remote = DirectCast(cboDBModel.SelectedItem, DataRowView).Item("id")
            ' A remote's commands are fetched from irDB only the first time, while its command
            ' list is still empty, and are reused afterward.
            If theRemote.ListOfCommands.Count = 0 Then irDB.GetRemoteCodes(theRemote)

            Dim dt As New DataTable
            dt.Columns.Add("id", GetType(IRDatabase.RemoteCommand))
            dt.Columns.Add("Name", GetType(String))

            Dim newRow As DataRow
            For Each cmd As IRDatabase.RemoteCommand In theRemote.ListOfCommands
                newRow = dt.NewRow
                newRow("id") = cmd
                newRow("Name") = cmd.CommandName
                dt.Rows.Add(newRow)
            Next

            ' A copy of the table is bound as the command source.
            cboDBCommand.DataSource = dt.Copy
            cboDBCommand.DisplayMember = "Name"
            cboDBCommand.ValueMember = "id"

            ' The first command is preselected, which drives cboDBCommand_SelectedIndexChanged to
            ' set the add and test buttons.
            If cboDBCommand.Items.Count > 0 Then cboDBCommand.SelectedIndex = 0
            btnDBAddAll.Enabled = True
        Else
            btnDBAddAll.Enabled = False
        End If
    End Sub

    Private Sub cboDBCommand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDBCommand.SelectedIndexChanged
        If cboDBCommand.SelectedValue IsNot Nothing Then
            btnDBAddSingle.Enabled = True

            ' Connection state is read from the status label's text, so Test is enabled only when
            ' it reads exactly "Connected".
            If lblComPortStatus.Text = "Connected" Then
                btnDBTest.Enabled = True
            Else
                btnDBTest.Enabled = False
            End If
        Else
            btnDBAddSingle.Enabled = False
            btnDBTest.Enabled = False
        End If
    End Sub

    Private Sub btnDBTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBTest.Click
        Dim theCmd As IRDatabase.RemoteCommand = DirectCast(cboDBCommand.SelectedValue, IRDatabase.RemoteCommand)
        ' A command without hex data cannot be sent, so the user is told to choose another.
        If theCmd IsNot Nothing AndAlso theCmd.CommandHex IsNot Nothing Then
            IRLearner.SendMsg(BuildIRCommand("TIRLSND", "P01:RAW:" & theCmd.CommandHex.Trim))
        Else
            MsgBox("This command is malformed in the database. Please try a different command or a different device type/model.")
        End If
    End Sub

    Private Sub btnDBAddSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBAddSingle.Click
        Dim theCmd As IRDatabase.RemoteCommand = DirectCast(cboDBCommand.SelectedValue, IRDatabase.RemoteCommand)
        Dim f As New IRFunction
        ' The new function's ID is generated from the command name. A command without hex is still
        ' added, but with no RAW code.
        f.FunctionID = GenerateAutoID(theCmd.CommandName, 0, 9, 0)
        If theCmd.CommandHex IsNot Nothing Then f.Set_RAW(theCmd.CommandHex.Trim)
        IRFile.IRFunctions.Add(f)
        IRFile.Saved = False
        ' The new row becomes the only selection, which fires gridFunctions_SelectionChanged and
        ' loads the function into the editors.
        Dim r As DataGridViewRow = AddSingleFunction(f)
        If r IsNot Nothing Then
            gridFunctions.ClearSelection()
            r.Selected = True
        End If
    End Sub

    Private Sub btnDBAddAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBAddAll.Click
        Dim theRemote As IRDatabase.Remote = DirectCast(cboDBModel.SelectedValue, IRDatabase.Remote)
        Dim theRow As DataGridViewRow = Nothing
        If theRemote Is Nothing Then Exit Sub
        If IRFile Is Nothing Then Exit Sub
        ' Adds every non-null command of the selected remote in list order, marking the file
        ' unsaved as it goes.
        For Each theCmd As IRDatabase.RemoteCommand In theRemote.ListOfCommands
            If theCmd IsNot Nothing Then
                Dim f As New IRFunction
                f.FunctionID = GenerateAutoID(theCmd.CommandName, 0, 9, 0)
                If theCmd.CommandHex IsNot Nothing Then f.Set_RAW(theCmd.CommandHex.Trim)
                IRFile.IRFunctions.Add(f)
                IRFile.Saved = False
                theRow = AddSingleFunction(f)
            End If
        Next

        ' Only the last added row is selected, so the editors show the final command.
        If theRow IsNot Nothing Then
            gridFunctions.ClearSelection()
            theRow.Selected = True
        End If

        ' Properties still set to "unknown" (case-insensitive) are filled in from the remote,
        ' while values the user entered are kept.
        If String.Compare(IRFile.Manufacturer, "unknown", True) = 0 Then IRFile.Manufacturer = theRemote.Manufacturer
        If String.Compare(IRFile.DeviceFamily, "unknown", True) = 0 Then IRFile.DeviceFamily = theRemote.Type
        If String.Compare(IRFile.DeviceModel, "unknown", True) = 0 Then IRFile.DeviceModel = theRemote.Model
        UpdateProperties()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Opens the external code-list page in the default browser.
        System.Diagnostics.Process.Start("http://files.remotecentral.com/view/66-223-1/mega_list.html")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Exports documentation of the loaded onboard database through theDB.
        theDB.ExportDocumentation()
    End Sub

#End Region

    Private Sub tabIR_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabIR.SelectedIndexChanged
        ' Redraws when the wave tab is opened, because selection changes made elsewhere skip the
        ' redraw while the tab is hidden.
        If tabIR.SelectedTab Is tabWave Then RedrawWaveform()
    End Sub
End Class
