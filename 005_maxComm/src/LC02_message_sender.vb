' Builds request frames for a serial-attached device in one shared buffer and writes them to a
' SerialPort. Each public method fills the shared cmd object with a command code, a mode and the
' expected reply length, writes header and payload into data, sets id to the frame length, then
' calls one of three private senders. Each sender appends a checksum at the end of the frame,
' writes it, and waits until the port's output buffer has drained. The three framings differ:
' standard frames start with a two-byte big-endian length, the gm frames used by the BOOT methods
' start with command then length, and boot frames used by the TEST methods start with &H2 and end
' in a one-byte checksum. Because data, id and cmd are shared, each call must finish before the
' next begins, and every method returns the same cmd instance, so it only ever describes the most
' recent request.
Imports max_crc
Imports System.IO.Ports

Public Class LC02_message_sender
    ''' <summary>
    ''' Total frame length in bytes, checksum included. Every builder sets it before calling a
    ''' sender, and the senders place the checksum at id-2 and id-1, or at id-1 for boot frames.
    ''' </summary>
    Dim id As Integer = 0

    ''' <summary>
    ''' 65535 bytes, the largest length a 16-bit length field can express. Only the first id bytes
    ''' are sent, so bytes left over from longer earlier frames are harmless.
    ''' </summary>
    Dim data(65534) As Byte

    Dim sp As SerialPort
    ''' <summary>
    ''' A single instance is mutated and returned by every method. Fields a method does not set,
    ''' such as num_data, block or offset, keep whatever an earlier call left in them.
    ''' </summary>
    Dim cmd As LC02_serial_command = New LC02_serial_command

    ''' <summary>
    ''' One checksum object per framing: crc16plus for standard frames, mxchks for gm frames,
    ''' mxchks_1b for boot frames.
    ''' </summary>
    Dim crc16plus As Crc16plus = New Crc16plus
    Dim mxchks As Checksum_Max = New Checksum_Max
    Dim mxchks_1b As Checksum_1Byte_Max = New Checksum_1Byte_Max

    ''' <summary>
    ''' Optional. When Nothing, sending works the same and only tracing is skipped.
    ''' </summary>
    Dim tracer As IEPR_Tracer

    ''' <summary>
    ''' Rolling sequence byte for flash_write, kept across calls on the same instance. It runs
    ''' 1..255 and then wraps to 0.
    ''' </summary>
    Dim flash_addr_inc As Byte = 0

    ''' <summary>
    ''' Start address of each memory module, indexed by module number and paired by index with
    ''' NVM_Module_Size. Within this class only the size table is read, by BOOT_read_bank.
    ''' </summary>
    Public Shared NVM_Module_StartAddress As Integer() = {&H0, &H2000, &H4000, &H6000, &H18000, &H20000, &H30000, &H40000}
    Public Shared NVM_Module_Size As Integer() = {&H2000, &H2000, &H2000, &H2000, &H8000, &H10000, &H10000, &H10000}

    ''' <summary>
    ''' The port is stored as given and is not opened here. It must be open before any send, because
    ''' SerialPort.Write throws on a closed port.
    ''' </summary>
    Public Sub New(ByRef s As SerialPort, Optional tracer As IEPR_Tracer = Nothing)
        sp = s
        Me.tracer = tracer
    End Sub

    ''' <summary>
    ''' Checksums the first id-2 bytes (length, command and payload) and stores the 16-bit result
    ''' low byte first. For example, reset sets id=5, so data(0..2) are checksummed and the result
    ''' goes into data(3) (low) and data(4) (high).
    ''' </summary>
    Private Sub serial_port_send_packet_std()
        Dim crc16 As UShort = crc16plus.ComputeChecksum(data, id - 2)

        data(id - 1) = CByte(crc16 \ 256)
        data(id - 2) = CByte(crc16 Mod 256)

        sp.Write(data, 0, id)

        ' Write can return while bytes are still queued in the driver. Polling BytesToWrite every
        ' 5 ms makes the method return only once the whole frame has left the output buffer, which
        ' keeps the next request from following too soon.
        While sp.BytesToWrite > 0
            Threading.Thread.Sleep(5)
        End While

        ' Tracing happens only after the frame is fully sent, and only this sender traces. gm and
        ' boot frames are never passed to the tracer.
        If tracer IsNot Nothing Then tracer.AddMessage("OUT", data, id)
    End Sub

    ''' <summary>
    ''' Uses the same trailer layout as the standard sender, low byte at id-2 and high byte at id-1,
    ''' but computes it with Checksum_Max.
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
    ''' A one-byte checksum over the first id-1 bytes fills the last position. For TEST_hello, id=4,
    ''' so data(0..2) are summed into data(3).
    ''' </summary>
    Private Sub serial_port_send_packet_boot()
        Dim crc8 As Byte = mxchks_1b.ComputeChecksum(data, id - 1)
        data(id - 1) = crc8

        sp.Write(data, 0, id)

        While sp.BytesToWrite > 0
            Threading.Thread.Sleep(5)
        End While
    End Sub

#Region "CUSTOM"
    ''' <summary>
    ''' Use this function to send custom message on SP.
    ''' data will be send to serial port handling all the header, query type, lenght and crc verification
    ''' </summary>
    ''' <param name="param_b">input data array
    ''' </param>
    ''' <param name="param_bytes_to_read">number of bytes that will be returned by ECU
    ''' </param>
    ''' <returns>
    ''' a valid serial_command structure
    ''' </returns>
    Public Function send_custom_msg(param_b As List(Of Byte), param_bytes_to_read As Short) As LC02_serial_command
        ' An empty list returns Nothing, sends nothing and leaves cmd untouched.
        Select Case (param_b.Count)
            Case 0
                send_custom_msg = Nothing
            Case Else
                With cmd
                    ' The first list element becomes the command byte, and the rest of the list is
                    ' the payload.
                    .command_name = param_b(0)
                    .mode = LC02_mode.Test
                    .bytes_to_read = param_bytes_to_read
                End With

                ' The frame is 2 length bytes, 1 command byte, Count-1 payload bytes and 2
                ' checksum bytes, which totals Count+4. For a 3-item list, id=7: data(0)=0,
                ' data(1)=7, data(2)=command, data(3..4)=items 1 and 2, data(5..6)=checksum.
                id = param_b.Count + 2 + 2

                data(0) = id \ 256    'length
                data(1) = id Mod 256

                data(2) = cmd.command_name    'command

                ' Starts at 1 because element 0 is already in data(2) as the command.
                For i As Integer = 1 To param_b.Count - 1
                    data(2 + i) = param_b(i)
                Next

                serial_port_send_packet_std()

                send_custom_msg = cmd
        End Select
    End Function
#End Region

#Region "socket LC02"

    ''' <summary>
    ''' The socket commands differ only in the aux byte passed to socket_command. disconnect and
    ''' force_param_save both pass 0, so they send identical frames.
    ''' </summary>
    Public Function connect() As LC02_serial_command
        connect = socket_command(1)
    End Function

    Public Function disconnect() As LC02_serial_command
        disconnect = socket_command(0)
    End Function

    Public Function disconnect_new() As LC02_serial_command
        disconnect_new = socket_command(2)
    End Function

    Public Function force_param_save() As LC02_serial_command
        force_param_save = socket_command(0)
    End Function

    Public Function force_petrol() As LC02_serial_command
        force_petrol = socket_command(3)
    End Function

    Public Function switch_lock() As LC02_serial_command
        switch_lock = socket_command(4)
    End Function

    Public Function switch_unlock() As LC02_serial_command
        switch_unlock = socket_command(5)
    End Function

    ''' <summary>
    ''' Every socket command is a fixed 6-byte standard frame: 0, 6, command, aux, then the two
    ''' checksum bytes. A 6-byte reply is expected.
    ''' </summary>
    Private Function socket_command(aux As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.socket_lc02
            .mode = LC02_mode.Custom
            .bytes_to_read = 6
        End With

        id = 6

        ' Frames shorter than 256 bytes keep the high length byte at 0 and put id in data(1).
        data(0) = 0
        data(1) = id

        data(2) = cmd.command_name

        data(3) = aux

        serial_port_send_packet_std()

        socket_command = cmd
    End Function

    ''' <summary>
    ''' A minimal standard frame with no payload: two length bytes (0, 5), the command, and the
    ''' checksum.
    ''' </summary>
    Public Function reset() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.reset
            .mode = LC02_mode.Custom
            .bytes_to_read = 6
        End With

        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        reset = cmd
    End Function

    ''' <summary>
    ''' Standard frame with the single byte t as payload, so id=6.
    ''' </summary>
    Public Function test_inj(t As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.lc02_test_inj
            .mode = LC02_mode.Custom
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

    ''' <summary>
    ''' Same 5-byte no-payload frame as reset; only the command code and the 14-byte expected reply
    ''' differ.
    ''' </summary>
    Public Function read_trac_data() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.read_trac
            .mode = LC02_mode.Custom
            .bytes_to_read = 14
        End With

        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        read_trac_data = cmd
    End Function

    ''' <summary>
    ''' Same no-payload frame; the expected reply is 16 bytes.
    ''' </summary>
    Public Function version() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.version
            .mode = LC02_mode.Custom
            .bytes_to_read = 16
        End With

        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        version = cmd
    End Function

    ''' <summary>
    ''' The bitrate string is reduced to one byte by LC02_bps.ToByte and sent as the only payload
    ''' byte. The expected reply is 7 bytes.
    ''' </summary>
    Public Function setbitrate(bps As String) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.setbitrate
            .mode = LC02_mode.Custom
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
#End Region

#Region "ASAP2 VARIABLE READ/WRITE"
    ''' <summary>
    ''' An 8-byte frame: length, command, big-endian offset, byte count, checksum. The reply length
    ''' is 7 plus the requested count, so useful_data=10 expects 17 bytes. block is forced to 0 in
    ''' cmd.
    ''' </summary>
    Public Function read_sysass(offset As UShort, useful_data As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.read_sysass
            .mode = LC02_mode.Custom
            .num_data = useful_data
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

    ''' <summary>
    ''' An 11-byte frame: length, command, block, big-endian offset, count byte, big-endian size,
    ''' checksum. Only the count affects the expected reply length; size is only transmitted.
    ''' </summary>
    Public Function read_sysvar(block As Byte, offset As UShort, useful_data As Byte, size As UShort) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.read_sysvar
            .mode = LC02_mode.Custom
            .num_data = useful_data

            ' The count travels in one byte, so 0 stands for 256. In that case cmd expects
            ' 8+256=264 bytes, while data(6) still carries 0.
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

    ''' <summary>
    ''' Same frame layout and 0-means-256 rule as read_sysvar, with a different command code.
    ''' </summary>
    Public Function read_parameter(block As Byte, offset As UShort, useful_data As Byte, size As UShort) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.read_para
            .mode = LC02_mode.Custom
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

    ''' <summary>
    ''' The frame carries num_data bytes after the 9 header bytes, so id=11+num_data. With
    ''' useful_data=0, 256 bytes are sent and id=267, which makes data(0)=1 and data(1)=11. The
    ''' reply length is fixed at 10 whatever the size.
    ''' </summary>
    Public Function write_parameter(block As Byte, offset As UShort, useful_data As Byte, size As UShort, ByRef dati As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.write_parameter
            .mode = LC02_mode.Custom
            .num_data = useful_data
            If useful_data = 0 Then .num_data = 256
            .bytes_to_read = 10
            .block = block
            .offset = offset
        End With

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

        ' The source array is indexed in 256-byte blocks, so dati must hold at least
        ' block*256+num_data bytes. For block=2 and useful_data=16, dati(512..527) are copied into
        ' data(9..24), and the checksum lands in data(25..26) with id=27.
        For i = 0 To cmd.num_data - 1
            data(9 + i) = dati(i + block * 256)
        Next i

        serial_port_send_packet_std()

        write_parameter = cmd
    End Function

    ''' <summary>
    ''' Frame layout: 2 length bytes, command, block, 2-byte variable count, 2-byte fixed value, 4
    ''' bytes per variable, 2 checksum bytes. That gives 10+4*Count. The list is only read, not
    ''' changed.
    ''' </summary>
    Public Function read_multisysvar(block As Byte, ByRef vars As List(Of cVar4)) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.read_multisysvar
            .mode = LC02_mode.Custom
            .block = block
        End With

        id = 10 + vars.Count * 4

        data(0) = id \ 256
        data(1) = id Mod 256
        data(2) = cmd.command_name

        data(3) = block

        data(4) = vars.Count \ 256
        data(5) = vars.Count Mod 256

        ' A constant 100, sent big-endian in data(6..7) on every request.
        Dim id_u16 As UShort = 100

        data(6) = id_u16 \ 256
        data(7) = id_u16 Mod 256

        ' num_data is reset here because cmd keeps values from earlier calls. It then accumulates
        ' the total size of all variables, and that total sets the reply length.
        cmd.num_data = 0

        ' Each variable contributes its Lsb and its Size, both big-endian. For two variables of
        ' sizes 2 and 4, id=18, num_data=6 and bytes_to_read=16. An empty list gives id=10 and an
        ' expected reply of 10 bytes.
        For i = 0 To vars.Count - 1
            cmd.num_data += vars(i).Size
            data(8 + i * 4 + 0) = vars(i).Lsb \ 256
            data(8 + i * 4 + 1) = vars(i).Lsb Mod 256
            data(8 + i * 4 + 2) = vars(i).Size \ 256
            data(8 + i * 4 + 3) = vars(i).Size Mod 256
        Next i

        cmd.bytes_to_read = 10 + cmd.num_data

        serial_port_send_packet_std()

        read_multisysvar = cmd
    End Function
#End Region

#Region "FLASH MANAGEMENT"
    ''' <summary>
    ''' Standard 6-byte frame with the bank number as the only payload byte. An 8-byte reply is
    ''' expected.
    ''' </summary>
    Public Function flash_erase(num_bank As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.flash_erase
            .mode = LC02_mode.Custom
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

    ''' <summary>
    ''' The 32-bit address is sent most significant byte first in data(3..6). For example,
    ''' &amp;H18000 goes out as 00 01 80 00. Shift binds tighter than And, so each byte is masked
    ''' after shifting.
    ''' </summary>
    Public Function flash_setaddr(address As UInt32) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.flash_setaddr
            .mode = LC02_mode.Custom
            .bytes_to_read = 6
        End With

        id = 9

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        data(3) = address >> 24 And &HFF
        data(4) = address >> 16 And &HFF
        data(5) = address >> 8 And &HFF
        data(6) = address >> 0 And &HFF

        serial_port_send_packet_std()

        flash_setaddr = cmd
    End Function

    ''' <summary>
    ''' Asks for num_U16 16-bit words, so the reply is 6 header and trailer bytes plus 2 per word.
    ''' For example, 16 words expect 38 bytes.
    ''' </summary>
    Public Function flash_read(num_U16 As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.flash_read
            .mode = LC02_mode.Custom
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

    ''' <summary>
    ''' Frame layout: 2 length bytes, command, sequence byte, the data bytes, 2 checksum bytes, so
    ''' id=6+b.Length.
    ''' </summary>
    Public Function flash_write(b As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.flash_write
            .mode = LC02_mode.Custom
            .bytes_to_read = 8
        End With

        id = 6 + b.Length

        ' The counter is advanced before it is sent, so the first write after construction carries
        ' 1. After 255 the next write carries 0, then counting resumes at 1.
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
#End Region

#Region "ADDRESS READ WRITE"
    ''' <summary>
    ''' A 10-byte frame: length, command, 4-byte big-endian address, count, checksum. The expected
    ''' reply is 5 bytes plus the requested count.
    ''' </summary>
    Public Function address_read(address As UInt32, num_byte As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.address_read
            .mode = LC02_mode.Custom
            .bytes_to_read = 5 + num_byte
        End With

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

    ''' <summary>
    ''' The data bytes follow the 4-byte address, so id=9+b.Length (2 length, 1 command, 4 address,
    ''' data, 2 checksum). The reply is a fixed 6 bytes.
    ''' </summary>
    Public Function address_write(address As UInt32, b As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.address_write
            .mode = LC02_mode.Custom
            .bytes_to_read = 6
        End With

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

    ''' <summary>
    ''' The caller's bytes are copied unchanged after the command, giving id=5+b.Length. The
    ''' expected reply is b.Length+3 bytes, so 8 request bytes give id=13 and an 11-byte reply.
    ''' </summary>
    Public Function address_read_multi(b As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.address_read_multi
            .mode = LC02_mode.Custom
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
#End Region

#Region "DIAG FUNCTIONS"
    ''' <summary>
    ''' Standard frame with one selector byte; a 10-byte reply is expected.
    ''' </summary>
    Public Function get_diag_data(num_diag As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.get_diag_data
            .mode = LC02_mode.Custom
            .bytes_to_read = 10
        End With

        id = 6

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name
        data(3) = num_diag

        serial_port_send_packet_std()

        get_diag_data = cmd
    End Function

    ''' <summary>
    ''' max_diag_U32 is not transmitted; it only sizes the expected reply as 5+8*max_diag_U32. For
    ''' example, 4 expects 37 bytes.
    ''' </summary>
    Public Function get_diag_dtc(max_diag_U32 As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.get_diag_dtc
            .mode = LC02_mode.Custom
            .bytes_to_read = 5 + max_diag_U32 * 4 * 2
        End With

        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        get_diag_dtc = cmd
    End Function

    ''' <summary>
    ''' The arguments are not transmitted. The frame is the 5-byte no-payload form, and
    ''' freeze_frame_size*num only adds to the expected reply length.
    ''' </summary>
    Public Function get_diag_freeze_frame(freeze_frame_size As Integer, num As Integer) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.get_diag_freeze_frame
            .mode = LC02_mode.Custom
            .bytes_to_read = 5 + (freeze_frame_size * num)
        End With

        id = 5

        data(0) = 0
        data(1) = id
        data(2) = cmd.command_name

        serial_port_send_packet_std()

        get_diag_freeze_frame = cmd
    End Function
#End Region

#Region "TEST FUNCTIONS"
    ''' <summary>
    ''' Sends nothing and leaves data and id unchanged. It only primes cmd to expect a 7-byte
    ''' message the device sends on its own.
    ''' </summary>
    Public Function TEST_wait_hello() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_wait_hello
            .mode = LC02_mode.Test
            .bytes_to_read = 7
        End With

        TEST_wait_hello = cmd
    End Function

    ''' <summary>
    ''' Boot frame layout: &amp;H2, command, payload length, payload, one checksum byte. Here the
    ''' payload is empty, so id=4.
    ''' </summary>
    Public Function TEST_hello() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_hello
            .mode = LC02_mode.Test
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
    ''' The parameter named data hides the buffer field, so the buffer is reached through Me.data.
    ''' Its count goes into the single length byte data(2), so the list must hold at most 255 items.
    ''' cmd is set to expect up to 255 reply bytes.
    ''' </summary>
    Public Function TEST_send_custom_msg(cmd_id As Byte, data As List(Of Byte)) As LC02_serial_command
        With cmd
            .command_name = cmd_id
            .mode = LC02_mode.Test
            .bytes_to_read = 255
        End With

        id = data.Count + 4

        Me.data(0) = &H2
        Me.data(1) = cmd.command_name
        Me.data(2) = data.Count

        For i = 0 To data.Count - 1
            Me.data(3 + i) = data(i)
        Next i

        serial_port_send_packet_boot()

        TEST_send_custom_msg = cmd
    End Function

    ''' <summary>
    ''' Empty-payload boot frame identical in shape to TEST_hello; a 5-byte reply is expected.
    ''' </summary>
    Public Function TEST_watchdog_off() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_watchdog_off
            .mode = LC02_mode.Test
            .bytes_to_read = 5
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_watchdog_off = cmd
    End Function

    ''' <summary>
    ''' Empty-payload boot frame; a 5-byte reply is expected.
    ''' </summary>
    Public Function TEST_delete_me() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_delete_me
            .mode = LC02_mode.Test
            .bytes_to_read = 5
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_delete_me = cmd
    End Function

    ''' <summary>
    ''' Copies exactly 9 bytes, b(0..8), so b must have at least 9 elements. 3 header bytes, 9
    ''' payload bytes and 1 checksum byte give id=13. b is only read.
    ''' </summary>
    Public Function TEST_write_trac(ByRef b As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_write_trac
            .mode = LC02_mode.Test
            .bytes_to_read = 6
        End With

        id = 13

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H9

        For i = 0 To 8
            data(i + 3) = b(i)
        Next i

        serial_port_send_packet_boot()

        TEST_write_trac = cmd
    End Function

    ''' <summary>
    ''' The 3-byte payload is the channel followed by the set point, high byte first. For example,
    ''' 2500 mV is sent as &amp;H9, &amp;HC4. The set point must lie in 0..65535 for both bytes to
    ''' convert.
    ''' </summary>
    Public Function TEST_setup_vref_pwm(ch_num As Byte, set_point_mv As Integer) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_setup_vref_pwm
            .mode = LC02_mode.Test
            .bytes_to_read = 6
        End With

        id = 7

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H3
        data(3) = ch_num
        data(4) = set_point_mv \ 256
        data(5) = set_point_mv Mod 256

        serial_port_send_packet_boot()

        TEST_setup_vref_pwm = cmd
    End Function

    ''' <summary>
    ''' Same 3-byte payload layout as TEST_setup_vref_pwm: the channel, then a big-endian 16-bit
    ''' value.
    ''' </summary>
    Public Function TEST_setup_ginj_current(ch_num As Byte, ginj_current As Integer) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_setup_ginj_current
            .mode = LC02_mode.Test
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

    ''' <summary>
    ''' The payload is the rpm, big-endian in data(3..4), followed by t. An 8-byte reply is
    ''' expected.
    ''' </summary>
    Public Function TEST__eol_ginj_test_start(rpm As Integer, t As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST__eol_ginj_test_start
            .mode = LC02_mode.Test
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

    ''' <summary>
    ''' Carries one payload byte of 0, so the length byte is 1 and id=5.
    ''' </summary>
    Public Function TEST__eol_ginj_test_stop() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST__eol_ginj_test_stop
            .mode = LC02_mode.Test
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

    ''' <summary>
    ''' Copies exactly 11 bytes, b(0..10), giving id=15 (3 header, 11 payload, 1 checksum). b must
    ''' have at least 11 elements.
    ''' </summary>
    Public Function TEST_write_trac_gm(ByRef b As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_write_trac_gm
            .mode = LC02_mode.Test
            .bytes_to_read = 6
        End With

        id = 15

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &HB

        For i = 0 To 10
            data(i + 3) = b(i)
        Next i

        serial_port_send_packet_boot()

        TEST_write_trac_gm = cmd
    End Function

    ''' <summary>
    ''' bytes_to_read=0: no reply is expected for this frame.
    ''' </summary>
    Public Function TEST_jump_in_boot() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_jump_in_boot
            .mode = LC02_mode.Test
            .bytes_to_read = 0
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_jump_in_boot = cmd
    End Function

    Public Function TEST_read_test_status() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_read_test_status
            .mode = LC02_mode.Test
            .bytes_to_read = 6
        End With

        id = 4

        data(0) = &H2
        data(1) = cmd.command_name
        data(2) = &H0

        serial_port_send_packet_boot()

        TEST_read_test_status = cmd
    End Function

    ''' <summary>
    ''' The enum value is sent as the single payload byte.
    ''' </summary>
    Public Function TEST_write_test_status(s As LC02_test_status) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.TEST_write_test_status
            .mode = LC02_mode.Test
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
#End Region

#Region "BOOT FUNCTIONS"

    ''' <summary>
    ''' gm frame layout: command, one length byte, fixed 0, 0, 1 in data(2..4), then the payload
    ''' from data(5), then a 16-bit checksum. That makes id=7 plus the payload length. Here the
    ''' payload is the 4 constant bytes in data(5..8), so id=11.
    ''' </summary>
    Public Function BOOT_connect() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_connect
            .mode = LC02_mode.Short
            .bytes_to_read = 11
        End With

        id = 11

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

    ''' <summary>
    ''' No payload, so id=7. bytes_to_read=0 means no reply is awaited.
    ''' </summary>
    Public Function BOOT_disconnect() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_disconnect
            .mode = LC02_mode.Short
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

    Public Function BOOT_get_seed() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_get_seed
            .mode = LC02_mode.Short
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

    ''' <summary>
    ''' Sends the first 4 bytes of b as the payload, so b needs at least 4 elements.
    ''' </summary>
    Public Function BOOT_unlock(b As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_unlock
            .mode = LC02_mode.Short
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

    ''' <summary>
    ''' One-byte payload, so id=8.
    ''' </summary>
    Public Function BOOT_fast_mode(fast_mode_on As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_fast_ctrl
            .mode = LC02_mode.Short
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

    Public Function BOOT_read_test_status() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.read_test_status
            .mode = LC02_mode.Short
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

    ''' <summary>
    ''' The enum value is sent as the single payload byte at data(5).
    ''' </summary>
    Public Function BOOT_write_test_status(s As LC02_test_status) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.write_test_status
            .mode = LC02_mode.Short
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

    ''' <summary>
    ''' nvm_num indexes NVM_Module_Size, so it must be 0..7. nvm_offset must not exceed that
    ''' module's size, or the subtraction cannot be held in the UInt32 and the conversion throws.
    ''' </summary>
    Public Function BOOT_read_bank(nvm_num As Byte, nvm_offset As Integer) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_rd_4Dwords
            .mode = LC02_mode.Short
        End With

        Dim app As UInt32 = NVM_Module_Size(nvm_num) - nvm_offset

        ' At most &H2000 bytes are expected per request. For module 4 (size &H8000), offset &H7000
        ' leaves &H1000 and expects 4103 bytes, while offset 0 is clamped to &H2000 and expects
        ' 8199 bytes.
        If (app > &H2000) Then
            app = &H2000
        End If

        cmd.bytes_to_read = 7 + app

        id = 10

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1
        data(5) = nvm_num
        ' In gm frames the offset goes low byte first, the reverse of the big-endian offsets in
        ' standard frames.
        data(6) = nvm_offset Mod 256
        data(7) = nvm_offset \ 256

        serial_port_send_packet_gm()

        BOOT_read_bank = cmd
    End Function

    ''' <summary>
    ''' No-payload gm frame; only the command and the 10-byte expected reply vary, as in the similar
    ''' BOOT getters below.
    ''' </summary>
    Public Function BOOT_get_boot_rev() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_get_rev
            .mode = LC02_mode.Short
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

    ''' <summary>
    ''' Besides the 16-byte reply length, this also sets num_data to 5 for whoever parses the reply.
    ''' </summary>
    Public Function BOOT_get_sn() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_get_sn
            .mode = LC02_mode.Short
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

    Public Function BOOT_get_ecu_type() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_get_ecu_type
            .mode = LC02_mode.Short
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

    Public Function BOOT_get_app_status() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_get_app_status
            .mode = LC02_mode.Short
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

    Public Function BOOT_get_flashing_date() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.get_flash_date_time
            .mode = LC02_mode.Short
            .bytes_to_read = 10
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_get_flashing_date = cmd
    End Function

    ''' <summary>
    ''' No-payload gm frame expecting 11 bytes, the same form used by BOOT_gm_key_x2, BOOT_gm_seed
    ''' and BOOT_get_crc32_calc_time.
    ''' </summary>
    Public Function BOOT_crc_16() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_crc16_cmd
            .mode = LC02_mode.Short
            .bytes_to_read = 11
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_crc_16 = cmd
    End Function

    Public Function BOOT_prog_state() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_prog_state_cmd
            .mode = LC02_mode.Short
            .bytes_to_read = 8
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_prog_state = cmd
    End Function

    Public Function BOOT_gm_key_x2() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_gm_key_x2
            .mode = LC02_mode.Short
            .bytes_to_read = 11
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_gm_key_x2 = cmd
    End Function

    Public Function BOOT_gm_seed() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_gm_seed
            .mode = LC02_mode.Short
            .bytes_to_read = 11
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_gm_seed = cmd
    End Function

    ''' <summary>
    ''' One block byte plus 4 length bytes copied in the caller's order, so id=12. bin_len_buf needs
    ''' at least 4 elements.
    ''' </summary>
    Public Function BOOT_crc32_calc(block_num As Byte, bin_len_buf As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_calc_crc32
            .mode = LC02_mode.Short
            .bytes_to_read = 11
        End With

        id = 12

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        data(5) = block_num

        For i = 0 To 3
            data(6 + i) = bin_len_buf(i)
        Next i

        serial_port_send_packet_gm()

        BOOT_crc32_calc = cmd
    End Function

    Public Function BOOT_get_crc32_calc_time() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_get_crc32_calc_time
            .mode = LC02_mode.Short
            .bytes_to_read = 11
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_get_crc32_calc_time = cmd
    End Function

    ''' <summary>
    ''' Bank byte followed by a 16-bit offset, low byte first, giving id=10. Offsets above 65535 do
    ''' not fit the two bytes.
    ''' </summary>
    Public Function BOOT_set_address(bank_num As Byte, bank_offset As Integer) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_set_addr
            .mode = LC02_mode.Short
            .bytes_to_read = 8
        End With

        id = 10

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1
        data(5) = bank_num
        data(6) = bank_offset Mod 256
        data(7) = bank_offset \ 256

        serial_port_send_packet_gm()

        BOOT_set_address = cmd
    End Function

    ''' <summary>
    ''' Exactly b(0..3) are sent, so b needs at least 4 elements.
    ''' </summary>
    Public Function BOOT_write_4byte(b As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_write_4bytes
            .mode = LC02_mode.Short
            .bytes_to_read = 8
        End With

        id = 11

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1
        data(5) = b(0)
        data(6) = b(1)
        data(7) = b(2)
        data(8) = b(3)

        serial_port_send_packet_gm()

        BOOT_write_4byte = cmd
    End Function

    Public Function BOOT_erase_blocks(erase_byte As Byte) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_erase_blocks
            .mode = LC02_mode.Short
            .bytes_to_read = 8
        End With

        id = 8

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1
        data(5) = erase_byte

        serial_port_send_packet_gm()

        BOOT_erase_blocks = cmd
    End Function

    ''' <summary>
    ''' The selector enum is sent as one payload byte.
    ''' </summary>
    Public Function BOOT_get_app_control_param(s As LC02_app_control_param_selector) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_get_app_control_param
            .mode = LC02_mode.Short
            .bytes_to_read = 11
        End With

        id = 8

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        data(5) = s

        serial_port_send_packet_gm()

        BOOT_get_app_control_param = cmd
    End Function

    ''' <summary>
    ''' Copies exactly 12 bytes, buf(0..11), giving id=5+12+2=19.
    ''' </summary>
    Public Function BOOT_save_app_control_params(buf As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_save_app_control_params
            .mode = LC02_mode.Short
            .bytes_to_read = 8
        End With

        id = 19

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        For i = 0 To 11
            data(i + 5) = buf(i)
        Next i

        serial_port_send_packet_gm()

        BOOT_save_app_control_params = cmd
    End Function

    ''' <summary>
    ''' Copies exactly 64 bytes, buf(0..63), giving id=71.
    ''' </summary>
    Public Function BOOT_save_app_control_xt_params(buf As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_save_app_control_xt_params
            .mode = LC02_mode.Short
            .bytes_to_read = 8
        End With

        id = 71

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        For i = 0 To 63
            data(i + 5) = buf(i)
        Next i

        serial_port_send_packet_gm()

        BOOT_save_app_control_xt_params = cmd
    End Function

    ''' <summary>
    ''' The 4 size bytes are sent in the order the caller supplied them, and the array is not
    ''' modified.
    ''' </summary>
    Public Function BOOT_erase_flash_app(ByRef size As Byte()) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_erase_flash_app
            .mode = LC02_mode.Short
            .bytes_to_read = 7
        End With

        id = 11

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1
        data(5) = size(0)
        data(6) = size(1)
        data(7) = size(2)
        data(8) = size(3)

        serial_port_send_packet_gm()

        BOOT_erase_flash_app = cmd
    End Function

    Public Function BOOT_erase_flash_cal() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_erase_flash_cal
            .mode = LC02_mode.Short
            .bytes_to_read = 7
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_erase_flash_cal = cmd
    End Function

    Public Function BOOT_esito_erase() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_check_esito_erase
            .mode = LC02_mode.Short
            .bytes_to_read = 8
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_esito_erase = cmd
    End Function

    ''' <summary>
    ''' Unlike the other gm frames, the length here is 16 bits, low byte first, in data(1..2). Only
    ''' data(3..4) keep the fixed 0, 1. For buf_len=256, id=263, so data(1)=7 and data(2)=1. buf
    ''' must hold buf_offset+buf_len bytes. No reply is awaited per frame.
    ''' </summary>
    Public Function BOOT_download_frame(ByRef buf As Byte(), buf_offset As Integer, buf_len As Integer) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_download_frame
            .mode = LC02_mode.Short
            .bytes_to_read = 0
        End With

        id = buf_len + 7

        data(0) = cmd.command_name
        data(1) = id Mod 256
        data(2) = id \ 256
        data(3) = &H0
        data(4) = &H1

        For i = 0 To buf_len - 1
            data(i + 5) = buf(i + buf_offset)
        Next i

        serial_port_send_packet_gm()

        BOOT_download_frame = cmd
    End Function

    ''' <summary>
    ''' Same frame layout as BOOT_download_frame, except that a 7-byte reply is expected after each
    ''' frame.
    ''' </summary>
    Public Function BOOT_download_frame_xt(ByRef buf As Byte(), buf_offset As Integer, buf_len As Integer) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_download_frame_xt
            .mode = LC02_mode.Short
            .bytes_to_read = 7
        End With

        id = buf_len + 7

        data(0) = cmd.command_name
        data(1) = id Mod 256
        data(2) = id \ 256
        data(3) = &H0
        data(4) = &H1

        For i = 0 To buf_len - 1
            data(i + 5) = buf(i + buf_offset)
        Next i

        serial_port_send_packet_gm()

        BOOT_download_frame_xt = cmd
    End Function

    ''' <summary>
    ''' The 16-bit crc is sent low byte first in data(5..6). No reply is awaited.
    ''' </summary>
    Public Function BOOT_stop_download(crc As UInt16) As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_stop_download
            .mode = LC02_mode.Short
            .bytes_to_read = 0
        End With

        id = 9

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1
        data(5) = crc Mod 256
        data(6) = crc \ 256

        serial_port_send_packet_gm()

        BOOT_stop_download = cmd
    End Function

    ''' <summary>
    ''' No-payload gm frame; an 8-byte reply is expected.
    ''' </summary>
    Public Function BOOT_write_check() As LC02_serial_command
        With cmd
            .command_name = LC02_command_code.boot_write_check
            .mode = LC02_mode.Short
            .bytes_to_read = 8
        End With

        id = 7

        data(0) = cmd.command_name
        data(1) = id
        data(2) = &H0
        data(3) = &H0
        data(4) = &H1

        serial_port_send_packet_gm()

        BOOT_write_check = cmd
    End Function
#End Region

End Class
