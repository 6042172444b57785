' Gathers helpers shared across the program: a log writer used by the unhandled-exception
' handlers, tidying of CCF hex codes before they go back to the main form, number-base conversion,
' framing of device commands, and lookup of auto-complete names. Readable text and raw bytes move
' between GenerateReadable/GenerateReadableFromString, which turn non-printable bytes into
' four-character \xHH escapes, and GenerateByteArray, which turns those escapes back into single
' bytes. The module-level lists are shared state: AddAutoCompleteMatch fills AutoCompleteMatches,
' and GetAutoComplete and GetAutoFunctionID search it in insertion order.
Imports FastColoredTextBoxNS
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports IxdeNex

Module CommonCode
    Public IRFunctions As New List(Of IRFunction)
    Public AutoCompleteMatches As New List(Of AutoComplete)
    Public LastIRString As String
    Public WithEvents IRLearner As New SerialComms
    Public WithEvents irDB As New IRDatabase
    Public theDB As New OnboardIRDatabase

    Public Const FUNCTION_ID_LENGTH As Integer = 10

    ''' <summary>
    ''' Has the signature of an AppDomain.UnhandledException handler; ThreadAbortException is left
    ''' out of the log.
    ''' </summary>
    Public Sub MYExceptionHandler(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Dim eException As Exception = DirectCast(e.ExceptionObject, Exception)
        If Not TypeOf eException Is System.Threading.ThreadAbortException Then
            WriteToLog("CRITICAL ERROR: " + eException.ToString(), True)
        End If
    End Sub

    ''' <summary>
    ''' Has the signature of a Windows Forms Application.ThreadException handler and logs every
    ''' exception it is given.
    ''' </summary>
    Public Sub MYThreadHandler(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        WriteToLog("CRITICAL ERROR: " + e.Exception.ToString(), True)
    End Sub

    ''' <summary>
    ''' The log sits next to the running assembly; each line is stamped with the current time.
    ''' </summary>
    Public Sub WriteToLog(msg As String, Optional Append As Boolean = True)
        Dim logFolder As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
        Dim logFile As String = logFolder & "\log.txt"
        ' Append = False only restarts the log once it reaches 3 MB (3,145,728 bytes); a smaller
        ' file is appended to anyway, and a larger one is first copied aside, then truncated by
        ' the writer below.
        If System.IO.File.Exists(logFile) And Not Append Then
            Dim i As New System.IO.FileInfo(logFile)
            If (i.Length < 3 * 1024 * 1024) Then
                Append = True
            Else
                ' The copy, beside the log, is named from day, month, year and the two-digit hour
                ' and minute. True overwrites an earlier copy with the same name.
                IO.File.Copy(logFile, logFolder & "\log_" & Now.Day & "-" & Now.Month & "-" & Now.Year & "_" & Now.ToString("HHmm") & ".txt", True)
            End If
        End If

        Dim writer As New System.IO.StreamWriter(logFile, Append)

        writer.WriteLine("[" & Now & "] " & msg)
        writer.Close()
    End Sub

    ''' <summary>
    ''' Evens out the timing words of a CCF code and trims repeated parts from it, then hands the
    ''' result to frmMain.UpdateCCF; codes with fewer than five words, or headers other than "0000",
    ''' are ignored.
    ''' </summary>
    Sub CleanupCCF(CCFString As String)
        WriteToLog(CCFString)
        CCFString = CCFString.Replace(" ", "")
        ' After the spaces are removed, the code is cut into four-character words, so "0000 006D"
        ' becomes {"0000", "006D"}.
        Dim CCFArray() As String = Chunk(CCFString, 4)

        If CCFArray.Length < 5 Then Exit Sub

        Dim SeqIDFrequencies As New List(Of Integer)
        Dim SeqIDString As String = ""

        Dim SeqRFrequencies As New List(Of Integer)
        Dim SeqRString As String = ""

        Dim FIDLength As Integer, FRLength As Integer, FIDFreq As Integer, FTyp As Integer
        Dim i As Integer

        For i = 0 To 3
            Select Case i
                Case 0
                    FTyp = CLng("&H" & CCFArray(i))
                Case 1
                    FIDFreq = CLng("&H" & CCFArray(i))
                Case 2
                    FIDLength = CLng("&H" & CCFArray(i))
                Case 3
                    FRLength = CLng("&H" & CCFArray(i))
            End Select
        Next

        If CCFArray(0) = "0000" Then
            ' Words 2 and 3 are the once-pair and repeat-pair counts, so the total must be 4 plus
            ' two words per pair; for example, one once pair and two repeat pairs need 4 + 2 + 4 =
            ' 10 words.
            If FIDLength * 2 + FRLength * 2 + 4 <> CCFArray.Length Then
                MsgBox("Byte length does not match CCF header. Invalid code.")
                Exit Sub
            End If
            If FIDLength <> 0 Then


                Dim fByte As Integer = CLng("&H" & CCFArray(4)), [cByte] As Integer

                For ii As Integer = 4 To (FIDLength * 2) + 3
                    [cByte] = CLng("&H" & CCFArray(ii))
                    ' The ±5% window is rounded into Integer: for 96 (0x0060), 96/100*5 = 4.8,
                    ' which gives min 91 and max 101.
                    Dim fByteMin As Integer = [cByte] - (([cByte] / 100) * 5)
                    Dim fByteMax As Integer = [cByte] + (([cByte] / 100) * 5)
                    ' Once at least two words are collected, meeting the first word again is taken
                    ' as the start of a repeat. The pair count becomes (ii - 4) / 2, so ii = 8
                    ' gives "0002", and later words are dropped. As in the repeat part below, an
                    ' odd offset returns without calling UpdateCCF.
                    If SeqIDFrequencies.Count >= 2 AndAlso fByte >= fByteMin AndAlso fByte <= fByteMax Then
                        Try
                            CCFArray(2) = Integer.Parse(((ii - 4) / 2).ToString()).ToString("X4")
                        Catch ex As Exception
                            Exit Sub
                        End Try
                        Exit For
                    End If
                    Dim bAdd As Boolean = False
                    ' Each word is replaced by the first value already collected that falls in its
                    ' window, so near-equal timings end up identical; for example, 0x0060 followed
                    ' by 0x0062 gives 0x0060 twice.
                    For Each _f As Integer In SeqIDFrequencies
                        If _f >= fByteMin And _f <= fByteMax Then
                            bAdd = True
                            SeqIDFrequencies.Add(_f)
                            Exit For
                        End If
                    Next
                    If Not bAdd Then
                        SeqIDFrequencies.Add([cByte])
                    End If
                Next
                SeqIDString = ConcatList(SeqIDFrequencies, " ", 4) & " "
            End If

            If FRLength <> 0 Then


                Dim fByte As Integer = CLng("&H" & CCFArray((FIDLength * 2) + 4)), [cByte] As Integer

                For ii As Integer = (FIDLength * 2) + 4 To (FRLength * 2) + (FIDLength * 2) + 3
                    [cByte] = CLng("&H" & CCFArray(ii))
                    Dim fByteMin As Integer = [cByte] - (([cByte] / 100) * 5)
                    Dim fByteMax As Integer = [cByte] + (([cByte] / 100) * 5)
                    ' A repeat inside the repeat section is only taken once more than three words
                    ' are collected, and only when its first word is above 32; the new pair count
                    ' is counted from the start of this section.
                    If fByte > 32 AndAlso SeqRFrequencies.Count > 3 AndAlso fByte >= fByteMin AndAlso fByte <= fByteMax Then
                        Try
                            CCFArray(3) = Integer.Parse(((ii - ((FIDLength * 2) + 4)) / 2).ToString()).ToString("X4")
                        Catch ex As Exception
                            Exit Sub
                        End Try

                        Exit For
                    End If
                    Dim bAdd As Boolean = False
                    For Each _f As Integer In SeqRFrequencies
                        If _f >= fByteMin And _f <= fByteMax Then
                            bAdd = True
                            SeqRFrequencies.Add(_f)
                            Exit For
                        End If
                    Next
                    If Not bAdd Then
                        SeqRFrequencies.Add([cByte])
                    End If
                Next
                SeqRString = ConcatList(SeqRFrequencies, " ", 4)
            End If
            ' The header words are sent back, possibly with rewritten counts, followed by the
            ' tidied words of both sections in four-digit uppercase hex.
            frmMain.UpdateCCF(CCFArray(0) & " " & CCFArray(1) & " " & CCFArray(2) & " " & CCFArray(3) & " " & SeqIDString & SeqRString)
        ElseIf CCFArray(0) = "5000" Then

        End If
    End Sub

''' <summary>
''' Splits s into pieces of chunkSize characters, where the last piece may be shorter; an empty
''' string gives an empty array.
''' </summary>
Public Function Chunk(ByVal s As String, ByVal chunkSize As Integer) As String()
    Dim retVal = New List(Of String)
    For start = 0 To s.Length - 1 Step chunkSize
        retVal.Add(s.Substring(start, Math.Min(chunkSize, s.Length - start)))
    Next
    Return retVal.ToArray()
End Function


    ''' <summary>
    ''' Any hexchars above zero selects the fixed "X4" format, so [109, 34] with " " gives "006D
    ''' 0022"; with zero it gives "109 34". The trailing separator is removed.
    ''' </summary>
    Public Function ConcatList(ByVal list As IList(Of Integer), separator As Char, Optional ByVal hexchars As Integer = 0) _
                                As String


        Dim sb As New Text.StringBuilder()

        For i As Integer = 0 To list.Count - 1
            If hexchars > 0 Then
                sb.Append(list.Item(i).ToString("X4"))
            Else
                sb.Append(list.Item(i))
            End If

            sb.Append(separator)
        Next

        If sb.Length > 0 Then
            sb.Length -= 1
        End If

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Only declares a native entry point; calls go to the irLoadLibrary export of irLoad.dll, and
    ''' the empty body never runs.
    ''' </summary>
    <DllImport("irLoad.dll", EntryPoint:="irLoadLibrary")>
    Public Function irLoadLibrary(ByVal filename As String, ByRef data() As Byte, ByRef manufacturerCount As Integer) As Boolean
    End Function

    ''' <summary>
    ''' Letters count from A = 10, as hex digits do. For example, "1F" in base 16 is
    ''' 15 + 1*16 = 31.
    ''' </summary>
    Public Function baseN2dec(ByVal value, ByVal inBase) As String
        Dim sOut As Object = 0
        Dim i As Object
        Dim tChar

        ' Reversing the string puts the digit at position i with weight inBase^i.
        Dim rvalue As Object = StrReverse(UCase$(value))
        For i = 0 To Len(rvalue) - 1
            tChar = Mid(rvalue, i + 1, 1)
            If IsNumeric(tChar) = False Then 'For bases larger than 9
                sOut = sOut + _
                      ((Asc(tChar) - 65 + 10) * inBase ^ (i))
            Else
                sOut = sOut + _
                      (inBase ^ (i) * CInt(tChar))
            End If
        Next 'i
        Return sOut
    End Function

''' <summary>
''' Collects remainders from repeated division, least significant first, and then reverses them: 31
''' in base 16 gives remainder 15 ("F"), then 1, so the result is "1F". A value of 0 gives "0",
''' because the loop runs once.
''' </summary>
Public Function dec2baseN(ByVal value, ByVal outBase) As String
    Dim sOut = ""
    Dim i As Object
    Dim tmp
    Dim divisor

    divisor = outBase                  'Set to the base to be converted to
    tmp = value                     'Set the value to be converted

    Do
        i = tmp Mod divisor
        tmp = Int(tmp / divisor)
        If i >= 10 Then         'For bases larger than 9
            i = Chr(65 + i - 10)
        End If
        sOut = sOut & i
    Loop Until tmp = 0
    Return StrReverse(sOut)

End Function


    ''' <summary>
    ''' In VB these are literal backslash-x texts, not escapes; GenerateByteArray later turns each
    ''' \xHH into one byte. For example, ("AB", "12") gives "\xF2\x01\xF3AB\xF412\xF5\xF5".
    ''' </summary>
    Public Function BuildIRCommand(ByVal Command As String, Optional ByVal Data As String = "") As String
        Dim SOC As String = "\x01"
        Return "\xF2" & SOC & "\xF3" & Command & "\xF4" & Data & "\xF5\xF5"
    End Function

    ''' <summary>
    ''' The name lookup is exact and case-sensitive; when an entry already exists, functionID is
    ''' ignored and only a new match text is added.
    ''' </summary>
    Public Sub AddAutoCompleteMatch(functionName As String, functionID As String, match As String)
        Dim au As AutoComplete = GetAutoComplete(functionName)
        If au IsNot Nothing Then
            If Not au.Matches.Contains(match) Then
                au.Matches.Add(match)
            End If
        Else
            AutoCompleteMatches.Add(New AutoComplete(functionName, functionID, match))
        End If
    End Sub

    Public Function GetAutoComplete(functionName As String) As AutoComplete
        For Each item As AutoComplete In AutoCompleteMatches
            If item.FunctionName = functionName Then Return item
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Unlike GetAutoComplete, this compares without regard to case and also checks each entry's
    ''' match texts; the first entry in list order wins.
    ''' </summary>
    Public Function GetAutoFunctionID(functionName As String) As String
        For Each item As AutoComplete In AutoCompleteMatches
            If String.Equals(item.FunctionName, functionName, StringComparison.CurrentCultureIgnoreCase) Then
                Return item.ID
            End If
            For Each match As String In item.Matches
                If String.Equals(match, functionName, StringComparison.CurrentCultureIgnoreCase) Then
                    Return item.ID
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Bytes 32–126 are kept as characters and others become \xHH, so {0x41, 0x0D} gives "A\x0D"
    ''' and "410D"; readable is reset, but hexonly is appended to whatever the caller passed in.
    ''' </summary>
    Public Sub GenerateReadable(bytes() As Byte, ByRef readable As String, ByRef hexonly As String)
        Dim data As String = Text.Encoding.ASCII.GetString(bytes)
        Dim iChar As Integer = 0
        readable = ""
        For Each kb As Byte In bytes
            If kb >= 32 And kb < 127 Then
                readable &= data.Chars(iChar)
            Else
                readable &= "\x" & Hex(kb).PadLeft(2, "0")
            End If
            hexonly &= Hex(kb).PadLeft(2, "0")
            iChar += 1
        Next
    End Sub

    Public Sub GenerateReadableFromString(Msg As String, ByRef readable As String, ByRef hexonly As String)
        ' Code page 1252 encodes one byte per character, so iChar stays aligned with Msg.Chars.
        Dim Bytes() As Byte = System.Text.Encoding.GetEncoding(1252).GetBytes(Msg)

        Dim iChar As Integer = 0

        readable = ""

        For Each b As Byte In Bytes
            If b >= 32 And b < 127 Then
                readable &= Msg.Chars(iChar)
            Else
                readable &= "\x" & Hex(b).PadLeft(2, "0")
            End If
            hexonly &= Hex(b).PadLeft(2, "0")
            iChar += 1
        Next
    End Sub

    Public Function GetReadableFromString(Msg As String) As String
        Dim readable As String = ""
        Dim hexOnly As String = ""
        GenerateReadableFromString(Msg, readable, hexonly)
        Return readable
    End Function

    ''' <summary>
    ''' Reverses the escaping: "A\x0D" gives {0x41, 0x0D}, and the index jumps by four over each
    ''' escape; other characters are ASCII-encoded, so non-ASCII ones become "?" (63).
    ''' </summary>
    Public Function GenerateByteArray(msg As String) As Byte()
        Dim bytes As New List(Of Byte)
        For i As Integer = 0 To msg.Length - 1
            If msg.Chars(i) = "\" AndAlso msg.Chars(i + 1) = "x" Then
                Dim hex As String = msg.Chars(i + 2) & msg.Chars(i + 3)
                Dim b As Byte = Byte.Parse(hex, Globalization.NumberStyles.HexNumber)
                bytes.Add(b)
                i += 3
            Else
                bytes.Add(Text.Encoding.ASCII.GetBytes(msg.Chars(i))(0))
            End If
        Next

        Dim final As Byte()
        ReDim final(bytes.Count - 1)
        bytes.CopyTo(final)

        Return final
    End Function

    ''' <summary>
    ''' Decodes UTF-16 bytes as ASCII, so each ASCII character is followed by a NUL character: "A"
    ''' gives "A" &amp; Chr(0).
    ''' </summary>
    Public Function ToAscii(Data As String) As String
        Return Text.Encoding.ASCII.GetString(Text.Encoding.Unicode.GetBytes(Data))
    End Function

    Public Function BytesToAscii(Data As Byte()) As String
        Return Text.Encoding.GetEncoding(1252).GetString(Data)
    End Function

    Public Function BooleanToInt(value As Boolean) As Integer
        If value = True Then Return 1 Else Return 0
    End Function

    Public Function IsHex(ByVal str As String) As Boolean
        Try
            ' CLng accepts up to 16 hex digits; anything it cannot parse or that overflows Long
            ' gives False.
            Dim l As Long = CLng("&H" & str)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False, meaning let the key through, for digits, backspace, or any key pressed while
    ''' Ctrl is held; every other key returns True.
    ''' </summary>
    Public Function CheckNumericKeyPress(ByVal keyChar As Char) As Boolean
        If My.Computer.Keyboard.CtrlKeyDown Then
            Return False
        ElseIf Char.IsDigit(keyChar) OrElse keyChar = Microsoft.VisualBasic.ChrW(Keys.Back) OrElse keyChar = "DEL" Then
            Return False
        End If
        Return True
    End Function

End Module
