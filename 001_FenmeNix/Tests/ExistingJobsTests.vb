Imports System.IO
Imports System.Linq

''' <summary>
''' Jobs the first commit's code already did, each run through frmMain's own handlers on the window
''' the program starts with: My.Forms.frmMain, the default instance that CleanupCCF and AddFunctions
''' reach. The dialogs the handlers open are answered as a user would answer them.
''' </summary>
Public Class ExistingJobsTests

    ' The header counts one once pair and one repeat pair.
    Private Const RAW As String = "0000 006D 0001 0001 0156 00AB 0015 0040"

    Private Shared Function Code(id As String, Optional raw As String = "", Optional minRepeats As Integer = 3) As IRFunction
        Dim f As New IRFunction With {.FunctionID = id, .MinRepeats = minRepeats}
        If raw <> "" Then Assert.True(f.Set_RAW(raw))
        Return f
    End Function

    Private Shared Function Boxes(frm As frmMain) As String()
        Return frm.flowPanel.Controls.Cast(Of Control)().Select(Function(b) b.Text).ToArray()
    End Function

    ''' <summary>
    ''' Types the path into a file dialog's name box and confirms it.
    ''' </summary>
    Private Shared Function Choose(path As String) As Action(Of Form)
        Return Sub(dlg)
                   dlg.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   CType(dlg.AcceptButton, Button).PerformClick()
               End Sub
    End Function

    Private Shared Function TempFile(name As String) As String
        Return Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName, name)
    End Function

    <Fact>
    Public Sub ImportCrestronAddsOneFunctionPerCode()
        Dim driver = TempFile("tv.ir")
        File.WriteAllBytes(driver, New Byte() {
            4, 240, 73, 82,                           ' type "IR"
            7, 1, 80, 79, 87, 69, 82,                 ' function 1 "POWER"
            6, 2, 77, 85, 84, 69,                     ' function 2 "MUTE"
            2, 255,                                   ' end of the names
            24,                                       ' POWER's two codes: id, frequency 105, once and repeat pair counts,
            1, 105, 1, 1, &H13, 1, &H56, 0, &HAB, 0, &H15, &H1, &H22, ' min repeats and timing count, timings, pairs as timing indexes
            1, 105, 0, 1, &H12, 0, &H15, 0, &H40, &H1,
            11,                                       ' MUTE's one code
            2, 105, 0, 1, &H12, 0, &H20, 0, &H60, &H1,
            0})
        Dim frm = ShowMain()
        Dim dialogs = Answering(Sub() frm.mnuImportCrestron.PerformClick(), Choose(driver))
        Dim imported = frm.IRFile.IRFunctions.Select(Function(f) f.FunctionID & " " & f.Get_RAW()).ToArray()
        Dim rows = frm.gridFunctions.Rows.Count
        Dim saved = frm.IRFile.Saved
        CloseMain(frm)

        Assert.Equal(1, dialogs)
        Assert.False(saved)
        ' Get_RAW gives the repeat pairs MinRepeats (3) times.
        Assert.Equal({"POWER 0000 006D 0001 0003 0156 00AB 0015 0015 0015 0015 0015 0015",
                      "POWER 0000 006D 0000 0003 0015 0040 0015 0040 0015 0040",
                      "MUTE 0000 006D 0000 0003 0020 0060 0020 0060 0020 0060"}, imported)
        Assert.Equal(3, rows)
    End Sub

    <Fact>
    Public Sub SaveAsCrestronLoadsBackWithTheSameFunctions()
        Dim power = Code("POWER", RAW, 2)
        Dim mute = Code("MUTE", "0000 006D 0000 0001 0020 0060")
        Dim frm = ShowMain(power, mute)
        frm.IRFile.DeviceID = "TV1"
        Dim driverPath = TempFile("tv.ir")
        ' The file dialog, then "open it now?", answered No.
        Dim dialogs = Answering(Sub() frm.mnuSaveAsCrestron.PerformClick(), Choose(driverPath), Press("No"))
        CloseMain(frm)
        Dim driver As New CrestronIRDriver
        driver.LoadDriver(driverPath, File.OpenRead(driverPath))

        Assert.Equal(2, dialogs)
        ' Frequency 105 exports as the Pronto word 006d.
        Assert.Equal({"POWER 2 105 " & power.Get_RAW().ToLower(), "MUTE 3 105 " & mute.Get_RAW().ToLower()},
                     driver.Functions.Select(Function(f) f.Name & " " & f.Codes.Single().MinRepeats & " " & f.Codes.Single().Frequency & " " & f.Codes.Single().ExportProntoCode()))
    End Sub

    <Fact>
    Public Sub SaveAsCrestronClosesTheFileWhenAFunctionIsTooLarge()
        ' 260 pairs make a section longer than the 255 bytes its length byte can count.
        Dim frm = ShowMain(Code("LONG", "0000 006D 0104 0000" & String.Concat(Enumerable.Repeat(" 0015 0040", 260))))
        frm.IRFile.DeviceID = "TV1"
        Dim driverPath = TempFile("tv.ir")
        ' The file dialog, the warning, then "open it now?", answered No.
        Dim dialogs = Answering(Sub() frm.mnuSaveAsCrestron.PerformClick(), Choose(driverPath), Press("OK"), Press("No"))
        CloseMain(frm)

        Assert.Equal(3, dialogs)
        Assert.NotEmpty(File.ReadAllBytes(driverPath))
    End Sub

    <Fact>
    Public Sub AttemptCleanShowsTheCodeCleanedWithItsPairCountsRewritten()
        ' Once pairs 4 to 6 repeat pairs 1 to 3, with 0016 and 0157 as jitter; the repeat pairs come
        ' out three times (MinRepeats).
        Dim frm = ShowMain(Code("POWER", "0000 006D 0006 0002 0156 00AB 0015 0040 0016 0015 0157 00AA 0015 0041 0015 0015 0156 0056 0015 0400"))
        SelectOnly(frm, 0)
        Dim dialogs = Answering(Sub() frm.mnuAttemptClean.PerformClick())
        Dim shown = Boxes(frm)
        CloseMain(frm)

        Assert.Equal(0, dialogs)
        Assert.Equal("0000 006D 0003 0002 0156 00AB 0015 0040 0015 0015 0156 0056 0015 0400".Split(" "c), shown)
    End Sub

    <Fact>
    Public Sub AttemptCleanLeavesACodeWhoseFirstWordComesBackMidPair()
        ' 0156 comes back as the second word of the second once pair.
        Const midPair As String = "0000 006D 0002 0000 0156 00AB 0015 0156"
        Dim frm = ShowMain(Code("MUTE", midPair))
        SelectOnly(frm, 0)
        Dim dialogs = Answering(Sub() frm.mnuAttemptClean.PerformClick())
        Dim shown = Boxes(frm)
        CloseMain(frm)

        Assert.Equal(0, dialogs)
        Assert.Equal(midPair.Split(" "c), shown)
    End Sub

    <Fact>
    Public Sub PastingFewerThanTheFourHeaderWordsWarns()
        Dim frm = ShowMain(Code("POWER", RAW))
        SelectOnly(frm, 0)
        Clipboard.SetText("0000 006D")
        Dim dialogs = Answering(Sub() frm.btnPasteCCF.PerformClick(), Press("OK"))
        Dim shown = Boxes(frm)
        CloseMain(frm)

        Assert.Equal(1, dialogs)
        Assert.Equal({"0000", "006D"}, shown)
    End Sub

    <Fact>
    Public Sub CleanupRefusesACodeLongerThanItsHeader()
        Dim frm = ShowMain(Code("POWER", RAW))
        SelectOnly(frm, 0)
        ' The repeat pair comes twice while the header counts it once.
        Dim pasted = RAW & " 0015 0040"
        Clipboard.SetText(pasted)
        frm.btnPasteCCF.PerformClick()
        Dim dialogs = Answering(Sub() frm.btnCleanup.PerformClick(), Press("OK"))
        Dim shown = Boxes(frm)
        CloseMain(frm)

        Assert.Equal(1, dialogs)
        Assert.Equal(pasted.Split(" "c), shown)
    End Sub

    ''' <summary>
    ''' Row 0 by Enter CCF, row 1 by Paste and Save Selected on the advanced hex view, row 2 by Paste
    ''' and Save to Selected on the hex view, each with the clipboard's text.
    ''' </summary>
    Private Shared Sub EnterTheClipboardInEachWay(frm As frmMain)
        SelectOnly(frm, 0)
        frm.mnuEnterCCF.PerformClick()
        SelectOnly(frm, 1)
        frm.btnPasteCCF.PerformClick()
        frm.btnSaveSelected.PerformClick()
        SelectOnly(frm, 2)
        frm.btnPasteCCFBasic.PerformClick()
        frm.btnSaveToSelectedBasic.PerformClick()
    End Sub

    <Fact>
    Public Sub PastedCodeReplacesTheSelectedFunctionsData()
        Dim functions = {Code("A", minRepeats:=1), Code("B", minRepeats:=1), Code("C", minRepeats:=1)}
        Dim frm = ShowMain(functions)
        Clipboard.SetText(RAW)
        Dim dialogs = Answering(Sub() EnterTheClipboardInEachWay(frm))
        CloseMain(frm)

        Assert.Equal(0, dialogs)
        Assert.Equal({RAW, RAW, RAW}, functions.Select(Function(f) f.Get_RAW()))
    End Sub

    <Fact>
    Public Sub InvalidPastedCodeIsRefusedAndTheFunctionKept()
        Dim functions = {Code("A", RAW), Code("B", RAW), Code("C", RAW)}
        Dim before = functions.Select(Function(f) f.Get_STR()).ToArray()
        Dim frm = ShowMain(functions)
        ' The header counts two pairs; one and a half follow.
        Clipboard.SetText("0000 006D 0002 0000 0156 00AB 0015")
        ' Pasting into the advanced hex view warns too, before Save Selected refuses.
        Dim dialogs = Answering(Sub() EnterTheClipboardInEachWay(frm), Press("OK"), Press("OK"), Press("OK"), Press("OK"))
        CloseMain(frm)

        Assert.Equal(4, dialogs)
        Assert.Equal(before, functions.Select(Function(f) f.Get_STR()))
    End Sub

    <Fact>
    Public Sub NewKeepsTheFileWhenItsSaveIsCancelled()
        Dim power = Code("POWER", RAW)
        Dim frm = ShowMain(power)
        frm.IRFile.Saved = False
        ' Save it first? Yes; then Cancel where the save asks for the Device ID the file lacks.
        Dim dialogs = Answering(Sub() frm.mnuNew.PerformClick(), Press("Yes"), Press("Cancel"))
        Dim kept = frm.IRFile.IRFunctions.ToArray()
        CloseMain(frm)

        Assert.Equal(2, dialogs)
        Assert.Equal({power}, kept)
    End Sub

    <Fact>
    Public Sub AddedFunctionWithATakenIDGetsAFreeOne()
        Dim frm = ShowMain(Code("MenuSelect"))
        Dim dialogs = Answering(Sub() frm.btnToolbarAdd.PerformClick(),
                                Sub(dlg)
                                    Dim add = CType(dlg, AddFunctions)
                                    add.cboName.Text = "MENUSELECT"
                                    add.btnAdd.PerformClick()
                                    add.OK_Button.PerformClick()
                                End Sub)
        Dim ids = frm.IRFile.IRFunctions.Select(Function(f) f.FunctionID).ToArray()
        Dim saved = frm.IRFile.Saved
        CloseMain(frm)

        Assert.Equal(1, dialogs)
        ' "MENUSELECT" and then "menuselecT" are taken when case is ignored.
        Assert.Equal({"MenuSelect", "menuseleC"}, ids)
        Assert.False(saved)
    End Sub

    <Fact>
    Public Sub GridRefusesADuplicateIDAndAMinRepeatsOfZero()
        Dim power = Code("POWER", RAW), mute = Code("MUTE", RAW)
        Dim frm = ShowMain(power, mute)
        Dim grid = frm.gridFunctions
        Dim edit = Function(column As Integer, text As String) As Boolean
                       grid.CurrentCell = grid(column, 1)
                       grid.BeginEdit(True)
                       grid.EditingControl.Text = text
                       Dim accepted = grid.EndEdit()
                       grid.CancelEdit()
                       Return accepted
                   End Function
        Dim duplicate = edit(1, "power")
        Dim errorText = grid.Rows(1).ErrorText
        Dim zero = edit(2, "0")
        CloseMain(frm)

        Assert.False(duplicate)
        Assert.Equal("The function ID already exists. Each function ID must be unique.", errorText)
        Assert.False(zero)
        Assert.Equal({"MUTE", "3"}, {mute.FunctionID, mute.MinRepeats.ToString()})
    End Sub

    <Fact>
    Public Sub GridEditsAndEnterCCFMarkTheFileUnsaved()
        Dim frm = ShowMain(Code("POWER", RAW), Code("MUTE", RAW))
        Dim grid = frm.gridFunctions
        ' Each change starts from a saved file.
        Dim unsavedAfter = Function(change As Action) As Boolean
                               frm.IRFile.Saved = True
                               change()
                               Return Not frm.IRFile.Saved
                           End Function
        Dim edit = Function(column As Integer, text As String) unsavedAfter(Sub()
                                                                                grid.CurrentCell = grid(column, 1)
                                                                                grid.BeginEdit(True)
                                                                                grid.EditingControl.Text = text
                                                                                grid.EndEdit()
                                                                            End Sub)
        Dim id = edit(1, "VOLUP")
        Dim repeats = edit(2, "5")
        Clipboard.SetText(RAW)
        Dim entered = unsavedAfter(Sub()
                                       SelectOnly(frm, 0)
                                       frm.mnuEnterCCF.PerformClick()
                                   End Sub)
        CloseMain(frm)

        Assert.Equal({True, True, True}, {id, repeats, entered})
    End Sub

    <Fact>
    Public Sub RepeatCountRefusesZeroThenSetsEachSelectedRow()
        Dim functions = {Code("A", RAW), Code("B", RAW), Code("C", RAW)}
        Dim frm = ShowMain(functions)
        SelectOnly(frm, 0, 2)
        Dim zeroRefused As Boolean
        Dim dialogs = Answering(Sub() frm.mnuMultipleRepeat.PerformClick(),
                                Sub(dlg)
                                    Dim dialog = CType(dlg, frmRepeatCount)
                                    dialog.txtRepeats.Text = "0"
                                    dialog.OK_Button.PerformClick()
                                    zeroRefused = dialog.DialogResult = DialogResult.None
                                    dialog.txtRepeats.Text = "5"
                                    dialog.OK_Button.PerformClick()
                                End Sub)
        Dim shown = frm.gridFunctions.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(2).Value)).ToArray()
        CloseMain(frm)

        Assert.Equal(1, dialogs)
        Assert.True(zeroRefused)
        Assert.Equal({5, 3, 5}, functions.Select(Function(f) f.MinRepeats))
        Assert.Equal({"5", "3", "5"}, shown)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheSelectedFunctionsAndMarksTheFileUnsaved()
        Dim a = Code("A", RAW), b = Code("B", RAW), c = Code("C", RAW)
        Dim frm = ShowMain(a, b, c)
        SelectOnly(frm, 0, 2)
        Dim dialogs = Answering(Sub() frm.btnToolbarDelete.PerformClick(), Press("Yes"))
        Dim left = frm.IRFile.IRFunctions.ToArray()
        Dim rows = frm.gridFunctions.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(6).Value).ToArray()
        Dim title = frm.Text
        CloseMain(frm)

        Assert.Equal(1, dialogs)
        Assert.Equal({b}, left)
        Assert.Equal({b}, rows)
        Assert.EndsWith("*", title)
    End Sub

    <Fact>
    Public Sub DeleteKeyRemovesTheSelectedFunctionsFromTheFileOnlyAfterYes()
        Dim a = Code("A", RAW), b = Code("B", RAW), c = Code("C", RAW)
        Dim frm = ShowMain(a, b, c)
        SelectOnly(frm, 0, 2)
        ' The key as the grid receives it: its KeyDown event, then the grid's own handling.
        Dim deleteKey As Action = Sub() GetType(DataGridView).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.gridFunctions, {New KeyEventArgs(Keys.Delete)})
        Answering(deleteKey, Press("No"))
        Application.DoEvents()
        Dim rowsAfterNo = frm.gridFunctions.Rows.Count
        Dim savedAfterNo = frm.IRFile.Saved
        Answering(deleteKey, Press("Yes"))
        Dim left = frm.IRFile.IRFunctions.ToArray()
        Dim rows = frm.gridFunctions.Rows.Cast(Of DataGridViewRow)().Select(Function(r) r.Cells(6).Value).ToArray()
        Dim saved = frm.IRFile.Saved
        CloseMain(frm)

        Assert.Equal(3, rowsAfterNo)
        Assert.True(savedAfterNo)
        Assert.Equal({b}, left)
        Assert.Equal({b}, rows)
        Assert.False(saved)
    End Sub

End Class
