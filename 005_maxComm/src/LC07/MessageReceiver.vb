Imports max_crc

Namespace LC07
Public Class MessageReceiver


    ''' <summary>
    ''' Holds the last result from check: 0 after a passing frame, the negative code of the first
    ''' failed test otherwise, and 1 after reset when no frame has been checked yet.
    ''' </summary>
    Public is_ok As Integer = 1
    Public ReturnCode As Integer = 0
    ''' <summary>
    ''' Set only for App mode commands 9 and 27, and put back to None at the start of every check.
    ''' </summary>
    Public AckValue As AckValues = AckValues.None
    ''' <summary>
    ''' Payload from successive check calls is appended here at rx_data_buffer_len, so multi-frame
    ''' reads build one block; only clear_local_buffer rewinds it.
    ''' </summary>
    Public rx_data_buffer(65535) As Byte
    Public rx_data_buffer_len As UInt16 = 0
    ''' <summary>
    ''' Takes c.offset from the first App frame of commands 1, 3 or 5 that lands in an empty
    ''' rx_data_buffer.
    ''' </summary>
    Public start_offset As UInt16 = 0
    Public read_time(3) As Byte
    ''' <summary>
    ''' Raw bytes of the frame now being received, filled by add_byte from index 0 after reset.
    ''' </summary>
    Public rx_buffer(65535) As Byte
    Public rx_index As UInt16 = 0
    Private m_crc16plus As New Crc16plus
    Private m_chksum As New Checksum_Max
    Private m_chksum_1byte As New Checksum_1Byte_Max
    Sub New()
        reset()
        clear_local_buffer()
    End Sub

    ''' <summary>
    ''' Bytes must arrive in frame order, and reset must run before each new frame so the fixed
    ''' offsets used by check line up.
    ''' </summary>
    Sub add_byte(ByVal b As Byte)
        rx_buffer(rx_index) = b
        rx_index += 1
    End Sub
    ReadOnly Property RxMsgLength As Int32
        Get
            Return rx_index
        End Get
    End Property

    ''' <summary>
    ''' Prepares for a new frame only; rx_data_buffer and start_offset are kept so accumulated
    ''' payload survives.
    ''' </summary>
    Public Sub reset()
        Dim i As Integer
        rx_index = 0
        'resetto il buffer di ricezione
        For i = 0 To 1
            rx_buffer(i) = 0
        Next
        'resetto lo stato
        is_ok = 1
    End Sub
    Sub clear_local_buffer()
        rx_data_buffer_len = 0
        start_offset = 0
    End Sub

    ''' <summary>
    ''' Call once the whole frame is in rx_buffer; it validates it against the command sent and, for
    ''' some commands, appends payload to rx_data_buffer. Returns True only when every test passes.
    ''' </summary>
    Public Function [check](ByVal c As SerialCommand) As Boolean
        ReturnCode = 0
        AckValue = AckValues.None
        Select Case c.mode
            Case Mode.Test
                'Test mode Rx check
                If rx_buffer(0) <> &H2 Then Return check_result(-200)
                If rx_buffer(1) <> c.command_name Then Return check_result(-201)
                If rx_buffer(2) <> 0 Then Return check_result(-202)
                Dim dl As Integer = rx_buffer(3)
                If rx_buffer(4 + dl) <> m_chksum_1byte.ComputeChecksum(rx_buffer, 4 + dl) Then Return check_result(-203)

            Case Mode.Boot
                'Boot mode Rx check
                If rx_buffer(0) <> c.command_name Then Return check_result(-10)
                ' Boot frames have the fixed length bytes_to_read and end in a 16-bit checksum,
                ' high byte last: with btr = 10 the value is rx_buffer(9)*256 + rx_buffer(8),
                ' checked against bytes 0 to 7.
                Dim btr As Integer = c.bytes_to_read
                If CUShort(rx_buffer(btr - 1) * 256 + rx_buffer(btr - 2)) <> m_chksum.ComputeChecksum(rx_buffer, btr - 2) Then Return check_result(-100)
                If rx_buffer(3) <> 1 Then Return check_result(-101)

                Select Case c.command_name

                    Case 1 'binary specification 1 byte in meno no data length
                        If Not (rx_buffer(5) = &HAA And rx_buffer(6) = &H55 And rx_buffer(7) = &HAA And rx_buffer(8) = &H55) Then Return check_result(-20)

                    ' ReturnCode stays 0 unless byte 5 is 1.
                    Case 9, 17, 30 'reset, erase, write
                        If (rx_buffer(5) = 1) Then
                            ReturnCode = 1
                        End If

                    Case 33, 35 'get status, get test status
                        ReturnCode = rx_buffer(5)

                    Case 29 'read
                        ' The read payload runs from byte 5 up to the checksum, btr-7 bytes; with
                        ' btr = 20 bytes 5 to 17 are appended.
                        Array.Copy(rx_buffer, 5, rx_data_buffer, rx_data_buffer_len, btr - 7)
                        rx_data_buffer_len += btr - 7

                End Select

            Case Mode.App
                'Application mode Rx check
                Dim dlc As Int32 = rx_buffer(0) * 256 + rx_buffer(1)
                If dlc <> c.bytes_to_read Then Return check_result(-11)
                If rx_buffer(2) <> c.command_name Then Return check_result(-10)
                If CUShort(rx_buffer(dlc - 1) * 256 + rx_buffer(dlc - 2)) <> m_crc16plus.ComputeChecksum(rx_buffer, dlc - 2) Then Return check_result(-100)
                'checks ok ---> moving to command by command check (the extra data into the frame is
                'now embedded into the rx_buffer
                Select Case c.command_name

                    Case 2 'common specification 5 bytes in meno

                        ' The five bytes 3 to 7 are appended before byte 7 is tested, so a frame
                        ' failing with -50 still adds them.
                        For z As Integer = 0 To 4
                            rx_data_buffer(rx_data_buffer_len) = rx_buffer(3 + z)
                            rx_data_buffer_len += 1
                        Next

                        If rx_buffer(7) <> 0 Then Return check_result(-50)

                    Case 1, 3, 5
                        '# bytes = #T_dati + 7 (checksum leading and trailing aa, calibration id, command name)
                        If rx_data_buffer_len = 0 Then
                            start_offset = c.offset
                        End If
                        For i As Integer = 0 To c.num_data - 1
                            rx_data_buffer(rx_data_buffer_len) = rx_buffer(6 + i)
                            rx_data_buffer_len += 1
                        Next

                    ' Commands 4, 6, 7, 8, 10, 13, 14 and 15 get only the length, name and CRC
                    ' tests.
                    Case 4

                    Case 6

                    Case 7

                    Case 8

                    Case 9, 27 'acquisizione dati totali

                        ' Byte 3 is stored as is, so a value outside AckValues is kept too.
                        AckValue = rx_buffer(3)

                    Case 10


                    Case 11

                        'L_t_to_lambda/R --> rx_data_buffer
                        For i As Integer = 0 To 3
                            ' Command 11 puts bytes 4 to 7 in read_time and appends num_data bytes
                            ' from byte 8.
                            read_time(i) = rx_buffer(4 + i)
                        Next
                        For i As Integer = 0 To c.num_data - 1
                            rx_data_buffer(rx_data_buffer_len) = rx_buffer(8 + i)
                            rx_data_buffer_len += 1
                        Next

                    Case 12
                        For i As Integer = 0 To 8
                            rx_data_buffer(rx_data_buffer_len) = rx_buffer(3 + i)
                            rx_data_buffer_len += 1
                        Next

                    Case 13

                    Case 14

                    Case 15

                    Case 162
                        ' Byte 3 counts 16-bit words, so twice that many bytes are copied; a count
                        ' of 3 appends bytes 4 to 9.
                        For i As Integer = 0 To rx_buffer(3) * 2 - 1
                            rx_data_buffer(rx_data_buffer_len) = rx_buffer(4 + i)
                            rx_data_buffer_len += 1
                        Next

                    Case 16, 17, 18, 26, 28
                        ' Copies everything between the 3-byte header and the 2-byte CRC; dlc = 12
                        ' appends 7 bytes, 3 to 9.
                        For i As Integer = 0 To dlc - 5 - 1
                            rx_data_buffer(rx_data_buffer_len) = rx_buffer(3 + i)
                            rx_data_buffer_len += 1
                        Next

                End Select

            Case Else
                'mode error
                Return check_result(-1)
        End Select
        Return check_result(0)
    End Function
    '******************** utility ***********************
    Private Function check_result(ByVal err As Integer) As Boolean
        is_ok = err
        Return err = 0
    End Function

    ''' <summary>
    ''' Builds an 11-character string from bytes 3 to 13, one Chr per byte.
    ''' </summary>
    Function eval_version() As String
        Dim S As String = ""
        For i As Integer = 3 To 13
            S = S & Chr(rx_buffer(i))
        Next
        Return S
    End Function

    Function eval_serial_number() As Byte()
        ' Copies the nine bytes 5 to 13.
        Dim V() As Byte = {0, 0, 0, 0, 0, 0, 0, 0, 0}
        For i As Integer = 0 To 8
            V(i) = rx_buffer(i + 5)
        Next
        Return V
    End Function
    ''' <summary>
    ''' These getters read from byte 5, the position where Boot replies place their payload.
    ''' </summary>
    Function get_first_byte() As Byte
        Return rx_buffer(5)
    End Function
    Function get_2_bytes() As Byte()

        Return New Byte() {rx_buffer(5), rx_buffer(6)}
    End Function
    Function get_3_bytes() As Byte()

        Return New Byte() {rx_buffer(5), rx_buffer(6), rx_buffer(7)}
    End Function
    Function get_4_bytes() As Byte()

        Return New Byte() {rx_buffer(5), rx_buffer(6), rx_buffer(7), rx_buffer(8)}
    End Function
    Function eval_boot_rev() As String
        Dim S As String = ""
        For i As Integer = 0 To 2
            S = S & Chr(rx_buffer(i + 5))
        Next
        Return S
    End Function

    ''' <summary>
    ''' Joins up to four characters from bytes 5 to 8, leaving out zero bytes.
    ''' </summary>
    Function eval_ecu_type() As String
        Dim S As String = ""
        For i As Integer = 0 To 3
            If rx_buffer(i + 5) > 0 Then
                S = S & Chr(rx_buffer(i + 5))
            Else
                S = S & ""
            End If
        Next
        Return S
    End Function

    ''' <summary>
    ''' Any byte value not defined in the enum, or a failed conversion, becomes
    ''' E2_BOOT_TEST_STATUS_EXCEPTION.
    ''' </summary>
    Function eval_test_status_from_boot() As LC02_test_status
        'the input has to be in low
        Dim l1 As Byte = Me.rx_buffer(5)
        Dim svl7 As LC02_test_status
        Try
            svl7 = l1
            If Not [Enum].IsDefined(GetType(LC02_test_status), svl7) Then svl7 = LC02_test_status.E2_BOOT_TEST_STATUS_EXCEPTION
        Catch ex As Exception
            svl7 = LC02_test_status.E2_BOOT_TEST_STATUS_EXCEPTION
        End Try

        Return svl7
    End Function

    ''' <summary>
    ''' Same mapping as eval_test_status_from_boot, with APPSTATUS_EXCEPTION for undefined values.
    ''' </summary>
    Function eval_app_status_from_boot() As LC02_app_status
        'the input has to be in low
        Dim l1 As Byte = Me.rx_buffer(5)
        Dim svl7 As LC02_app_status
        Try
            svl7 = l1
            If Not [Enum].IsDefined(GetType(LC02_app_status), svl7) Then svl7 = LC02_app_status.APPSTATUS_EXCEPTION
        Catch ex As Exception
            svl7 = LC02_app_status.APPSTATUS_EXCEPTION
        End Try
        Return svl7
    End Function


    ''' <summary>
    ''' Little-endian: bytes 5 to 8 of 0x01 0x02 0x00 0x00 give 0x0201 = 513.
    ''' </summary>
    Function eval_U32() As UInt32
        Dim res As UInt32 = 0
        Dim byte_val As UInt32
        For i As Integer = 0 To 3
            byte_val = Me.rx_buffer(i + 5)
            res += byte_val << (8 * i)
        Next
        Return res
    End Function
    ''' <summary>
    ''' Two little-endian values, from bytes 3 to 6 and bytes 7 to 10; res is zeroed between them so
    ''' the second does not include the first.
    ''' </summary>
    Function eval_ee_last_addr() As List(Of UInt32) 'list of 2 UInt32, the first is BOOT address and second asked address
        Dim l_add As New List(Of UInt32)
        Dim res As UInt32 = 0
        Dim byte_val As UInt32

        'boot
        For i As Integer = 0 To 3
            byte_val = Me.rx_buffer(i + 3)
            res += byte_val << (8 * i)
        Next
        l_add.Add(res)

        'end
        res = 0
        For i As Integer = 0 To 3
            byte_val = Me.rx_buffer(i + 3 + 4)
            res += byte_val << (8 * i)
        Next
        l_add.Add(res)


        Return l_add
    End Function


    ''' <summary>
    ''' Lists the data bytes of a Test frame as hex, with the count taken from byte 3; a count of 2
    ''' with bytes 0xAB 0x01 gives "AB 01 ".
    ''' </summary>
    Function eval_test_msg() As String
        Dim l As Byte = rx_buffer(3)
        Dim S As String = ""
        For i As Integer = 0 To l - 1
            S = S & rx_buffer(i + 4).ToString("X2") & " "
        Next
        Return S
    End Function
    ''' <summary>
    ''' Values compared against byte 3 of App replies to commands 9 and 27.
    ''' </summary>
    Public Enum AckValues As Byte
        None = &H0s
        Ack = &H6s
        Nack = &H15s
        NoCondEngineGasRun = &H16s
    End Enum


End Class
End Namespace
