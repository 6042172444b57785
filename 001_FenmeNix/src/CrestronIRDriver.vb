' Reads and writes a binary IR driver made of length-prefixed records. The header section holds
' text and setting records keyed by a tag byte, then function-name records keyed by function ID,
' then a 255 record that ends it. After that come data sections, each holding one or more timing
' codes, and a zero length byte ends the data. LoadDriver fills DriverHeader and Functions from a
' stream, and SaveDriver writes them back in the same layout; both close the stream they are
' given. SwapData and the two Clear methods pass straight through to every function and from there
' to every code.
Imports System.IO

Public Class CrestronIRDriver
    Private _driverHeader As CrestronIRDriverHeader = New CrestronIRDriverHeader
    ''' <summary>
    ''' LoadDriver appends to this list without clearing it, so loading into an instance that
    ''' already holds functions keeps the old ones, and FindFunctionById then returns the first
    ''' function with a matching ID.
    ''' </summary>
    Private _functions As New List(Of CrestronIRFunction)

    Public Property DriverPath As String

    Public Property DriverHeader As CrestronIRDriverHeader
        Get
            Return _driverHeader
        End Get
        Set(value As CrestronIRDriverHeader)
            _driverHeader = value
        End Set
    End Property

    Public Property Functions As List(Of CrestronIRFunction)
        Get
            Return _functions
        End Get
        Set(value As List(Of CrestronIRFunction))
            _functions = value
        End Set
    End Property

    ''' <summary>
    ''' Each function's SwapData iterates its Codes, so every function needs a non-Nothing Codes
    ''' list before this or either Clear method runs.
    ''' </summary>
    Public Sub SwapData()
        For Each function_ As CrestronIRFunction In Functions
            function_.SwapData()
        Next
    End Sub
    Public Sub ClearOneTimeData()
        For Each function_ As CrestronIRFunction In Functions
            function_.ClearOneTimeData()
        Next
    End Sub
    Public Sub ClearRepeatData()
        For Each function_ As CrestronIRFunction In Functions
            function_.ClearRepeatData()
        Next
    End Sub

    Public Sub LoadDriver(path As String, stream As Stream)
        DriverPath = path
        Dim length(254) As Byte
        Dim buffer(4095) As Byte
        Dim isComplete As Boolean = False
        Dim doneWithHeader As Boolean = False
        Dim bytesRead As Integer = 0
        ' Each record is one length byte that counts itself, then length minus one bytes starting
        ' with a tag, so "TV" under tag 244 is stored as 4, 244, 'T', 'V'. The loop also stops if
        ' the stream ends before a 255 tag.
        Do While Not doneWithHeader AndAlso stream.Read(length, 0, 1) <> 0
            ' Clearing keeps a shorter record, or an empty one, from seeing the previous record's
            ' bytes at fixed positions such as buffer(0).
            Array.Clear(buffer, 0, buffer.GetLength(0))
            bytesRead = stream.Read(buffer, 0, Convert.ToInt32(length(0)) - 1)
            If buffer(0) = 240 Then
                DriverHeader.Type = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 241 Then
                DriverHeader.Comments = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 242 Then
                Dim temp As String = GetString(1, bytesRead, buffer)
                Dim month As Integer
                Dim day As Integer
                Dim year As Integer

                ' The text is six digits: month, day and a two-digit year. The year is read as
                ' 20yy unless that is later than the current year, in which case it becomes 19yy.
                ' Shorter or non-numeric text throws.
                month = Convert.ToInt32(temp.Substring(0, 2))
                day = Convert.ToInt32(temp.Substring(2, 2))
                year = Convert.ToInt32(temp.Substring(4, 2))
                year += 2000
                If year > Date.Now.Year Then
                    year -= 100
                End If
                DriverHeader.Date = New Date(year, month, day)
            ElseIf buffer(0) = 243 Then
                DriverHeader.Manufacturer = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 244 Then
                DriverHeader.DeviceModel = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 245 Then
                DriverHeader.RemoteModel = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 246 Then
                ' The settings record holds exactly two value bytes: the repeat count, and the
                ' delay in units of 10, so a byte of 5 gives a FunctionDelay of 50. Any other
                ' length leaves both values unchanged.
                If bytesRead = 3 Then
                    DriverHeader.MinRepeats = Convert.ToInt32(buffer(1))
                    DriverHeader.FunctionDelay = Convert.ToInt32(buffer(2)) * 10
                End If
            ElseIf buffer(0) = 247 Then
                DriverHeader.Category = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 248 Then
                DriverHeader.HeaderF8 = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 249 Then
                DriverHeader.HeaderF9 = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 250 Then
                DriverHeader.HeaderFA = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 251 Then
                DriverHeader.HeaderFB = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 252 Then
                DriverHeader.HeaderFC = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 253 Then
                DriverHeader.HeaderFD = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 254 Then
                DriverHeader.HeaderFE = GetString(1, bytesRead, buffer)
            ElseIf buffer(0) = 255 Then
                ' The flag is tested before the next Read in the loop condition, so no data byte
                ' is consumed here; the next byte read is the first section length.
                doneWithHeader = True
            Else
                Dim ircFunction As CrestronIRFunction
                Dim name As String
                ' Any other tag is a function name record, and the tag becomes the function ID;
                ' SaveDriver numbers these from 1, below the 240 header tags.
                Dim functionId As Integer = buffer(0)

                name = GetString(1, bytesRead, buffer)
                ircFunction = New CrestronIRFunction(name, functionId)
                Functions.Add(ircFunction)
            End If
        Loop
        Do While Not isComplete AndAlso stream.Read(length, 0, 1) <> 0
            Dim sectionLength As Integer = Convert.ToInt32(length(0))
            ' A zero length byte, which SaveDriver writes last, ends the data. A length of 1 reads
            ' nothing, and that section is skipped.
            If sectionLength = 0 Then
                isComplete = True
                Exit Do
            End If

            Dim function_ As CrestronIRFunction = Nothing
            Dim errored As Boolean = False
            Dim functionId As Integer
            Dim bufferPosition As Integer = 0

            Array.Clear(buffer, 0, buffer.GetLength(0))
            ' The section body holds codes back to back, each starting with a function ID, so one
            ' section can add several codes.
            bytesRead = stream.Read(buffer, 0, sectionLength - 1)
            Do While bufferPosition < bytesRead AndAlso Not errored
                functionId = buffer(bufferPosition)
                bufferPosition += 1
                function_ = FindFunctionById(functionId)
                ' An ID with no name record sets errored, which drops only the rest of this
                ' section; reading carries on with the next length byte.
                If function_ IsNot Nothing Then
                    Dim code As CrestronIRFunctionCode
                    If function_.Codes Is Nothing Then
                        function_.Codes = New List(Of CrestronIRFunctionCode)
                    End If
                    code = New CrestronIRFunctionCode
                    code.Frequency = buffer(bufferPosition)
                    bufferPosition += 1
                    Dim oneTimeByteCount As Integer = buffer(bufferPosition)
                    bufferPosition += 1
                    Dim repeatByteCount As Integer = buffer(bufferPosition)
                    bufferPosition += 1
                    ' This byte packs two values: the high four bits are the repeat count and the
                    ' low four bits are the number of timing words that follow, so 0x23 gives
                    ' MinRepeats 2 and three timing words.
                    code.MinRepeats = buffer(bufferPosition) \ 16
                    Dim timingOptionsCount As Integer = buffer(bufferPosition) Mod 16
                    bufferPosition += 1
                    Dim i As Integer = 0
                    Dim timingOptions As New List(Of Short)
                    For i = 0 To timingOptionsCount - 1
                        ' Each timing word is two bytes, high byte first; CShort throws
                        ' OverflowException for words from 8000 hex up.
                        timingOptions.Add(CShort(buffer(bufferPosition) * 256 + buffer(bufferPosition + 1)))
                        bufferPosition += 2
                    Next
                    code.OneTimeData = New List(Of Short)
                    code.RepeatData = New List(Of Short)
                    ' Each data byte holds one pair as two indexes into the timing table, high
                    ' nibble first. With a table of 100, 200, 300, the byte 0x12 adds 200 then
                    ' 300. An index past the end of the table throws ArgumentOutOfRangeException.
                    For i = 0 To oneTimeByteCount - 1
                        code.OneTimeData.Add(timingOptions(buffer(bufferPosition) \ 16))
                        code.OneTimeData.Add(timingOptions(buffer(bufferPosition) Mod 16))
                        bufferPosition += 1
                    Next
                    For i = 0 To repeatByteCount - 1
                        code.RepeatData.Add(timingOptions(buffer(bufferPosition) \ 16))
                        code.RepeatData.Add(timingOptions(buffer(bufferPosition) Mod 16))
                        bufferPosition += 1
                    Next
                    function_.Codes.Add(code)
                Else
                    errored = True
                End If

            Loop
        Loop
        stream.Close()
    End Sub

    ''' <summary>
    ''' Writes header tags 240 to 247, the non-empty 248 to 254 records, the function names, the 255
    ''' end record, one data section per function and a closing zero. Type, Comments, Manufacturer,
    ''' DeviceModel, RemoteModel and Category must not be Nothing, because WriteStringValue reads
    ''' their Length.
    ''' </summary>
    Public Sub SaveDriver(stream As Stream)
        WriteStringValue(stream, 240, DriverHeader.Type)
        WriteStringValue(stream, 241, DriverHeader.Comments)
        WriteStringValue(stream, 242, DriverHeader.Date.ToString("MMddyy"))
        WriteStringValue(stream, 243, DriverHeader.Manufacturer)
        WriteStringValue(stream, 244, DriverHeader.DeviceModel)
        WriteStringValue(stream, 245, DriverHeader.RemoteModel)
        stream.WriteByte(4)
        stream.WriteByte(246)
        stream.WriteByte(CByte(DriverHeader.MinRepeats))
        ' The division gives a Double, and CByte rounds it half to even, so 55 is written as 6 and
        ' 45 as 4; LoadDriver multiplies back by 10. A quotient that rounds past 255 throws
        ' OverflowException.
        stream.WriteByte(CByte(DriverHeader.FunctionDelay / 10))
        WriteStringValue(stream, 247, DriverHeader.Category)
        If Not String.IsNullOrEmpty(DriverHeader.HeaderF8) Then
            WriteStringValue(stream, 248, DriverHeader.HeaderF8)
        End If
        If Not String.IsNullOrEmpty(DriverHeader.HeaderF9) Then
            WriteStringValue(stream, 249, DriverHeader.HeaderF9)
        End If
        If Not String.IsNullOrEmpty(DriverHeader.HeaderFA) Then
            WriteStringValue(stream, 250, DriverHeader.HeaderFA)
        End If
        If Not String.IsNullOrEmpty(DriverHeader.HeaderFB) Then
            WriteStringValue(stream, 251, DriverHeader.HeaderFB)
        End If
        If Not String.IsNullOrEmpty(DriverHeader.HeaderFC) Then
            WriteStringValue(stream, 252, DriverHeader.HeaderFC)
        End If
        If Not String.IsNullOrEmpty(DriverHeader.HeaderFD) Then
            WriteStringValue(stream, 253, DriverHeader.HeaderFD)
        End If
        If Not String.IsNullOrEmpty(DriverHeader.HeaderFE) Then
            WriteStringValue(stream, 254, DriverHeader.HeaderFE)
        End If
        Dim i As Integer
        Dim function_ As CrestronIRFunction
        For i = 0 To Functions.Count - 1
            ' At most 239 functions are saved, with IDs i + 1 from 1 to 239 assigned by list
            ' position rather than taken from each ID property. The data loop applies the same
            ' cap, so every saved section has a name record.
            If i >= 239 Then
                Exit For
            End If
            WriteStringValue(stream, CByte(i + 1), Functions(i).Name)
        Next
        WriteStringValue(stream, 255, "")

        For i = 0 To Functions.Count - 1
            If i >= 239 Then
                Exit For
            End If
            function_ = Functions(i)

            ' The section length counts its own byte, then for each code five fixed bytes, two per
            ' timing word and one per pair. One code with 4 timing words, 10 one-time and 20
            ' repeat values gives 1 + 5 + 8 + 5 + 10 = 29. Codes must not be Nothing here.
            Dim length As Integer = 1
            For Each c As CrestronIRFunctionCode In function_.Codes
                length = CInt(length + (5 + c.GetTimingOptions.Count * 2 + c.OneTimeData.Count / 2 + c.RepeatData.Count / 2))
            Next
            ' The length must fit in one byte. On this path the header and the earlier
            ' functions are already written, and the stream is closed.
            If length > 255 Then
                MsgBox("The function '" & function_.Name & "' was too large for the Crestron IR format. Please relearn or attempt a cleanup under the 'Hex View Advanced' tab. If the function cannot be learnt in a shorter format, you must remove it before saving as Crestron format.")
                stream.Close()
                Return
            End If
            stream.WriteByte(CByte(length))
            For Each code As CrestronIRFunctionCode In function_.Codes
                Dim timingOptions As List(Of Short) = code.GetTimingOptions()
                stream.WriteByte(CByte(i + 1))
                stream.WriteByte(CByte(code.Frequency))
                stream.WriteByte(CByte(code.OneTimeData.Count / 2))
                stream.WriteByte(CByte(code.RepeatData.Count / 2))
                ' The repeat count and the timing word count share one byte, four bits each; this
                ' is the inverse of the split in LoadDriver.
                stream.WriteByte(CByte((code.MinRepeats Mod 16) * 16 + timingOptions.Count Mod 16))
                For Each timing As Short In timingOptions
                    stream.WriteByte(CByte(timing \ 256))
                    stream.WriteByte(CByte(timing Mod 256))
                Next
                For matchOneTime As Integer = 0 To code.OneTimeData.Count - 2 Step 2
                    ' Each pair becomes one byte holding two indexes. IndexOf takes the first
                    ' position in the GetTimingOptions list, which contains every value of both
                    ' lists, so each value is found. With an odd count, the last value is not
                    ' written.
                    stream.WriteByte(CByte(timingOptions.IndexOf(code.OneTimeData(matchOneTime)) * 16 + timingOptions.IndexOf(code.OneTimeData(matchOneTime + 1))))
                Next
                For matchRepeat As Integer = 0 To code.RepeatData.Count - 2 Step 2
                    stream.WriteByte(CByte(timingOptions.IndexOf(code.RepeatData(matchRepeat)) * 16 + timingOptions.IndexOf(code.RepeatData(matchRepeat + 1))))
                Next
            Next
        Next
        stream.WriteByte(0)

        stream.Close()
    End Sub

    ''' <summary>
    ''' Reads from startIndex to bytesRead - 1, stops at the first zero byte, and maps each byte to
    ''' the character with the same code.
    ''' </summary>
    Private Function GetString(startIndex As Integer, bytesRead As Integer, buffer() As Byte) As String
        Dim index As Integer
        Dim result As String = ""
        For index = startIndex To bytesRead - 1
            If buffer(index) = 0 Then Exit For
            result &= ChrW(buffer(index))
        Next
        Return result
    End Function
    Private Sub WriteStringValue(stream As Stream, id As Byte, value As String)
        ' Text is cut to 253 characters so that the length byte, which is the value length plus
        ' two, is at most 255. An empty value gives a record of just 2 and the tag.
        Dim reducedValue As String = value.Substring(0, If(value.Length > 253, 253, value.Length))
        If Not String.IsNullOrEmpty(reducedValue) Then
            stream.WriteByte(CByte(reducedValue.Length + 2))
        Else
            stream.WriteByte(2)
        End If
        stream.WriteByte(id)
        If Not String.IsNullOrEmpty(reducedValue) Then
            WriteString(stream, reducedValue)
        End If
    End Sub
    Private Sub WriteString(stream As Stream, value As String)
        Dim index As Integer
        For index = 0 To value.Length - 1
            ' CByte throws OverflowException for a character above code 255.
            stream.WriteByte(CByte(AscW(value(index))))
        Next
    End Sub
    Public Function FindFunctionByName(name As String) As CrestronIRFunction
        Return Functions.FirstOrDefault(Function(x) x.Name = name)
    End Function
    Public Function FindFunctionById(id As Integer) As CrestronIRFunction
        Return Functions.FirstOrDefault(Function(x) x.ID = id)
    End Function
End Class
