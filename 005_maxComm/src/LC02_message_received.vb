''' <summary>
''' Collects one reply frame byte by byte into a receive buffer, then checks it against the command
''' that was sent. For replies that carry data, it appends the payload to a larger buffer. The
''' caller resets before each reply, feeds each received byte to add_byte, then calls check with the
''' matching command; the eval and get helpers afterwards read fixed offsets of the receive buffer.
''' is_ok holds the last status (0 on success, a negative code per failure), and each mode checks
''' its frame with its own checksum object. The accumulation buffer is kept across replies until
''' clear_local_buffer, so multi-frame reads are concatenated in order.
''' </summary>
Public Class LC02_message_received
    ''' <summary>
    ''' Set to 1 by reset, then overwritten by every check through set_is_ok.
    ''' </summary>
    Public is_ok As Integer = 1
    ''' <summary>
    ''' Cleared at the start of every check and set to 1 only for the listed Boot commands whose
    ''' byte 5 equals 1.
    ''' </summary>
    Public ReturnCode As Integer = 0
    Public Enum AckValues As Byte
        None = &H0
        Ack = &H6
        Nack = &H15
        NoCondEngineGasRun = &H16
    End Enum
    ''' <summary>
    ''' Set only for App commands 9 and 27; the cast does not validate, so a byte outside the enum
    ''' is kept as its raw number.
    ''' </summary>
    Public AckValue As AckValues = AckValues.None
    ''' <summary>
    ''' Indexed by the UShort length below; fits_local keeps that length at most 65535, so every
    ''' write index stays inside the 65536 slots.
    ''' </summary>
    Public local_buffer(65535) As Byte
    Public local_buffer_len As UShort = 0
    ''' <summary>
    ''' Holds c.offset of the first App read block appended while the buffer was empty.
    ''' </summary>
    Public start_offset As UShort = 0
    Public read_time(3) As Byte
    Public rx_buffer(16383) As Byte
    Public rx_index As UShort = 0
    Private m_crc_app As New max_crc.Crc16plus
    Private m_crc_boot_belrero As New max_crc.Checksum_Max
    Private m_crc_test As New max_crc.Checksum_1Byte_Max
    Sub New()
        reset()
        clear_local_buffer()
    End Sub
    Public Sub add_byte(ByVal b As Byte)
        ' Bytes beyond the 16384-byte capacity are silently dropped, so RxMsgLength never exceeds
        ' 16384.
        If rx_index >= rx_buffer.Length Then Return
        rx_buffer(rx_index) = b
        rx_index += 1US
    End Sub
    Public ReadOnly Property RxMsgLength() As Integer
        Get
            Return rx_index
        End Get
    End Property
    Public Sub reset()
        rx_index = 0
        ' Only bytes 0 and 1 are zeroed; later bytes keep the previous reply's contents until new
        ' bytes overwrite them.
        For i As Integer = 0 To 1
            rx_buffer(i) = 0
        Next
        is_ok = 1 'OK by default
    End Sub
    Public Sub clear_local_buffer()
        local_buffer_len = 0
        start_offset = 0
    End Sub
    ''' <summary>
    ''' Returns True only when is_ok ends at 0. Frame lengths come from the header or from
    ''' c.bytes_to_read, never from rx_index.
    ''' </summary>
    Public Function check(ByVal c As LC02_serial_command) As Boolean
        '----------------------------------------------------------------------------------------
        ' 	ECU RESPONSE format 
        '   [Boot TEST]                                                                               
        '    0. 2                      number of elements that follow                                                 
        '    1. DIAG_CMD_TEST          Value 2                                                                         
        '    2. 0
        '    3. (N+1)					nr data that follows after this byte                  
        '    4...(N+3). <data>                                                                                        
        '    (N+4)   CS					Checksum excluded                                                     
        '   [Boot]                                                                               
        '    0. DIAG_CMD_TYPE          Message type                                                         
        '    1. DIAG_CMD_STAT          Boot Status                                                     
        '    2. ...n. message-specific data                                                                    
        '    (N)   low crc byte          Checksum                                                     
        '    (N+1)   high crc byte          Checksum                                                     
        '	[App]                                                                               
        '    0. data 15:8              first byte is number of elements that follow                                                 
        '    1. data 7:0                                                                                        
        '	 2. cmd/ack byte (command) / INFO For ECHO command                                                                               
        '	 3. DIAG_STAT          Message status (ack)
        '    4.(N+2). data             message-specific data                                                                    
        '	 (N+3)   low crc byte          Checksum                                                     
        '	 (N+4)   high crc byte          Checksum                                                     
        '----------------------------------------------------------------------------------------  
        ReturnCode = 0
        AckValue = AckValues.None
        Dim ii As Integer
        Select Case c.mode
            Case LC02_mode.Test
                If (rx_buffer(0) <> 2) Then Return set_is_ok(-200)
                If (rx_buffer(1) <> c.command_name) Then Return set_is_ok(-201)
                If (rx_buffer(2) <> 0) Then Return set_is_ok(-202)
                ' Byte 3 is N+1, so the checksum sits at index N+4, computed over the bytes before
                ' it; for example a value of 3 puts the checksum at index 7 over bytes 0 to 6.
                ii = rx_buffer(3)
                If (rx_buffer(ii + 5 - 1) <> m_crc_test.ComputeChecksum(rx_buffer, CUInt(ii + 5 - 1))) Then Return set_is_ok(-203)
            Case LC02_mode.Boot
                If (rx_buffer(0) <> c.command_name) Then Return set_is_ok(-10)                            'Ritorna command
                ' Boot frame length is taken from the command, not the frame; the 16-bit CRC is
                ' stored low byte first in the last two bytes, so bytes_to_read 12 means CRC bytes
                ' 10 and 11 over bytes 0 to 9.
                ii = c.bytes_to_read
                If CUShort(rx_buffer(ii - 1) * 256 + rx_buffer(ii - 2)) <> m_crc_boot_belrero.ComputeChecksum(rx_buffer, CUInt(ii - 2)) Then Return set_is_ok(-100)    'CRC Match
                If (rx_buffer(3) <> 1) Then Return set_is_ok(-101)                                        'Not First msg of sequence
                Select Case c.command_name
                    Case 1  'Fix case: Ack to reboot
                        If Not (rx_buffer(5) = &HAA And rx_buffer(6) = &H55 And rx_buffer(7) = &HAA And rx_buffer(8) = &H55) Then Return set_is_ok(-20)
                    Case 0, 4, 7, 8, 9, 13, 17, 20, 22
                        ' A missing ACK does not fail the check here; ReturnCode simply stays 0
                        ' and check still returns True.
                        If (rx_buffer(5) = 1) Then  'ACK OK
                            ReturnCode = 1
                        End If
                    Case 28
                        ' Copies bytes 5 through ii-3, skipping the header and the two CRC bytes;
                        ' with ii 20 that is 13 bytes, indices 5 to 17.
                        If Not fits_local(ii - 7) Then Return set_is_ok(-12)
                        System.Array.Copy(rx_buffer, 5, local_buffer, local_buffer_len, ii - 7)
                        local_buffer_len += CUShort(ii - 7)
                End Select
            Case LC02_mode.App
                ' The big-endian length counts the whole frame, since the CRC is read at ii-2 and
                ' ii-1; bytes 00 0C give 12, with the CRC at indices 10 and 11 over bytes 0 to 9.
                ii = rx_buffer(0) * 256 + rx_buffer(1)
                If ii <> c.bytes_to_read Then Return set_is_ok(-11)
                If (rx_buffer(2) <> c.command_name) Then Return set_is_ok(-10)                            'Ritorna command
                If CUShort(rx_buffer(ii - 1) * 256 + rx_buffer(ii - 2)) <> m_crc_app.ComputeChecksum(rx_buffer, ii - 2) Then Return set_is_ok(-100)
                Select Case c.command_name
                    Case 9, 27
                        AckValue = CType(rx_buffer(3), AckValues)
                    Case 1, 3, 5
                        ' Data starts at byte 6, and its count comes from c.num_data rather than
                        ' from the frame length.
                        If Not fits_local(c.num_data) Then Return set_is_ok(-12)
                        ' Captured only while the buffer is empty, so a multi-block read keeps the
                        ' offset of its first block.
                        If (local_buffer_len = 0) Then start_offset = c.offset
                        For jj As Integer = 0 To c.num_data - 1
                            local_buffer(local_buffer_len) = rx_buffer(6 + jj)
                            local_buffer_len += 1US
                        Next
                    Case 2
                        ' The five bytes 3 to 7 are appended before byte 7 is tested, so a -50
                        ' result still leaves them in the buffer.
                        If Not fits_local(5) Then Return set_is_ok(-12)
                        For jj As Integer = 0 To 4
                            local_buffer(local_buffer_len) = rx_buffer(3 + jj)
                            local_buffer_len += 1US
                        Next
                        If (rx_buffer(7) <> 0) Then Return set_is_ok(-50)
                    Case 11
                        If Not fits_local(c.num_data) Then Return set_is_ok(-12)
                        ' Bytes 4 to 7 go to read_time and are not appended; the data itself
                        ' starts at byte 8.
                        For jj As Integer = 0 To 3
                            read_time(jj) = rx_buffer(4 + jj)
                        Next
                        For jj As Integer = 0 To c.num_data - 1
                            local_buffer(local_buffer_len) = rx_buffer(8 + jj)
                            local_buffer_len += 1US
                        Next
                    Case 12
                        If Not fits_local(9) Then Return set_is_ok(-12)
                        For jj As Integer = 0 To 8
                            local_buffer(local_buffer_len) = rx_buffer(3 + jj)
                            local_buffer_len += 1US
                        Next
                    Case 162
                        ' Byte 3 counts 16-bit words; the guard keeps the data ending before the
                        ' CRC, so 3 words need bytes 4 to 9 and a frame length of at least 12.
                        If 4 + rx_buffer(3) * 2 > ii - 2 OrElse Not fits_local(rx_buffer(3) * 2) Then Return set_is_ok(-12)
                        For jj As Integer = 0 To (rx_buffer(3) * 2) - 1
                            local_buffer(local_buffer_len) = rx_buffer(4 + jj)
                            local_buffer_len += 1US
                        Next
                    Case 16, 17, 18, 26, 28
                        ' Copies indices 3 through ii-3, which is everything between the command
                        ' byte and the CRC.
                        If Not fits_local(ii - 5) Then Return set_is_ok(-12)
                        For jj As Integer = 0 To (ii - 5) - 1
                            local_buffer(local_buffer_len) = rx_buffer(3 + jj)
                            local_buffer_len += 1US
                        Next
                End Select
            Case LC02_mode.Belrero
                ' Belrero frames get no header or checksum check; the first bytes_to_read raw
                ' bytes are appended as they are.
                If Not fits_local(c.bytes_to_read) Then Return set_is_ok(-12)
                For jj As Integer = 0 To c.bytes_to_read - 1
                    local_buffer(local_buffer_len) = rx_buffer(jj)
                    local_buffer_len += 1US
                Next
            Case Else
                Return set_is_ok(-1)
        End Select
        Return set_is_ok(0)
    End Function
    ''' <summary>
    ''' Stores the code and returns True only for 0, so each failure path can end with a single
    ''' Return.
    ''' </summary>
    Private Function set_is_ok(ByVal b As Integer) As Boolean
        is_ok = b
        Return b = 0
    End Function
    Private Function fits_local(ByVal count As Integer) As Boolean
        ' Rejects negative counts and any append that would take the length past 65535, so the
        ' UShort increments in check cannot overflow.
        Return count >= 0 AndAlso CInt(local_buffer_len) + count <= UShort.MaxValue
    End Function
    ''' <summary>
    ''' Builds the text from the 11 bytes at indices 3 to 13, one character per byte through Chr.
    ''' </summary>
    Public Function eval_version() As String
        Dim s As String = ""
        For i As Integer = 3 To 13
            s &= Chr(rx_buffer(i))
        Next
        Return s
    End Function
    ''' <summary>
    ''' Copies the nine bytes at indices 5 to 13.
    ''' </summary>
    Public Function eval_serial_number() As Byte()
        Dim sn(8) As Byte
        For i As Integer = 0 To 8
            sn(i) = rx_buffer(i + 5)
        Next
        Return sn
    End Function
    Public Function get_first_byte() As Byte
        Return rx_buffer(5)
    End Function
    Public Function get_3_bytes() As Byte()
        Return {rx_buffer(5), rx_buffer(6), rx_buffer(7)}
    End Function
    Public Function get_4_bytes() As Byte()
        Return {rx_buffer(5), rx_buffer(6), rx_buffer(7), rx_buffer(8)}
    End Function
    Public Function eval_boot_rev() As String
        Dim s As String = ""
        For i As Integer = 0 To 2
            s &= Chr(rx_buffer(i + 5))
        Next
        Return s
    End Function
    Public Function eval_ecu_type() As String
        Dim s As String = ""
        For i As Integer = 0 To 3
            Dim l As Byte = rx_buffer(i + 5)
            ' Zero bytes are skipped, so a type padded with zeros comes back shorter than four
            ' characters.
            If l > 0 Then
                s &= Chr(rx_buffer(i + 5))
            Else
                s &= ""
            End If
        Next
        Return s
    End Function
    Public Function eval_test_status_from_boot() As LC02_test_status
        Dim b As Byte = rx_buffer(5)
        Try
            ' Enum.IsDefined throws when the Byte does not match the enum's underlying type; the
            ' Catch maps that to the same exception status as an undefined value.
            If Not [Enum].IsDefined(GetType(LC02_test_status), b) Then Return LC02_test_status.E2_BOOT_TEST_STATUS_EXCEPTION
            Return CType(b, LC02_test_status)
        Catch ex As Exception
            Return LC02_test_status.E2_BOOT_TEST_STATUS_EXCEPTION
        End Try
    End Function
    Public Function eval_app_status_from_boot() As LC02_app_status
        Dim b As Byte = rx_buffer(5)
        Try
            ' Same mapping as eval_test_status_from_boot, applied to the application status enum.
            If Not [Enum].IsDefined(GetType(LC02_app_status), b) Then Return LC02_app_status.APPSTATUS_EXCEPTION
            Return CType(b, LC02_app_status)
        Catch ex As Exception
            Return LC02_app_status.APPSTATUS_EXCEPTION
        End Try
    End Function
    ''' <summary>
    ''' Assembles bytes 5 to 8 little-endian; for example 01 02 00 00 gives 0x0201, which is 513.
    ''' </summary>
    Public Function eval_U32() As UInteger
        Dim d As UInteger = 0
        For i As Integer = 0 To 3
            Dim b As UInteger = rx_buffer(i + 5)
            d += (b << (8 * i))
        Next
        Return d
    End Function

    Public Function eval_test_msg() As String
        ' Byte 3 is the data count; each data byte from index 4 becomes two hex digits plus a
        ' space, so 0A FF gives "0A FF " with a trailing space.
        Dim len As Integer = rx_buffer(3)
        Dim s As String = ""
        For i As Integer = 0 To len - 1
            s &= rx_buffer(i + 4).ToString("X2") & " "
        Next
        Return s
    End Function

End Class
