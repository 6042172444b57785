' Wraps a UdpClient bound to a single port and runs three background threads over it. SendMsg
' queues strings that the send thread turns into bytes and sends to IPAddress:Port. The receive
' thread pushes each datagram and its sender onto a shared queue, and the parse thread takes them
' off in pairs. The parse thread raises DataReceivedRaw for each datagram and DataReceived for
' frames it can split. Init must run before SendMsg does anything, and Close stops the threads and
' empties both queues.
Imports System.Text
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Globalization

Public Class UDPComms
    Private m_Port As Integer
    Private m_IPAddress As String
    Public Delegate Sub DataReceivedEventHandler(ByVal IPAddress As String, ByVal CFLinkID As Integer, ByVal Model As String, ByVal Command As String, ByVal Data() As Byte)
    Public Delegate Sub DataReceivedRawEventHandler(ByVal IPAddress As String, ByVal Port As Integer, ByVal Data As String)
    Public Delegate Sub DataSentEventHandler(ByVal IPAddress As String, ByVal Port As Integer, ByVal Data As String)
    Public Delegate Sub ErrorEventHandler(ByVal IPAddress As String, ByVal Port As Integer, ByVal ErrorMsg As String)
    Public Delegate Sub ListeningEventHandler(ByVal Status As Boolean, ByVal Port As Integer)
    Public IsBroadcast As Boolean = False
    Private udp As UdpClient
    Private udpSend, udpReceive, udpReceiveParse As Thread
    Public Event Listening As ListeningEventHandler
    Public Event DataReceivedRaw As DataReceivedRawEventHandler
    Public Event DataReceived As DataReceivedEventHandler
    Public Event DataSent As DataSentEventHandler
    Public Event [Error] As ErrorEventHandler
    ''' <summary>
    ''' Holds strings waiting to be sent, in order. The send thread always takes item 0 first.
    ''' </summary>
    Private m_SendQueue As New ArrayList
    ''' <summary>
    ''' Holds entries in pairs, the byte array and then the sender endpoint. The parser relies on
    ''' this order.
    ''' </summary>
    Private m_ReceiveQueue As New ArrayList
    Public Property IPAddress() As String
        Get
            Return m_IPAddress
        End Get
        Set(ByVal value As String)
            m_IPAddress = value
        End Set
    End Property
    Public Property Port() As Integer
        Get
            Return m_Port
        End Get
        Set(ByVal value As Integer)
            m_Port = value
        End Set
    End Property

    ''' <summary>
    ''' The default target is the limited broadcast address on port 8080. Port is also the local
    ''' port that Init binds.
    ''' </summary>
    Public Sub New()
        m_IPAddress = "255.255.255.255"
        m_Port = 8080
    End Sub

    ''' <summary>
    ''' Each shutdown step has its own Try, so a failure in one step, such as a thread that was
    ''' never started, does not skip the later steps or the queue clearing.
    ''' </summary>
    Public Sub Close()
        Try
            udp.Close()
        Catch e As Exception

        End Try
        Try
            udpReceive.Abort()
        Catch ex As Exception

        End Try
        Try
            udpReceiveParse.Abort()
        Catch ex As Exception

        End Try
        Try
            udpSend.Abort()
        Catch ex As Exception

        End Try
        RaiseEvent Listening(False, Port)
        m_SendQueue.Clear()
        m_ReceiveQueue.Clear()
    End Sub

    ''' <summary>
    ''' A message queued before Init is dropped, and Listening(False) is raised instead.
    ''' </summary>
    Public Sub SendMsg(ByVal msg As String)
        If Not udp Is Nothing Then
            m_SendQueue.Add(msg)
        Else
            RaiseEvent Listening(False, Port)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the send thread and polls the queue every 10 ms when it is empty.
    ''' </summary>
    Private Sub Send()
        Do While Not udp Is Nothing
            Dim Data As String
            If m_SendQueue.Count > 0 Then
                Data = CStr(m_SendQueue.Item(0))
                m_SendQueue.RemoveAt(0)
                Try
                    Dim b As ArrayList = New ArrayList
                    ' Turns a four-character escape such as "\x0D" into one byte and every other
                    ' character into its ASCII byte. For example, "A\x0D" becomes 41 0D.
                    For x As Integer = 0 To Data.Length - 1
                        Dim strHex As String
                        If Data.Chars(x) = "\" AndAlso Data.Chars(x + 1) = "x" Then
                            strHex = Data.Chars(x + 2) & Data.Chars(x + 3)
                            b.Add(Byte.Parse(strHex, NumberStyles.HexNumber))
                            x += 3
                        Else
                            b.Add(System.Text.Encoding.ASCII.GetBytes(Data.Chars(x))(0))
                        End If
                    Next
                    Dim sendBytes(b.Count - 1) As Byte
                    b.CopyTo(sendBytes)
                    Dim Bytes As Integer = udp.Send(sendBytes, sendBytes.Length, New IPEndPoint(System.Net.IPAddress.Parse(IPAddress), Port))
                    If Bytes > 0 Then
                        ' The event reports the escaped string as it was queued, not the bytes
                        ' that were sent.
                        RaiseEvent DataSent(IPAddress, Port, Data)
                    Else
                        RaiseEvent [Error](IPAddress, Port, "Data could not be sent!")
                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            Else
                System.Threading.Thread.Sleep(10)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Runs on the parse thread and waits until a full data/sender pair is queued.
    ''' </summary>
    Private Sub ParseReply()
        Do While True
            Try
                If m_ReceiveQueue.Count < 2 Then
                    Thread.Sleep(10)
                    Continue Do
                End If

                Dim Sender As IPEndPoint, Data() As Byte
                ' Reads and removes the pair under the same lock the receive thread uses when it
                ' adds a pair, so it never sees half a pair.
                SyncLock m_ReceiveQueue
                    Sender = m_ReceiveQueue(1)
                    Data = m_ReceiveQueue(0)
                    m_ReceiveQueue.RemoveAt(0)
                    m_ReceiveQueue.RemoveAt(0)
                End SyncLock
                ' Datagrams with fewer than two bytes, or with 0xFF as the second byte, are
                ' consumed without raising any event.
                If Data.Length > 1 AndAlso Data(1) <> &HFF Then
                    Dim Readable As String = ""
                    Dim hex As String = ""
                    If Data.Length > 1 Then
                        GenerateReadable(Data, Readable, hex)
                        RaiseEvent DataReceivedRaw(Sender.Address.ToString, Sender.Port, Readable)
                        ' A frame is laid out as 242, the device ID byte, then 243, the command
                        ' bytes, 244, the payload and 245. IndexOf finds the first occurrence of
                        ' each marker byte.
                        If Data(0) = 242 Then
                            Dim DeviceID As Integer = Val(Data(1))
                            Dim CommandStart As Integer = System.Array.IndexOf(Data, Convert.ToByte(243))
                            Dim PayloadStart As Integer = System.Array.IndexOf(Data, Convert.ToByte(244))
                            Dim FrameEnd As Integer = System.Array.IndexOf(Data, Convert.ToByte(245))
                            If CommandStart >= 0 AndAlso PayloadStart > CommandStart AndAlso FrameEnd > PayloadStart Then
                                ' The command array covers the bytes from after 243 up to and
                                ' including the 244 marker. The payload covers only the bytes
                                ' strictly between 244 and 245.
                                Dim Command(PayloadStart - CommandStart - 1) As Byte
                                Array.Copy(Data, CommandStart + 1, Command, 0, Command.Length)
                                Dim Payload(FrameEnd - PayloadStart - 2) As Byte
                                Array.Copy(Data, PayloadStart + 1, Payload, 0, Payload.Length)
                                ' Decoding as UTF-16 and re-encoding through ToAscii yields text
                                ' from the command bytes. Model is characters 1 to 3 and Command
                                ' is characters 4 to 6. Text shorter than 7 characters raises
                                ' nothing.
                                Dim CommandText As String = ToAscii(System.Text.Encoding.Unicode.GetString(Command))
                                If CommandText.Length >= 7 Then
                                    RaiseEvent DataReceived(Sender.Address.ToString, DeviceID, CommandText.Substring(1, 3), CommandText.Substring(4, 3), Payload)
                                End If
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Aborts from Close end the thread without a message box. Any other error is
                ' shown, and the loop continues.
                If Not (TypeOf ex Is Threading.ThreadAbortException) Then
                    MsgBox(ex.ToString)
                End If
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Runs on the receive thread. Errors, including those from a closed socket, lead to a 10 ms
    ''' pause and another attempt while the client still exists.
    ''' </summary>
    Private Sub Receive()
        Dim Sender As IPEndPoint = New IPEndPoint(System.Net.IPAddress.Any, 0)
        Do While Not udp Is Nothing AndAlso Not udp.Client Is Nothing
            Try
                Dim rec() As Byte = udp.Receive(Sender)
                ' The data and then the sender are added under one lock, keeping the pair order
                ' ParseReply expects.
                SyncLock m_ReceiveQueue
                    m_ReceiveQueue.Add(rec)
                    m_ReceiveQueue.Add(Sender)
                End SyncLock
            Catch ex As Exception
                Thread.Sleep(10)
            End Try
        Loop
    End Sub

    Public Sub Init()
        Try
            ' Binds the local port to the same number used as the send destination, after address
            ' reuse is set, which only a socket not yet bound takes.
            udp = New UdpClient()
            If IsBroadcast Then
                udp.EnableBroadcast = True
                udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.Broadcast, True)
            End If
            udp.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, True)
            udp.Client.Bind(New IPEndPoint(System.Net.IPAddress.Any, Port))
            ' The parser and receiver start before the sender. All three are background threads,
            ' so they do not keep the process alive.
            udpReceiveParse = New Thread(AddressOf ParseReply)
            udpReceiveParse.IsBackground = True
            udpReceiveParse.Start()
            udpReceive = New Thread(AddressOf Receive)
            udpReceive.IsBackground = True
            udpReceive.Start()
            udpSend = New Thread(AddressOf Send)
            udpSend.IsBackground = True
            udpSend.Start()
            RaiseEvent Listening(True, Port)
        Catch ex As Exception
            ' On failure no Listening event is raised. The threads may not have been started.
            MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Printable ASCII from 33 to 126 is copied as is. Every other byte, space included, becomes
    ''' "\x" plus two hex digits, so byte 10 becomes "\x0A". The hexonly argument is appended to,
    ''' not reset, so callers pass in an empty string.
    ''' </summary>
    Public Sub GenerateReadable(ByVal bytes() As Byte, ByRef readable As String, ByRef hexonly As String)
        Dim ascii As String = System.Text.Encoding.ASCII.GetString(bytes)

        Dim asciiChar As Integer = 0
        readable = ""
        For Each _byte As Byte In bytes
            If _byte >= 33 And _byte < 127 Then
                readable += ascii.Chars(asciiChar)
            Else
                readable += "\x" & Hex(_byte).PadLeft(2, "0")
            End If
            hexonly += Hex(_byte).PadLeft(2, "0")
            asciiChar += 1
        Next
    End Sub
    ''' <summary>
    ''' Builds the same escaped text as GenerateReadable without the hex-only output.
    ''' </summary>
    Public Function GetReadable(ByVal bytes() As Byte) As String
        Dim ascii As String = System.Text.Encoding.ASCII.GetString(bytes)

        Dim asciiChar As Integer = 0
        Dim readable As String = ""
        For Each _byte As Byte In bytes
            If _byte >= 33 And _byte < 127 Then
                readable += ascii.Chars(asciiChar)
            Else
                readable += "\x" & Hex(_byte).PadLeft(2, "0")
            End If
            asciiChar += 1
        Next
        Return readable
    End Function
    ''' <summary>
    ''' Takes the UTF-16 bytes of the string and reads them as ASCII, one character per byte.
    ''' </summary>
    Public Function ToAscii(ByVal Data As String) As String
        Return System.Text.Encoding.ASCII.GetString(System.Text.Encoding.Unicode.GetBytes(Data))
    End Function
    ''' <summary>
    ''' Decodes with code page 1252, so bytes above 127 map to characters rather than "?".
    ''' </summary>
    Public Function BytesToAscii(ByVal Data() As Byte) As String
        Return System.Text.Encoding.GetEncoding(1252).GetString(Data)
    End Function

End Class
