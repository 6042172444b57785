''' <summary>
''' Handles the conversion and validation of GlobalCache and Pronto hex IR codes.
''' </summary>
''' <remarks>Requires a reference to System</remarks>
Public Class ConvertIR

    ''' <summary>
    ''' Each comma-separated field must pass IsNumeric; no range or count is checked.
    ''' </summary>
    Public Shared Function GCValid(ByVal sInput As String) As Boolean

        Dim sngArray() As String = sInput.Split(","c)
        Dim sngTest As String
        For Each sngTest In sngArray
            If Not IsNumeric(sngTest) Then
                Return False
            End If
        Next

        Return True
    End Function

    'Functions-------------------------------------------------------------------------------------------------
    Public Shared Function CCFValid(ByVal sInput As String) As Boolean
        ' Only hex digits and spaces are allowed, and the length must be 29–1299 characters; 29 is
        ' six four-digit words with five spaces between them.
        Dim l As Integer = sInput.Length
        Dim c As Integer
        Dim A() As Char = sInput.ToCharArray
        For c = 0 To l - 1
            If A(c) < "0"c OrElse A(c) > "9"c Then
                If A(c) < "a"c OrElse A(c) > "f"c Then
                    If A(c) < "A"c OrElse A(c) > "F"c Then
                        If Not A(c) = " "c Then
                            Return False
                        End If
                    End If
                End If
            End If
        Next

        If l < 29 OrElse l > 1299 Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' For 38000 Hz: 38000 × 0.241246 ≈ 9167.35, 1,000,000 / 9167.35 ≈ 109.08, which rounds to 109
    ''' and gives "006d".
    ''' </summary>
    Public Shared Function HzToProntoHex(ByVal iFreqHz As Integer) As String

        'Formula to use to convert - must be calculated in uS.
        Dim iConvFreq As Integer = (1000000 / (iFreqHz * 0.241246))

        Return toProntoHex(iConvFreq)
    End Function

    'Takes in a Global Cache string (speed, repeat count,1,on,off,on,off...) and 
    'converts it to Pronto Hex Code (CCF)
    Public Shared Function GCtoCCF(ByVal strInput As String) As String
        Dim khzMHz As Integer
        Dim iFreqHz As Integer
        Dim LenArray As Integer
        Dim Loop1 As Integer
        Dim arrTemp() As String = Split(strInput, ",")

        LenArray = arrTemp.Length

        khzMHz = arrTemp(0)
        iFreqHz = (1000000 / (khzMHz * 0.241246))

        ' The first field is used as a frequency in Hz; fields 1 and 2 are skipped, and timings
        ' start at index 3.
        Dim strProntoHexLine As String = "0000 " & toProntoHex(iFreqHz) & " 0000 "

        Dim strData As String = ""
        For Loop1 = 3 To LenArray - 1
            strData += " " & toProntoHex(arrTemp(Loop1))
        Next

        ' strData begins with a space, so the split count minus one is the number of words;
        ' "341,170,21,21" gives four words, so the fourth header word (the repeat-pair count
        ' CleanupCCF reads) is "0002", and all timings go in the repeat section.
        Return strProntoHexLine & toProntoHex((strData.Split(" "c).Count - 1) / 2) & strData
    End Function

    ''' <summary>
    ''' Hex gives uppercase, but each padding step lowercases: 109 gives "006d", while 0xABCD stays
    ''' "ABCD".
    ''' </summary>
    Public Shared Function toProntoHex(ByVal iIn As Integer) As String
        Dim hexString = "hhhh"
        Try
            hexString = Hex(iIn)
        Catch
        End Try
        While hexString.Length < 4
            hexString = "0" & hexString.ToLower()
        End While
        Return hexString
    End Function

    'Takes in a CCF string (hex values in string format) and creates a 
    'Global Cache CSV string (Carrier speed, repeat count, 1, (on, off...))
    Public Shared Function CCFtoGC(ByVal strInput As String, Optional ByVal iRepeatcount As Integer = 1) As String

        If Not CCFValid(strInput) Then
            Return "Error: Please enter a valid hex code sequence."
        End If

        Dim arrTemp(), strReturn As String
        Dim Speed, x, LenArray, FirstPair, KHzMHz As Integer
        Dim arrSections() As Char = {" "c}
        arrTemp = strInput.Split(arrSections, 1024, StringSplitOptions.RemoveEmptyEntries)
        LenArray = arrTemp.Length
        Speed = Val("&H" & arrTemp(1))
        ' Integer division: for speed 0x6D = 109, 41450 \ 109 = 380, (380 + 5) \ 10 = 38, and 38 ×
        ' 1000 = 38000.
        KHzMHz = ((41450 \ Speed + 5) \ 10) * 1000
        FirstPair = 1
        ' With an even word count, values start at index 4, just after the four header words; with
        ' an odd count, they start at index 3.
        If LenArray Mod 2 = 0 Then
            FirstPair = 2
        End If
        strReturn = KHzMHz.ToString() + "," + iRepeatcount.ToString() + ",1"
        For Loop1 As Integer = 2 + FirstPair To LenArray - 1
            x = Val("&H" & arrTemp(Loop1))
            strReturn = strReturn + "," + x.ToString()
        Next

        Return strReturn

    End Function
End Class
