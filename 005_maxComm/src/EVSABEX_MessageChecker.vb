' Validates reply frames against the layout that EVSABEX_MessageBuilder produces. RxReset sets the
' expected frame size, RxAdd collects bytes one at a time, and RxComplete turns true when exactly
' that many have arrived. CheckBoot or CheckApp then verifies the length byte, the command byte
' and the checksum, and copies the payload into a fixed 8 KiB buffer that RxData exposes.
' CheckAppBuffer instead parses frames already held in a caller's array. Each check stores its
' outcome in ReturnCode, which stays -1 until a check runs.
Imports CommonLib.Checksum

Public Class EVSABEX_MessageChecker
    Public Const LEN_OVERHEAD = 4 'len + name + crc
    Public Const LEN_HEADER = 2 '(len + name)
    Public Const LEN_CRC = 2

    Dim m_bytes_to_rx As Byte = 0
    Dim m_rx_ret_code As Integer = -1   '-1 means unknown (Command is not completed)
    ''' <summary>
    ''' Bytes beyond RxCount - 4 are left over from earlier frames and are not cleared.
    ''' </summary>
    Dim m_message_buffer() As Byte = New Byte(8 * 1024 - 1) {}
    Dim m_rx_data As List(Of Byte) = New List(Of Byte)

    Dim checksum_in_use As EVSABEX_ChecksumType

    Public Sub New(ByVal app_checksum_type As EVSABEX_ChecksumType)
        checksum_in_use = app_checksum_type
    End Sub

    Public ReadOnly Property RxError As Boolean
        Get
            ' Looks only at the command byte at index 1, whose top bit marks an error reply; fewer
            ' than two bytes count as no error.
            If m_rx_data.Count >= 2 Then
                If ((m_rx_data.Item(1) And &H80) = 0) Then 'Application reply has MSB in length set
                    Return False
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Starts a new reception: sets the expected frame size, drops received bytes and resets
    ''' ReturnCode to -1.
    ''' </summary>
    Public Sub RxReset(ByVal bytes_to_rx As Byte)
        m_bytes_to_rx = bytes_to_rx
        m_rx_data.Clear()
        m_rx_ret_code = -1
    End Sub

    Public Sub ResetBytesToRx()
        m_bytes_to_rx = 0
    End Sub

    Public Sub ChangeBytesToRx(ByVal n As Byte)
        m_bytes_to_rx = n
    End Sub

    Public ReadOnly Property BytesToRx As Byte
        Get
            Return m_bytes_to_rx
        End Get
    End Property

    Public Sub RxAdd(ByVal b As Byte)
        m_rx_data.Add(b)
    End Sub

    Public ReadOnly Property Rx As Byte()
        Get
            Return m_rx_data.ToArray
        End Get
    End Property

    Public ReadOnly Property RxCount As Integer
        Get
            Return m_rx_data.Count()
        End Get
    End Property

    Public ReadOnly Property RxComplete As Boolean
        Get
            ' Uses exact equality: with an expected count of 0, an empty buffer is already
            ' complete, and once extra bytes arrive the result stays False until RxReset.
            Return (RxCount = BytesToRx)
        End Get
    End Property

    Public ReadOnly Property RxData As Byte()
        Get
            Return m_message_buffer
        End Get
    End Property

    Public ReadOnly Property ReturnCode As Integer
        Get
            Return m_rx_ret_code
        End Get
    End Property

    ''' <summary>
    ''' Returns True even for error codes, so CheckBoot and CheckApp return True on every path and
    ''' callers must read ReturnCode. CheckAppBuffer uses setErrorCode, which returns False.
    ''' </summary>
    Private Function setReturnCode(ByVal ret_code As Integer) As Boolean
        m_rx_ret_code = ret_code
        Return True
    End Function

    Private Function setOK() As Boolean
        m_rx_ret_code = EVSABEX_Bootloader_Protocol_Errors.OK
        Return True
    End Function

    Private Function setErrorCode(ByVal ret_code As Integer) As Boolean
        m_rx_ret_code = ret_code
        Return False
    End Function

    Public Function CheckBoot(ByVal cmd_name As Byte) As Boolean
        ' At least one byte must have been received, or Item(0) throws. The length byte must equal
        ' RxCount - 4, so a 5-byte reply needs 1. With 1 to 3 bytes the difference is negative,
        ' which gives INV_LEN.
        If (m_rx_data.Item(0) <> RxCount - 4) Then 'length is fine?
            Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.INV_LEN)
        End If

        If (m_rx_data.Item(1) <> cmd_name) Then 'name is fine?
            Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.INV_NAME)
        End If


        Dim crcMsg As CRC_16_CCITT = New CRC_16_CCITT()
        If (crcMsg.CheckBuffer(m_rx_data.ToArray, RxCount - 2, 0, False) = False) Then 'crc?
            Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.INV_CRC)
        End If

        'everything ok

        'check bootload state
        Dim cmd_name_wc = cmd_name
        ' For these commands the first data byte is the boot state; any value other than
        ' WaitingCommand fails before the payload is copied.
        Select Case cmd_name_wc
            Case EVSABEX_CommandNames.Boot.SET_ADDRESS_____, EVSABEX_CommandNames.Boot.SET_ADDRESS_32__, EVSABEX_CommandNames.Boot.START_DOWNLOAD__, EVSABEX_CommandNames.Boot.WRITE_BUFFER____, EVSABEX_CommandNames.Boot.WRITE_FLASH_INFO, EVSABEX_CommandNames.Boot.WRITE_USER_TABLE
                If (m_rx_data.Item(2) <> EVSABEX_BootState.WaitingCommand) Then
                    Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.INV_BOOT_STATE)
                End If
        End Select

        'command data
        Array.Copy(m_rx_data.ToArray, 2, m_message_buffer, 0, RxCount - 4)

        Return setOK()
    End Function

    Public Function CheckApp(ByVal cmd_name As Byte) As Boolean
        If (m_rx_data.Item(0) <> RxCount - 4) Then 'length is fine?
            Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.INV_LEN)
        End If

        ' The top bit is masked off so that error replies still match the name; the checksum type
        ' follows the constructor.
        Dim cmd_name_rx As Integer = m_rx_data.Item(1) And &H7F
        If (cmd_name_rx <> cmd_name) Then 'name is fine?
            Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.INV_NAME)
        End If

        If (checksum_in_use = EVSABEX_ChecksumType.CRC_16_CCITT) Then
            Dim crcMsg As CRC_16_CCITT = New CRC_16_CCITT()
            If (crcMsg.CheckBuffer(m_rx_data.ToArray, RxCount - 2, 0, False) = False) Then 'crc?
                Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.INV_CRC)
            End If
        Else
            If (Checksum_16.CheckBuffer(m_rx_data.ToArray, RxCount - 2, 0, False) = False) Then 'crc?
                Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.INV_CRC)
            End If
        End If

        ' An error reply gives APP_IDLE when the length byte equals EVSABEX_AppState.Idle, and
        ' otherwise APP_ERROR plus the first data byte, so data byte 3 gives APP_ERROR + 3.
        If (m_rx_data.Item(1) And &H80) > 0 Then
            If m_rx_data.Item(0) = EVSABEX_AppState.Idle Then
                Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.APP_IDLE)
            Else
                Return setReturnCode(EVSABEX_Bootloader_Protocol_Errors.APP_ERROR + m_rx_data.Item(2))
            End If
        End If
        'everything ok

        'command data
        Array.Copy(m_rx_data.ToArray, 2, m_message_buffer, 0, RxCount - 4)

        Return setOK()
    End Function

    ''' <summary>
    ''' Checks one frame at b(pos), which must lie inside b. The frame is b(pos) + 4 bytes long; a
    ''' cmd_name of None skips the name check. On success rx_data, which must be large enough,
    ''' receives the data and pos moves on: b(pos) = 3 copies b(pos + 2) to b(pos + 4) and adds 7.
    ''' On failure pos is unchanged and the function returns False.
    ''' </summary>
    Public Function CheckAppBuffer(ByVal cmd_name As Byte, ByVal b() As Byte, ByRef pos As Integer, ByRef rx_data() As Byte) As Boolean
        Dim len As Integer, len_total As Integer
        len = b(pos) + EVSABEX_MessageChecker.LEN_OVERHEAD
        len_total = len
        If (pos + len_total <= b.Length) Then
            If (cmd_name <> EVSABEX_CommandNames.None) And (cmd_name <> (b(pos + 1) And &H7F)) Then
                Return setErrorCode(EVSABEX_Bootloader_Protocol_Errors.INV_NAME)
            End If

            If (checksum_in_use = EVSABEX_ChecksumType.CRC_16_CCITT) Then
                If (New CRC_16_CCITT().CheckBuffer(b, len_total - 2, pos, False) = False) Then
                    Return setErrorCode(EVSABEX_Bootloader_Protocol_Errors.INV_CRC)
                End If
            Else
                If (Checksum_16.CheckBuffer(b, len_total - 2, pos, False) = False) Then
                    Return setErrorCode(EVSABEX_Bootloader_Protocol_Errors.INV_CRC)
                End If
            End If

            If (b(pos + 1) And &H80) > 0 Then
                If (b(pos) = EVSABEX_AppState.Idle) Then
                    Return setErrorCode(EVSABEX_Bootloader_Protocol_Errors.APP_IDLE)
                Else
                    Return setErrorCode(EVSABEX_Bootloader_Protocol_Errors.APP_ERROR + b(pos + 2))
                End If
            Else
                Array.Copy(b, pos + 2, rx_data, 0, len_total - 4)
            End If
            pos += len_total
        Else
            Return setErrorCode(EVSABEX_Bootloader_Protocol_Errors.INV_LEN)
        End If
        Return setOK()

    End Function

End Class
