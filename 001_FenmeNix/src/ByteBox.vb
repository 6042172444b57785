' Each box holds one hex field of a code, and its Index says which field it is. A text change
' calls UpdateTooltipText, which decodes the field by its Index into tipText and may turn the box
' light green. Mouse hover shows tipText in a ByteTooltip, and focus swaps the background only
' between the two default colours. KeyPress limits typed input to digits, lowercase a-f and
' backspace.
Option Strict On
Public Class ByteBox
    'Class that Represents a single byte, used in HexBox objects

    Public tip As ByteTooltip = New ByteTooltip
    ''' <summary>
    ''' Built only by UpdateTooltipText and shown on mouse enter, so it stays unchanged until valid
    ''' hex text arrives.
    ''' </summary>
    Public tipText As String
    ''' <summary>
    ''' Picks the decoding: 0 to 3 are named header fields, and any other value gets the generic
    ''' tip.
    ''' </summary>
    Public Index As Integer = 0
    ''' <summary>
    ''' When False, UpdateTooltipText returns at once, so tipText and the colour are never set by
    ''' it.
    ''' </summary>
    Public isCCF As Boolean = True

    Private Sub ByteBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click

    End Sub
    Private Sub ByteBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter
        ' Only the default colour is swapped, so a box already turned LightGreen stays green while
        ' focused.
        If (Me.BackColor = SystemColors.Control) Then Me.BackColor = SystemColors.HighlightText
    End Sub

    Private Sub ByteBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Leave
        If (Me.BackColor = SystemColors.HighlightText) Then Me.BackColor = SystemColors.Control
    End Sub


    Private Sub ByteBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' The 999999 ms duration keeps the tip up until MouseLeave hides it; it sits at the box's
        ' right edge, 20 px above.
        If Not My.Settings.DisableTooltips Then tip.Show(tipText, Me, Me.Width, -20, 999999)

    End Sub

    Private Sub ByteBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        tip.Hide(Me)

    End Sub

    Public Sub UpdateTooltipText()
        'ByteTooltip Updater
        If Me.isCCF = False Then Exit Sub 'tip = nothing for custom ir
        ' An erased box, or pasted text that isn't hex, keeps its last tip.
        If Not IsHex(Me.Text) Then Exit Sub
        Dim ctype_s As String
        Select Case Me.Index ' index of 0 is ctype
            Case 0 'ctype - 2+2 bytes
                ' Exact string match, so "000" or "5002" falls through to "Other".
                If Me.Text = "0000" Then
                    ctype_s = "Learned"
                ElseIf Me.Text = "5000" Then
                    ctype_s = "RC5"
                ElseIf Me.Text = "5001" Then
                    ctype_s = "RC5x"
                ElseIf Me.Text = "6000" Then
                    ctype_s = "RC6"
                Else
                    ctype_s = "Other"
                End If
                Me.tipText = "Code Type: " + ctype_s + Environment.NewLine + _
                         "Index: " + CStr(Me.Index) + Environment.NewLine + _
                             "Decimal: " & CLng("&H" + Me.Text)
                Me.BackColor = Color.LightGreen

            Case 1 'frequency - 2 bytes
                ' The product is treated as a period in microseconds, so 1000000 over it is Hz and
                ' /1000 is kHz; "006D" gives 109 * 0.241246 = 26.2958, then 38029 Hz, shown as
                ' 38.03kHz.
                Me.tipText = "Freq: " + CStr(Math.Round(((1000000 / (CLng("&H" + Me.Text) * 0.241246)) / 1000), 2)) + "kHz" + Environment.NewLine + _
                        "Index: " + CStr(Me.Index) + Environment.NewLine + _
                            "Decimal: " & CLng("&H" + Me.Text)
                Me.BackColor = Color.LightGreen

            Case 2 'burst pair 1 length - 2 bytes
                Me.tipText = "Burst 1 Pairs: " & CLng("&H" + Me.Text) & Environment.NewLine + _
                        "Index: " + CStr(Me.Index) + Environment.NewLine + _
                            "Decimal: " & CLng("&H" + Me.Text)
                Me.BackColor = Color.LightGreen

            Case 3 'burst pair 2 length - 2 bytes
                Me.tipText = "Burst 2 Pairs: " & CLng("&H" + Me.Text) & Environment.NewLine + _
                       "Index: " + CStr(Me.Index) + Environment.NewLine + _
                            "Decimal: " & CLng("&H" + Me.Text)
                Me.BackColor = Color.LightGreen

            Case Else ' everything else - 2 bytes each
                ' Generic fields leave the background colour as it was.
                Me.tipText = "Index: " + CStr(Me.Index) + Environment.NewLine + _
                "Decimal: " & CLng("&H" + Me.Text)

        End Select

    End Sub

    Private Sub ByteBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        Me.UpdateTooltipText() 'text change event
    End Sub

    Private Sub ByteBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        'sort of backwards here - we are checking for state when invalid vs valid here
        Dim notDigit As Integer
        If e.KeyChar >= "0" AndAlso e.KeyChar <= "9" Then
            notDigit = 0
        Else
            notDigit = 1
        End If

        Dim notHexLetter As Integer
        If e.KeyChar >= "a" AndAlso e.KeyChar <= "f" Then
            notHexLetter = 0
        Else
            notHexLetter = 1
        End If

        'prevent invalid entry
        If notDigit = 1 And notHexLetter = 1 Then
            ' Handled = True drops the key so it never reaches the text.
            If (e.KeyChar <> ChrW(System.Windows.Forms.Keys.Back)) And (e.KeyChar <> "DEL") Then e.Handled = True
        End If
    End Sub

End Class

Public Class ByteTooltip
    Inherits System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Both constructors run Setup, so the tip looks the same whichever one is used.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Setup()
    End Sub

    Public Sub New(ByVal Cont As System.ComponentModel.IContainer)
        MyBase.New(Cont)
        Setup()
    End Sub

    Private Sub Setup()
        UseAnimation = False
        UseFading = False
        ToolTipTitle = "Byte Info"
    End Sub

    Private Sub InitializeComponent()

    End Sub

End Class
