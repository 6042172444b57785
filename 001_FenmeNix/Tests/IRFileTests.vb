Imports System.IO

''' <summary>
''' IRDeviceFile saved as .wellerio and opened again, and Add Functions' checks against the
''' autocomplete list and the file open in frmMain.
''' </summary>
Public Class IRFileTests

    ''' <summary>
    ''' Each test gets its own folder, named by a new GUID, so tests never share files, and the test
    ''' deletes the folder recursively at its end.
    ''' </summary>
    Private Shared Function TempFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
    End Function

    <Fact>
    Public Sub SavedFileOpensWithDetailsPhotoAndFunctions()
        Dim original As New IRDeviceFile With {.DeviceID = "TV1", .Manufacturer = "Contoso", .DeviceFamily = "TV",
            .DeviceModel = "C-40", .RemoteModel = "RC-9", .Description = "Living room"}
        ' A 4 by 3 bitmap with one red pixel at (1, 2) lets the test check that both the size and
        ' a pixel survive saving and opening.
        Dim photo As New Bitmap(4, 3)
        photo.SetPixel(1, 2, Color.Red)
        original.Photo = photo
        ' POWER has both a header and a repeater, while MUTE has only a repeater, so the round
        ' trip also covers an empty header.
        Dim power As New IRFunction With {.FunctionID = "POWER", .wFrqDiv = &H6D, .MinRepeats = 2}
        power.IRData.Header = "00100020"
        power.IRData.Repeater = "0030004000500060"
        Dim mute As New IRFunction With {.FunctionID = "MUTE", .wFrqDiv = &H68}
        mute.IRData.Repeater = "00A000B0"
        original.IRFunctions.AddRange({power, mute})
        ' The name is longer than the 50 characters FileName holds.
        Dim folder = TempFolder()
        ' The name is 59 characters long, and FileName is expected to keep only its first 50.
        Dim filename = Path.Combine(folder, "Living room television remote control codes 2026.wellerio")

        original.Save(filename)
        ' The constructor that takes a path opens the saved file, and the opened file is expected
        ' to start out marked saved.
        Dim opened As New IRDeviceFile(filename)

        Assert.True(opened.Saved)
        Assert.Equal(filename, opened.FileInfo.FullName)
        Assert.Equal("Living room television remote control codes 2026.w", opened.FileName)
        Assert.Equal(Date.Today.ToString("yyyy-MM-dd"), opened.LastModified)
        Dim details = Function(f As IRDeviceFile) {f.DeviceID, f.Manufacturer, f.DeviceFamily, f.DeviceModel, f.RemoteModel, f.Description}
        Assert.Equal(details(original), details(opened))
        ' Get_STR holds the min repeats, carrier divisor, header and repeater.
        Assert.Equal({"POWER " & power.Get_STR(), "MUTE " & mute.Get_STR()}, opened.IRFunctions.Select(Function(f) f.FunctionID & " " & f.Get_STR()))
        Assert.Equal(photo.Size, opened.Photo.Size)
        ' Colors are compared with ToArgb because Color equality also compares how the color was
        ' made, and a pixel read back is never the named Color.Red.
        Assert.Equal(Color.Red.ToArgb(), CType(opened.Photo, Bitmap).GetPixel(1, 2).ToArgb())
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ChangeThenSaveRaisesSaveStateChangedAndLeavesSaved()
        Dim folder = TempFolder()
        Dim filename = Path.Combine(folder, "remote.wellerio")
        Dim file As New IRDeviceFile With {.DeviceID = "TV1"}
        ' The file is saved before the handler is attached, so this first save records no state.
        file.Save(filename)
        Dim states As New List(Of Boolean)
        AddHandler file.SaveStateChanged, Sub(saveState) states.Add(saveState)

        ' As frmMain's handlers do after an edit.
        file.Description = "Bedroom"
        file.Saved = False
        ' Across the edit, the unsaved flag and the save, exactly two states are expected: False
        ' and then True.
        file.Save(filename)

        Assert.Equal({False, True}, states)
        Assert.True(file.Saved)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub AddFunctionsRenamesANameFoundInTheAutocompleteList()
        ' A line of autocomplete.csv, as frmMain's Load adds it.
        AddAutoCompleteMatch("Power", "POWER", "PWR")
        ' The lowercase alias "pwr" is typed, and the new function is expected to take the
        ' canonical name "POWER" from the autocomplete entry.
        Using dlg As New AddFunctions
            dlg.Show()
            dlg.cboName.Text = "pwr"
            dlg.btnAdd.PerformClick()

            Assert.Equal("POWER", CType(dlg.NewFunctions(0), IRFunction).FunctionID)
        End Using
    End Sub

    <Fact>
    Public Sub AddFunctionsRefusesAnIDTheOpenFileHas()
        ' The default instance is used because it is the form AddFunctions checks for IDs that
        ' already exist.
        Dim main As frmMain = Global.FenmeNix.My.MyProject.Forms.frmMain
        main.IRFile = New IRDeviceFile()
        main.IRFile.IRFunctions.Add(New IRFunction With {.FunctionID = "MUTE"})
        Dim messages As Integer = 0
        ' This is a WinForms timer, so Tick runs on the UI thread; the modal message box pumps
        ' messages, which lets Tick fire while the box waits.
        Using dlg As New AddFunctions, closer As New Timer With {.Interval = 100}
            ' Closes the refusal's message box, which would otherwise wait for a click.
            AddHandler closer.Tick, Sub()
                                        ' ToList takes a copy of the list first, because closing a
                                        ' form removes it from Application.OpenForms during the
                                        ' loop.
                                        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList()
                                            messages += 1
                                            box.Close()
                                        Next
                                    End Sub
            dlg.Show()
            dlg.cboName.Text = "MUTE"
            ' The timer starts just before the click, because PerformClick does not return until
            ' the message box closes.
            closer.Start()
            dlg.btnAdd.PerformClick()

            ' A refused ID shows exactly one message box and adds no function.
            Assert.Equal(1, messages)
            Assert.Empty(dlg.NewFunctions)
        End Using
    End Sub

End Class
