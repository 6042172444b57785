Imports System.IO
Imports IxdeNex
Imports Newtonsoft.Json

''' <summary>
''' The IR file the user edits: IRFile's header and functions plus a photo, kept on disk as JSON
''' (.wellerio). Each function is stored by its own fields (FunctionID, IRData.Header and
''' IRData.Repeater as text, wFrqDiv, MinRepeats), so it reads back exactly; the photo is stored as
''' PNG bytes in base64. Edits do not clear Saved by themselves; frmMain's handlers set it False.
''' </summary>
Public Class IRDeviceFile
    Inherits IRFile

    Public Event SaveStateChanged(ByVal saveState As Boolean)

    Private m_Saved As Boolean = False
    Private m_FileInfo As FileInfo = Nothing

    ''' <summary>
    ''' A new file's Manufacturer, DeviceFamily and DeviceModel read "Unknown", which btnDBAddAll
    ''' replaces from a database remote. DeviceID stays empty, so SaveIRFile asks for the details.
    ''' </summary>
    Public Sub New()
        Manufacturer = "Unknown"
        DeviceFamily = "Unknown"
        DeviceModel = "Unknown"
    End Sub

    Public Sub New(ByVal filename As String)
        JsonConvert.PopulateObject(File.ReadAllText(filename), Me)
        m_FileInfo = New FileInfo(filename)
        m_Saved = True
    End Sub

    <JsonIgnore()>
    Public Property Saved() As Boolean
        Get
            Return m_Saved
        End Get
        Set(ByVal value As Boolean)
            If value <> m_Saved Then
                m_Saved = value
                RaiseEvent SaveStateChanged(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nothing until the file has been saved or opened.
    ''' </summary>
    <JsonIgnore()>
    Public ReadOnly Property FileInfo() As FileInfo
        Get
            Return m_FileInfo
        End Get
    End Property

    <JsonIgnore()>
    Public Property Photo As Image

    <JsonProperty("Photo")>
    Private Property PhotoPng() As Byte()
        Get
            If Photo Is Nothing Then Return Nothing
            Using ms As New MemoryStream()
                Photo.Save(ms, Imaging.ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End Get
        Set(ByVal value As Byte())
            ' The Bitmap reads from the stream while it lives, so the stream is left open.
            If value IsNot Nothing Then Photo = New Bitmap(New MemoryStream(value))
        End Set
    End Property

    ''' <summary>
    ''' Returns -1 when no function has that ID.
    ''' </summary>
    Public Function GetFunctionIndexByID(ByVal functionID As String) As Integer
        Return IRFunctions.FindIndex(Function(f) f.FunctionID = functionID)
    End Function

    ''' <summary>
    ''' FileName and LastModified are cut to IRFile's field widths before they are written.
    ''' SaveStateChanged is raised even when Saved was already True, because after Save As the
    ''' file's name, which frmMain's title shows, has changed.
    ''' </summary>
    Public Sub Save(ByVal filename As String)
        Dim info As New FileInfo(filename)
        Me.FileName = Left(info.Name, FileNameLen)
        LastModified = Date.Now.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture)
        File.WriteAllText(filename, JsonConvert.SerializeObject(Me, Formatting.Indented))
        m_FileInfo = info
        m_Saved = True
        RaiseEvent SaveStateChanged(True)
    End Sub

End Class
