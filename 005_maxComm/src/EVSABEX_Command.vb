Imports CommonLib
Imports CommonLibVB
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Pairs one transport with a message builder and checker that share the checksum type. SendMessage
''' transmits the built frame and arms the checker. Reply bytes then reach RxAddByte, either pushed
''' by the serial handler or pulled in WaitMessage, until the checker reports the frame complete.
''' </summary>
Public Class EVSABEX_Command
    ''' <summary>
    ''' At most one of these four transport fields is set at a time, because each Set method clears
    ''' the other three. SendMessage and WaitMessage test them in the order serial, stream, UDP,
    ''' socket.
    ''' </summary>
    Private SerialPort As SerialPortEx
    Private Stream As Stream
    Private UdpClient As UdpClient
    Private Socket As Socket
    Private CheckSumType As EVSABEX_ChecksumType
    Private MsgTracer As IEPR_Tracer
    Private MsgBuilder As EVSABEX_MessageBuilder
    Private MsgChecker As EVSABEX_MessageChecker

    Sub New(checksum_type As EVSABEX_ChecksumType, tracer As IEPR_Tracer)
        CheckSumType = checksum_type
        MsgTracer = tracer
        MsgBuilder = New EVSABEX_MessageBuilder(checksum_type)
        MsgChecker = New EVSABEX_MessageChecker(checksum_type)
    End Sub

    ''' <summary>
    ''' For a serial port, WaitMessage does not read any data itself. Received bytes must be passed
    ''' in through SerialPort_ByteCollectionReceived.
    ''' </summary>
    Sub SetSerialPort(ByRef s As SerialPortEx)
        SerialPort = s
        Stream = Nothing
        UdpClient = Nothing
        Socket = Nothing
    End Sub

    Sub SetStream(ByRef s As Stream)
        SerialPort = Nothing
        Stream = s
        UdpClient = Nothing
        Socket = Nothing
    End Sub

    Sub SetUdpClient(ByRef s As UdpClient)
        SerialPort = Nothing
        Stream = Nothing
        UdpClient = s
        Socket = Nothing
    End Sub

    Sub SetSocket(ByRef s As Socket)
        SerialPort = Nothing
        Stream = Nothing
        UdpClient = Nothing
        Socket = s
    End Sub

    Public ReadOnly Property MessageBuilder As EVSABEX_MessageBuilder
        Get
            Return MsgBuilder
        End Get
    End Property

    Public ReadOnly Property MessageChecker As EVSABEX_MessageChecker
        Get
            Return MsgChecker
        End Get
    End Property

    ''' <summary>
    ''' Serial replies reach the checker only through this handler, so the caller must wire it to
    ''' the port's receive event.
    ''' </summary>
    Sub SerialPort_ByteCollectionReceived(bytes As List(Of Byte))
        RxAddBytes(bytes)
    End Sub

    Public ReadOnly Property RxData As Byte()
        Get
            Return MsgChecker.RxData
        End Get
    End Property

    Public ReadOnly Property RxBuffer As Byte()
        Get
            Return MsgChecker.Rx
        End Get
    End Property

    Public ReadOnly Property RxBufferCount As Integer
        Get
            Return MsgChecker.RxCount
        End Get
    End Property

    ''' <summary>
    ''' Copies RxData bytes 1 to version_max_len, skips zero bytes and trims the result. For
    ''' example, with max 4 and bytes 'V','1',0,'2' the result is "V12". RxData needs at least
    ''' version_max_len + 1 bytes.
    ''' </summary>
    Public Function EvalAppVersion(version_max_len As UShort) As String
        Dim ver As String = ""
        Dim max_idx As Integer = version_max_len - 1
        For i As Integer = 0 To max_idx
            Dim c As Byte = RxData(i + 1)
            If (c <> 0) Then
                ver += Chr(RxData(i + 1))
            End If
        Next
        Return ver.Trim
    End Function

    ''' <summary>
    ''' Takes the first 20 RxData bytes as characters, zero bytes included, with no trimming.
    ''' </summary>
    Public Function EvalBootVersion() As String
        Dim ver As String = ""
        For i As Integer = 0 To 19
            ver += Chr(RxData(i))
        Next
        Return ver
    End Function

    ''' <summary>
    ''' The value MyBuffer.GetULong reads at offset 0 of RxData is treated as a count of seconds
    ''' after the epoch built on the next line.
    ''' </summary>
    Public Function EvalProgDate() As DateTime
        Dim epoch As New DateTime(1970, 1, 1, 0, 0, 0)
        Return epoch.AddSeconds(MyBuffer.GetULong(RxData, 0, True))
    End Function

    Public Function EvalProgDateString() As String
        Return EvalProgDate().ToString("yyyy/MM/dd")
    End Function

    ''' <summary>
    ''' Return code meanings: 0 is success, -1 is timeout, below -1 is a message error, 1 is an
    ''' execution error, and 100 or above carries an error code.
    ''' </summary>
    Public ReadOnly Property RxOk As Boolean
        Get
            Return MsgChecker.ReturnCode = 0
        End Get
    End Property


    Public ReadOnly Property RxTimeout As Boolean
        Get
            Return MsgChecker.ReturnCode = -1
        End Get
    End Property

    Public ReadOnly Property RxMessageError As Boolean
        Get
            Return MsgChecker.ReturnCode < -1
        End Get
    End Property

    Public ReadOnly Property RxExecError As Boolean
        Get
            Return MsgChecker.ReturnCode = 1
        End Get
    End Property

    ''' <summary>
    ''' For example, a return code of 103 gives 3. Codes below 100 give -1.
    ''' </summary>
    Public ReadOnly Property RxErrorCode As Integer
        Get
            Dim rc As Integer = MsgChecker.ReturnCode
            If (rc >= 100) Then
                Return MsgChecker.ReturnCode - 100
            Else
                Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' An empty builder sends nothing and leaves the checker untouched. RxReset runs before the
    ''' write, so a fast serial reply still lands in a freshly reset buffer. The socket path waits
    ''' 50 ms before each send.
    ''' </summary>
    Public Sub SendMessage()
        If (MsgBuilder.Data.Count = 0) Then
            Return
        End If
        If (MsgTracer IsNot Nothing) Then
            MsgTracer.AddMessage("tx", MsgBuilder.Data.ToArray, MsgBuilder.Data.Count)
        End If
        MessageChecker.RxReset(MsgBuilder.BytesToRead)
        If (SerialPort IsNot Nothing) Then
            SerialPort.Write(MsgBuilder.Data.ToArray, 0, MsgBuilder.Data.Count)
        ElseIf (Stream IsNot Nothing) Then
            Stream.Write(MsgBuilder.Data.ToArray, 0, MsgBuilder.Data.Count)
        ElseIf (UdpClient IsNot Nothing) Then
            UdpClient.Send(MsgBuilder.Data.ToArray, MsgBuilder.Data.Count)
        ElseIf (Socket IsNot Nothing) Then
            Thread.Sleep(50)
            Socket.Send(MsgBuilder.Data.ToArray, MsgBuilder.Data.Count, SocketFlags.None)
        End If
    End Sub

    ''' <summary>
    ''' p_timeout is scaled by 10 and reduced by 5 for each 5 ms sleep, so it counts in units of 10
    ''' ms. For example, 100 gives about 1 s. This budget is shared by all reads in the loop and is
    ''' not reset for each read.
    ''' </summary>
    Public Function WaitMessage(p_timeout As Integer) As Boolean
        Dim buf_len As Integer = 1024
        Dim buf(buf_len - 1) As Byte
        Dim total_read As Integer = 0
        p_timeout *= 10
        ' The target is re-read on every pass, because RxAddByte may change BytesToRx for an error
        ' reply or reset it once the frame is complete.
        Do While (total_read < MessageChecker.BytesToRx)
            If (SerialPort IsNot Nothing) Then
                Do While (MessageChecker.BytesToRx > 0 And p_timeout > 0)
                    Thread.Sleep(5)
                    p_timeout -= 5
                Loop
                ' Starting from a positive multiple of 10 and stepping by 5, p_timeout lands
                ' exactly on 0 when the wait runs out.
                If (p_timeout = 0) Then
                    Return False
                End If
            ElseIf (Stream IsNot Nothing) Then
                ' A read still pending at timeout is abandoned, and the method returns False. A
                ' zero-byte result means the stream has ended.
                Dim recv = Stream.BeginRead(buf, 0, buf_len, Nothing, Nothing)
                Do While (Not recv.IsCompleted And p_timeout > 0)
                    Thread.Sleep(5)
                    p_timeout -= 5
                Loop
                If (Not recv.IsCompleted) Then
                    Return False
                End If
                Dim bytes_read As Integer = Stream.EndRead(recv)
                If (bytes_read = 0) Then
                    Return False
                End If
                RxAddBytes(buf, bytes_read)
                total_read += bytes_read
            ElseIf (UdpClient IsNot Nothing) Then
                ' Each datagram is passed to the checker whole, whatever its length.
                Dim recv = UdpClient.BeginReceive(Nothing, Nothing)
                Do While (Not recv.IsCompleted And p_timeout > 0)
                    Thread.Sleep(5)
                    p_timeout -= 5
                Loop
                If (Not recv.IsCompleted) Then
                    Return False
                End If
                Dim b = UdpClient.EndReceive(recv, Nothing)
                RxAddBytes(b, b.Length)
                total_read += b.Length
            ElseIf (Socket IsNot Nothing) Then
                Dim buf2(2047) As Byte
                Dim recv = Socket.BeginReceive(buf2, 0, 2048, SocketFlags.None, Nothing, Nothing)
                Do While (Not recv.IsCompleted And p_timeout > 0)
                    Thread.Sleep(5)
                    p_timeout -= 5
                Loop
                If (Not recv.IsCompleted) Then
                    Return False
                End If
                Dim bytes_read As Integer = Socket.EndReceive(recv)
                If (bytes_read = 0) Then
                    Return False
                End If
                RxAddBytes(buf2, bytes_read)
                total_read += bytes_read
            Else
                Return False
            End If
        Loop

        ' Only a success code returns True. Every other outcome, including a frame that is
        ' complete but rejected, returns False.
        If (RxOk) Then
            Return True
        ElseIf (RxMessageError) Then
            Return False
        ElseIf (RxExecError) Then
            Return False
        Else
            Dim err_code As Integer = RxErrorCode
            Return False
        End If
    End Function

    Private Sub RxAddBytes(b() As Byte, c As Integer)
        For i As Integer = 0 To c - 1
            RxAddByte(b(i))
        Next
    End Sub

    Private Sub RxAddBytes(b As List(Of Byte))
        For Each n As Byte In b
            RxAddByte(n)
        Next
    End Sub

    Private Sub RxAddByte(b As Byte)
        ' Bytes that arrive when the checker expects none are dropped. This covers stray data
        ' before SendMessage and data after a frame completes.
        If (MessageChecker.BytesToRx > 0) Then
            Dim mc As EVSABEX_MessageChecker = MessageChecker
            mc.RxAdd(b)
            ' In App mode, once two bytes are in and the checker flags an error, the expected
            ' length becomes Rx(0) + 4. For example, Rx(0) = 6 gives 10 bytes.
            If (MessageChecker.RxCount = 2) Then
                If ((MsgBuilder.Mode = EVSABEX_Mode.App) AndAlso MessageChecker.RxError) Then
                    MessageChecker.ChangeBytesToRx(CByte(MessageChecker.Rx(0) + 4))
                End If
            End If
            ' A complete frame is validated for the builder's mode against its command name. Other
            ' modes skip validation. The builder and the expected count are reset in every case so
            ' the next exchange starts clean.
            If (MessageChecker.RxComplete) Then
                Select Case (MsgBuilder.Mode)
                    Case EVSABEX_Mode.Boot
                        MessageChecker.CheckBoot(MsgBuilder.CommandName)
                    Case EVSABEX_Mode.App
                        MessageChecker.CheckApp(MsgBuilder.CommandName)
                    Case Else
                End Select
                MsgBuilder.Reset()
                MessageChecker.ResetBytesToRx()
            End If
        End If
    End Sub
End Class
