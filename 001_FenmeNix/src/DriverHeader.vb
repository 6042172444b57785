''' <summary>
''' Holds the driver header that CrestronIRDriver.LoadDriver fills and SaveDriver writes, with one
''' property per header record. Text fields start as Nothing. SaveDriver needs Type through Category
''' set, while HeaderF8 to HeaderFE are written only when non-empty.
''' </summary>
Public Class CrestronIRDriverHeader
    ''' <summary>
    ''' Saved under tag 240 and cut to 253 characters, as every text field here is, one byte per
    ''' character up to code 255.
    ''' </summary>
    Private m_Type As String
    Public Property Type As String
        Get
            Return m_Type
        End Get
        Set(value As String)
            m_Type = value
        End Set
    End Property
    Private m_Comments As String
    Public Property Comments As String
        Get
            Return m_Comments
        End Get
        Set(value As String)
            m_Comments = value
        End Set
    End Property
    Private m_Manufacturer As String
    Public Property Manufacturer As String
        Get
            Return m_Manufacturer
        End Get
        Set(value As String)
            m_Manufacturer = value
        End Set
    End Property
    Private m_DeviceModel As String
    Public Property DeviceModel As String
        Get
            Return m_DeviceModel
        End Get
        Set(value As String)
            m_DeviceModel = value
        End Set
    End Property
    Private m_RemoteModel As String
    Public Property RemoteModel As String
        Get
            Return m_RemoteModel
        End Get
        Set(value As String)
            m_RemoteModel = value
        End Set
    End Property
    Private m_Category As String
    Public Property Category As String
        Get
            Return m_Category
        End Get
        Set(value As String)
            m_Category = value
        End Set
    End Property
    ''' <summary>
    ''' Saved as month, day and two-digit year only, so the time of day is lost. On load, the year
    ''' is read as 20yy, or as 19yy if 20yy is later than the current year.
    ''' </summary>
    Private m_Date As Date
    Public Property [Date] As Date
        Get
            Return m_Date
        End Get
        Set(value As Date)
            m_Date = value
        End Set
    End Property
    ''' <summary>
    ''' Saved as one byte in the tag 246 record, so a value outside 0 to 255 throws on save.
    ''' </summary>
    Private m_MinRepeats As Integer
    Public Property MinRepeats As Integer
        Get
            Return m_MinRepeats
        End Get
        Set(value As Integer)
            m_MinRepeats = value
        End Set
    End Property
    ''' <summary>
    ''' Kept in the file in units of 10, so a loaded value is a multiple of 10 and a saved value is
    ''' rounded to a multiple of 10.
    ''' </summary>
    Private m_FunctionDelay As Integer
    Public Property FunctionDelay As Integer
        Get
            Return m_FunctionDelay
        End Get
        Set(value As Integer)
            m_FunctionDelay = value
        End Set
    End Property
    ''' <summary>
    ''' Tags 248 to 254 carry these seven fields, which are only stored and written back; an empty
    ''' one is not saved and reloads as Nothing.
    ''' </summary>
    Private m_HeaderF8 As String
    Public Property HeaderF8 As String
        Get
            Return m_HeaderF8
        End Get
        Set(value As String)
            m_HeaderF8 = value
        End Set
    End Property
    Private m_HeaderF9 As String
    Public Property HeaderF9 As String
        Get
            Return m_HeaderF9
        End Get
        Set(value As String)
            m_HeaderF9 = value
        End Set
    End Property
    Private m_HeaderFA As String
    Public Property HeaderFA As String
        Get
            Return m_HeaderFA
        End Get
        Set(value As String)
            m_HeaderFA = value
        End Set
    End Property
    Private m_HeaderFB As String
    Public Property HeaderFB As String
        Get
            Return m_HeaderFB
        End Get
        Set(value As String)
            m_HeaderFB = value
        End Set
    End Property
    Private m_HeaderFC As String
    Public Property HeaderFC As String
        Get
            Return m_HeaderFC
        End Get
        Set(value As String)
            m_HeaderFC = value
        End Set
    End Property
    Private m_HeaderFD As String
    Public Property HeaderFD As String
        Get
            Return m_HeaderFD
        End Get
        Set(value As String)
            m_HeaderFD = value
        End Set
    End Property
    Private m_HeaderFE As String
    Public Property HeaderFE As String
        Get
            Return m_HeaderFE
        End Get
        Set(value As String)
            m_HeaderFE = value
        End Set
    End Property
End Class
