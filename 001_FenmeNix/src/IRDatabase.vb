Imports System.Threading
Imports System.Xml

''' <summary>
''' A code database file (.cml): XML whose root element holds manufacturer elements (name), each
''' with remote elements (type, model), each with command elements (name, and hex: a Pronto hex
''' code, left out where the database has none). load reads the manufacturers and remotes off
''' the calling thread and then raises FinishedLoading; GetRemoteCodes reads a remote's commands.
''' </summary>
Public Class IRDatabase
    Public Event FinishedLoading()

    Public Class RemoteManufacturer
        Public ReadOnly Property Name As String

        Public Sub New(ByVal name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class Remote
        Public ReadOnly Property Manufacturer As String
        Public ReadOnly Property Type As String
        Public ReadOnly Property Model As String
        Public ReadOnly Property ListOfCommands As New List(Of RemoteCommand)

        Public Sub New(ByVal manufacturer As String, ByVal type As String, ByVal model As String)
            Me.Manufacturer = manufacturer
            Me.Type = type
            Me.Model = model
        End Sub
    End Class

    Public Class RemoteCommand
        Public ReadOnly Property CommandName As String
        ''' <summary>
        ''' The Pronto hex code, or Nothing where the database holds none.
        ''' </summary>
        Public ReadOnly Property CommandHex As String

        Public Sub New(ByVal commandName As String, ByVal commandHex As String)
            Me.CommandName = commandName
            Me.CommandHex = commandHex
        End Sub
    End Class

    Public ListOfManufacturers As New List(Of RemoteManufacturer)
    ' Each manufacturer's remotes by type name, and the element that each remote's commands are
    ' read from.
    Private DeviceTypes As Dictionary(Of RemoteManufacturer, Dictionary(Of String, List(Of Remote)))
    Private RemoteElements As Dictionary(Of Remote, XmlElement)

    Public Sub load(ByVal filename As String)
        Dim t As New Thread(Sub() Read(filename))
        t.IsBackground = True
        t.Start()
    End Sub

    Private Sub Read(ByVal filename As String)
        Dim doc As New XmlDocument
        doc.Load(filename)

        Dim manufacturers As New List(Of RemoteManufacturer)
        Dim types As New Dictionary(Of RemoteManufacturer, Dictionary(Of String, List(Of Remote)))
        Dim elements As New Dictionary(Of Remote, XmlElement)
        For Each manElement As XmlElement In doc.DocumentElement.SelectNodes("manufacturer")
            Dim man As New RemoteManufacturer(manElement.GetAttribute("name"))
            manufacturers.Add(man)
            types.Add(man, New Dictionary(Of String, List(Of Remote)))
            For Each remoteElement As XmlElement In manElement.SelectNodes("remote")
                Dim theRemote As New Remote(man.Name, remoteElement.GetAttribute("type"), remoteElement.GetAttribute("model"))
                If Not types(man).ContainsKey(theRemote.Type) Then types(man).Add(theRemote.Type, New List(Of Remote))
                types(man)(theRemote.Type).Add(theRemote)
                elements.Add(theRemote, remoteElement)
            Next
        Next

        DeviceTypes = types
        RemoteElements = elements
        ListOfManufacturers = manufacturers
        RaiseEvent FinishedLoading()
    End Sub

    Public Function GetDeviceTypes(ByVal manufacturer As RemoteManufacturer) As Dictionary(Of String, List(Of Remote))
        Return DeviceTypes(manufacturer)
    End Function

    Public Function GetRemotes(ByVal manufacturer As RemoteManufacturer, ByVal typeName As String) As List(Of Remote)
        Return DeviceTypes(manufacturer)(typeName)
    End Function

    Public Sub GetRemoteCodes(ByVal theRemote As Remote)
        For Each cmdElement As XmlElement In RemoteElements(theRemote).SelectNodes("command")
            Dim hex As String = Nothing
            If cmdElement.HasAttribute("hex") Then hex = cmdElement.GetAttribute("hex")
            theRemote.ListOfCommands.Add(New RemoteCommand(cmdElement.GetAttribute("name"), hex))
        Next
    End Sub
End Class
