' Drives a controller over a serial port with a send-then-poll request/reply cycle, in an
' application mode at 9600 baud and a boot mode at 19200 baud. Each command method resets the
' MessageReceiver and stores the request object from the MessageSender in SerialCmd. It then loads
' the shared countdown tau_general and polls Rx.is_ok every 2 ms until it reads 0 or the countdown
' runs out. Incoming bytes arrive through the port's ByteCollectionReceived event and are appended
' to Rx. Once the count announced by SerialCmd is reached, they are handed to Rx.check with that
' command, while a 10 ms timer counts the timeouts down. Because SerialCmd, Rx and tau_general are
' shared, a second command started before the first finishes would overwrite them; callers read
' reply data back through the GetRxDataBuffer family.
Imports ASAP2Lib
Imports CommonLib
Imports CommonLibVB
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Text
Imports System.Threading
Imports System.Timers
Imports Yogesh.ExcelXml


Namespace LC07
''' <summary>
''' Owns the port, the receiver and the tick timer; every public command blocks its calling thread
''' for up to its timeout while polling, and reports progress through the WorkerHelper.
''' </summary>
Public Class Exchanger

    ''' <summary>
    ''' Persists the last port on which an application-mode connect succeeded; both connect paths
    ''' try that port before sweeping all port names.
    ''' </summary>
    Private settings As UserSettings = New UserSettings("settings")

    ' Declare the classes level variables
    Dim Tx As MessageSender = Nothing
    ''' <summary>
    ''' Command currently awaiting a reply: the receive handler reads its bytes_to_read and passes
    ''' it to Rx.check, and each command method replaces it with the object returned by Tx.
    ''' </summary>
    Dim SerialCmd As SerialCommand = New SerialCommand
    ''' <summary>
    ''' Accumulates reply bytes; is_ok equal to 0 is the success value every polling loop waits for,
    ''' the write and multi-read loops also stop early on a negative is_ok, and rx_data_buffer holds
    ''' the payload the getters read.
    ''' </summary>
    Dim Rx As MessageReceiver = New MessageReceiver
    ''' <summary>
    ''' Backs the Worker property; status messages and the cancel flag come from it, and most
    ''' connect, read and boot methods call ReportStatus on it without a null check.
    ''' </summary>
    Dim Helper As WorkerHelper

    Dim Port_ As SerialPortEx

    ''' <summary>
    ''' The constructor sets the interval to 1000 / 100 = 10 ms, so every tau value in this class
    ''' counts 10 ms ticks, whatever the field name suggests.
    ''' </summary>
    Dim F_1ms As Timers.Timer = New Timers.Timer

    ''' <summary>
    ''' Countdown shared by all command methods: each loads it with a timeout and polls until it
    ''' reaches zero while the timer decrements it, e.g. TAU_WAITECHO_TEST (100) gives about 100 ×
    ''' 10 ms = 1 s.
    ''' </summary>
    Dim tau_general As Integer = 0
    ''' <summary>
    ''' Second countdown, used only by _boot_connect to bound its retry loop on a named port, so it
    ''' does not interfere with tau_general reloaded inside each attempt.
    ''' </summary>
    Dim tau_app As Integer = 0

#Region "var"

    ''' <summary>
    ''' Application connect forces 9600 baud; boot connect and TEST_Com_Port_Open force 19200.
    ''' </summary>
    Const BPS_9600 As Integer = 9600
    Const BPS_19200 As Integer = 19200
    Const BPS_115200 As Integer = 115200

    ' constants
    Public Const NMAX_VAR_READ_MULTISYSVAR As UShort = 63
    ''' <summary>
    ''' Limits for one multi-variable read block: at most 63 variables and 254 payload bytes;
    ''' Read_Multi_SysVar sends the block it has collected whenever adding the next variable would
    ''' exceed either.
    ''' </summary>
    Public Const NMAX_BYTE_DATI_RX_MULTISYSVAR As UShort = 254

    Const TAU_RX_APP As Integer = 10

    ''' <summary>
    ''' Timeouts in 10 ms ticks: 20 ≈ 200 ms, 50 ≈ 500 ms, 100 ≈ 1 s, 200 ≈ 2 s; the names do not
    ''' restrict use, so TAU_WAITECHO_READ_MULTISYSVAR also bounds writes, flash and boot commands.
    ''' </summary>
    Const TAU_GENERAL_DEFAULT As Integer = 20
    Const TAU_WAITECHO_WRITE_PARAMETER As Integer = 50
    Const TAU_WAITECHO_TEST As Integer = 100
    Const TAU_WAITECHO_READ_MULTISYSVAR As Integer = 200
    Const TAU_REV_READ_VERSION As Integer = 300
    Const TAU_PORT_TIMEOUT As Integer = 500
    Const TAU_PORT_ASYNC As Integer = 1000


    ' loader FLASH size (8k)
    Public Const FLASH_8k As Integer = 8192

    ' events
    Public Event Read_MultiSysVar_Error(sender As Object, e As EventParam_Read_MultiSysVar_Error)
    ''' <summary>
    ''' Both events are raised once per failed attempt, not once per operation, so a handler may see
    ''' several for one call before the operation gives up.
    ''' </summary>
    Public Event WriteParameter_Error(sender As Object, e As EventParam_WriteParameter_Error)

    ''' <summary>
    ''' Optional tracer; when set, each complete reply is logged under the tag "RX" before it is
    ''' checked.
    ''' </summary>
    Dim track As IEPR_Tracer
    ''' <summary>
    ''' Filled by Get_Version and exposed through CurrentVersion only while the port is open and
    ''' application mode is set.
    ''' </summary>
    Dim _current_version As String = ""
    ''' <summary>
    ''' Mode flags are set by Connect and Boot_Connect and cleared by CloseComPort; the Is*Connected
    ''' properties combine them with Port_.IsOpen.
    ''' </summary>
    Dim In_Application_Mode As Boolean = False
    Dim In_Boot_Mode As Boolean = False
    ''' <summary>
    ''' Attempts allowed per block in Read_MultiSysVar_Block, also used to number attempts in the
    ''' error event.
    ''' </summary>
    Dim Retry_Read_MultiSysVar As Integer = 3

#End Region

#Region "private methods"

    ''' <summary>
    ''' Left-pads s to totalWidth with padChar, e.g. ("7", "0"c, 3) gives "007"; when s is already
    ''' at least totalWidth long the loop runs zero times and s is returned unchanged.
    ''' </summary>
    Private Function String_Pad_Ex(ByVal s As String, padChar As Char, totalWidth As Integer) As String
        Dim r As String = ""
        For i = 0 To (totalWidth - s.Length - 1)
            r = r & padChar
        Next
        r &= s
        Return r
    End Function


    ''' <summary>
    ''' True when Rx.is_ok holds 1, a state distinct from success (0) and from the negative values
    ''' the write and multi-read loops treat as a rejected reply.
    ''' </summary>
    Public ReadOnly Property NoAnswerReceived As Boolean
        Get
            Return (Rx.is_ok = 1)
        End Get
    End Property


    Private Sub SetupComPort()
    End Sub


    ''' <summary>
    ''' Sizes both buffers to 64 KiB, sets 5 s read and write timeouts and opens the port under the
    ''' name already assigned; Open throws when the port cannot be opened, and callers catch that to
    ''' report it as not found, then set the baud rate themselves.
    ''' </summary>
    Private Sub Set_Tty_To_Com()
        Port_.ReadBufferSize = 65536
        Port_.ReadTimeout = 5000
        Port_.WriteBufferSize = 65536
        Port_.WriteTimeout = 5000

        Port_.Open()

    End Sub

#End Region

#Region "public methods "

    ''' <summary>
    ''' Wires the port's byte event to the receive handler and builds the sender on the same port,
    ''' so every command written by Tx is answered through ByteCollectionReceived_Handler.
    ''' </summary>
    Sub New(Optional tracer As IEPR_Tracer = Nothing)
        track = tracer

        Port_ = New SerialPortEx(True)

        AddHandler Port_.ByteCollectionReceived, AddressOf ByteCollectionReceived_Handler

        Tx = New MessageSender(Port_, Nothing)

        ' A default WorkerHelper exists from construction, so status calls work before a caller
        ' supplies its own through Worker.
        Worker = New WorkerHelper

        F_1ms.AutoReset = True
        F_1ms.Interval = 1000 / 100
        F_1ms.Start()
        AddHandler F_1ms.Elapsed, AddressOf F_1ms_Handler
    End Sub


    ''' <summary>
    ''' Replacing the helper redirects status messages and the cancel check; with Nothing,
    ''' IsCancelled returns False but the direct ReportStatus calls in connect, read and boot
    ''' methods raise NullReferenceException.
    ''' </summary>
    Public Property Worker As WorkerHelper
        Get
            Return Helper
        End Get
        Set(value As WorkerHelper)
            Helper = value
        End Set
    End Property

    Public Sub ChangeBps_9600()
        ChangeBps(BPS_9600)
    End Sub

    Public Sub ChangeBps_19200()
        ChangeBps(BPS_19200)
    End Sub

    Public Sub ChangeBps_115200()
        ChangeBps(BPS_115200)
    End Sub

    ''' <summary>
    ''' Only changes the host side; the connect methods overwrite BaudRate with their own rate, so a
    ''' change made before connecting does not survive.
    ''' </summary>
    Public Sub ChangeBps(ByVal bps As Integer)
        Port_.BaudRate = bps
    End Sub


    Public Function ComPort() As String
        Return Port_.PortName
    End Function


    Public ReadOnly Property ReturnCode As Integer
        Get
            Return Rx.ReturnCode
        End Get
    End Property


    Public ReadOnly Property AckValue As MessageReceiver.AckValues
        Get
            Return Rx.AckValue
        End Get
    End Property

    ''' <summary>
    ''' Open failures are swallowed, so callers learn the outcome only from Port_.IsOpen or the
    ''' connection properties.
    ''' </summary>
    Public Sub OpenComPort()

        If Port_.IsOpen Then Return

        Try
            Port_.Open()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears both mode flags even when the port was already closed, so CurrentVersion,
    ''' IsAppConnected and IsBootConnected report disconnected afterwards.
    ''' </summary>
    Public Sub CloseComPort()
        If Port_.IsOpen Then
            Try
                Port_.Close()
            Catch ex As Exception
            End Try
        End If

        In_Application_Mode = False
        In_Boot_Mode = False

    End Sub

    ''' <summary>
    ''' Runs on a timer thread every 10 ms; each counter is read once and decremented only if it
    ''' still holds that value, so when a command method reloads it in between, CompareExchange
    ''' fails and the new timeout is kept intact; zero is never decremented.
    ''' </summary>
    Private Sub F_1ms_Handler()
        Dim g As Integer = tau_general
        If g > 0 Then Interlocked.CompareExchange(tau_general, g - 1, g)
        Dim a As Integer = tau_app
        If a > 0 Then Interlocked.CompareExchange(tau_app, a - 1, a)
    End Sub

    ''' <summary>
    ''' Accepts a buffer whose first four bytes match a fixed header and whose byte 6 equals the sum
    ''' of bytes 0 to 5 accumulated in a Byte; b must hold at least 7 elements.
    ''' </summary>
    Private Function Is_UnitMsgHeaderOK(ByRef b As Byte()) As Boolean
        'verifica loader msg header 
        If (b(0) = &H2S) And (b(1) = &H1S) And (b(2) = &H0S) And (b(3) = &H2S) Then
            Dim chksum, ch As Byte
            ch = b(6)
            chksum = 0
            For j = 0 To 5
                chksum += b(j)
            Next
            If chksum = ch Then
                Return True
            End If
        End If
        Return False
    End Function

    Public ReadOnly Property BytesReceived As Integer
        Get
            Return Rx.RxMsgLength
        End Get
    End Property

    ''' <summary>
    ''' Runs for each chunk the port delivers; bytes are kept only while SerialCmd expects a reply,
    ''' and the reply is handed to Rx.check with the command only when the accumulated length equals
    ''' bytes_to_read exactly, after which SerialCmd.reset() closes that exchange; a chunk that
    ''' carries the total past bytes_to_read does not trigger the check.
    ''' </summary>
    Private Sub ByteCollectionReceived_Handler(ByVal b As List(Of Byte))
        Dim max_bytes_to_read As Int32 = SerialCmd.bytes_to_read

        If max_bytes_to_read > 0 Then
            For Each x In b
                Rx.add_byte(x)
            Next

            Dim ReceivedLength As Int32 = Rx.RxMsgLength

            If ReceivedLength = SerialCmd.bytes_to_read Then
                If track IsNot Nothing Then
                    track.AddMessage("RX", Rx.rx_buffer, Rx.RxMsgLength)
                End If

                Rx.check(SerialCmd)

                SerialCmd.reset()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the receiver's own buffer reference rather than a copy, so data that must outlive
    ''' the next command has to be copied out first.
    ''' </summary>
    Public Function GetRxDataBuffer() As Byte()
        Return Rx.rx_data_buffer
    End Function

    Public Function GetRxDataBufferLength() As Int32
        Return Rx.rx_data_buffer_len
    End Function

    ''' <summary>
    ''' Copies from the start of the payload into b at dest_index; Array.Copy throws when either
    ''' range runs out of bounds.
    ''' </summary>
    Public Sub CopyRxDataBuffer(ByRef b As Byte(), dest_index As Int32, length As Int32)
        Array.Copy(Rx.rx_data_buffer, 0, b, dest_index, length)
    End Sub

    ''' <summary>
    ''' Reinterprets one payload byte as two's complement: 200 becomes 200 − 256 = −56, while 127
    ''' stays 127.
    ''' </summary>
    Public Function GetRxDataBufferInt8(pos As UShort) As SByte
        Dim x As Int16 = GetRxDataBufferUInt8(pos)
        If x > 127 Then
            x -= 256
        End If
        Return x
    End Function


    ''' <summary>
    ''' Same rule on a little-endian word: bytes FF FF read as 65535 and become 65535 − 65536 = −1.
    ''' </summary>
    Public Function GetRxDataBufferInt16(pos As UShort) As Int16
        Dim x As Int32 = GetRxDataBufferUInt16(pos)
        If x > 32767 Then
            x -= 65536
        End If
        Return x
    End Function


    ''' <summary>
    ''' Same rule on four bytes: 4294967295 becomes −1, 2147483647 stays positive.
    ''' </summary>
    Public Function GetRxDataBufferInt32(pos As UShort) As Int32
        Dim x As Int64 = GetRxDataBufferUInt32(pos)
        If x > 2147483647 Then
            x -= 4294967296
        End If
        Return x
    End Function


    Public Function GetRxDataBufferUInt8(pos As UShort) As Byte
        Return Rx.rx_data_buffer(pos)
    End Function


    ''' <summary>
    ''' Little-endian: b(pos) is the low byte, e.g. 0x34, 0x12 give 0x34 + 0x12 × 256 = 4660; doing
    ''' the arithmetic in Double keeps intermediate sums from overflowing before the final
    ''' conversion.
    ''' </summary>
    Public Function GetRxDataBufferUInt16(pos As UShort) As UInt16
        Dim b As Byte() = Rx.rx_data_buffer
        Return CUShort(b(pos) * 1.0 + b(pos + 1) * 256.0)
    End Function


    Public Function GetRxDataBufferUInt32(pos As UShort) As UInt32
        Dim b As Byte() = Rx.rx_data_buffer
        ' Four bytes, lowest first: 01 00 00 80 give 1 + 0x80 × 16777216 = 2147483649.
        Return CUInt(b(pos) * 1.0 + b(pos + 1) * 256.0 + b(pos + 2) * 65536.0 + b(pos + 3) * 16777216.0)
    End Function


    ''' <summary>
    ''' Shared version of the same little-endian decoding for any array, usable without an Exchanger
    ''' instance.
    ''' </summary>
    Public Shared Function Get_UWord(ByRef b As Byte(), pos As UShort) As UInt16
        Return CUShort(b(pos) * 1.0 + b(pos + 1) * 256.0)
    End Function


    Public Shared Function Get_ULong(ByRef b As Byte(), pos As UShort) As UInt32
        Return CUInt(b(pos) * 1.0 + b(pos + 1) * 256.0 + b(pos + 2) * 65536.0 + b(pos + 3) * 16777216.0)
    End Function

    ''' <summary>
    ''' Chooses the getter by size (1, 2 or 4) and signedness and returns the number as text through
    ''' implicit conversion: a size-2 read of FF FF gives "-1" signed and "65535" unsigned; any
    ''' other size returns "0".
    ''' </summary>
    Public Function Get_Local_Buffer_Var(pos As UShort, var_size As UShort, var_signed As Boolean) As String

        If var_signed Then
            Select Case var_size
                Case 1
                    Get_Local_Buffer_Var = CInt(GetRxDataBufferInt8(pos))
                Case 2
                    Get_Local_Buffer_Var = CInt(GetRxDataBufferInt16(pos))
                Case 4
                    Get_Local_Buffer_Var = GetRxDataBufferInt32(pos)
                Case Else
                    Get_Local_Buffer_Var = 0
            End Select
        Else
            Select Case var_size
                Case 1
                    Get_Local_Buffer_Var = GetRxDataBufferUInt8(pos)
                Case 2
                    Get_Local_Buffer_Var = CUInt(GetRxDataBufferUInt16(pos))
                Case 4
                    Get_Local_Buffer_Var = GetRxDataBufferUInt32(pos)
                Case Else
                    Get_Local_Buffer_Var = 0
            End Select
        End If
        Return Get_Local_Buffer_Var
    End Function

    ''' <summary>
    ''' Empty unless the port is open and application mode was reached; the value is the one cached
    ''' by the last Get_Version call.
    ''' </summary>
    Public ReadOnly Property CurrentVersion As String
        Get
            If Not Port_.IsOpen Then
                Return ""
            End If

            If Not In_Application_Mode Then
                Return ""
            End If

            Return _current_version
        End Get
    End Property

    Public ReadOnly Property IsAppConnected As Boolean
        Get
            If Not Port_.IsOpen Then
                Return False
            End If

            Return In_Application_Mode
        End Get
    End Property


    Public ReadOnly Property IsBootConnected As Boolean
        Get
            If Not Port_.IsOpen Then
                Return False
            End If

            Return In_Boot_Mode
        End Get
    End Property


    ''' <summary>
    ''' Attempts application mode and always clears the boot flag; any exception from the attempt
    ''' counts as failure, and the result also feeds IsAppConnected.
    ''' </summary>
    Public Function Connect(Optional user_com_port As String = "") As Boolean

        Try
            In_Application_Mode = Connect_Application_Mode(user_com_port)
        Catch ex As Exception
            In_Application_Mode = False
        End Try

        In_Boot_Mode = False

        Return In_Application_Mode

    End Function

    ''' <summary>
    ''' Three paths: an already open port is reused; with no name, the saved port is tried first and
    ''' then every name from SerialPortNameSelector, checking cancellation after each failure; with
    ''' a name, only that port is tried.
    ''' </summary>
    Private Function Connect_Application_Mode(com_port As String) As Boolean
        '-------------------
        ' SET MODALITA' 
        '-------------------
        If Port_.IsOpen Then
            ' An empty name makes Connect_App_Port skip opening and work on the port as it is.
            Return Connect_App_Port("")
        ElseIf com_port = "" Then

            Helper.ReportStatus("reading windows registry for last valid com port")
            Dim cp = settings.Load_LastValidCom().Trim()
            If cp <> "" Then
                If Connect_App_Port(cp) Then
                    Return True
                End If
                If IsCancelled() Then
                    Return ReportAborted()
                End If
            End If


            ' Names are tried in the order PortNames returns them; a failed attempt closes the
            ' port, so each candidate opens Port_ afresh.
            Dim aList As List(Of String) = New SerialPortNameSelector().PortNames()
            For Each name In aList
                If Connect_App_Port(name) Then
                    Return True
                End If
                If IsCancelled() Then
                    Return ReportAborted()
                End If
            Next
            Return NACK_Wait_Ok("com port not found")

        Else
            Return Connect_App_Port(com_port)
        End If
    End Function

    ''' <summary>
    ''' Opens the named port when a name is given, forces 9600 baud, sends the connect request and
    ''' then asks for the version; success needs both a good connect reply and a non-empty version,
    ''' after which the port name is saved as the last valid one.
    ''' </summary>
    Private Function Connect_App_Port(Optional com_port As String = "") As Boolean

        ' SET CONTROLLER MODALITA' APPLICATIVA
        ' la velocita' è 9600 baud

        If com_port <> "" Then
            Port_.PortName = com_port
            Try
                Set_Tty_To_Com()
            Catch ex As Exception
                Return NACK_Wait_Ok("port " + com_port + " not found")
            End Try
        End If

        Helper.ReportStatus("opening " & Port_.PortName)

        Port_.BaudRate = BPS_9600

        Try
            Rx.reset()
            SerialCmd = Tx.connect

            tau_general = TAU_GENERAL_DEFAULT

            While tau_general > 0
                ' Get_Version runs only once the connect reply is good (AndAlso); it sends its own
                ' request and reloads tau_general with 50, so a version timeout also leaves this
                ' loop's countdown at 0 and ends it.
                If Rx.is_ok = 0 AndAlso Get_Version() <> "" Then
                    settings.Save_LastValidCom(Port_.PortName)
                    Return ACK_Wait_Ok("app mode connected")
                End If

                Thread.Sleep(2)
            End While

            ' Closing on failure leaves Port_ free for the next candidate name and clears the mode
            ' flags.
            CloseComPort()
            Return NACK_Wait_Ok("not in app mode")

        Catch ex As Exception
            CloseComPort()
            Return NACK_Wait_Ok("error setting app modality")
        End Try
    End Function


    ''' <summary>
    ''' Up to 5 attempts of about 1 s each; it leaves the port open and the mode flags untouched,
    ''' unlike CloseComPort.
    ''' </summary>
    Public Function Disconnect() As Boolean

        For retry = 1 To 5

            Rx.reset()
            SerialCmd = Tx.disconnect()
            tau_general = TAU_WAITECHO_TEST

            While tau_general > 0
                If Rx.is_ok = 0 Then
                    Return True
                End If
                Thread.Sleep(2)
            End While
        Next


        Return False

    End Function


    ''' <summary>
    ''' Polls for the full 50 ticks whatever the reply, calling Rx.eval_ee_last_addr on each pass
    ''' where is_ok is 0, and returns Nothing in every case.
    ''' </summary>
    Public Function Run_EE_SAVE() As List(Of UInt32)
        Rx.reset()
        SerialCmd = Tx.run_ee_save
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Rx.eval_ee_last_addr()
            End If
            Thread.Sleep(2)
        End While
        Return Nothing
    End Function


    ''' <summary>
    ''' Up to 5 attempts of 50 ticks each; True on the first good reply.
    ''' </summary>
    Public Function Force_Param_Save() As Boolean
        For retry = 1 To 5

            Rx.reset()
            SerialCmd = Tx.force_param_save()
            tau_general = TAU_WAITECHO_WRITE_PARAMETER

            While tau_general > 0
                If Rx.is_ok = 0 Then
                    Return True
                End If
                Thread.Sleep(2)
            End While
        Next


        Return False

    End Function


    ''' <summary>
    ''' Same retry scheme as Force_Param_Save, with a 500 ms pause after the acknowledgement before
    ''' returning True.
    ''' </summary>
    Public Function Force_Petrol() As Boolean
        For retry = 1 To 5

            Rx.reset()
            SerialCmd = Tx.force_petrol()
            tau_general = TAU_WAITECHO_WRITE_PARAMETER

            While tau_general > 0
                If Rx.is_ok = 0 Then
                    Thread.Sleep(500)
                    Return True
                End If
                Thread.Sleep(2)
            End While
        Next


        Return False

    End Function

    ''' <summary>
    ''' Passes bps through unchanged to the sender and waits 50 ticks; Port_.BaudRate is not touched
    ''' here, so the host side is switched separately with ChangeBps.
    ''' </summary>
    Public Function Set_BitRate(ByVal bps As String) As Boolean

        Rx.reset()
        SerialCmd = Tx.setbitrate(bps)

        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    Public Function Set_BitRate_9600() As Boolean
        Return Set_BitRate("2580")
    End Function


    ''' <summary>
    ''' Single attempt of 50 ticks; no retry.
    ''' </summary>
    Public Function Send_Reset() As Boolean

        Rx.reset()
        SerialCmd = Tx.reset
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False

    End Function



    ''' <summary>
    ''' Single attempt of 50 ticks with t passed to the sender.
    ''' </summary>
    Public Function Test_Inj(ByVal t As Byte) As Boolean

        Rx.reset()
        SerialCmd = Tx.test_inj(t)
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    ''' <summary>
    ''' Returns payload bytes 0 to 8 (nine bytes, since VB array bounds are inclusive) or Nothing
    ''' when no good reply arrived within about 1 s.
    ''' </summary>
    Public Function Read_Trac_Data() As Byte()

        If Not Read_TracData() Then Return Nothing

        Dim bb(8) As Byte
        For i = 0 To 8
            bb(i) = GetRxDataBufferUInt8(i)
        Next

        Return bb
    End Function

    ''' <summary>
    ''' Single attempt of 100 ticks, clearing the payload buffer before the request.
    ''' </summary>
    Private Function Read_TracData() As Boolean

        Rx.clear_local_buffer()
        Rx.reset()
        SerialCmd = Tx.read_trac_data()
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function


    ''' <summary>
    ''' Caches the result in _current_version, including an empty result; an exception returns ""
    ''' and leaves the cache as it was.
    ''' </summary>
    Public Function Get_Version() As String

        Try
            _current_version = Read_Version()
            Return _current_version
        Catch ex As Exception
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Waits 50 ticks and decodes the reply with eval_version; a timeout gives "".
    ''' </summary>
    Private Function Read_Version() As String
        Rx.reset()
        SerialCmd = Tx.version()
        tau_general = TAU_WAITECHO_WRITE_PARAMETER

        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_version()
            End If
            Thread.Sleep(2)
        End While
        Return ""

    End Function


    ''' <summary>
    ''' Encodes the name into exactly len bytes, space-padded, and writes them at offset; a name
    ''' longer than len makes Calibration_Name_To_Bytes throw, which is caught here and returned as
    ''' False.
    ''' </summary>
    Public Function Set_Calibration_Name(ByVal offset As Short, ByVal len As Byte, ByVal nome As String) As Boolean

        ' SET memoria Calibration name

        Try
            Dim transmitted_buff As Byte() = Exchanger.Calibration_Name_To_Bytes(nome, len)
            Return Write_Parameter(offset, len, transmitted_buff)

        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Reads len bytes with the default error budget, builds a string from every nonzero byte
    ''' (zeros are skipped, not treated as an end) and trims padding, e.g. 'A','B',0,' ' gives "AB".
    ''' </summary>
    Public Function Get_Calibration_Name(ByVal offset As Short, ByVal len As Byte) As String

        Try
            Dim bRet As Boolean = Read_Parameter(offset, len, 0)
            If Not bRet Then Return ""

            Dim s As String = ""
            For i = 0 To len - 1
                Dim aByte As Integer = Get_Local_Buffer_Var(i, 1, False)
                If aByte = 0 Then
                    Continue For
                End If
                s = s & Chr(aByte)
            Next

            Return s.Trim()

        Catch ex As Exception
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Reads 8192 bytes from offset 0, i.e. 8192 \ 256 + 1 − 1 = 32 packets, allowing up to 64
    ''' failed packet attempts instead of the default 5.
    ''' </summary>
    Public Function Get_Calibration_8k() As Byte()
        Helper.ReportStatus("reading calibration")

        If Not Read_Parameter(0, FLASH_8k, 64) Then
            NACK_Wait_Ok("Get_Calibration_8k error")
            Return Nothing
        End If

        Dim bb(FLASH_8k - 1) As Byte
        For i = 0 To FLASH_8k - 1
            Dim ui8 As Byte = GetRxDataBufferUInt8(i)
            bb(i) = ui8
        Next

        ACK_Wait_Ok("Get_Calibration_8k ok")
        Return bb

    End Function

    ''' <summary>
    ''' Reads len bytes but always returns an 8192-byte array: positions from len onward are zero,
    ''' and when len exceeds 8192 only the first 8192 are copied.
    ''' </summary>
    Public Function Get_Calibration(ByVal len As Integer) As Byte()
        Helper.ReportStatus("reading calibration")

        If Not Read_Parameter(0, len, 64) Then
            NACK_Wait_Ok("Get_Calibration error")
            Return Nothing
        End If

        Dim bb(FLASH_8k - 1) As Byte
        For i = 0 To FLASH_8k - 1
            If i < len Then
                Dim ui8 As Byte = GetRxDataBufferUInt8(i)
                bb(i) = ui8
            Else
                bb(i) = 0
            End If

        Next

        ACK_Wait_Ok("Get_Calibration ok")
        Return bb

    End Function


    ''' <summary>
    ''' Reads in 256-byte packets, each request carrying its index, its own offset, the last-packet
    ''' remainder and the total size; five failed attempts in total, not per packet, end the loop,
    ''' and cancellation is checked after every good packet.
    ''' </summary>
    Public Function Read_SysVar(offset As Int32, num_byte As Int32) As Boolean


        If num_byte >= 256 * 256 Then
            Return False
        End If

        ' Packet count: 600 bytes gives 600 \ 256 + 1 = 3 packets with 88 in the last; 512 gives 3
        ' − 1 = 2; 0 gives no packets, so the loop is skipped and True is returned.
        Dim num_pkt_max As UInt16 = num_byte \ 256 + 1
        If num_byte Mod 256 = 0 Then
            num_pkt_max -= 1
        End If

        Dim reminder_num_block As Byte
        Dim packet_index As UInt16 = 0
        Dim retry As Byte = 5

        Rx.clear_local_buffer()


        While (packet_index < num_pkt_max) And (retry > 0)
            Dim current_offset As UInt16 = offset + packet_index * 256

            ' Only the last packet carries num_byte Mod 256; every earlier packet sends 0.
            If packet_index = num_pkt_max - 1 Then
                reminder_num_block = CByte(num_byte Mod 256)
            Else
                reminder_num_block = 0
            End If

            Rx.reset()

            SerialCmd = Tx.read_sysvar(packet_index, current_offset, reminder_num_block, CUShort(num_byte))

            tau_general = TAU_WAITECHO_TEST

            Dim is_ok As Boolean = False
            ' The wait ends as soon as is_ok reaches 0; a negative is_ok does not end it, so a
            ' rejected packet still waits the full 100 ticks.
            While (tau_general > 0) And (Not is_ok)
                If Rx.is_ok = 0 Then
                    is_ok = True
                End If
                Thread.Sleep(2)
            End While


            If is_ok Then
                packet_index += 1

                If IsCancelled() Then
                    Return ReportAborted()
                End If

            Else
                NACK_Wait_Ok("com error at block #" & packet_index)
                retry = (retry - 1)
            End If

        End While

        ' retry reaches 0 only after five failures, so a run that completed all packets returns
        ' True.
        Return retry <> 0

    End Function


    ''' <summary>
    ''' Requests the whole range in one message with no packet splitting and waits about 1 s.
    ''' </summary>
    Public Function Read_SysAss(offset As Int32, num_byte As Int32) As Boolean


        Rx.clear_local_buffer()
        Rx.reset()

        SerialCmd = Tx.read_sysass(offset, num_byte)


        tau_general = TAU_WAITECHO_TEST

        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If

            Thread.Sleep(2)
        End While

        Return False

    End Function


    ''' <summary>
    ''' Sends one block up to Retry_Read_MultiSysVar times; a negative is_ok ends the wait early,
    ''' and each failure raises Read_MultiSysVar_Error with a 1-based attempt number (3 − 3 + 1 = 1
    ''' on the first) and IsTimeout set only when the countdown ran out.
    ''' </summary>
    Private Function Read_MultiSysVar_Block(packet_index As UShort, ByRef lista As List(Of cVar4)) As Boolean
        Dim retry As Byte = Retry_Read_MultiSysVar
        While retry > 0
            Rx.clear_local_buffer()
            Rx.reset()

            SerialCmd = Tx.read_multisysvar(packet_index, lista)

            tau_general = TAU_WAITECHO_WRITE_PARAMETER

            While tau_general > 0
                If Rx.is_ok = 0 Then
                    Return True
                ElseIf Rx.is_ok < 0 Then
                    Exit While
                End If

                Thread.Sleep(2)
            End While

            NACK_Wait_Ok("com error #" & packet_index)

            Dim ev As EventParam_Read_MultiSysVar_Error = New EventParam_Read_MultiSysVar_Error
            ev.BytesReceived = Rx.RxMsgLength
            ev.ErrorCode = Rx.is_ok
            ev.IsTimeout = (tau_general = 0)
            ev.ErrorCounter = Retry_Read_MultiSysVar - retry + 1
            RaiseEvent Read_MultiSysVar_Error(Me, ev)

            retry -= 1
            If IsCancelled() Then
                Return ReportAborted()
            End If

        End While

        Return False
    End Function


    ''' <summary>
    ''' Groups lista into blocks read in order with increasing packet_index; e.g. 70 four-byte
    ''' variables: after 63 the total is 252, so the 64th sends those 63 as block 0 and the last 7
    ''' go in block 1; any failing block returns False and the rest are not read.
    ''' </summary>
    Public Function Read_Multi_SysVar(ByVal lista As List(Of cVar4)) As Boolean

        'Spedisce un msg da 127 rows x 2 = 254 bytes
        Dim packet_index As UInt16 = 0

        Dim rx_byte_cnt As UInt16 = 0

        Dim l As List(Of cVar4) = New List(Of cVar4)
        Dim i As Integer = 0

        ' An empty lista skips the loop and still sends one block with an empty list.
        While i < lista.Count

            ' The limit test runs before adding, so a single variable larger than 254 bytes first
            ' flushes the current block, possibly an empty one, and then travels in a block of its
            ' own.
            Dim overflow As Boolean = (CUShort(rx_byte_cnt + lista(i).Size) > NMAX_BYTE_DATI_RX_MULTISYSVAR) Or ((l.Count + 1) > NMAX_VAR_READ_MULTISYSVAR)

            If overflow Then

                If Not Read_MultiSysVar_Block(packet_index, l) Then
                    Return False
                End If

                packet_index = packet_index + 1

                rx_byte_cnt = 0
                l.Clear()
            End If

            rx_byte_cnt = rx_byte_cnt + lista(i).Size
            l.Add(lista(i))

            i = i + 1
        End While

        Return Read_MultiSysVar_Block(packet_index, l)


    End Function

    ' *************************
    ' READ PARAMETER section
    ' *************************

    Public Function Read_Parameter_U8(offset As Int32, ByRef b As Byte) As Boolean

        '
        ' Legge 1 byte NVM dall'offset indicato 
        '
        Try
            ' Reads one byte through Read_Parameter and converts the text returned by
            ' Get_Local_Buffer_Var back to a Byte; any exception gives False.
            If Not Read_Parameter(offset, 1, 0) Then Return False
            b = Get_Local_Buffer_Var(0, 1, False)
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Same 256-byte packet split as Read_SysVar, but each request carries the base offset with the
    ''' packet index and total size; the failure budget is 5 unless user_max_error is positive, and
    ''' the buffer is cleared once, before the first packet.
    ''' </summary>
    Public Function Read_Parameter(offset As Int32, num_byte As Int32, Optional user_max_error As Byte = 0) As Boolean
        '
        '   Legge num_byte dalla NVM a partire dall'offset indicato. 
        '
        If num_byte >= 256 * 256 Then
            Return False
        End If

        Dim num_pkt_max As UInt16 = num_byte \ 256 + 1
        If num_byte Mod 256 = 0 Then
            num_pkt_max -= 1
        End If

        Dim reminder_num_block As Byte
        Dim packet_index As UInt16 = 0
        Dim error_counter As Byte = 5

        If user_max_error > 0 Then error_counter = user_max_error

        ' polling della ram locale
        Rx.clear_local_buffer()

        While (packet_index < num_pkt_max) And (error_counter > 0)
            Dim current_offset As UInt16 = offset + packet_index * 256

            If packet_index = num_pkt_max - 1 Then
                reminder_num_block = CByte(num_byte Mod 256)
            Else
                reminder_num_block = 0
            End If

            Rx.reset()
            SerialCmd = Tx.read_parameter(packet_index, CUShort(offset), reminder_num_block, CUShort(num_byte))

            ' Timeout scales with baud rate: at 9600 baud 480000 / 9600 + 10 = 60 ticks (≈600 ms);
            ' at 115200, 4.17 + 10 rounds to 14 ticks, with no lower clamp.
            tau_general = CInt(480000 / Port_.BaudRate + 10)


            Dim is_ok As Boolean = False
            While (tau_general > 0) And (Not is_ok)
                If Rx.is_ok = 0 Then
                    is_ok = True
                End If
                Thread.Sleep(2)
            End While

            If is_ok Then
                packet_index += 1
                If IsCancelled() Then
                    Return ReportAborted()
                End If
            Else
                NACK_Wait_Ok("com error #" & packet_index)
                error_counter = (error_counter - 1)
            End If
        End While

        Return error_counter <> 0

    End Function


    ' *************************
    ' WRITE PARAMETER section
    ' *************************

    Public Function Write_Parameter(offset As Int32, num_byte As Int32, dati As Byte()) As Boolean
        '
        ' Scrive num_byte nella NVM a partire dall'offset indicato. 
        ' come formato dei dati da scrivere si utilizza un array di bytes.

        If num_byte >= 256 * 256 Then
            Return False
        End If

        Dim num_pkt_max As UInt16 = num_byte \ 256 + 1
        If num_byte Mod 256 = 0 Then
            num_pkt_max -= 1
        End If

        Dim reminder_num_block As Byte
        Dim packet_index As UInt16 = 0
        Dim error_counter As Byte = 5

        ' Each block attempt waits up to 200 ticks and stops early on a negative is_ok;
        ' packet_index advances only on success, so a failed block is re-sent, drawing on a shared
        ' budget of 5 failures.
        While (packet_index < num_pkt_max) And (error_counter > 0)
            Dim current_offset As UInt16 = offset + packet_index * 256

            If packet_index = num_pkt_max - 1 Then
                reminder_num_block = CByte(num_byte Mod 256)
            Else
                reminder_num_block = 0
            End If

            Rx.clear_local_buffer()
            Rx.reset()
            SerialCmd = Tx.write_parameter(packet_index, CUShort(offset), reminder_num_block, CUShort(num_byte), dati)

            tau_general = TAU_WAITECHO_READ_MULTISYSVAR

            Dim is_ok As Boolean = False
            While (tau_general > 0) And (Not is_ok)
                If Rx.is_ok = 0 Then
                    is_ok = True
                ElseIf Rx.is_ok < 0 Then
                    'report class dice che non va bene la scrittura in memoria 
                    Exit While
                End If
                Thread.Sleep(2)
            End While


            If is_ok Then
                packet_index += 1

                ' Progress is 1-based: after the first block the status reads "block #1 of N".
                Helper.ReportStatus("block #" & packet_index & " of " & num_pkt_max)

                If IsCancelled() Then
                    Return ReportAborted()
                End If

            Else
                Dim ev As EventParam_WriteParameter_Error = New EventParam_WriteParameter_Error
                ev.SentBlock = packet_index
                ev.SentOffset = current_offset

                ' A countdown of 0 marks a timeout; a nonzero value means the wait ended on a
                ' negative is_ok.
                If tau_general = 0 Then
                    'timeout
                    ev.EcoBlock = -1
                    ev.EcoOffset = -1
                    ev.ErrorCode = -1
                    ev.IsTimeout = True
                Else
                    'echo with -> Rx.is_ok = -1 rx_ack = 127 (Nack)
                    'the offset is inside rx_data_buffer processing echo message & header
                    ev.EcoBlock = Rx.rx_data_buffer(0)
                    ' The echoed offset is read high byte first, unlike the little-endian getters:
                    ' bytes 0x01, 0x20 give 1 × 256 + 32 = 288.
                    ev.EcoOffset = Rx.rx_data_buffer(1) * 256 + Rx.rx_data_buffer(2)
                    ev.ErrorCode = Rx.rx_data_buffer(4)
                    ev.IsTimeout = False
                End If

                RaiseEvent WriteParameter_Error(Me, ev)

                error_counter = (error_counter - 1)
            End If
        End While

        Return error_counter <> 0

    End Function


    ''' <summary>
    ''' Writes val_reset, waits about 1 s while checking for cancellation, then writes val_normal to
    ''' the same offset; a failed write returns False, and a cancel during the wait returns False
    ''' after only the first write.
    ''' </summary>
    Public Function Send_Reset_Diag_Command(offset As Int32, val_reset As Byte, val_normal As Byte) As Boolean
        '
        ' Il valore min  da scrivere in NVM per una reinizializzazione è offset+1
        ' in questo modo la reset non resetta CAL/APP e rimane sulla stessa sw release
        ' trasmette un byte con val_reset e attende che il controller si reinizializzi 
        ' infine passa in diagnostica
        Dim dati_to_transmit As Byte() = New Byte(0) {}

        dati_to_transmit(0) = val_reset


        If Not Write_Parameter(offset, 1, dati_to_transmit) Then Return False

        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            Thread.Sleep(2)
            If IsCancelled() Then
                Return ReportAborted()
            End If
        End While

        dati_to_transmit(0) = val_normal


        If Not Write_Parameter(offset, 1, dati_to_transmit) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Builds a len-byte field of the ASCII bytes of nome followed by spaces, e.g. "AB" with len 4
    ''' gives 'A','B',' ',' '; ASCIIEncoding turns non-ASCII characters into '?', and a name longer
    ''' than len throws IndexOutOfRangeException in the copy loop.
    ''' </summary>
    Public Shared Function Calibration_Name_To_Bytes(ByVal nome As String, ByVal len As Byte) As Byte()

        ' codifico in ascii
        Dim nome_byte As Byte() = New System.Text.ASCIIEncoding().GetBytes(nome)

        Dim nome_encoded(len - 1) As Byte

        For i As Integer = 0 To nome_byte.Length - 1
            nome_encoded(i) = nome_byte(i)
        Next

        For i As Integer = nome_byte.Length To len - 1
            nome_encoded(i) = &H20  ' " " space
        Next

        Return nome_encoded

    End Function

    ' FLASHING section


    Public Function Flash_Erase(ByVal bank As Byte) As Boolean

        ' Single attempt with a 200-tick wait; True as soon as a good reply is seen.
        Rx.clear_local_buffer()
        Rx.reset()
        SerialCmd = Tx.flash_erase(bank)
        tau_general = TAU_WAITECHO_READ_MULTISYSVAR
        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    ''' <summary>
    ''' Single attempt with a 100-tick wait.
    ''' </summary>
    Public Function Flash_SetAddr(address As UInteger) As Boolean

        Rx.clear_local_buffer()
        Rx.reset()
        SerialCmd = Tx.flash_setaddr(address)
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function


    ''' <summary>
    ''' Sends num_byte / 2 converted to Byte: 256 sends 128, odd counts round (3 sends 2, since
    ''' CByte rounds halves to even), and counts above 510 do not fit in a Byte.
    ''' </summary>
    Public Function Flash_Read(num_byte As System.UInt16) As Boolean

        Rx.clear_local_buffer()
        Rx.reset()
        SerialCmd = Tx.flash_read(CByte(num_byte / 2))
        tau_general = TAU_WAITECHO_READ_MULTISYSVAR
        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function


    ''' <summary>
    ''' Single attempt with a 200-tick wait, whatever the length of b.
    ''' </summary>
    Public Function Flash_Write(b As Byte()) As Boolean

        Rx.clear_local_buffer()
        Rx.reset()
        SerialCmd = Tx.flash_write(b)
        tau_general = TAU_WAITECHO_READ_MULTISYSVAR
        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    ''' <summary>
    ''' Uses the baud-rate timeout of Read_Parameter but raises it to at least 20 ticks: at 115200
    ''' baud 14 becomes 20, at 9600 it stays 60.
    ''' </summary>
    Public Function App_4B_Address_Read(address As UInteger, num_byte As Byte) As Boolean

        Rx.clear_local_buffer()
        Rx.reset()

        SerialCmd = Tx.address_read(address, num_byte)

        tau_general = CInt(480000 / Port_.BaudRate + 10)
        If tau_general < TAU_GENERAL_DEFAULT Then tau_general = TAU_GENERAL_DEFAULT

        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    ''' <summary>
    ''' Fixed 100-tick wait regardless of how many bytes b holds.
    ''' </summary>
    Public Function App_4B_Address_Write(address As UInteger, b As Byte()) As Boolean

        Rx.clear_local_buffer()
        Rx.reset()

        SerialCmd = Tx.address_write(address, b)

        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    ''' <summary>
    ''' Serialises the address set through ToByteArray and applies the same clamped baud-rate
    ''' timeout as App_4B_Address_Read.
    ''' </summary>
    Public Function App_4B_Multi(m As IMultiAddr) As Boolean

        Rx.clear_local_buffer()
        Rx.reset()

        SerialCmd = Tx.address_read_multi(m.ToByteArray)

        tau_general = CInt(480000 / Port_.BaudRate + 10)
        If tau_general < TAU_GENERAL_DEFAULT Then tau_general = TAU_GENERAL_DEFAULT

        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    ''' <summary>
    ''' Clears the application flag before trying, so a failed boot attempt leaves both modes false.
    ''' </summary>
    Public Function Boot_Connect(com_port As String) As Boolean

        In_Application_Mode = False
        In_Boot_Mode = _boot_connect(com_port)

        Return In_Boot_Mode
    End Function

    Public Function Boot_Super_Connect(baud_rate_selector As Int32, Optional last_addr As Int64 = 0) As Byte()
        Return Connect_Boot_Mode_Super(baud_rate_selector, last_addr)
    End Function

    ''' <summary>
    ''' Three paths: an already open port gets one attempt; a named port is retried for about 1 s;
    ''' with no name, the saved port is tried and then up to five sweeps over all port names,
    ''' checking cancellation after each failure.
    ''' </summary>
    Public Function _boot_connect(com_port As String) As Boolean

        '-------
        ' boot
        '-------
        ' SET CONTROLLER MODALITA' BOOT
        ' la velocita' è 19200 baud

        If Port_.IsOpen Then
            Return Connect_Boot_Mode(com_port)
        ElseIf com_port <> "" Then

            ' tau_app bounds the retries to about 100 ticks; each Connect_Boot_Mode attempt waits
            ' up to 10 ticks itself and closes the port on failure, so each retry reopens it.
            tau_app = 100
            While tau_app > 0

                If Connect_Boot_Mode(com_port) Then
                    Return True
                End If

                If IsCancelled() Then
                    Return ReportAborted()
                End If

                Thread.Sleep(10)

            End While

        Else

            'step 2 
            Helper.ReportStatus("reading com port from win registry")
            Dim cp = settings.Load_LastValidCom().Trim()
            If cp <> "" Then
                If Connect_Boot_Mode(cp) Then
                    Return True
                End If

                If IsCancelled() Then
                    Return ReportAborted()
                End If

            End If


            'step 3 
            Dim aList As List(Of String) = New SerialPortNameSelector().PortNames()
            ' Up to five full sweeps over the port names, 10 ms apart.
            For i = 1 To 5
                For Each name In aList
                    If Connect_Boot_Mode(name) Then
                        Return True
                    End If

                    If IsCancelled() Then
                        Return ReportAborted()
                    End If

                Next

                Thread.Sleep(10)
            Next

        End If

        ' Reached only when every path has failed; the status text is reported and False returned.
        Return NACK_Wait_Ok("Timeout, please recycle power")

    End Function

    ''' <summary>
    ''' Opens the named port only when none is open, otherwise the current port is used and the name
    ''' ignored; it forces 19200 baud, waits only 10 ticks (≈100 ms) and, unlike the application
    ''' connect, does not save the port name.
    ''' </summary>
    Private Function Connect_Boot_Mode(ByVal com_port As String) As Boolean
        '-------
        ' boot
        '-------
        ' SET CONTROLLER MODALITA' BOOT
        ' la velocita' è 19200 baud

        If com_port <> "" Then
            If Not Port_.IsOpen Then
                Port_.PortName = com_port

                Try
                    Set_Tty_To_Com()
                Catch ex As Exception

                    Return NACK_Wait_Ok("port " + com_port + " not found")

                End Try
            End If
        End If

        Helper.ReportStatus("opening " & Port_.PortName)

        Port_.BaudRate = BPS_19200

        Try
            Rx.reset()

            SerialCmd = Tx.BOOT_connect()

            tau_general = 10

            While tau_general > 0
                If Rx.is_ok = 0 Then
                    Return ACK_Wait_Ok("boot mode connected")
                End If

                Thread.Sleep(2)
            End While

            CloseComPort()
            Return NACK_Wait_Ok("not in boot mode")

        Catch ex As Exception
            CloseComPort()
            Return NACK_Wait_Ok("error setting boot modality")
        End Try
    End Function

    ''' <summary>
    ''' With last_addr positive the fourth variant is sent; otherwise selector 6 picks the second
    ''' and any other value the third; it waits 100 ticks, returns the decoded serial number or
    ''' Nothing, and neither opens the port nor sets In_Boot_Mode.
    ''' </summary>
    Private Function Connect_Boot_Mode_Super(baud_rate_selector As Int32, Optional last_addr As Int64 = 0) As Byte()

        Rx.reset()

        If last_addr > 0 Then

            SerialCmd = Tx.BOOT_super_connect_4(baud_rate_selector, last_addr)

        Else

            Select Case baud_rate_selector
                Case 6
                    SerialCmd = Tx.BOOT_super_connect_2
                Case Else
                    SerialCmd = Tx.BOOT_super_connect_3(baud_rate_selector)
            End Select

        End If

        tau_general = 100

        While tau_general > 0
            If Rx.is_ok = 0 Then
                ACK_Wait_Ok("boot mode connected")
                Return Rx.eval_serial_number()
            End If

            Thread.Sleep(2)
        End While

        Return Nothing
    End Function

    ''' <summary>
    ''' Sends the disconnect request without waiting for a reply, clears the boot flag, closes the
    ''' port and returns True in every case.
    ''' </summary>
    Public Function Boot_Disconnect() As Boolean
        Rx.reset()

        SerialCmd = Tx.BOOT_disconnect()

        In_Boot_Mode = False

        CloseComPort()


        Return ACK_Wait_Ok("boot disconnet OK")
    End Function

    ''' <summary>
    ''' Returns Rx.ReturnCode on a good reply within 100 ticks, otherwise −1.
    ''' </summary>
    Public Function Boot_WriteCheck_2() As Integer
        Rx.reset()
        SerialCmd = Tx.BOOT_writecheck_2()
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.ReturnCode
            End If
            Thread.Sleep(2)
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Result of Boot_VerifyCalApp; Timeout is returned when no good reply arrives within 100
    ''' ticks.
    ''' </summary>
    Enum VerifyCalAppResult
        OK
        Timeout
        CalAndAppNotValid
        CalNotValid
        AppNotValid
    End Enum


    ''' <summary>
    ''' Same scheme as Boot_WriteCheck_2: ReturnCode on success, −1 on timeout.
    ''' </summary>
    Public Function Boot_VerifyCal() As Integer
        Rx.reset()
        SerialCmd = Tx.BOOT_verify_cal()
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.ReturnCode
            End If
            Thread.Sleep(2)
        End While
        Return -1
    End Function

    Public Function Boot_VerifyCalApp() As VerifyCalAppResult
        Rx.reset()
        SerialCmd = Tx.BOOT_verify_cal_app()
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Dim a As Byte() = Rx.get_2_bytes

                ' Each reply byte counts as valid only when equal to 1: (0,0) gives
                ' CalAndAppNotValid, (0,1) CalNotValid, (1,0) AppNotValid, (1,1) OK.
                If Not (a(0) = 1) And Not (a(1) = 1) Then
                    Return VerifyCalAppResult.CalAndAppNotValid
                ElseIf a(0) <> 1 Then
                    Return VerifyCalAppResult.CalNotValid
                ElseIf a(1) <> 1 Then
                    Return VerifyCalAppResult.AppNotValid
                End If
                Return VerifyCalAppResult.OK
            End If

            Thread.Sleep(2)
        End While
        Return VerifyCalAppResult.Timeout
    End Function

    ''' <summary>
    ''' Port_.BaudRate is not changed here, so the host side has to be switched separately with
    ''' ChangeBps.
    ''' </summary>
    Public Function Boot_Fast_Mode(ByVal speed_num As Byte) As Boolean

        Rx.reset()
        SerialCmd = Tx.BOOT_fast_mode(speed_num)

        tau_general = TAU_WAITECHO_WRITE_PARAMETER

        While tau_general > 0

            Dim x As Integer = Rx.is_ok

            If x = 0 Then
                Return True
            End If

            Thread.Sleep(2)
        End While

        Return False

    End Function

    ''' <summary>
    ''' Returns the decoded 32-bit value on a good reply or 0 after 100 ticks.
    ''' </summary>
    Public Function Boot_Get_Seed() As UInt32
        ' legge il seed x l'accesso a calibrazione

        Rx.reset()
        SerialCmd = Tx.BOOT_get_seed()
        tau_general = TAU_WAITECHO_TEST

        While tau_general > 0

            Dim x As Integer = Rx.is_ok

            If x = 0 Then
                Return Rx.eval_U32
            End If
            Thread.Sleep(2)
        End While

        Return 0
    End Function


    ''' <summary>
    ''' Returns Nothing on timeout without a failure status message.
    ''' </summary>
    Public Function Boot_Get_Ecu_Type() As String
        '
        Helper.ReportStatus("reading ECU type")

        Rx.reset()
        SerialCmd = Tx.BOOT_get_ecu_type()
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            If Rx.is_ok = 0 Then
                ACK_Wait_Ok("ECU type read")
                Return Rx.eval_ecu_type()
            End If

            Thread.Sleep(2)
        End While

        Return Nothing
    End Function


    ''' <summary>
    ''' Returns an empty string on timeout, after reporting the failure.
    ''' </summary>
    Public Function Boot_Get_Boot_Rev() As String
        '
        Helper.ReportStatus("reading boot rev")
        '
        Rx.reset()
        SerialCmd = Tx.BOOT_get_boot_rev()
        tau_general = TAU_WAITECHO_TEST
        '
        While tau_general > 0
            If Rx.is_ok = 0 Then
                ACK_Wait_Ok("boot rev read")
                Return Rx.eval_boot_rev()
            End If
            Thread.Sleep(2)
        End While
        '
        NACK_Wait_Ok("boot rev not read")
        Return ""
    End Function

    ''' <summary>
    ''' Waits 200 ticks, longer than the other boot queries; Nothing on timeout.
    ''' </summary>
    Public Function Boot_Get_Serial_Number() As Byte()
        '
        Helper.ReportStatus("reading serial number")
        '
        Rx.reset()
        SerialCmd = Tx.BOOT_get_sn()
        tau_general = TAU_WAITECHO_READ_MULTISYSVAR

        While tau_general > 0
            If Rx.is_ok = 0 Then
                ACK_Wait_Ok("serial number read")
                Return Rx.eval_serial_number()
            End If

            Thread.Sleep(2)
        End While

        NACK_Wait_Ok("serial number not read")

        Return Nothing

    End Function

    ''' <summary>
    ''' The code goes through AddressCodec.Encode, the same encoding Boot_Write, Boot_Write_COMP and
    ''' Boot_Read apply to addresses.
    ''' </summary>
    Public Function Boot_Unlock(ByVal unlock_code As UInt32) As Boolean

        Rx.reset()
        SerialCmd = Tx.BOOT_unlock(AddressCodec.Encode(unlock_code))
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False

    End Function

    ''' <summary>
    ''' APPSTATUS_TIMEOUT stands in the returned value when no good reply arrives within 100 ticks.
    ''' </summary>
    Public Function Boot_Get_App_Status() As LC02_app_status

        Helper.ReportStatus("reading app status")

        Rx.reset()
        SerialCmd = Tx.BOOT_get_app_status()
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            If Rx.is_ok = 0 Then
                ACK_Wait_Ok("app status read")
                Return Rx.eval_app_status_from_boot()
            End If
            Thread.Sleep(2)
        End While
        NACK_Wait_Ok("app status not read")

        Return LC02_app_status.APPSTATUS_TIMEOUT

    End Function


    ''' <summary>
    ''' Timeout is reported through the enum value E2_BOOT_TEST_STATUS_TIMEOUT rather than an
    ''' exception.
    ''' </summary>
    Public Function Boot_Read_Test_Status() As LC02_test_status
        Rx.reset()
        SerialCmd = Tx.BOOT_read_test_status()
        tau_general = TAU_WAITECHO_TEST
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_status_from_boot()
            End If
            Thread.Sleep(2)
        End While

        Return LC02_test_status.E2_BOOT_TEST_STATUS_TIMEOUT
    End Function


    ''' <summary>
    ''' The ACK and NACK helpers report status and supply the Boolean result in one expression.
    ''' </summary>
    Public Function Boot_Write_Test_Status(ByVal s As LC02_test_status) As Boolean
        '
        Helper.ReportStatus("writing e2 test status")
        '
        Rx.reset()

        SerialCmd = Tx.BOOT_write_test_status(s)

        tau_general = TAU_WAITECHO_TEST

        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return ACK_Wait_Ok("e2 test status written")
            End If
            Thread.Sleep(2)
        End While

        Return NACK_Wait_Ok("e2 test status not written")
    End Function

    ''' <summary>
    ''' Erasing everything gets 200 ticks; a single sector in Boot_Erase_Blocks_2 gets 100.
    ''' </summary>
    Public Function Boot_Erase_Blocks_All() As Boolean

        Rx.reset()
        SerialCmd = Tx.BOOT_erase_blocks_all()
        tau_general = TAU_WAITECHO_READ_MULTISYSVAR
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    Public Function Boot_Erase_Blocks_2(ByVal sector_num As Byte) As Boolean

        Rx.reset()

        SerialCmd = Tx.BOOT_erase_blocks_2(sector_num)

        tau_general = TAU_WAITECHO_TEST

        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False
    End Function

    ''' <summary>
    ''' Sends buf_len bytes of buf starting at buf_offset to the encoded address and waits 200
    ''' ticks.
    ''' </summary>
    Public Function Boot_Write(ByVal buf() As Byte, ByVal buf_offset As Integer, buf_len As Integer, addr As UInteger) As Boolean

        Rx.reset()
        SerialCmd = Tx.BOOT_write(buf, buf_offset, buf_len, AddressCodec.Encode(addr))

        tau_general = TAU_WAITECHO_READ_MULTISYSVAR
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False

    End Function

    ''' <summary>
    ''' Same framing and 200-tick wait as Boot_Write through a different sender command.
    ''' </summary>
    Public Function Boot_Write_COMP(ByVal buf() As Byte, ByVal buf_offset As Integer, buf_len As Integer, addr As UInteger) As Boolean

        Rx.reset()

        SerialCmd = Tx.BOOT_write_COMP(buf, buf_offset, buf_len, AddressCodec.Encode(addr))

        tau_general = TAU_WAITECHO_READ_MULTISYSVAR

        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return True
            End If
            Thread.Sleep(2)
        End While

        Return False

    End Function

    ''' <summary>
    ''' Clears the payload before the request; the data is read afterwards through the
    ''' GetRxDataBuffer getters or CopyRxDataBuffer.
    ''' </summary>
    Public Function Boot_Read(len As UInt16, addr As UInteger) As Boolean

        Rx.clear_local_buffer()
        Rx.reset()

        SerialCmd = Tx.BOOT_read(len, AddressCodec.Encode(addr))

        tau_general = TAU_WAITECHO_READ_MULTISYSVAR

        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return True
            End If

            Thread.Sleep(2)
        End While

        Return False

    End Function


    ''' <summary>
    ''' Opens the named port at 19200 baud without sending anything or changing the mode flags;
    ''' False only when opening throws.
    ''' </summary>
    Public Function TEST_Com_Port_Open(name As String) As Boolean

        With Port_

            .PortName = name
            Try
                Set_Tty_To_Com()
            Catch ex As Exception
                Return False
            End Try

            .BaudRate = BPS_19200
            Return True

        End With

    End Function

    ''' <summary>
    ''' Goes through CloseComPort, so the mode flags are cleared as well.
    ''' </summary>
    Public Sub TEST_Com_Port_Close()

        Try
            CloseComPort()
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Waits 200 ticks and returns eval_test_msg on a good reply, "" otherwise.
    ''' </summary>
    Public Function TEST_Wait_Hello() As String
        Rx.reset()
        SerialCmd = Tx.TEST_wait_hello()
        tau_general = TAU_WAITECHO_READ_MULTISYSVAR
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return (Rx.eval_test_msg())
            End If
            Thread.Sleep(2)
        End While
        Return ""
    End Function


    ''' <summary>
    ''' This method and TEST_Watchdog_Off, TEST_Read_Test_Status, TEST_Write_Test_Status,
    ''' TEST_Write_Trac_Data, TEST_Setup_Vref_Pwm, TEST_Setup_Ginj_Current,
    ''' TEST__eol_ginj_test_start, TEST__eol_ginj_test_stop and TEST_Write_Trac_Data_GM wait 50
    ''' ticks and return eval_test_msg on a good reply or "" on timeout.
    ''' </summary>
    Public Function TEST_Hello() As String
        Rx.reset()
        SerialCmd = Tx.TEST_hello()
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While
        '
        Return ""
    End Function


    ''' <summary>
    ''' Always waits the full 50 ticks, then runs the check and reset that the receive handler would
    ''' otherwise run, so the reply is evaluated even when fewer than bytes_to_read bytes arrived.
    ''' </summary>
    Public Function TEST_Send_Custom_Msg(ByVal cmd_id As Byte, ByVal data As List(Of Byte)) As String
        Rx.reset()
        SerialCmd = Tx.TEST_send_custom_msg(cmd_id, data)

        tau_general = TAU_WAITECHO_WRITE_PARAMETER

        While tau_general > 0
            Dim delay As Integer = 2
            Thread.Sleep(delay)
        End While


        Rx.check(SerialCmd)
        SerialCmd.reset()

        Return Rx.eval_test_msg()
    End Function

    Public Function TEST_Watchdog_Off() As String
        Rx.reset()
        SerialCmd = Tx.TEST_watchdog_off()
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While
        '
        Return ""
    End Function

    ''' <summary>
    ''' Waits the full 200 ticks without looking at any reply.
    ''' </summary>
    Public Sub TEST_Delete_Me()
        ' questo comando va in loop

        Helper.ReportStatus("writing e2 flag")

        Rx.reset()
        SerialCmd = Tx.TEST_delete_me()
        tau_general = TAU_WAITECHO_READ_MULTISYSVAR

        While tau_general > 0
            Thread.Sleep(2)
        End While

    End Sub


    Public Function TEST_Read_Test_Status() As String
        Rx.reset()
        SerialCmd = Tx.TEST_read_test_status()
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While

        Return ""
    End Function


    Public Function TEST_Write_Test_Status(ByVal s As LC02_test_status) As String

        Rx.reset()
        SerialCmd = Tx.TEST_write_test_status(s)

        tau_general = TAU_WAITECHO_WRITE_PARAMETER

        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While

        Return ""
    End Function

    ''' <summary>
    ''' The serial number object is serialised with ToEcuByte before sending.
    ''' </summary>
    Public Function TEST_Write_Trac_Data(ByVal s As LC02_serial_number) As String

        Helper.ReportStatus("writing flash bin ID")

        Rx.reset()
        SerialCmd = Tx.TEST_write_trac(s.ToEcuByte)

        tau_general = TAU_WAITECHO_WRITE_PARAMETER

        While tau_general > 0
            If Rx.is_ok = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While


        Return ""

    End Function


    Public Function TEST_Setup_Vref_Pwm(ByVal ch_num As Integer, ByVal set_point_mv As Integer) As String
        Rx.reset()
        SerialCmd = Tx.TEST_setup_vref_pwm(ch_num, set_point_mv)
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While
        '
        Return ""

    End Function

    Public Function TEST_Setup_Ginj_Current(ByVal ch_num As Integer, ByVal ginj_current As Integer) As String
        Rx.reset()
        SerialCmd = Tx.TEST_setup_ginj_current(ch_num, ginj_current)
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While

        Return ""

    End Function

    Public Function TEST__eol_ginj_test_start(rpm As Integer, t As Byte) As String
        Rx.reset()
        SerialCmd = Tx.TEST__eol_ginj_test_start(rpm, t)
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While

        Return ""

    End Function

    Public Function TEST__eol_ginj_test_stop() As String
        Rx.reset()
        SerialCmd = Tx.TEST__eol_ginj_test_stop()
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return Rx.eval_test_msg()
            End If
            Thread.Sleep(2)
        End While

        Return ""

    End Function


    ''' <summary>
    ''' Uses the GM serialisation ToEcuByteGM and the matching sender command.
    ''' </summary>
    Public Function TEST_Write_Trac_Data_GM(ByVal s As LC02_serial_number_gm) As String
        Rx.reset()
        SerialCmd = Tx.TEST_write_trac_gm(s.ToEcuByteGM)

        tau_general = TAU_WAITECHO_WRITE_PARAMETER

        While tau_general > 0
            Dim x As Integer = Rx.is_ok
            If x = 0 Then
                Return (Rx.eval_test_msg())
            End If
            Thread.Sleep(2)
        End While

        Return ""
    End Function


    ''' <summary>
    ''' Waits 50 ticks ignoring any reply and returns True; In_Boot_Mode stays false until
    ''' Boot_Connect succeeds.
    ''' </summary>
    Public Function TEST_Jump_In_Boot() As Boolean
        Rx.reset()
        SerialCmd = Tx.TEST_jump_in_boot()
        tau_general = TAU_WAITECHO_WRITE_PARAMETER
        While tau_general > 0
            Thread.Sleep(2)
        End While

        Return True
    End Function

    ''' <summary>
    ''' Same copy as CopyRxDataBuffer, written with named arguments.
    ''' </summary>
    Public Sub Copy_Local_Buffer(ByRef b() As Byte, ByVal dest_index As Int32, ByVal length As Int32)
        Array.Copy(sourceArray:=Rx.rx_data_buffer, sourceIndex:=0, destinationArray:=b, destinationIndex:=dest_index, length:=length)
    End Sub

    ''' <summary>
    ''' Reached only after IsCancelled returned True, so Helper is non-null; returning False lets
    ''' callers write Return ReportAborted().
    ''' </summary>
    Private Function ReportAborted() As Boolean
        Helper.ReportStatus("canceled")
        Return False
    End Function

    ''' <summary>
    ''' Lets success paths report and return True in one expression; an empty message reports
    ''' nothing.
    ''' </summary>
    Private Function ACK_Wait_Ok(Optional ByVal msg As String = "") As Boolean
        'React to ACK arrived
        If msg <> "" Then Helper.ReportStatus(msg)
        Return True
    End Function

    ''' <summary>
    ''' Failure counterpart of ACK_Wait_Ok, always False.
    ''' </summary>
    Private Function NACK_Wait_Ok(Optional ByVal msg As String = "") As Boolean
        If msg <> "" Then Helper.ReportStatus(msg)
        Return False
    End Function

    ''' <summary>
    ''' Null-safe, so loops checking cancellation work even with no helper assigned.
    ''' </summary>
    Private Function IsCancelled() As Boolean
        Return ((Helper IsNot Nothing) AndAlso (Helper.IsCancelled))

    End Function
#End Region

End Class
End Namespace
