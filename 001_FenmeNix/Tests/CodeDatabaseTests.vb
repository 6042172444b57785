Imports System.IO
Imports System.Linq
Imports System.Threading

Public Class CodeDatabaseTests
    ''' <summary>
    ''' The test reads this text back unchanged from the loaded command, so loading keeps the hex
    ''' attribute's text as the file gives it.
    ''' </summary>
    Private Const PowerHex As String = "0000 006D 0002 0000 0157 00AC 0015 0689"

    ''' <summary>
    ''' Writes a .cml file with two manufacturers; Sony has two TV remotes and one DVD remote, and
    ''' its first TV remote has a command with a hex code and one without.
    ''' </summary>
    Private Function WriteCml() As String
        ' GetTempFileName creates an empty file with a unique name, and WriteAllText then
        ' overwrites it. Each caller deletes the file when it is done with it.
        Dim filename As String = Path.GetTempFileName()
        File.WriteAllText(filename,
            "<?xml version=""1.0"" encoding=""utf-8""?>" &
            "<cml>" &
            "<manufacturer name=""Sony"">" &
            "<remote type=""TV"" model=""RM-ED009""><command name=""Power"" hex=""" & PowerHex & """/><command name=""Input""/></remote>" &
            "<remote type=""TV"" model=""RM-YD023""/>" &
            "<remote type=""DVD"" model=""RMT-D175""/>" &
            "</manufacturer>" &
            "<manufacturer name=""Panasonic""><remote type=""TV"" model=""N2QAYB""/></manufacturer>" &
            "</cml>")
        Return filename
    End Function

    <Fact>
    Public Sub LoadRaisesFinishedLoadingWithManufacturersRemotesAndCommands()
        Dim filename As String = WriteCml()
        Dim db As New IRDatabase
        Dim loaded As New ManualResetEvent(False)
        ' The handler only sets the event, so the test waits for FinishedLoading instead of taking
        ' the data to be ready when load returns.
        AddHandler db.FinishedLoading, Sub() loaded.Set()

        db.load(filename)

        ' WaitOne returns False if ten seconds pass without the event, and the assertion then
        ' fails instead of hanging.
        Assert.True(loaded.WaitOne(10000))
        File.Delete(filename)
        ' Manufacturers come back in file order, Sony first, so index 0 is Sony and index 1 is
        ' Panasonic.
        Assert.Equal({"Sony", "Panasonic"}, db.ListOfManufacturers.Select(Function(m) m.Name))
        Dim sony As IRDatabase.RemoteManufacturer = db.ListOfManufacturers(0)
        ' Sony's two TV remotes give one "TV" key, and the keys follow the order in which each
        ' type first appears.
        Assert.Equal({"TV", "DVD"}, db.GetDeviceTypes(sony).Select(Function(t) t.Key))
        Assert.Equal({"RM-ED009", "RM-YD023"}, db.GetRemotes(sony, "TV").Select(Function(r) r.Model))
        Assert.Equal({"N2QAYB"}, db.GetRemotes(db.ListOfManufacturers(1), "TV").Select(Function(r) r.Model))

        Dim theRemote As IRDatabase.Remote = db.GetRemotes(sony, "TV")(0)
        Assert.Equal("Sony", theRemote.Manufacturer)
        Assert.Equal("TV", theRemote.Type)
        ' Commands are not filled in by load; the list stays empty until GetRemoteCodes is called
        ' for this remote.
        Assert.Empty(theRemote.ListOfCommands)
        db.GetRemoteCodes(theRemote)
        Assert.Equal({"Power", "Input"}, theRemote.ListOfCommands.Select(Function(c) c.CommandName))
        Assert.Equal(PowerHex, theRemote.ListOfCommands(0).CommandHex)
        ' The Input command has no hex attribute, so its CommandHex is Nothing rather than an
        ' empty string.
        Assert.Null(theRemote.ListOfCommands(1).CommandHex)
    End Sub

    <Fact>
    Public Sub ImportCmlCountsTheFilesManufacturers()
        Dim filename As String = WriteCml()
        Dim data() As Byte = Nothing
        Dim count As Integer = 0

        ' irLoadLibrary returns True on success and sets count to the number of manufacturer
        ' elements, two here.
        Assert.True(irLoadLibrary(filename, data, count))

        File.Delete(filename)
        Assert.Equal(2, count)
    End Sub

    <Fact>
    Public Sub ImportCmlFailsForAMissingFile()
        Dim data() As Byte = Nothing
        Dim count As Integer = 0

        ' A path that does not exist makes irLoadLibrary return False rather than throw.
        Assert.False(irLoadLibrary(Path.Combine(Path.GetTempPath(), "no-such-file.cml"), data, count))
    End Sub
End Class
