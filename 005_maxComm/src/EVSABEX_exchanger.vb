' Drives a request/response protocol with a device over a serial port, UDP or TCP. Most public
' methods fill the message builder of one shared EVSABEX_Command, send the message, then block in
' CheckRxMessage, which waits for the reply and turns the command object's status flags into a
' Boolean plus a status line on the WorkerHelper. Reply bytes are read back through RxData, and a
' few methods decode them into state kept here: buffer size, application version and the APP_FLAG_
' fields. Serial connection opens a port, hands it to the command object, sets the baud rate and
' checks the link with an info or version request, remembering a working port in user settings.
' Calls must not overlap, because each one reuses the builder and receive state that the previous
' call left behind.
Imports System.Threading

Public Class EVSABEX_exchanger
    Private m_commands_crc8 As EVSABEX_Command
    Private m_helper As WorkerHelper
    ''' <summary>
    ''' Stores and loads the name of the last serial port that answered, so automatic port search
    ''' can try that port before scanning every port.
    ''' </summary>
    Private _settings As UserSettings = New UserSettings(My.Resources.Str)
    ''' <summary>
    ''' This one serial port object is created in the constructor and reused for every serial
    ''' connection; connect code only changes its PortName while it is closed.
    ''' </summary>
    Private m_usb_connection As CommonLibVB.SerialPortEx

    Private m_udp_connection As System.Net.Sockets.UdpClient
    Private m_tcp_connection As Net.Sockets.TcpClient
    Private m_socket_connection As System.Net.Sockets.Socket

    Public ReadOnly Property MessageBuilder As EVSABEX_MessageBuilder
        Get
            Return m_commands_crc8.MessageBuilder
        End Get
    End Property

    Public ReadOnly Property MessageChecker As EVSABEX_MessageChecker
        Get
            Return m_commands_crc8.MessageChecker
        End Get
    End Property

    Public Const DEFAULT_APP_BPS_VALUE As Integer = 115200
    Private Const USB_BOOT_BPS_VALUE As Integer = 115200

    ''' <summary>
    ''' Wait values passed to CheckRxMessage. Which one a command uses is set method by method and
    ''' does not follow the name: App_Read16 and App_Read use CRC8_SAFE_APP_TIMEOUT, while App_Write
    ''' and the Boot download steps use the CRC16 values.
    ''' </summary>
    Private Const CRC8_SAFE_APP_TIMEOUT As Integer = 10
    Private Const CRC8_APP_TIMEOUT As Integer = 20
    Private Const CRC8_BOOT_TIMEOUT As Integer = 50
    Private Const CRC16_APP_TIMEOUT As Integer = 100
    Private Const CRC16_GET_FLASH_INFO_TIMEOUT As Integer = 200
    Private Const CRC16_WRITE_TIMEOUT As Integer = 300

    Private Const DEFAULT_APP_TIMEOUT As Integer = 500
    Private Const DEFAULT_BOOT_TIMEOUT As Integer = 1000

    Private m_checksum_type As EVSABEX_ChecksumType
    Private m_tracer As IEPR_Tracer

    ''' <summary>
    ''' The checksum type chosen here is passed on to the command object and applies to every
    ''' message this instance sends. The serial port's ByteCollectionReceived event feeds straight
    ''' into the command object, so received serial bytes reach WaitMessage without going through
    ''' this class.
    ''' </summary>
    Sub New(ByVal checksum_type As EVSABEX_ChecksumType, Optional ByVal tracer As IEPR_Tracer = Nothing)
        m_checksum_type = checksum_type
        m_tracer = tracer
        m_commands_crc8 = New EVSABEX_Command(checksum_type, tracer)
        m_usb_connection = New CommonLibVB.SerialPortEx(True)
        AddHandler m_usb_connection.ByteCollectionReceived, AddressOf m_commands_crc8.SerialPort_ByteCollectionReceived
        m_helper = New WorkerHelper()
    End Sub

    ''' <summary>
    ''' Every status report and cancellation check uses whichever helper is assigned here at call
    ''' time. Replacing it while a connect loop is running changes which helper the loop polls.
    ''' </summary>
    Public Property Worker As WorkerHelper
        Get
            Return m_helper
        End Get
        Set(ByVal value As WorkerHelper)
            m_helper = value
        End Set
    End Property

    Public Sub SetBaudRate(ByVal bps As Integer)
        m_usb_connection.BaudRate = bps
    End Sub

    ''' <summary>
    ''' Describes only the serial link and returns an empty string when the port is closed. UDP and
    ''' TCP links are never reported here.
    ''' </summary>
    Public Function GetConnectionInfo() As String
        Dim s = ""
        If m_usb_connection.IsOpen Then
            s &= CUSTOM_STRING_02 & m_usb_connection.PortName & CUSTOM_STRING_02 & m_usb_connection.BaudRate & CUSTOM_STRING_14
        End If
        Return s
    End Function

    ''' <summary>
    ''' Each link is shut down independently and its errors are discarded, so a failure on one does
    ''' not stop the others. The UDP and TCP objects stay assigned; App_Connect_UDP and
    ''' App_Connect_TCP close and replace them on the next connect.
    ''' </summary>
    Public Sub CloseConnection()
        ' Serial
        If m_usb_connection.IsOpen Then
            m_usb_connection.Close()
        End If

        Try
            If m_udp_connection IsNot Nothing Then
                m_udp_connection.Close()
            End If
        Catch ex As Exception
        End Try

        Try
            If (m_tcp_connection IsNot Nothing) Then
                m_tcp_connection.Client.Disconnect(False)
            End If
        Catch ex1 As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Maps the command object's state to a result, checking in a fixed order: a received reply
    ''' wins, then a malformed message, then an execution error, then a device error code in 0..255,
    ''' then the timeout flag, and otherwise a generic failure. A negative RxErrorCode means no code
    ''' was received.
    ''' </summary>
    Private Function CheckRxMessage(ByVal wait_ms As Integer) As Boolean
        ' While a TCP link is connected, the caller's wait is replaced by 100 for every command.
        ' For example, App_Flash_Erase's 500 and App_Read16's 10 both become 100.
        If m_tcp_connection IsNot Nothing Then
            If m_tcp_connection.Connected Then
                wait_ms = 100
            End If
        End If

        If m_commands_crc8.WaitMessage(wait_ms) Then
            If (m_tracer IsNot Nothing) Then m_tracer.AddMessage("App:Rx RSP OK", m_commands_crc8.RxBuffer, m_commands_crc8.RxBufferCount)
            Return ReportMsgSuccess(CUSTOM_STRING_12)
        End If

        If (m_commands_crc8.RxMessageError) Then
            If (m_tracer IsNot Nothing) Then m_tracer.AddMessage("App:Rx RSP ERROR: incorrect message")
            Return ReportMsgError(CUSTOM_STRING_00)
        End If

        If (m_commands_crc8.RxExecError) Then
            If (m_tracer IsNot Nothing) Then m_tracer.AddMessage(CUSTOM_STRING_05)
            Return ReportMsgError(CUSTOM_STRING_05)
        End If

        If (m_commands_crc8.RxErrorCode >= 0) Then
            ' An error code of 256 or more cannot fit the single traced byte, so it is treated as
            ' an internal fault: a message box is shown and an exception is thrown instead of
            ' returning False.
            If (m_commands_crc8.RxErrorCode < 256) Then
                Dim rx_error_byte = CByte(m_commands_crc8.RxErrorCode)
                If (m_tracer IsNot Nothing) Then m_tracer.AddMessage("App:Rx RSP ERR CODE", New Byte() {rx_error_byte})
                Return ReportMsgError(CUSTOM_STRING_05)
            Else
                MsgBox("Critical: Internal error, RxErrorCode >= 256")
                Throw New System.Exception("Critical: Internal error, RxErrorCode >= 256")
            End If
        End If

        If (m_commands_crc8.RxTimeout) Then
            If (m_tracer IsNot Nothing) Then m_tracer.AddMessage(CUSTOM_STRING_14)
            Return ReportMsgError(CUSTOM_STRING_14)
        End If

        If (m_tracer IsNot Nothing) Then m_tracer.AddMessage("App:Rx TIMEOUT")
        Return ReportMsgError(CUSTOM_STRING_13)
    End Function

    Public ReadOnly Property RxData As Byte()
        Get
            Return m_commands_crc8.RxData
        End Get
    End Property

    ''' <summary>
    ''' Parses space-separated hex tokens into bytes, and any token that fails to convert becomes 0.
    ''' For example, "01 2A zz" gives {1, 42, 0}. An empty or all-space string gives a zero-length
    ''' array, because res is declared with upper bound -1.
    ''' </summary>
    Private Function CheckHexString(ByVal s As String) As Byte()
        Dim msg = s.Split(New [Char]() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim res(msg.Length - 1) As Byte
        For i = 0 To msg.Length - 1
            Try
                res(i) = Convert.ToByte(msg(i), 16)
            Catch ex As Exception
                res(i) = 0
            End Try
        Next i
        Return res
    End Function

    ''' <summary>
    ''' When the serial port is already open, only one attempt is made, on the current port,
    ''' whatever com_port says. When a port is named, attempts repeat with 10 ms sleeps until 200 ms
    ''' of sleep budget is used up, which is at most 20 tries. With no port named, the last working
    ''' port is tried first and then every listed port, over two passes. Cancellation is checked
    ''' after each failed attempt.
    ''' </summary>
    Public Function App_Connect_SERIAL(ByVal com_port As String, ByVal id_message As String, ByVal bps_value As Integer, ByVal version_max_len As UShort) As Boolean

        If m_usb_connection.IsOpen Then
            Return App_Connect_SERIAL_Sub(com_port, id_message, bps_value, version_max_len)
        End If

        If (com_port <> "") Then

            Dim timeout_ms = 200
            While (timeout_ms > 0)
                If App_Connect_SERIAL_Sub(com_port, id_message, bps_value, version_max_len) Then
                    Return True
                End If
                If m_helper.IsCancelled Then
                    Return ReportMsgCancelled()
                End If
                Thread.Sleep(10)
                timeout_ms -= 10
            End While

        Else

            m_helper.ReportStatus(CUSTOM_STRING_29)

            Dim last_valid_com = _settings.Load_LastValidCom().Trim()
            If (last_valid_com <> "") Then
                If (App_Connect_SERIAL_Sub(last_valid_com, id_message, bps_value, version_max_len)) Then
                    Return True
                End If
                If m_helper.IsCancelled Then
                    Return ReportMsgCancelled()
                End If
            End If

            Dim serial_port_list = (New CommonLibVB.SerialPortNameSelector()).PortNames()

            For ii = 1 To 2
                For Each s In serial_port_list
                    If (App_Connect_SERIAL_Sub(s, id_message, bps_value, version_max_len)) Then
                        Return True
                    End If
                    If m_helper.IsCancelled Then
                        Return ReportMsgCancelled()
                    End If
                Next
                Thread.Sleep(10)
            Next

        End If

        Return ReportMsgError(CUSTOM_STRING_30)
    End Function

    ''' <summary>
    ''' Connection order: open the port if it is closed, hand it to the command object, then set the
    ''' baud rate. Next, each comma-separated id is sent as an enable command, and finally App_Info
    ''' must return a non-empty version. Any failure or exception closes the link, so a port is
    ''' never left open after a failed check.
    ''' </summary>
    Private Function App_Connect_SERIAL_Sub(ByVal com_port As String, ByVal id_message As String, ByVal bps_value As Integer, ByVal version_max_len As UShort) As Boolean

        If com_port <> "" Then
            If Not m_usb_connection.IsOpen Then

                m_usb_connection.PortName = com_port

                Try
                    m_usb_connection.Open()
                Catch e As Exception
                    Return ReportMsgError(CUSTOM_STRING_02 & com_port & CUSTOM_STRING_09)
                End Try
            End If
        End If
        m_helper.ReportStatus(CUSTOM_STRING_06 & m_usb_connection.PortName)

        Try
            m_commands_crc8.SetSerialPort(m_usb_connection)
        Catch e As Exception
            Return ReportMsgError(CUSTOM_STRING_08)
        End Try

        SetBaudRate(bps_value)

        Try

            If id_message.Trim <> "" Then
                ' For example, "01 02, 03" sends two enable commands, with bytes {1, 2} and then
                ' {3}. Each send is followed by the 250 ms pause in App_EnableProtoComm.
                Dim id_list = id_message.Split(New [Char]() {","c}, StringSplitOptions.RemoveEmptyEntries)
                For Each id As String In id_list
                    Dim id_value = CheckHexString(id.Trim())
                    App_EnableProtoComm(id_value)
                Next
            End If

            ' The port is remembered only when the device reports a non-empty version. An empty or
            ' all-zero version string counts as a failure, just like no reply.
            If App_Info(version_max_len) <> "" Then
                _settings.Save_LastValidCom(m_usb_connection.PortName)
            Else
                CloseConnection()
                Return ReportMsgError(CUSTOM_STRING_03)
            End If

        Catch e As Exception
            CloseConnection()
            Return ReportMsgError(CUSTOM_STRING_25)
        End Try
        Return ReportMsgSuccess(CUSTOM_STRING_31)
    End Function

    ''' <summary>
    ''' Any previous UDP client is closed before a new one is created. Errors from Connect are not
    ''' caught here, so they reach the caller; otherwise the result is always True.
    ''' </summary>
    Public Function App_Connect_UDP(ByVal p_host As String,
                              ByVal p_port As Integer) As Boolean
        If m_udp_connection IsNot Nothing Then m_udp_connection.Close()
        m_udp_connection = New System.Net.Sockets.UdpClient
        m_udp_connection.Connect(p_host, p_port)
        m_commands_crc8.SetUdpClient(m_udp_connection)
        Return True
    End Function

    ''' <summary>
    ''' The old TCP client is disconnected and closed, and any error while doing so is ignored.
    ''' NoDelay sends small command frames at once instead of holding them back to combine them. The
    ''' 500 ms sleep runs after the socket is handed to the command object and before the first
    ''' command can be sent. On failure the field is reset to Nothing, so CheckRxMessage stops
    ''' replacing the wait with 100.
    ''' </summary>
    Public Function App_Connect_TCP(ByVal p_host As String,
                              ByVal p_port As Integer) As Boolean
        Try
            If m_tcp_connection IsNot Nothing Then
                m_tcp_connection.Client.Disconnect(False)
            End If
        Catch ex As Exception
        Finally
            If m_tcp_connection IsNot Nothing Then m_tcp_connection.Close()
        End Try

        Try
            m_tcp_connection = New Net.Sockets.TcpClient
            m_tcp_connection.Connect(p_host, p_port)
            m_tcp_connection.NoDelay = True
            m_commands_crc8.SetSocket(m_tcp_connection.Client)
            System.Threading.Thread.Sleep(500)
        Catch ex As Exception
            If m_tcp_connection IsNot Nothing Then m_tcp_connection.Close()
            m_tcp_connection = Nothing
            Return False
        End Try

        Return True
    End Function

    Public Function App_Change_Bps(ByVal bps As Integer) As Boolean
        ' The rate is sent as one byte in units of 9600, using floating division and VB rounding.
        ' For example, 115200 gives 12 and 57600 gives 6. 14400 gives 1.5, which rounds to 2. A
        ' rate above about 2.45 million makes CByte throw OverflowException.
        Dim bps_value As Byte() = {CByte(bps / 9600)}
        m_commands_crc8.MessageBuilder.APP_change_bps(bps_value)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    ''' <summary>
    ''' No reply is checked here. The fixed 250 ms sleep is the only gap before the next command
    ''' goes out.
    ''' </summary>
    Public Sub App_EnableProtoComm(ByVal id_message_bytes As Byte())
        m_helper.ReportStatus(CUSTOM_STRING_20)
        m_commands_crc8.MessageBuilder.APP_enable_proto_comm(id_message_bytes)
        m_commands_crc8.SendMessage()
        Thread.Sleep(250)
    End Sub

    ''' <summary>
    ''' Filled from the first byte of the info reply; it stays 0 until App_Info or Eval__App_Info
    ''' has run.
    ''' </summary>
    Private _DDCHwDataBufferSize As Byte = 0
    Public ReadOnly Property BufferSize As Byte
        Get
            Return _DDCHwDataBufferSize
        End Get
    End Property

    ''' <summary>
    ''' Usable payload per read: the reported buffer size minus 4, so 64 gives 60. The subtraction
    ''' is done in Integer, so while BufferSize is below 4, including the initial 0, CByte throws
    ''' OverflowException.
    ''' </summary>
    Public ReadOnly Property DataBufferSize As Byte
        Get
            Return CByte(_DDCHwDataBufferSize - 4)
        End Get
    End Property

    Private mISDDC_HwAppVersion As String = ""
    Public ReadOnly Property AppVersion As String
        Get
            Return mISDDC_HwAppVersion
        End Get
    End Property

    Public Sub Eval__App_System_Status(ByVal rx_data As Byte())
        Eval__App_System_Status(rx_data, 0)
    End Sub

    ''' <summary>
    ''' Reads a status byte at start_pos and a flag byte at start_pos+1. It then sets the public
    ''' APP_FLAG_ fields through GetFlagStatus, using the values 1, 2, 4 and 8 on the status byte
    ''' and 1 on the flag byte.
    ''' </summary>
    Public Sub Eval__App_System_Status(ByVal rx_data As Byte(), ByVal start_pos As Integer)
        Dim Status_Byte = rx_data(start_pos + 0)
        Dim Flag_Byte = rx_data(start_pos + 1)

        APP_FLAG_Lsb_First = CommonLibVB.Utils.GetFlagStatus(Status_Byte, 1)
        APP_FLAG_Slow_Mode = CommonLibVB.Utils.GetFlagStatus(Status_Byte, 2)
        APP_FLAG_Seed_Key = CommonLibVB.Utils.GetFlagStatus(Status_Byte, 4)
        APP_FLAG_Read_Multi = CommonLibVB.Utils.GetFlagStatus(Status_Byte, 8)
        APP_FLAG_4B_Multi = CommonLibVB.Utils.GetFlagStatus(Flag_Byte, 1)

    End Sub

    Public Function App_System_Status() As Boolean
        m_helper.ReportStatus(CUSTOM_STRING_21)

        m_commands_crc8.MessageBuilder.APP_system_status()
        m_commands_crc8.SendMessage()

        If Not CheckRxMessage(CRC8_APP_TIMEOUT) Then Return False
        Eval__App_System_Status(RxData, 0)
        Return True
    End Function

    Public Sub Eval__App_Info(ByVal rx_data As Byte(), ByVal version_max_len As UShort)
        Eval__App_Info(rx_data, 0, version_max_len)
    End Sub

    ''' <summary>
    ''' Layout: byte start_pos is the buffer size, followed by exactly version_max_len version
    ''' bytes. Zero bytes are skipped wherever they occur rather than ending the string, and the
    ''' result is trimmed. For example, {64, 86, 49, 0, 32} with version_max_len 4 gives BufferSize
    ''' 64 and version "V1". rx_data must hold at least start_pos+1+version_max_len bytes.
    ''' </summary>
    Public Sub Eval__App_Info(ByVal rx_data As Byte(), ByVal start_pos As Integer, ByVal version_max_len As UShort)
        _DDCHwDataBufferSize = rx_data(start_pos)
        Dim app_version = ""
        For i = 0 To version_max_len - 1
            Dim index = start_pos + 1 + i
            If rx_data(index) <> 0 Then
                app_version &= Chr(rx_data(index))
            End If
        Next
        mISDDC_HwAppVersion = app_version.Trim
    End Sub

    ''' <summary>
    ''' Returns "" when there is no valid reply, and then leaves BufferSize and AppVersion
    ''' unchanged. Connection code relies on the "" result to reject a port.
    ''' </summary>
    Public Function App_Info(ByVal version_max_len As UShort) As String
        m_helper.ReportStatus(CUSTOM_STRING_07)
        m_commands_crc8.MessageBuilder.APP_info(version_max_len)
        m_commands_crc8.SendMessage()

        If Not CheckRxMessage(CRC8_APP_TIMEOUT) Then Return ""

        Eval__App_Info(RxData, 0, version_max_len)
        Return mISDDC_HwAppVersion
    End Function

    Public Function App_Reset() As Boolean
        m_commands_crc8.MessageBuilder.APP_reset()
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_APP_TIMEOUT)
    End Function

    Public Function App_Save_EE() As Boolean
        m_commands_crc8.MessageBuilder.APP_save_ee()
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_Save_Calib() As Boolean
        m_commands_crc8.MessageBuilder.APP_save_calib()
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_Read_Multi(ByVal b As Byte()) As Boolean
        m_commands_crc8.MessageBuilder.APP_read_multi(b)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    ''' <summary>
    ''' The wait is computed after the message is built, because BytesToRead comes from the builder:
    ''' (BytesToRead*2+50)/10, rounded, but never below CRC8_APP_TIMEOUT. For example, 200 gives 45,
    ''' and 50 gives 15, which is raised to 20.
    ''' </summary>
    Public Function APP_4B_Multi(m As IMultiAddr) As Boolean
        m_commands_crc8.MessageBuilder.APP_4B_multi(m.ToByteArray())
        m_commands_crc8.SendMessage()
        Dim wait As Integer = CInt(((m_commands_crc8.MessageBuilder.BytesToRead * 2) + 50) / 10)
        If wait < CRC8_APP_TIMEOUT Then
            wait = CRC8_APP_TIMEOUT
        End If
        Return CheckRxMessage(wait)
    End Function

    Public Function App_Read08(ByVal id As Byte, ByVal offset As Byte, ByVal size As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_read08(id, offset, size)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_APP_TIMEOUT)
    End Function

    Public Function App_Read16(ByVal id As Byte, ByVal offset As UShort, ByVal size As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_read16(id, offset, size)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_SAFE_APP_TIMEOUT)
    End Function

    Public Function App_Read(ByVal id As Byte, ByVal offset As UShort, ByVal size As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_read(id, offset, size)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_SAFE_APP_TIMEOUT)
    End Function

    Public Function App_Write08(ByVal id As Byte, ByVal offset As Byte, ByVal b_write As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_write08(id, offset, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function App_Write08(ByVal id As Byte, ByVal offset As Byte, ByVal b_write As Byte()) As Boolean
        m_commands_crc8.MessageBuilder.APP_write08(id, offset, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function App_Write16(ByVal id As Byte, ByVal offset As UShort, ByVal b_write As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_write16(id, offset, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function App_Write16(ByVal id As Byte, ByVal offset As UShort, ByVal b_write As Byte()) As Boolean
        m_commands_crc8.MessageBuilder.APP_write16(id, offset, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function App_Write(ByVal id As Byte, ByVal offset As UShort, ByVal b_write As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_Write(id, offset, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function App_Write(ByVal id As Byte, ByVal offset As UShort, ByVal b_write As Byte()) As Boolean
        m_commands_crc8.MessageBuilder.APP_Write(id, offset, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function App_Address_Read(ByVal address As UInt32, ByVal size As Byte, ByVal four_byte_address_flag As Boolean) As Boolean
        m_commands_crc8.MessageBuilder.APP_address_read(address, size, four_byte_address_flag)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_APP_TIMEOUT)
    End Function

    Public Function App_3B_Address_Read(ByVal address As UInt32, ByVal size As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_3B_address_read(address, size)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_SAFE_APP_TIMEOUT)
    End Function

    Public Function App_4B_Address_Read(ByVal address As UInt32, ByVal size As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_4B_address_read(address, size)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_APP_TIMEOUT)
    End Function

    ''' <summary>
    ''' Splits one large read into chunks of at most DataBufferSize bytes, each read from the next
    ''' address. For example, size 200 with DataBufferSize 60 issues reads of 60, 60, 60 and 20
    ''' bytes at offsets 0, 60, 120 and 180. If any chunk fails, the partial data is discarded and
    ''' Nothing is returned. A size of 0 returns an empty array without sending anything.
    ''' </summary>
    Public Function EXT_App_4B_Address_Read(ByVal address As UInt32, ByVal size As Byte) As Byte()
        Dim ret_v(size - 1) As Byte
        Dim s As Integer = size
        Dim ss = 0
        While (s > 0)
            Dim sss As Byte = CByte(s)
            If sss > DataBufferSize Then
                sss = DataBufferSize
            End If
            If (App_4B_Address_Read(CUInt(address + ss), sss) = False) Then
                Return Nothing
            End If
            ' RxData holds only the latest reply, so each chunk must be copied out before the next
            ' request overwrites it.
            Array.Copy(RxData, 0, ret_v, ss, sss)
            s -= sss
            ss += sss
        End While
        Return ret_v
    End Function

    Public Function App_Address_Write(ByVal address As UInt32, ByVal b_write As Byte(), ByVal four_byte_address_flag As Boolean) As Boolean
        m_commands_crc8.MessageBuilder.APP_address_write(address, b_write, four_byte_address_flag)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_3B_Address_Write(ByVal address As UInt32, ByVal b_write As Byte()) As Boolean
        m_commands_crc8.MessageBuilder.APP_3B_address_write(address, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function


    Public Function App_4B_Address_Write(ByVal address As UInt32, ByVal b_write As Byte()) As Boolean
        m_commands_crc8.MessageBuilder.APP_4B_address_write(address, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_Address_Write_WithMask(ByVal address As UInt32, ByVal b_write As Byte, ByVal b_mask As Byte, ByVal four_byte_address_flag As Boolean) As Boolean
        m_commands_crc8.MessageBuilder.APP_address_write_withmask(address, b_write, b_mask, four_byte_address_flag)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_3B_Address_Write_WithMask(ByVal address As UInt32, ByVal b_write As Byte, ByVal b_mask As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_3B_address_write_withmask(address, b_write, b_mask)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_4B_Address_Write_WithMask(ByVal address As UInt32, ByVal b_write As Byte, ByVal b_mask As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_4B_address_write_withmask(address, b_write, b_mask)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_Flash_Read(ByVal address As UInt32, ByVal size As Byte) As Boolean
        m_commands_crc8.MessageBuilder.APP_flash_read(address, size)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_Flash_Write(ByVal address As UInt32, ByVal b_write As Byte()) As Boolean
        m_commands_crc8.MessageBuilder.APP_flash_write(address, b_write)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_Flash_Erase(ByVal banks As List(Of Byte)) As Boolean
        m_commands_crc8.MessageBuilder.APP_flash_erase(banks)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(DEFAULT_APP_TIMEOUT)
    End Function

    Public Function App_GetSeed() As Boolean
        m_commands_crc8.MessageBuilder.APP_getseed()
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    Public Function App_Unlock(ByVal b As Byte()) As Boolean
        m_commands_crc8.MessageBuilder.APP_unlock(b)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    ''' <summary>
    ''' Start address and byte count of a memory area reported by the device.
    ''' </summary>
    Public Class MemInfo
        Public m_addr As UInt32
        Public m_size As UInt32

        Public Function GetRange() As CommonLib.Memory.Range
            ' The range end is inclusive: address 4096 with size 256 gives the range 4096..4351.
            Return New CommonLib.Memory.Range(m_addr, (m_addr + m_size - 1))
        End Function
    End Class

    ''' <summary>
    ''' The reply carries the address in bytes 0-3 and the size in bytes 4-7, both decoded with
    ''' GetUint32. Returns Nothing if the command fails.
    ''' </summary>
    Public Function App_GetMemInfo(mem_num As Byte) As MemInfo
        m_commands_crc8.MessageBuilder.APP_get_calib_info(mem_num)
        m_commands_crc8.SendMessage()
        If Not CheckRxMessage(CRC8_BOOT_TIMEOUT) Then Return Nothing

        Dim mi As MemInfo = New MemInfo
        mi.m_addr = GetUint32(RxData, 0)
        mi.m_size = GetUint32(RxData, 4)
        Return mi

    End Function

    ''' <summary>
    ''' Sends the same request as App_GetMemInfo. Before decoding, it writes 1 into element 0 of the
    ''' array returned by RxData, which is the first byte of the address field.
    ''' </summary>
    Public Function App_GetMemInfo_FOIA(mem_num As Byte) As MemInfo
        m_commands_crc8.MessageBuilder.APP_get_calib_info(mem_num)
        m_commands_crc8.SendMessage()
        If Not CheckRxMessage(CRC8_BOOT_TIMEOUT) Then Return Nothing
        Dim mi As MemInfo = New MemInfo
        RxData(0) = 1
        mi.m_addr = GetUint32(RxData, 0)
        mi.m_size = GetUint32(RxData, 4)
        Return mi
    End Function

    ''' <summary>
    ''' Same search shape as App_Connect_SERIAL, with a larger budget. A named port is retried for
    ''' up to 2000 ms of sleeps, which is at most 200 tries. Automatic search makes ten passes over
    ''' the port list. No working port is saved here; only App_Connect_SERIAL_Sub stores one.
    ''' </summary>
    Public Function Boot_Connect(ByVal com_port As String) As Boolean
        If m_usb_connection.IsOpen Then
            Return Boot_Connect_Sub(com_port)
        End If
        If com_port <> "" Then
            Dim timeout_ms = 2000
            While (timeout_ms > 0)
                If Boot_Connect_Sub(com_port) Then
                    Return True
                End If
                If m_helper.IsCancelled Then
                    Return ReportMsgCancelled()
                End If
                Thread.Sleep(10)
                timeout_ms -= 10
            End While
        Else

            m_helper.ReportStatus(CUSTOM_STRING_24)
            Dim last_valid_com = _settings.Load_LastValidCom().Trim()
            If (last_valid_com <> "") Then
                If Boot_Connect_Sub(last_valid_com) Then
                    Return True
                End If
                If m_helper.IsCancelled Then
                    Return ReportMsgCancelled()
                End If
            End If

            Dim serial_port_list = (New CommonLibVB.SerialPortNameSelector()).PortNames()

            For ii = 1 To 10
                For Each s In serial_port_list
                    If Boot_Connect_Sub(s) Then
                        Return True
                    End If
                    If m_helper.IsCancelled Then
                        Return ReportMsgCancelled()
                    End If
                Next
                Thread.Sleep(10)
            Next

        End If
        Return ReportMsgError(CUSTOM_STRING_23)
    End Function

    ''' <summary>
    ''' Always switches to USB_BOOT_BPS_VALUE, whatever rate was set before. The link counts as
    ''' working only when Boot_Get_Version returns a non-empty string; otherwise the port is closed
    ''' again.
    ''' </summary>
    Private Function Boot_Connect_Sub(ByVal com_port As String) As Boolean
        If (com_port <> "") Then
            If Not m_usb_connection.IsOpen Then
                m_usb_connection.PortName = com_port
                Try
                    m_usb_connection.Open()
                Catch ex As Exception
                    Return ReportMsgError(CUSTOM_STRING_10 & com_port & CUSTOM_STRING_11)
                End Try
            End If
        End If
        m_helper.ReportStatus(CUSTOM_STRING_06 & m_usb_connection.PortName)

        Try
            m_commands_crc8.SetSerialPort(m_usb_connection)
        Catch ex As Exception
            Return ReportMsgError(CUSTOM_STRING_27)
        End Try

        SetBaudRate(USB_BOOT_BPS_VALUE)


        Try
            If (Boot_Get_Version() <> "") Then
                Return ReportMsgSuccess(CUSTOM_STRING_28)
            Else
                Me.CloseConnection()
                Return ReportMsgError(CUSTOM_STRING_26)
            End If
        Catch ex As Exception
            Me.CloseConnection()
            Return ReportMsgError(CUSTOM_STRING_32)
        End Try
    End Function

    Public Function Boot_Get_Version() As String
        m_helper.ReportStatus(CUSTOM_STRING_17)
        m_commands_crc8.MessageBuilder.BOOT_get_version()
        m_commands_crc8.SendMessage()
        If CheckRxMessage(CRC8_APP_TIMEOUT) Then
            Return m_commands_crc8.EvalBootVersion()
        Else
            Return ""
        End If
    End Function

    Public Function Boot_Get_Prog_Date() As String
        m_helper.ReportStatus(CUSTOM_STRING_19)
        m_commands_crc8.MessageBuilder.BOOT_get_prog_date()
        m_commands_crc8.SendMessage()
        If CheckRxMessage(CRC16_APP_TIMEOUT) Then
            Return m_commands_crc8.EvalProgDateString()
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The flash description is serialized with ToByteArray and sent as the command payload.
    ''' </summary>
    Public Function Boot_Start_Download(ByVal flash_info As EVSABEX_flash_info) As Boolean
        m_helper.ReportStatus(CUSTOM_STRING_18)
        m_commands_crc8.MessageBuilder.BOOT_start_download(flash_info.ToByteArray())
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function Boot_Set_Address(ByVal address As UShort) As Boolean
        m_helper.ReportStatus("Download: Set address...")
        m_commands_crc8.MessageBuilder.BOOT_set_address(getByte0(address))
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    ''' <summary>
    ''' The block writes and the flash info write all share the longest wait,
    ''' CRC16_GET_FLASH_INFO_TIMEOUT.
    ''' </summary>
    Public Function Boot_Write_Buffer(ByVal b As Byte(), ByVal b_size As Byte, ByVal b_offset As UInt32) As Boolean
        m_helper.ReportStatus(CUSTOM_STRING_16)
        m_commands_crc8.MessageBuilder.BOOT_write_buffer(b, b_size, b_offset)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_GET_FLASH_INFO_TIMEOUT)
    End Function

    Public Function Boot_Write_User_Table(ByVal b As Byte(), ByVal b_size As Byte) As Boolean
        m_helper.ReportStatus(CUSTOM_STRING_15)
        m_commands_crc8.MessageBuilder.BOOT_write_user_table(b, b_size)
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_GET_FLASH_INFO_TIMEOUT)
    End Function

    Public Function Boot_Write_Flash_Info(ByVal crc16 As UShort) As Boolean
        m_helper.ReportStatus("CMD: Write Flash Info")
        m_commands_crc8.MessageBuilder.BOOT_write_flash_info(getByte0(crc16))
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_GET_FLASH_INFO_TIMEOUT)
    End Function

    Public Function Boot_Set_Address_32(ByVal address As UInt32) As Boolean
        m_helper.ReportStatus("Download: Set address...")
        m_commands_crc8.MessageBuilder.BOOT_set_address_32(getByte10(address))
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function Boot_Get_Flash_Info() As Boolean
        m_helper.ReportStatus("CMD: Get Flash Info")
        m_commands_crc8.MessageBuilder.BOOT_get_flash_info()
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function Boot_Start() As Boolean
        m_helper.ReportStatus(CUSTOM_STRING_01)
        m_commands_crc8.MessageBuilder.BOOT_start()
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    ''' <summary>
    ''' The payload and its length both come from the flash info object: ToByteArray and
    ''' ByteArraySize.
    ''' </summary>
    Public Function Boot_Stop(ByVal f As EVSABEX_flash_info_ext) As Boolean
        m_helper.ReportStatus("Stop")
        m_commands_crc8.MessageBuilder.BOOT_stop(f.ToByteArray(), f.ByteArraySize())
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC16_APP_TIMEOUT)
    End Function

    Public Function Boot_Stop_2() As Boolean
        m_helper.ReportStatus("Stop Step 2")
        m_commands_crc8.MessageBuilder.BOOT_stop_2()
        m_commands_crc8.SendMessage()
        Return CheckRxMessage(CRC8_BOOT_TIMEOUT)
    End Function

    ''' <summary>
    ''' These helpers report a status line and return a fixed Boolean, so callers can report and
    ''' exit in a single Return statement. An empty message reports nothing.
    ''' </summary>
    Private Function ReportMsgCancelled() As Boolean
        m_helper.ReportStatus(CUSTOM_STRING_04)
        Return False
    End Function

    Private Function ReportMsgSuccess(Optional ByVal msg As String = "") As Boolean
        If msg <> "" Then
            m_helper.ReportStatus(msg)
        End If
        Return True
    End Function

    Private Function ReportMsgError(Optional ByVal msg As String = "") As Boolean
        If msg <> "" Then
            m_helper.ReportStatus(msg)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Set only by Eval__App_System_Status. They stay False until a status reply has been decoded,
    ''' and a failed App_System_Status leaves them unchanged.
    ''' </summary>
    Public APP_FLAG_Lsb_First As Boolean = False
    Public APP_FLAG_Slow_Mode As Boolean = False
    Public APP_FLAG_Seed_Key As Boolean = False
    Public APP_FLAG_Read_Multi As Boolean = False
    Public APP_FLAG_4B_Multi As Boolean = False
End Class
