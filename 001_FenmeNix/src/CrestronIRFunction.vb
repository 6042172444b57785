''' <summary>
''' Holds one named IR function and its timing codes, and turns Pronto hex text into a new code. The
''' text overload normalises whitespace, checks that the text splits into four-digit words and
''' passes their values to the list overload. The list overload reads the frequency and the pair
''' counts, rebuilds the one-time and repeat words as hex text, and hands that text to the new
''' code's SetOneTimeData and SetRepeatData. Codes stays Nothing until a code is added here or by
''' the driver loader, and SwapData, the Clear methods and ExportProntoCodes need it set.
''' </summary>
Public Class CrestronIRFunction
    Private _name As String
    Private _id As Integer
    Private _codes As List(Of CrestronIRFunctionCode) = Nothing

    Public Property Name As String
        Get
            Return _name
        End Get
        Set(value As String)
            _name = value
        End Set
    End Property

    Public Property ID As Integer
        Get
            Return _id
        End Get
        Set(value As Integer)
            _id = value
        End Set
    End Property

    Public Property Codes As List(Of CrestronIRFunctionCode)
        Get
            Return _codes
        End Get
        Set(value As List(Of CrestronIRFunctionCode))
            _codes = value
        End Set
    End Property

    ''' <summary>
    ''' The ID ties data-section codes to this function when a driver is loaded; saving numbers
    ''' functions by list position instead.
    ''' </summary>
    Public Sub New(name As String, id As Integer)
        Me.Name = name
        Me.ID = id
    End Sub

    Public Sub SwapData()
        For Each code As CrestronIRFunctionCode In Codes
            code.SwapData()
        Next
    End Sub

    Public Sub ClearOneTimeData()
        For Each code As CrestronIRFunctionCode In Codes
            code.ClearOneTimeData()
        Next
    End Sub

    Public Sub ClearRepeatData()
        For Each code As CrestronIRFunctionCode In Codes
            code.ClearRepeatData()
        Next
    End Sub

    ''' <summary>
    ''' Returns one Pronto string per code, in list order.
    ''' </summary>
    Public Function ExportProntoCodes() As List(Of String)
        Dim strList As New List(Of String)
        For Each code As CrestronIRFunctionCode In Codes
            strList.Add(code.ExportProntoCode())
        Next
        Return strList
    End Function
    Public Sub ImportProntoCode(prontoCode As String)
        Dim code As String
        Dim prontoArray As New List(Of Integer)
        Dim i As Integer
        ' Upper case matters only for the hex parse. Line breaks, carriage returns and tabs become
        ' spaces and runs of spaces collapse to one, so "0000  006d" followed by a line break and
        ' "0001" becomes "0000 006D 0001".
        code = prontoCode.ToUpper()
        code = code.Trim()
        code = code.Replace(ChrW(&HA), " ")
        code = code.Replace(ChrW(&HA), " ")
        code = code.Replace(ChrW(&HD), " ")
        code = code.Replace(ChrW(&H9), " ")
        code = String.Join(" ", code.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
        ' Four-digit words with single spaces give 5n - 1 characters, so two words make 9, and 9 +
        ' 1 divides by 5; any other length throws ApplicationException.
        If (code.Length + 1) Mod 5 <> 0 Then
            Throw New ApplicationException(String.Format("Invalid string entered {0}.", prontoCode))
        End If
        For i = 0 To code.Length - 1 Step 5
            Dim str As String
            Dim hex As Integer

            str = code.Substring(i, 4)
            ' A group that is not hex throws FormatException from Convert.ToInt32.
            hex = Convert.ToInt32(str, 16)
            prontoArray.Add(hex)
        Next
        ImportProntoCode(prontoArray)
    End Sub
    Public Sub ImportProntoCode(NProntoCodeArray As List(Of Integer))
        Dim code As CrestronIRFunctionCode
        Dim frequencyProntoCode As Integer = 0
        Dim secondFrequencyCode As Integer = 1
        Dim numberOfOneTimeHHWords As Integer = 0
        Dim numberOfRepeatHHWords As Integer = 0
        Dim frequency As Integer = 0
        Dim secondFrequency As Integer = 0
        Dim oneTimeValue As String = ""
        Dim secondOneOneTimeValue As String = ""
        Dim repeatValue As String = ""
        Dim secondOneRepeatValue As String = ""
        ' Word 0 selects the format. 0000 and 0100 are decoded here, several other lead words
        ' throw NotImplementedException, and anything else throws ApplicationException listing the
        ' words.
        If NProntoCodeArray.Count > 4 AndAlso (NProntoCodeArray(0) = 0 OrElse NProntoCodeArray(0) = &H100) Then
            ' ProntoPronto / Learned Code

            ' Set the frequency and frequency code values.
            If NProntoCodeArray(0) = 0 Then
                ' For 0100, word 1 is ignored and the fixed value 43 is used.
                frequency = ConvertProntoFrequencyToFrequency(NProntoCodeArray(1))
            ElseIf NProntoCodeArray(0) = &H100 Then
                frequency = 43
            End If

            ' Words 2 and 3 count the one-time and repeat pairs, so the list must hold exactly 4 +
            ' 2 × each count words; 0000 006D 0001 0001 followed by four more words is accepted.
            numberOfOneTimeHHWords = NProntoCodeArray(2)
            numberOfRepeatHHWords = NProntoCodeArray(3)

            If NProntoCodeArray.Count = 4 + (numberOfOneTimeHHWords * 2) + (numberOfRepeatHHWords * 2) Then
                Dim i As Integer
                oneTimeValue = ""
                ' The one-time words start at index 4, and each is written back as four upper-case
                ' hex digits for SetOneTimeData to parse.
                For i = 4 To 4 + (numberOfOneTimeHHWords * 2) - 1
                    Dim hex As Integer = NProntoCodeArray(i)
                    Dim str As String = String.Format("{0:X4}", hex)
                    If oneTimeValue.Length > 0 Then
                        oneTimeValue &= " "
                    End If
                    oneTimeValue &= str
                Next

                repeatValue = ""
                ' After the first loop, i is 4 plus twice the one-time count, so the repeat words
                ' are everything from there to the end.
                For i = i To NProntoCodeArray.Count - 1
                    Dim hex As Integer = NProntoCodeArray(i)
                    Dim str As String = String.Format("{0:X4}", hex)
                    If repeatValue.Length > 0 Then
                        repeatValue &= " "
                    End If
                    repeatValue &= str
                Next
            Else
                Dim errorString As String = ""
                Dim i As Integer
                For i = 0 To NProntoCodeArray.Count - 1
                    Dim str As String = String.Format("{0:X4}", NProntoCodeArray(i))
                    If errorString.Length > 0 Then
                        errorString &= " "
                    End If
                    errorString &= str
                Next
                ' Thrown when the counts in words 2 and 3 do not match the list length; the
                ' message lists every word as hex.
                Dim message As String = String.Format("Invalid string entered, too few byte pairs. {0}", errorString)
                Throw New ApplicationException(message)
            End If
        ElseIf NProntoCodeArray.Count = 6 AndAlso NProntoCodeArray(0) = &H900A Then
            Throw New NotImplementedException("Code type 900a not yet supported.")
        ElseIf (NProntoCodeArray.Count = 6 AndAlso NProntoCodeArray(0) = &H5000) OrElse (NProntoCodeArray.Count = 8 AndAlso NProntoCodeArray(0) = &H5000 AndAlso NProntoCodeArray(6) = 0 AndAlso NProntoCodeArray(7) = 0) Then
            'Pronto RC5 Code
            Throw New NotImplementedException("Code type 5000 not yet supported.")
        ElseIf NProntoCodeArray.Count = 8 AndAlso NProntoCodeArray(0) = &H5001 AndAlso NProntoCodeArray(7) = 0 Then
            'Pronto RC5X Code
            Throw New NotImplementedException("Code type 5001 not yet supported.")
        ElseIf NProntoCodeArray.Count = 6 AndAlso NProntoCodeArray(0) = &H6000 Then
            ' RC6 Code
            Throw New NotImplementedException("Code type 6000 not yet supported.")
        ElseIf NProntoCodeArray.Count = 8 AndAlso NProntoCodeArray(0) = &H6001 Then
            ' RC6A Code
            Throw New NotImplementedException("Code type 6001 not yet supported.")
        ElseIf NProntoCodeArray.Count > 0 AndAlso NProntoCodeArray(0) = &H7000 Then
            Throw New NotImplementedException("Code type 7000 not yet supported.")
        ElseIf NProntoCodeArray.Count > 0 AndAlso NProntoCodeArray(0) = &H8000 Then
            Throw New NotImplementedException("Code type 8000 not yet supported.")
        ElseIf NProntoCodeArray.Count > 0 AndAlso NProntoCodeArray(0) = &H9000 Then
            Throw New NotImplementedException("Code type 9000 not yet supported.")
        Else
            ' Some error occurred. Probably false string entered.
            Dim unknownString As String
            unknownString = ""
            For i As Integer = 0 To NProntoCodeArray.Count - 1
                Dim hex As String = String.Format("{0:X4}", NProntoCodeArray(i))
                If unknownString.Length > 0 Then
                    unknownString &= " "
                End If
                unknownString &= hex
            Next
            Dim message As String = String.Format("Invalid string entered {0}.", unknownString)
            Throw New ApplicationException(message)
        End If

        code = New CrestronIRFunctionCode
        ' Stored as the Crestron frequency code, so a Pronto word of 006D gives 38029 here and
        ' then 105.
        code.Frequency = ConvertFrequencyToCrestronFrequencyCode(frequency)
        code.SetOneTimeData(oneTimeValue)
        code.SetRepeatData(repeatValue)
        ' Codes is created on first use, so a function built by the constructor can take imported
        ' codes.
        If Codes Is Nothing Then
            Codes = New List(Of CrestronIRFunctionCode)
        End If
        Codes.Add(code)
        If secondFrequencyCode = 2 Then
            Dim code2 As New CrestronIRFunctionCode
            code2.Frequency = CInt(Int((4000000 / secondFrequency) + 0.5))
            code2.SetOneTimeData(secondOneOneTimeValue)
            code2.SetRepeatData(secondOneRepeatValue)
            Codes.Add(code2)
        End If
    End Sub
    Private Function ConvertProntoFrequencyToFrequency(prontoFrequency As Integer) As Integer
        ' Inverts the Pronto carrier word: 109 (006D) gives 109 × 0.241246 = 26.2958, and 1000000
        ' / 26.2958 ≈ 38029.
        Return CInt(Int(Math.Round(1000000 / (prontoFrequency * 0.241246))))
    End Function
    Private Function ConvertFrequencyToCrestronFrequencyCode(prontoFrequency As Integer) As Integer
        ' Rounds 4000000 over the frequency in hertz, so 38029 gives 105.18, which is 105. A
        ' frequency of 0 throws OverflowException.
        Return CInt(Int((4000000 / prontoFrequency) + 0.5))
    End Function
End Class
