''' <summary>
''' Holds one IR timing code: a frequency code, a repeat count and two lists of 16-bit timing words,
''' one sent once and one repeated. SetData turns hex text into a list, and the AsString methods
''' turn a list back into lower-case hex, which ExportProntoCode joins after a carrier word and the
''' pair counts. GetTimingOptions gives the table of distinct values that the driver saver indexes
''' into.
''' </summary>
Public Class CrestronIRFunctionCode
    Private m_Frequency As Integer
    Public Property Frequency As Integer
        Get
            Return m_Frequency
        End Get
        Set(value As Integer)
            m_Frequency = value
        End Set
    End Property
    Private m_MinRepeats As Integer
    Public Property MinRepeats As Integer
        Get
            Return m_MinRepeats
        End Get
        Set(value As Integer)
            m_MinRepeats = value
        End Set
    End Property
    Private m_OneTimeData As List(Of Short)
    Public Property OneTimeData As List(Of Short)
        Get
            Return m_OneTimeData
        End Get
        Set(value As List(Of Short))
            m_OneTimeData = value
        End Set
    End Property
    Private m_RepeatData As List(Of Short)
    Public Property RepeatData As List(Of Short)
        Get
            Return m_RepeatData
        End Get
        Set(value As List(Of Short))
            m_RepeatData = value
        End Set
    End Property

    ''' <summary>
    ''' Returns distinct values in first-seen order, one-time data first: one-time 10, 20, 10 and
    ''' repeat 20, 30 give 10, 20, 30. The driver format stores positions in this list as four-bit
    ''' indexes.
    ''' </summary>
    Public Function GetTimingOptions() As List(Of Short)
        Dim result As New List(Of Short)
        If OneTimeData IsNot Nothing Then
            For Each value As Short In OneTimeData
                If Not result.Contains(value) Then
                    result.Add(value)
                End If
            Next
        End If
        If RepeatData IsNot Nothing Then
            For Each value As Short In RepeatData
                If Not result.Contains(value) Then
                    result.Add(value)
                End If
            Next
        End If
        Return result
    End Function

    Public Function OneTimeDataAsString() As String
        Dim result As String = ""
        If OneTimeData IsNot Nothing Then
            For Each value As Short In OneTimeData
                If result.Length > 0 Then
                    result &= " "
                End If
                ' Short.ToString("x4") writes the 16-bit pattern, so -1 becomes ffff, which
                ' SetData parses back to -1.
                result &= value.ToString("x4")
            Next
        End If
        Return result
    End Function
    Public Function RepeatDataAsString() As String
        Dim result As String = ""
        If RepeatData IsNot Nothing Then
            For Each value As Short In RepeatData
                If result.Length > 0 Then
                    result &= " "
                End If
                result &= value.ToString("x4")
            Next
        End If
        Return result
    End Function
    Public Sub SetOneTimeData(value As String)
        ' VB passes the property ByRef by copy-in, copy-out, so the property setter receives the
        ' list that SetData builds.
        SetData(value, OneTimeData)
    End Sub
    Public Sub SetRepeatData(value As String)
        SetData(value, RepeatData)
    End Sub

    ''' <summary>
    ''' Empty or Nothing text gives an empty list. Otherwise the text is hex words separated by
    ''' spaces, line breaks or tabs, and an odd word count throws. Convert.ToInt16 with base 16
    ''' reads 8000 to FFFF as negative values.
    ''' </summary>
    Private Sub SetData(value As String, ByRef data As List(Of Short))
        If String.IsNullOrEmpty(value) Then
            data = New List(Of Short)
            Return
        End If
        Dim temp As String = value.Trim()
        temp = temp.Replace(ChrW(&HA), " ")
        temp = temp.Replace(ChrW(&HD), " ")
        temp = temp.Replace(ChrW(&H9), " ")
        ' Repeated replacing leaves single spaces, so Split yields no empty words.
        Do While temp.Contains("  ")
            temp = temp.Replace("  ", " ")
        Loop
        Dim values() As String = temp.Split(" "c)
        If values.GetLength(0) Mod 2 <> 0 Then
            Throw New ApplicationException("Data must contain pairs of words.")
        End If
        data = New List(Of Short)
        For Index As Integer = 0 To values.GetLength(0) - 1
            data.Add(Convert.ToInt16(values(Index), 16))
        Next
    End Sub

    ''' <summary>
    ''' Both lists are copied rather than shared, and a Nothing list on one side becomes Nothing on
    ''' the other.
    ''' </summary>
    Public Sub SwapData()
        Dim temp As List(Of Short) = Nothing
        If RepeatData IsNot Nothing Then
            temp = New List(Of Short)(RepeatData)
        End If
        If OneTimeData IsNot Nothing Then
            RepeatData = New List(Of Short)(OneTimeData)
        Else
            RepeatData = Nothing
        End If
        If temp IsNot Nothing Then
            OneTimeData = New List(Of Short)(temp)
        Else
            OneTimeData = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Leaves an empty list, as SaveDriver and ExportProntoCode need a list here.
    ''' </summary>
    Public Sub ClearOneTimeData()
        OneTimeData = New List(Of Short)
    End Sub
    Public Sub ClearRepeatData()
        RepeatData = New List(Of Short)
    End Sub

    Public Function GetDisplayFrequency() As Integer
        ' Returns a Pronto carrier word, not hertz: code 105 gives 4000000 \ 105 = 38095, then
        ' 1000000 / (38095 × 0.241246) ≈ 108.8, which rounds to 109 (006D). A Frequency of 0
        ' throws DivideByZeroException.
        Return CInt(Int(Math.Round(1000000 / ((4000000 \ Frequency) * 0.241246))))
    End Function

    Public Function ExportProntoCode() As String
        Dim oneTimeFrequency As Integer
        Dim repeatFrequency As Integer
        Dim code As String = ""
        ' Codes 25 and 43 get lead word 0100 and a zero carrier word; any other code gets 0000 and
        ' the word from GetDisplayFrequency.
        If Frequency = 25 OrElse Frequency = 43 Then
            code &= "0100 0000 "
        Else
            code &= "0000 "
            Dim displayFrequency As Integer = GetDisplayFrequency()
            code &= displayFrequency.ToString("x4")
            code &= " "
        End If
        ' The counts are pairs, so both lists must be set; at code 105, 4 one-time and 6 repeat
        ' values export as "0000 006d 0002 0003" followed by the values.
        oneTimeFrequency = OneTimeData.Count \ 2
        repeatFrequency = RepeatData.Count \ 2
        code &= oneTimeFrequency.ToString("x4")
        code &= " "
        code &= repeatFrequency.ToString("x4")
        code &= " "
        ' With no one-time pairs, only the repeat values follow the counts.
        If oneTimeFrequency > 0 Then
            code &= OneTimeDataAsString()
            code &= " "
        End If
        code &= RepeatDataAsString()
        Return code
    End Function
End Class
