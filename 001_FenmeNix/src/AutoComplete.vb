''' <summary>
''' Holds one autocomplete record: the FunctionName shown as a suggestion, the ID that replaces
''' typed text when renaming is on, and a list of alternative spellings. The constructor seeds the
''' list with one match, and more can be added through Matches, which exposes the same ArrayList
''' instance.
''' </summary>
Public Class AutoComplete
    Private m_FunctionName As String
    Private m_FunctionID As String
    Private m_Matches As New ArrayList

    Property FunctionName() As String
        Get
            Return m_FunctionName
        End Get
        Set(ByVal value As String)
            m_FunctionName = value
        End Set
    End Property

    Property ID() As String
        Get
            Return m_FunctionID
        End Get
        Set(ByVal value As String)
            m_FunctionID = value
        End Set
    End Property

    Property Matches() As ArrayList
        Get
            Return m_Matches
        End Get
        Set(ByVal value As ArrayList)
            m_Matches = value
        End Set
    End Property

    Public Sub New(ByVal functionName As String, ByVal functionID As String, ByVal match As String)
        m_FunctionName = functionName
        m_FunctionID = functionID
        m_Matches.Add(match)
    End Sub

End Class
