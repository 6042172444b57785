Imports System.Reflection

''' <summary>
''' The Onboard tab: LoadOnboardDatabase (run from frmMain's Load) reads the embedded brand list and
''' key code table into theDB. Here it is called on a form that is constructed but not shown.
''' </summary>
Public Class OnboardDatabaseTests

    Private Shared Function LoadedForm() As frmMain
        Dim frm As New frmMain
        ' LoadOnboardDatabase fills the form's lists only when theDB is still empty.
        theDB.Categories.Clear()
        GetType(frmMain).GetMethod("LoadOnboardDatabase", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, Nothing)
        Return frm
    End Function

    <Fact>
    Public Sub LoadGivesManufacturersTheirDeviceTypesCodeSetsAndCommands()
        Using frm As frmMain = LoadedForm()
            Assert.Equal({"Contoso", "Fabrikam", "Northwind Audio"}, frm.cboManufacturer.Items.Cast(Of String)())
        End Using
        Assert.Equal({"Audio", "TV", "Video: DVD"}, theDB.GetManufacturersDeviceTypes("Northwind Audio"))
        ' 0104 and 0105 are on the indented line after Contoso's TV line.
        Assert.Equal({"0101", "0102", "0103", "0104", "0105"}, theDB.GetCodeSets("Contoso", "TV"))
        Assert.Equal({"Power", "Channel Up, +", "Channel Down, -", "Mute"}, theDB.GetCommands("TV"))
    End Sub

    <Fact>
    Public Sub PickingACommandShowsItsDbaCommand()
        Using frm As frmMain = LoadedForm()
            frm.cboManufacturer.SelectedItem = "Fabrikam"
            frm.cboDeviceType.SelectedItem = "Video: DVD"
            frm.cboCodeSet.SelectedItem = "0302"
            frm.cboCommand.SelectedItem = "Eject"
            ' D is the third device type column; Eject is the fourth key row.
            Assert.Equal("P01:DBA:03:0302:04", frm.txtDBCommand.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SplitDelimitedLineKeepsAQuotedCommaInItsField()
        Assert.Equal({"2", "Up", "Channel Up, +"}, theDB.SplitDelimitedLine("2,Up,""Channel Up, +""", ",", Chr(34)))
    End Sub

End Class
