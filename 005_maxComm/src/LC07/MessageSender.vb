Imports max_crc
Imports System.IO.Ports

Namespace LC07
''' <summary>
''' Builds the LC07 command frames and writes them to the serial port: a port of
''' LC02_message_sender (same frames, same application, test and common bootloader codes) that
''' hands back an LC07.SerialCommand, plus the LC07-only bootloader commands. Every command reuses
''' one SerialCommand, so from the second command on the receiver is armed before the write.
''' </summary>
Public Class MessageSender
    ''' <summary>
    ''' Total length of the frame being built, checksum bytes included. The send routines use it to
    ''' place the checksum and to know how many bytes to write.
    ''' </summary>
    Dim id As Integer = 0

    ''' <summary>
    ''' Shared frame buffer of 65535 bytes. Each frame is built in place from index 0 and must not
    ''' be longer than this. Bytes left over from an earlier, longer frame are never sent, because
    ''' only id bytes are written.
    ''' </summary>
    Dim data(65534) As Byte

    Dim sp As SerialPort
    Dim cmd As SerialCommand = New SerialCommand

    Dim crc16plus As Crc16plus = New Crc16plus
    Dim mxchks As Checksum_Max = New Checksum_Max
    Dim mxchks_1b As Checksum_1Byte_Max = New Checksum_1Byte_Max

    Dim tracer As IEPR_Tracer

    ''' <summary>
    ''' Rolling sequence byte for flash_write, kept for the life of the instance. It runs 1, 2 ...
    ''' 255, 0, 1 and so on, so the first write after construction carries 1.
    ''' </summary>
    Dim flash_addr_inc As Byte = 0

    ''' <summary>
    ''' tracer may be Nothing, and then no frame is recorded.
    ''' </summary>
    Public Sub New(ByVal s As SerialPort, ByVal tracer As IEPR_Tracer)
        sp = s
        Me.tracer = tracer
    End Sub

    ''' <summary>
    ''' Standard frame: length high, length low, command, payload, then a 16-bit Crc16plus over
    ''' everything before it, low byte first. The length counts the two CRC bytes as well. Example:
    ''' a 1-byte payload gives id 6, and the CRC covers bytes 0 to 3.
    ''' </summary>
    Private Sub serial_port_send_packet_std()
        Dim crc16 As UShort = crc16plus.ComputeChecksum(data, id - 2)

        data(id - 1) = CByte(crc16 \ 256)
        data(id - 2) = CByte(crc16 Mod 256)

        sp.Write(data, 0, id)

        ' Returns only once the output buffer is empty, so any reply read that follows starts
        ' after the whole frame has left.
        While sp.BytesToWrite > 0
            Threading.Thread.Sleep(5)
        End While

        ' Only standard frames are traced, and only after the write has finished. Gm and boot
        ' frames are never recorded.
        If tracer IsNot Nothing Then tracer.AddMessage("OUT", data, id)
    End Sub

    ''' <summary>
    ''' Boot-loader frame: command, length low, length high, 0x00, 0x01, payload, then a
    ''' Checksum_Max value over all bytes before it, low byte first. The length is little-endian
    ''' here, the reverse of the standard frame.
    ''' </summary>
    Private Sub serial_port_send_packet_gm()
        Dim crc16 As UShort = mxchks.ComputeChecksum(data, id - 2)

        data(id - 2) = CByte(crc16 Mod 256)
        data(id - 1) = CByte(crc16 \ 256)

        sp.Write(data, 0, id)

        While sp.BytesToWrite > 0
            Threading.Thread.Sleep(5)
        End While
    End Sub

    ''' <summary>
    ''' Test frame: 0x02, command, payload length, payload, then one Checksum_1Byte_Max byte over
    ''' all preceding bytes. id is always the payload length + 4.
    ''' </summary>
    Private Sub serial_port_send_packet_boot()
        Dim crc8 As Byte = mxchks_1b.ComputeChecksum(data, id - 1)
        data(id - 1) = crc8

        sp.Write(data, 0, id)

        While sp.BytesToWrite > 0
            Threading.Thread.Sleep(5)
        End While
    End Sub

    Public Function connect() As SerialCommand
        connect = socket_command(1)
    End Function

    Public Function disconnect() As SerialCommand
        disconnect = socket_command(0)
    End Function

    Public Function force_param_save() As SerialCommand
        force_param_save = socket_command(0)
    End Function

    Public Function force_petrol() As SerialCommand
        force_petrol = socket_command(3)
    End Function

    ''' <summary>
    ''' All socket commands share this 6-byte frame and differ only in the aux byte after the
    ''' command. Each expects a 6-byte reply.
    ''' </summary>
    Private Function socket_command(aux As Byte) As SerialCommand
        With cmd
            .command_name = LC02_command_code.socket_lc02
            .mode = Mode.App
            .bytes_to_read = 6
        End With

        id = 6

        ' In frames shorter than 256 bytes the high length byte is 0 and id fits in the low one.
        data(0) = 0
        data(1) = id

        data(2) = cmd.command_name

        data(3) = aux

        serial_port_send_packet_std()

        socket_command = cmd
    End Function

    Public Function reset() As SerialCommand
        With cmd
            .command_name = LC02_command_code.reset
            .mode = Mode.App
            .bytes_to_read = 6
        End With

        ' With no payload, the two length bytes, the command and the two CRC bytes make 5.
        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        reset = cmd
    End Function

    Public Function test_inj(t As Byte) As SerialCommand
        With cmd
            .command_name = LC02_command_code.lc02_test_inj
            .mode = Mode.App
            .bytes_to_read = 6
        End With

        id = 6

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        data(3) = t

        serial_port_send_packet_std()

        test_inj = cmd
    End Function

    Public Function read_trac_data() As SerialCommand
        With cmd
            .command_name = LC02_command_code.read_trac
            .mode = Mode.App
            .bytes_to_read = 14
        End With

        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        read_trac_data = cmd
    End Function

    Public Function version() As SerialCommand
        With cmd
            .command_name = LC02_command_code.version
            .mode = Mode.App
            .bytes_to_read = 16
        End With

        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        version = cmd
    End Function

    Public Function setbitrate(bps As String) As SerialCommand
        With cmd
            .command_name = LC02_command_code.setbitrate
            .mode = Mode.App
            .bytes_to_read = 7
        End With

        id = 6

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        data(3) = LC02_bps.ToByte(bps)

        serial_port_send_packet_std()

        setbitrate = cmd
    End Function

    Public Function read_sysass(offset As UShort, useful_data As Byte) As SerialCommand
        With cmd
            .command_name = LC02_command_code.read_sysass
            .mode = Mode.App
            .num_data = useful_data
            ' A count of 0 is not widened to 256 here, unlike read_sysvar, so the expected reply
            ' is then 7 bytes.
            .bytes_to_read = 7 + .num_data
            .block = 0
            .offset = offset
        End With

        id = 8

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        data(3) = offset \ 256
        data(4) = offset Mod 256

        data(5) = useful_data

        serial_port_send_packet_std()

        read_sysass = cmd
    End Function

    Public Function read_sysvar(block As Byte, offset As UShort, useful_data As Byte, size As UShort) As SerialCommand
        With cmd
            .command_name = LC02_command_code.read_sysvar
            .mode = Mode.App
            .num_data = useful_data

            ' The count travels in one byte, so 0 stands for 256 bytes. Example: 0 gives an
            ' expected reply of 8 + 256 = 264 bytes.
            If useful_data = 0 Then .num_data = 256

            .bytes_to_read = 8 + .num_data
            .block = block
            .offset = offset
        End With

        id = 11

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        data(3) = block
        data(4) = offset \ 256
        data(5) = offset Mod 256
        data(6) = useful_data
        data(7) = size \ 256
        data(8) = size Mod 256

        serial_port_send_packet_std()

        read_sysvar = cmd
    End Function

    Public Function read_parameter(block As Byte, offset As UShort, useful_data As Byte, size As UShort) As SerialCommand
        With cmd
            .command_name = LC02_command_code.read_para
            .mode = Mode.App
            .num_data = useful_data

            If useful_data = 0 Then .num_data = 256

            .bytes_to_read = 8 + .num_data
            .block = block
            .offset = offset
        End With

        id = 11

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        data(3) = block
        data(4) = offset \ 256
        data(5) = offset Mod 256
        data(6) = useful_data
        data(7) = size \ 256
        data(8) = size Mod 256

        serial_port_send_packet_std()

        read_parameter = cmd
    End Function

    Public Function write_parameter(block As Byte, offset As UShort, useful_data As Byte, size As UShort, ByRef dati As Byte()) As SerialCommand
        With cmd
            .command_name = LC02_command_code.write_parameter
            .mode = Mode.App
            .num_data = useful_data
            If useful_data = 0 Then .num_data = 256
            .bytes_to_read = 10
            .block = block
            .offset = offset
        End With

        ' The frame has 9 header bytes, then the data, then 2 CRC bytes. A full 256-byte block
        ' gives id 267, which needs both length bytes.
        id = 11 + cmd.num_data

        data(0) = id \ 256
        data(1) = id Mod 256
        data(2) = cmd.command_name

        data(3) = block
        data(4) = offset \ 256
        data(5) = offset Mod 256
        data(6) = useful_data
        data(7) = size \ 256
        data(8) = size Mod 256

        For i = 0 To cmd.num_data - 1
            ' The source array holds all blocks back to back, 256 bytes per block, so block n
            ' starts at dati(n * 256). Example: block 2 with 16 bytes copies dati(512) to
            ' dati(527). dati must hold at least block * 256 + num_data bytes.
            data(9 + i) = dati(i + block * 256)
        Next i

        serial_port_send_packet_std()

        write_parameter = cmd
    End Function

    Public Function read_multisysvar(block As Byte, ByRef vars As List(Of cVar4)) As SerialCommand
        With cmd
            .command_name = LC02_command_code.read_multisysvar
            .mode = Mode.App
            .block = block
        End With

        ' The frame has 8 header bytes (length, command, block, variable count and a fixed 16-bit
        ' word), 4 bytes per variable and 2 CRC bytes. Example: 3 variables give id 22.
        id = 10 + vars.Count * 4

        data(0) = id \ 256
        data(1) = id Mod 256
        data(2) = cmd.command_name

        data(3) = block

        data(4) = vars.Count \ 256
        data(5) = vars.Count Mod 256

        Dim id_u16 As UShort = 100

        data(6) = id_u16 \ 256
        data(7) = id_u16 Mod 256

        cmd.num_data = 0

        ' Each variable is sent as its Lsb and then its Size, both as big-endian 16-bit values.
        ' The reply length is the sum of all sizes plus 10. Example: sizes 2 and 4 give num_data 6
        ' and bytes_to_read 16.
        For i = 0 To vars.Count - 1
            cmd.num_data += vars(i).Size
            data(8 + i * 4 + 0) = vars(i).Lsb \ 256
            data(8 + i * 4 + 1) = vars(i).Lsb Mod 256
            data(8 + i * 4 + 2) = vars(i).Size \ 256
            data(8 + i * 4 + 3) = vars(i).Size Mod 256
        Next i

        ' Set after the loop because it depends on the total size summed there.
        cmd.bytes_to_read = 10 + cmd.num_data

        serial_port_send_packet_std()

        read_multisysvar = cmd
    End Function

    Public Function flash_erase(num_bank As Byte) As SerialCommand
        With cmd
            .command_name = LC02_command_code.flash_erase
            .mode = Mode.App
            .bytes_to_read = 8
        End With

        id = 6

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        data(3) = num_bank

        serial_port_send_packet_std()

        flash_erase = cmd
    End Function

    Public Function flash_setaddr(address As UInt32) As SerialCommand
        With cmd
            .command_name = LC02_command_code.flash_setaddr
            .mode = Mode.App
            .bytes_to_read = 6
        End With

        id = 9

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        ' The address is sent big-endian, most significant byte first.
        data(3) = address >> 24 And &HFF
        data(4) = address >> 16 And &HFF
        data(5) = address >> 8 And &HFF
        data(6) = address >> 0 And &HFF

        serial_port_send_packet_std()

        flash_setaddr = cmd
    End Function

    Public Function flash_read(num_U16 As Byte) As SerialCommand
        With cmd
            .command_name = LC02_command_code.flash_read
            .mode = Mode.App
            ' The reply holds num_U16 16-bit words after 6 framing bytes. Example: 10 words give
            ' 26 bytes.
            .bytes_to_read = 6 + num_U16 * 2
        End With

        id = 6

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        data(3) = num_U16

        serial_port_send_packet_std()

        flash_read = cmd
    End Function

    Public Function flash_write(b As Byte()) As SerialCommand
        With cmd
            .command_name = LC02_command_code.flash_write
            .mode = Mode.App
            .bytes_to_read = 8
        End With

        ' Two length bytes, the command, the sequence byte and two CRC bytes wrap the data.
        id = 6 + b.Length

        ' Advanced before the frame is built, so each write carries a new sequence byte. After 255
        ' it wraps to 0.
        If (flash_addr_inc < 255) Then
            flash_addr_inc += 1
        Else
            flash_addr_inc = 0
        End If

        data(0) = id \ 256
        data(1) = id Mod 256
        data(2) = cmd.command_name
        data(3) = flash_addr_inc

        For i = 0 To b.Length - 1
            data(4 + i) = b(i)
        Next i

        serial_port_send_packet_std()

        flash_write = cmd
    End Function

    Public Function address_read(address As UInt32, num_byte As Byte) As SerialCommand
        With cmd
            .command_name = LC02_command_code.address_read
            .mode = Mode.App
            .bytes_to_read = 5 + num_byte
        End With

        ' Length 2, command 1, address 4, count 1 and CRC 2 make 10.
        id = 10

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        data(3) = address >> 24 And &HFF
        data(4) = address >> 16 And &HFF
        data(5) = address >> 8 And &HFF
        data(6) = address >> 0 And &HFF
        data(7) = num_byte

        serial_port_send_packet_std()

        address_read = cmd
    End Function

    Public Function address_write(address As UInt32, b As Byte()) As SerialCommand
        With cmd
            .command_name = LC02_command_code.address_write
            .mode = Mode.App
            .bytes_to_read = 6
        End With

        ' Nine framing bytes (length, command, 4-byte address, CRC) plus the data. With more than
        ' 246 data bytes the high length byte becomes non-zero.
        id = 9 + b.Length

        data(0) = id \ 256
        data(1) = id Mod 256
        data(2) = cmd.command_name
        data(3) = address >> 24 And &HFF
        data(4) = address >> 16 And &HFF
        data(5) = address >> 8 And &HFF
        data(6) = address >> 0 And &HFF

        For i = 0 To b.Length - 1
            data(7 + i) = b(i)
        Next i

        serial_port_send_packet_std()

        address_write = cmd
    End Function

    Public Function address_read_multi(b As Byte()) As SerialCommand
        With cmd
            .command_name = LC02_command_code.address_read_multi
            .mode = Mode.App
            ' Example: an 8-byte b sends a 13-byte frame and expects 11 reply bytes.
            .bytes_to_read = 5 + b.Length - 2
        End With

        id = 5 + b.Length

        data(0) = id \ 256
        data(1) = id Mod 256
        data(2) = cmd.command_name

        For i = 0 To b.Length - 1
            data(3 + i) = b(i)
        Next i

        serial_port_send_packet_std()

        address_read_multi = cmd
    End Function

    ''' <summary>
    ''' Sends nothing. It only sets cmd so the caller can read a 7-byte reply without first sending
    ''' a request.
    ''' </summary>
    Public Function TEST_wait_hello() As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_wait_hello
            .mode = Mode.Test
            .bytes_to_read = 7
        End With

        TEST_wait_hello = cmd
    End Function

    Public Function TEST_hello() As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_hello
            .mode = Mode.Test
            .bytes_to_read = 7
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_hello = cmd
    End Function

    ''' <summary>
    ''' The parameter named data hides the shared buffer, so the buffer is written as Me.data
    ''' throughout. The expected reply length is fixed at 255.
    ''' </summary>
    Public Function TEST_send_custom_msg(cmd_id As Byte, data As List(Of Byte)) As SerialCommand
        With cmd
            .command_name = cmd_id
            .mode = Mode.Test
            .bytes_to_read = 255
        End With

        id = data.Count + 4

        Me.data(0) = &H2
        Me.data(1) = cmd.command_name
        ' The payload length travels in one byte, so the list must hold at most 255 entries.
        Me.data(2) = data.Count

        For i = 0 To data.Count - 1
            Me.data(3 + i) = data(i)
        Next i

        serial_port_send_packet_boot()

        TEST_send_custom_msg = cmd
    End Function

    Public Function TEST_watchdog_off() As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_watchdog_off
            .mode = Mode.Test
            .bytes_to_read = 5
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_watchdog_off = cmd
    End Function

    Public Function TEST_delete_me() As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_delete_me
            .mode = Mode.Test
            .bytes_to_read = 5
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_delete_me = cmd
    End Function

    Public Function TEST_write_trac(ByRef b As Byte()) As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_write_trac
            .mode = Mode.Test
            .bytes_to_read = 6
        End With

        id = 13

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H9

        ' Only the first 9 bytes of b are sent, and b must hold at least 9.
        For i = 0 To 8
            data(i + 3) = b(i)
        Next i

        serial_port_send_packet_boot()

        TEST_write_trac = cmd
    End Function

    Public Function TEST_setup_vref_pwm(ch_num As Byte, set_point_mv As Integer) As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_setup_vref_pwm
            .mode = Mode.Test
            .bytes_to_read = 6
        End With

        id = 7

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H3
        data(3) = ch_num
        ' The set point is sent big-endian and must lie within 0 to 65535 to fit two bytes.
        data(4) = set_point_mv \ 256
        data(5) = set_point_mv Mod 256

        serial_port_send_packet_boot()

        TEST_setup_vref_pwm = cmd
    End Function

    Public Function TEST_setup_ginj_current(ch_num As Byte, ginj_current As Integer) As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_setup_ginj_current
            .mode = Mode.Test
            .bytes_to_read = 6
        End With

        id = 7

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H3
        data(3) = ch_num
        data(4) = ginj_current \ 256
        data(5) = ginj_current Mod 256

        serial_port_send_packet_boot()

        TEST_setup_ginj_current = cmd
    End Function

    Public Function TEST__eol_ginj_test_start(rpm As Integer, t As Byte) As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST__eol_ginj_test_start
            .mode = Mode.Test
            .bytes_to_read = 8
        End With

        id = 7

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H3
        data(3) = rpm \ 256
        data(4) = rpm Mod 256
        data(5) = t Mod 256

        serial_port_send_packet_boot()

        TEST__eol_ginj_test_start = cmd
    End Function

    Public Function TEST__eol_ginj_test_stop() As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST__eol_ginj_test_stop
            .mode = Mode.Test
            .bytes_to_read = 6
        End With

        id = 5

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H1
        data(3) = &H0

        serial_port_send_packet_boot()

        TEST__eol_ginj_test_stop = cmd
    End Function

    Public Function TEST_write_trac_gm(ByRef b As Byte()) As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_write_trac_gm
            .mode = Mode.Test
            .bytes_to_read = 6
        End With

        id = 15

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &HB

        ' Only the first 11 bytes of b are sent, and b must hold at least 11.
        For i = 0 To 10
            data(i + 3) = b(i)
        Next i

        serial_port_send_packet_boot()

        TEST_write_trac_gm = cmd
    End Function

    Public Function TEST_jump_in_boot() As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_jump_in_boot
            .mode = Mode.Test
            ' No reply is expected after this command.
            .bytes_to_read = 0
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_jump_in_boot = cmd
    End Function

    Public Function TEST_read_test_status() As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_read_test_status
            .mode = Mode.Test
            .bytes_to_read = 6
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_read_test_status = cmd
    End Function

    Public Function TEST_write_test_status(s As LC02_test_status) As SerialCommand
        With cmd
            .command_name = LC02_command_code.TEST_write_test_status
            .mode = Mode.Test
            .bytes_to_read = 6
        End With

        id = 5

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H1
        data(3) = s

        serial_port_send_packet_boot()

        TEST_write_test_status = cmd
    End Function

    Public Function BOOT_connect() As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_connect
            .mode = Mode.Boot
            .bytes_to_read = 11
        End With

        id = 11

        ' In boot frames the command byte comes first, before the length.
        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1
        data(5) = &HAA
        data(6) = &H55
        data(7) = &HAA
        data(8) = &H55

        serial_port_send_packet_gm()

        BOOT_connect = cmd
    End Function

    Public Function BOOT_disconnect() As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_disconnect
            .mode = Mode.Boot
            .bytes_to_read = 0
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_disconnect = cmd
    End Function

    Public Function BOOT_get_seed() As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_get_seed
            .mode = Mode.Boot
            .bytes_to_read = 11
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_get_seed = cmd
    End Function

    Public Function BOOT_unlock(b As Byte()) As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_unlock
            .mode = Mode.Boot
            .bytes_to_read = 8
        End With

        id = 11

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        For i = 0 To 3
            data(5 + i) = b(i)
        Next i

        serial_port_send_packet_gm()

        BOOT_unlock = cmd
    End Function

    Public Function BOOT_fast_mode(fast_mode_on As Byte) As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_fast_ctrl
            .mode = Mode.Boot
            .bytes_to_read = 7
        End With

        id = 8

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1
        data(5) = fast_mode_on

        serial_port_send_packet_gm()

        BOOT_fast_mode = cmd
    End Function

    Public Function BOOT_read_test_status() As SerialCommand
        With cmd
            .command_name = LC02_command_code.read_test_status
            .mode = Mode.Boot
            .bytes_to_read = 8
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_read_test_status = cmd
    End Function

    Public Function BOOT_write_test_status(s As LC02_test_status) As SerialCommand
        With cmd
            .command_name = LC02_command_code.write_test_status
            .mode = Mode.Boot
            .bytes_to_read = 8
        End With

        id = 8

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        data(5) = s

        serial_port_send_packet_gm()

        BOOT_write_test_status = cmd
    End Function

    Public Function BOOT_get_boot_rev() As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_get_rev
            .mode = Mode.Boot
            .bytes_to_read = 10
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_get_boot_rev = cmd
    End Function

    Public Function BOOT_get_sn() As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_get_sn
            .mode = Mode.Boot
            .bytes_to_read = 16
            .num_data = 5
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_get_sn = cmd
    End Function

    Public Function BOOT_get_ecu_type() As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_get_ecu_type
            .mode = Mode.Boot
            .bytes_to_read = 11
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_get_ecu_type = cmd
    End Function

    Public Function BOOT_get_app_status() As SerialCommand
        With cmd
            .command_name = LC02_command_code.boot_get_app_status
            .mode = Mode.Boot
            .bytes_to_read = 8
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_get_app_status = cmd
    End Function

#Region "LC07 ONLY"
    ' Command codes of the LC07-only frames. The receiver acks erase (17) and write (30) at byte 5,
    ' returns byte 5 as ReturnCode for 33 and 35, and copies the data of a read (29) from byte 5.
    Private Const run_ee_save_code As Byte = 13
    Public Const boot_erase_code As Byte = 17
    Public Const boot_read_code As Byte = ProtocolCodes.Code38           '29
    Public Const boot_write_code As Byte = ProtocolCodes.Code39          '30
    Public Const boot_write_comp_code As Byte = ProtocolCodes.Code40     '31
    Public Const boot_writecheck_code As Byte = ProtocolCodes.Code45     '33
    Public Const boot_verify_cal_code As Byte = ProtocolCodes.Code55     '35
    Public Const boot_super_connect_2_code As Byte = ProtocolCodes.Code47 '64
    Public Const boot_super_connect_3_code As Byte = ProtocolCodes.Code48 '66
    Public Const boot_super_connect_4_code As Byte = ProtocolCodes.Code49 '67
    Public Const boot_verify_cal_app_code As Byte = ProtocolCodes.Code52  '80

    ''' <summary>
    ''' Reply: two length bytes, the command, the boot and the last EEPROM address (4 bytes each,
    ''' low byte first) and the CRC.
    ''' </summary>
    Public Function run_ee_save() As SerialCommand
        With cmd
            .command_name = run_ee_save_code
            .mode = Mode.App
            .bytes_to_read = 13
        End With

        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        Return cmd
    End Function

    ''' <summary>
    ''' Bootloader frame: command, length low, length high, 0x00, 0x01, payload, Checksum_Max.
    ''' </summary>
    Private Function boot_frame(code As Byte, reply_len As Integer, payload As IEnumerable(Of Byte)) As SerialCommand
        With cmd
            .command_name = code
            .mode = Mode.Boot
            .bytes_to_read = reply_len
        End With

        Dim n As Integer = 5
        For Each b As Byte In payload
            data(n) = b
            n += 1
        Next
        id = n + 2

        data(0) = code
        data(1) = id Mod 256
        data(2) = id \ 256
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        Return cmd
    End Function

    ' The super connects join the boot, select the baud rate and answer with the serial number.
    Public Function BOOT_super_connect_2() As SerialCommand
        Return boot_frame(boot_super_connect_2_code, 16, {&HAA, &H55, &HAA, &H55})
    End Function

    Public Function BOOT_super_connect_3(bps_sel As Integer) As SerialCommand
        Return boot_frame(boot_super_connect_3_code, 16, {&HAA, &H55, &HAA, &H55, CByte(bps_sel)})
    End Function

    Public Function BOOT_super_connect_4(bps_sel As Integer, last_addr As Int64) As SerialCommand
        Return boot_frame(boot_super_connect_4_code, 16, New Byte() {&HAA, &H55, &HAA, &H55, CByte(bps_sel)}.Concat(AddressCodec.Encode(CUInt(last_addr))))
    End Function

    Public Function BOOT_writecheck_2() As SerialCommand
        Return boot_frame(boot_writecheck_code, 8, {})
    End Function

    Public Function BOOT_verify_cal() As SerialCommand
        Return boot_frame(boot_verify_cal_code, 8, {})
    End Function

    Public Function BOOT_verify_cal_app() As SerialCommand
        Return boot_frame(boot_verify_cal_app_code, 9, {})
    End Function

    Public Function BOOT_erase_blocks_all() As SerialCommand
        Return boot_frame(boot_erase_code, 8, {&HFF})
    End Function

    Public Function BOOT_erase_blocks_2(sector As Byte) As SerialCommand
        Return boot_frame(boot_erase_code, 8, {sector})
    End Function

    ''' <summary>
    ''' Payload: the encoded address, then len bytes of buf from offset.
    ''' </summary>
    Public Function BOOT_write(buf As Byte(), offset As Integer, len As Integer, addr As Byte()) As SerialCommand
        Return boot_frame(boot_write_code, 8, addr.Concat(buf.Skip(offset).Take(len)))
    End Function

    ''' <summary>
    ''' As BOOT_write, with LZ4-compressed data.
    ''' </summary>
    Public Function BOOT_write_COMP(buf As Byte(), offset As Integer, len As Integer, addr As Byte()) As SerialCommand
        Return boot_frame(boot_write_comp_code, 8, addr.Concat(buf.Skip(offset).Take(len)))
    End Function

    ''' <summary>
    ''' Payload: the encoded address and the length, low byte first; the data comes back from byte 5.
    ''' </summary>
    Public Function BOOT_read(len As UShort, addr As Byte()) As SerialCommand
        Return boot_frame(boot_read_code, 7 + len, addr.Concat({CByte(len Mod 256), CByte(len \ 256)}))
    End Function
#End Region

End Class
End Namespace
