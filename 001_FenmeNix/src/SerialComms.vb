' Exchanges framed messages with a serial device at 115200 baud. Outgoing text with \xNN escapes
' becomes bytes, which are queued and written by a background thread. Incoming bytes collect in a
' buffer, and a regex splits that buffer into frames that are raised as events. Open configures
' the port and restarts the sender when it is not running; on Mono a polling thread stands in for
' DataReceived. Callers of SendMsg and the Send thread share the queue under a lock, and Shutdown
' stops the sender and closes the port, which also ends the polling loop.
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Public Class SerialComms
    Public SerialPortClosing As Boolean
    Public ReceiveBuffer As String
    Public DeviceDescription As String = "JALNEDOR IR Learner"

    ''' <summary>
    ''' Starts the thread built by the field initializer. A Thread object can be started only once,
    ''' so later restarts go through Open, which builds a new one.
    ''' </summary>
    Public Sub Init()
        SendProcessor.Start()
    End Sub

    Public Function GetCommPorts() As String()
        Return System.IO.Ports.SerialPort.GetPortNames
    End Function

    Public Function Open(ByVal portName As String) As Boolean
        Try 'start send action processor
            ' Only when none runs yet (the one Init started) or Shutdown stopped it, so one thread
            ' takes from the queue.
            If Not SendProcessor.IsAlive Then
                SendProcessor = New Threading.Thread(AddressOf Send)
                SendProcessor.IsBackground = True
                SendProcessor.Start()
            End If
        Catch ex As Exception
        End Try
        Try
            ' Reopening, or switching ports, releases the port opened before.
            If SerialPort.IsOpen Then SerialPort.Close()
            SerialPort = New System.IO.Ports.SerialPort(portName)
            SerialPort.BaudRate = 115200
            ' Code page 1252 turns each received byte into one char, so the regex escapes \xF2 to
            ' \xF5 match the frame bytes.
            SerialPort.Encoding = System.Text.Encoding.GetEncoding(1252)
            SerialPort.Handshake = System.IO.Ports.Handshake.XOnXOff
            SerialPort.Open()
            ' Mono never raises DataReceived; there a thread polls the port and calls ReceiveData.
            If Type.GetType("Mono.Runtime") IsNot Nothing Then Call New Threading.Thread(AddressOf PollReceive) With {.IsBackground = True}.Start(SerialPort)
            RaiseEvent ConnectionChanged(True)
            Return True
        Catch ex As Exception
            RaiseEvent ConnectionChanged(False)
            Return False
        End Try
    End Function

    Private Sub ErrorReceived(sender As Object, e As SerialErrorReceivedEventArgs) Handles SerialPort.ErrorReceived
        MsgBox("ERROR RECEIVED: " + e.ToString)
        RaiseEvent ConnectionChanged(False)
    End Sub

    ''' <summary>
    ''' A frame is 0xF2, one ID char, 0xF3, command text, 0xF4, data text, then 0xF5 twice. The lazy
    ''' groups stop at the first 0xF4 and the first double 0xF5.
    ''' </summary>
    Dim RegexStr As String = "\xF2(.)\xF3(.*?)\xF4(.*?)\xF5\xF5"
    Dim r As New Regex(RegexStr, RegexOptions.Compiled)
    Dim COMBuffer As String = ""
    Public startChar As Char = Chr(242)
    Public endChar As Char = Chr(245)

    Private Sub ReceiveData(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles SerialPort.DataReceived
        Try
            ' A frame split across two reads completes on a later call, because COMBuffer keeps
            ' the unmatched tail.
            COMBuffer += SerialPort.ReadExisting
            If COMBuffer.Length > 0 Then
                Dim mc As MatchCollection = r.Matches(COMBuffer)
                For Each m As Match In mc
                    Try
                        RaiseEvent DataReceivedRaw(SerialPort.PortName, m.Value)
                        ' Group 1 holds a single char, and its code becomes the ID: a byte 0x07
                        ' gives 7.
                        RaiseEvent DataReceived(SerialPort.PortName, Convert.ToInt32(m.Groups(1).Value(0)), m.Groups(2).Value, m.Groups(3).Value)
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                Next
                'remove processed commands, ignore unrecognized commands
                If mc.Count > 0 Then
                    ' Example: 3 stray chars, a 12-char frame, then "\xF2\x01". The last match
                    ' ends at index 15, so only the partial "\xF2\x01" is kept and the stray chars
                    ' before it are dropped.
                    COMBuffer = COMBuffer.Substring(mc(mc.Count - 1).Index + mc(mc.Count - 1).Length)
                Else
                    Threading.Thread.Sleep(10)
                End If
            Else
                Threading.Thread.Sleep(10)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Open runs this on its own thread. It ends when the port closes or a read throws, and the
    ''' Nothing it passes as event args is never read by ReceiveData.
    ''' </summary>
    Private Sub PollReceive(port As IO.Ports.SerialPort)
        Try
            Do While port.IsOpen
                If port.BytesToRead > 0 Then ReceiveData(port, Nothing) Else Threading.Thread.Sleep(10)
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Created at construction but not started until Init or Open runs.
    ''' </summary>
    Dim SendProcessor As New System.Threading.Thread(AddressOf Send) With {.IsBackground = True}
    ''' <summary>
    ''' Holds alternating String and Byte() entries.
    ''' </summary>
    Dim m_SendQueue As New ArrayList

    Public Sub Shutdown()
        Me.SerialPortClosing = True
        Try
            ' The Send loop has no exit of its own, so aborting is what stops it. Failures from
            ' Abort and Close are ignored.
            SendProcessor.Abort()
        Catch ex As Exception
        End Try
        Try
            SerialPort.Close()
        Catch ex As Exception
        End Try
    End Sub

    Public Sub SendMsg(ByVal msg As String)

        Dim mylist As New ArrayList
        For i As Integer = 0 To msg.Length - 1
            ' A backslash, x and two hex digits become one byte, so "A\x0D" gives 0x41, 0x0D.
            ' Other chars go through ASCII, which turns non-ASCII chars into '?'.
            If msg(i) = "\" AndAlso msg(i + 1) = "x" Then
                Dim teststr As String = msg(i + 2) + msg(i + 3)
                mylist.Add(Byte.Parse(teststr, Globalization.NumberStyles.HexNumber))
                ' With the loop's own increment, i lands on the char after the two hex digits.
                i = i + 3
            Else
                mylist.Add(System.Text.Encoding.ASCII.GetBytes(msg(i))(0))
            End If
        Next

        Dim b(mylist.Count - 1) As Byte
        mylist.CopyTo(b)
        ' Each message takes two queue entries, the text and then the bytes. Send removes them as
        ' a pair, under the same lock.
        SyncLock m_SendQueue
            m_SendQueue.Add(msg)
            m_SendQueue.Add(b)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Polls every 10 ms. It takes one message's text and bytes under the lock, then writes outside
    ''' the lock so SendMsg is not held up during the write.
    ''' </summary>
    Private Sub Send()
        Do
            Try
                If m_SendQueue.Count > 0 Then
                    Dim strMsg As String = ""
                    Dim btdata As Byte()
                    SyncLock m_SendQueue
                        If m_SendQueue.Count > 1 Then
                            strMsg = m_SendQueue(0)
                            m_SendQueue.RemoveAt(0)
                        End If
                        btdata = m_SendQueue(0)
                        m_SendQueue.RemoveAt(0)
                    End SyncLock
                    Try
                        SerialPort.Write(btdata, 0, btdata.Length)
                        ' DataSent carries the escaped text the caller passed, not the bytes.
                        RaiseEvent DataSent(SerialPort.PortName, strMsg)
                    Catch ex As Exception
                        ' A failed write raises Error instead of throwing, so the loop goes on to
                        ' the next message.
                        RaiseEvent [Error](SerialPort.PortName, "Data could not be sent!")
                    End Try
                Else
                    Threading.Thread.Sleep(10)
                End If
            Catch ex As Exception
            End Try
        Loop
    End Sub

#Region "WithEvents"

    ''' <summary>
    ''' WithEvents keeps the Handles clauses attached when Open assigns a new SerialPort instance.
    ''' </summary>
    Public WithEvents SerialPort As New System.IO.Ports.SerialPort

    Public Delegate Sub LogUpdateInvoker(ByVal msg As String)

    Public Event DataReceivedRaw As DataReceivedRawEventHandler
    Public Delegate Sub DataReceivedRawEventHandler(ByVal ComPort As String, ByVal Data As String)

    Public Event DataReceived As DataReceivedEventHandler
    Public Delegate Sub DataReceivedEventHandler(ByVal Address As String, ByVal CFLinkID As Integer, ByVal Command As String, ByVal Data As String)

    Public Event DataSent As DataSentEventHandler
    Public Delegate Sub DataSentEventHandler(ByVal ComPort As String, ByVal Data As String)

    Public Event ConnectionChanged As ConnectionChangedEventHandler
    Public Delegate Sub ConnectionChangedEventHandler(ByVal Status As Boolean)

    Public Event [Error] As ErrorEventHandler
    Public Delegate Sub ErrorEventHandler(ByVal ComPort As String, ByVal Msg As String)
#End Region
End Class
