' Builds outgoing request frames for the application and the bootloader and records what reply to
' expect. Each public builder method prepares its payload and passes it to one of two private
' generate overloads, which clear m_data and refill it as a length byte, a command byte, the
' payload and a two-byte checksum, high byte first. The length byte counts only payload bytes.
' Each call also sets CommandName, Mode and BytesToRead, the size of the whole reply frame
' including the four overhead bytes that EVSABEX_MessageChecker strips, so a caller must read Data
' and BytesToRead before the next call overwrites them.
Imports CommonLib.Checksum

Public Class EVSABEX_MessageBuilder
    Dim m_cmd_name As Byte
    Dim m_mode As EVSABEX_Mode
    Dim m_bytes_to_read As Byte
    ''' <summary>
    ''' Holds the last built frame; Data hands out this same list, so a later build call or Reset
    ''' changes what a caller already holds.
    ''' </summary>
    Dim m_data As List(Of Byte) = New List(Of Byte)
    Dim m_checksumObj As CRC_16_CCITT = New CRC_16_CCITT()

    ''' <summary>
    ''' Chooses the checksum for application frames only; bootloader frames always use CRC-16-CCITT.
    ''' </summary>
    Dim checksum_in_use As EVSABEX_ChecksumType


    Public Sub New(ByVal app_checksum_type As EVSABEX_ChecksumType)
        checksum_in_use = app_checksum_type
    End Sub

    ''' <summary>
    ''' Clears the frame and its metadata but keeps the checksum type chosen in the constructor.
    ''' </summary>
    Public Sub Reset()
        m_cmd_name = 0
        m_mode = EVSABEX_Mode.None
        m_bytes_to_read = 0
        m_data.Clear()
    End Sub

    Public ReadOnly Property CommandName As Byte
        Get
            Return m_cmd_name
        End Get
    End Property

    Public ReadOnly Property Mode As EVSABEX_Mode
        Get
            Return m_mode
        End Get
    End Property

    Public ReadOnly Property BytesToRead As Byte
        Get
            Return m_bytes_to_read
        End Get
    End Property

    Public ReadOnly Property Data As List(Of Byte)
        Get
            Return m_data
        End Get
    End Property
    ''' <summary>
    ''' cmd_firstbyte becomes BytesToRead, the expected reply size. The length byte is len + b_size;
    ''' callers put the payload size in one of them and 0 in the other. Byte + Byte stays Byte, so a
    ''' sum over 255 throws OverflowException.
    ''' </summary>
    Private Sub generate(ByVal cmd As EVSABEX_CommandNames.App, ByVal cmd_firstbyte As Byte, ByVal len As Byte, ByVal b() As Byte, Optional ByVal b_size As Byte = 0)
        m_cmd_name = cmd
        m_mode = EVSABEX_Mode.Application
        m_bytes_to_read = cmd_firstbyte
        m_data.Clear()


        m_data.Add(len + b_size)
        m_data.Add(cmd)

        ' All of b is appended, not just len + b_size bytes, so b must be exactly the payload;
        ' when the sum is 0, b is ignored and may be Nothing.
        If len + b_size > 0 Then
            m_data.AddRange(b)
        End If

        ' The checksum covers the length, command and payload bytes; a value of &H1A2B is appended
        ' as &H1A then &H2B.
        Dim crc As UShort = 0
        If (checksum_in_use = EVSABEX_ChecksumType.CRC_16_CCITT) Then
            crc = m_checksumObj.Compute(m_data.ToArray, CUInt(m_data.Count()))
        Else
            crc = Checksum_16.Compute(m_data.ToArray, CUInt(m_data.Count()))
        End If

        m_data.Add(CByte(crc \ 256))
        m_data.Add(CByte(crc Mod 256))

    End Sub

    ''' <summary>
    ''' Sends the given bytes as they are, with no length, command or checksum byte added, and
    ''' expects no reply bytes.
    ''' </summary>
    Public Sub APP_enable_proto_comm(ByVal id_message_bytes() As Byte)
        m_cmd_name = EVSABEX_CommandNames.None
        m_mode = EVSABEX_Mode.Application
        m_bytes_to_read = 0
        m_data.Clear()
        m_data.AddRange(id_message_bytes)
    End Sub
    Public Sub APP_info(ByVal version_max_len As UShort)
        ' Expects a reply of 5 + version_max_len bytes; a version_max_len above 250 makes CByte
        ' throw.
        generate(EVSABEX_CommandNames.App.INFO_______, CByte(5 + version_max_len), 0, Nothing)
    End Sub

    Public Sub APP_system_status()
        ' A reply of 6 bytes carries two data bytes after the overhead.
        generate(EVSABEX_CommandNames.App.SYS_STATUS_, 6, 0, Nothing)
    End Sub

    Public Sub APP_reset()
        ' BytesToRead of 0 means no reply frame is expected.
        generate(EVSABEX_CommandNames.App.RESET______, 0, 0, Nothing)
    End Sub

    Public Sub APP_save_ee()
        ' A 4-byte reply is a bare acknowledgement with no data; the write, erase, unlock and boot
        ' start builders below expect the same.
        generate(EVSABEX_CommandNames.App.SAVE_EE, 4, 0, Nothing)
    End Sub

    Public Sub APP_save_calib()
        generate(EVSABEX_CommandNames.App.SAVE_CAL___, 4, 0, Nothing)
    End Sub


    Public Sub APP_4B_multi(ByVal b() As Byte)
        ' Payload is b itself, and the reply should be 2 + b.Length bytes, so b can hold at most
        ' 253 bytes.
        generate(EVSABEX_CommandNames.App.ADDR4_MULTI, CByte(2 + b.Length), CByte(b.Length), b, 0)
    End Sub

    Public Sub APP_read_multi(ByVal b() As Byte)
        generate(EVSABEX_CommandNames.App.PARAM_READ__MULTI, CByte(4 + b.Length), CByte(b.Length), b, 0)
    End Sub

    ''' <summary>
    ''' b is {id, offset, size} and must be exactly three bytes long. b(2) sizes the reply: a size
    ''' of 16 gives BytesToRead 20.
    ''' </summary>
    Public Sub APP_read08(ByVal b() As Byte)
        Dim r_len As Byte = b(2)
        generate(EVSABEX_CommandNames.App.READ08_____, CByte(4 + r_len), 3, b, 0)
    End Sub

    Public Sub APP_read08(ByVal id As Byte, offset As Byte, size As Byte)
        Dim tmpData = {id, offset, size}
        APP_read08(tmpData)
    End Sub

    ''' <summary>
    ''' b is {id, offset high, offset low, size}, so the size sits at b(3).
    ''' </summary>
    Public Sub APP_read16(ByVal b() As Byte)
        Dim r_len As Byte = b(3)
        generate(EVSABEX_CommandNames.App.READ16_____, CByte(4 + r_len), 4, b, 0)
    End Sub

    Public Sub APP_read16(ByVal id As Byte, offset As UShort, size As Byte)
        Dim tmpData As Byte() = {id, offset >> 8, offset And &HFF, size}
        APP_read16(tmpData)
    End Sub

    ''' <summary>
    ''' Uses the shorter form when the offset fits in one byte: offset &amp;H80 sends {id, &amp;H80,
    ''' size}, while offset &amp;H1234 sends {id, &amp;H12, &amp;H34, size}.
    ''' </summary>
    Public Sub APP_read(ByVal id As Byte, offset As UShort, size As Byte)
        If offset < &H100 Then
            APP_read08(id, CByte(offset), size)
        Else
            APP_read16(id, offset, size)
        End If
    End Sub

    ''' <summary>
    ''' b holds {id, offset, data...} and b_size is its length; len is 0, so the length byte equals
    ''' b_size.
    ''' </summary>
    Public Sub APP_write08(ByVal b() As Byte, ByVal b_size As Byte)
        generate(EVSABEX_CommandNames.App.WRITE08____, 4, 0, b, b_size)
    End Sub

    Public Sub APP_write08(ByVal id As Byte, offset As Byte, b_write As Byte)
        Dim tmpData As Byte() = {b_write}
        APP_write08(id, offset, tmpData)
    End Sub


    ''' <summary>
    ''' For id 1, offset 5 and data {&amp;HAA, &amp;HBB} the payload is {1, 5, &amp;HAA, &amp;HBB},
    ''' with length byte 4 and an 8-byte frame. b_write can hold at most 253 bytes before CByte
    ''' overflows.
    ''' </summary>
    Public Sub APP_write08(ByVal id As Byte, offset As Byte, b_write As Byte())
        Dim tmpArray() As Byte = New Byte(b_write.Length - 1 + 2) {}
        tmpArray(0) = id
        tmpArray(1) = offset
        Array.Copy(b_write, 0, tmpArray, 2, b_write.Length)
        APP_write08(tmpArray, CByte(tmpArray.Length))
    End Sub


    Public Sub APP_write16(ByVal b() As Byte, ByVal b_size As Byte)
        generate(EVSABEX_CommandNames.App.WRITE16____, 4, 0, b, b_size)
    End Sub

    Public Sub APP_write16(ByVal id As Byte, offset As UShort, b_write As Byte)
        Dim tmpData As Byte() = {b_write}
        APP_write16(id, offset, tmpData)
    End Sub


    ''' <summary>
    ''' Same as the 8-bit form, but the offset is split high byte first, so b_write can hold at most
    ''' 252 bytes.
    ''' </summary>
    Public Sub APP_write16(ByVal id As Byte, offset As UShort, b_write As Byte())
        Dim tmpArray() As Byte = New Byte(b_write.Length - 1 + 3) {}
        tmpArray(0) = id
        tmpArray(1) = offset >> 8
        tmpArray(2) = offset And &HFF
        Array.Copy(b_write, 0, tmpArray, 3, b_write.Length)
        APP_write16(tmpArray, CByte(tmpArray.Length))
    End Sub

    Public Sub APP_Write(ByVal id As Byte, offset As UShort, b_write As Byte)
        Dim tmpData As Byte() = {b_write}
        APP_Write(id, offset, tmpData)
    End Sub


    Public Sub APP_Write(ByVal id As Byte, offset As UShort, b_write As Byte())
        If offset < &H100 Then
            APP_write08(id, CByte(offset), b_write)
        Else
            APP_write16(id, offset, b_write)
        End If
    End Sub

    Public Sub APP_3B_address_read(ByVal b() As Byte)
        Dim r_len As Byte = b(3)
        generate(EVSABEX_CommandNames.App.ADDR3_READ_, CByte(4 + r_len), 4, b, 0)
    End Sub

    ''' <summary>
    ''' Sends only bits 23 to 0 of address, high byte first: &amp;H012345 becomes {&amp;H01,
    ''' &amp;H23, &amp;H45, size}.
    ''' </summary>
    Public Sub APP_3B_address_read(ByVal address As UInteger, ByVal size As Byte)
        Dim tmpData As Byte() = {address >> 16 And &HFF, address >> 8 And &HFF, address And &HFF, size}
        APP_3B_address_read(tmpData)
    End Sub

    ''' <summary>
    ''' b is four address bytes followed by the size, so b(4) sizes the reply.
    ''' </summary>
    Public Sub APP_4B_address_read(ByVal b() As Byte)
        Dim r_len As Byte = b(4)
        generate(EVSABEX_CommandNames.App.ADDR4_READ_, CByte(4 + r_len), 5, b, 0)
    End Sub

    Public Function APP_4B_address_read(ByVal address As UInteger, ByVal size As Byte) As Boolean
        Dim tmpData As Byte() = {address >> 24 And &HFF, address >> 16 And &HFF, address >> 8 And &HFF, address And &HFF, size}

        APP_4B_address_read(tmpData)
    End Function

    ''' <summary>
    ''' When the flag is False, address bits above 23 are not sent.
    ''' </summary>
    Public Function APP_address_read(ByVal address As UInteger, ByVal size As Byte, ByVal four_byte_address_flag As Boolean) As Boolean
        Select Case four_byte_address_flag
            Case True
                APP_4B_address_read(address, size)
            Case Else
                APP_3B_address_read(address, size)
        End Select
    End Function

    Public Sub APP_3B_address_write(ByVal b() As Byte, ByVal b_size As Byte)
        generate(EVSABEX_CommandNames.App.ADDR3_WRITE, 4, 0, b, b_size)
    End Sub

    ''' <summary>
    ''' Payload is the three address bytes followed by b_write, so b_write can hold at most 252
    ''' bytes.
    ''' </summary>
    Public Sub APP_3B_address_write(ByVal address As UInteger, ByVal b_write As Byte())
        Dim tmpHead As Byte() = {address >> 16 And &HFF, address >> 8 And &HFF, address And &HFF}
        Dim result As Byte() = New Byte(tmpHead.Length - 1 + b_write.Length - 1 + 1) {}
        For i As Integer = 0 To tmpHead.Length - 1
            result(i) = tmpHead(i)
        Next
        For i As Integer = 0 To b_write.Length - 1
            result(i + tmpHead.Length) = b_write(i)
        Next
        APP_3B_address_write(result, CByte(tmpHead.Length + b_write.Length))
    End Sub

    Public Sub APP_4B_address_write(ByVal b() As Byte, ByVal b_size As Byte)
        generate(EVSABEX_CommandNames.App.ADDR4_WRITE, 4, 0, b, b_size)
    End Sub

    ''' <summary>
    ''' Adds a fourth, top address byte, so b_write can hold at most 251 bytes.
    ''' </summary>
    Public Sub APP_4B_address_write(ByVal address As UInteger, ByVal b_write As Byte())
        Dim tmpHead As Byte() = {address >> 24 And &HFF, address >> 16 And &HFF, address >> 8 And &HFF, address And &HFF}
        Dim result As Byte() = New Byte(tmpHead.Length - 1 + b_write.Length - 1 + 1) {}
        For i As Integer = 0 To tmpHead.Length - 1
            result(i) = tmpHead(i)
        Next
        For i As Integer = 0 To b_write.Length - 1
            result(i + tmpHead.Length) = b_write(i)
        Next
        APP_4B_address_write(result, CByte(tmpHead.Length + b_write.Length))
    End Sub

    Public Sub APP_address_write(ByVal address As UInteger, ByVal b_write As Byte(), ByVal four_byte_address_flag As Boolean)
        If four_byte_address_flag Then
            APP_4B_address_write(address, b_write)
        Else
            APP_3B_address_write(address, b_write)
        End If
    End Sub


    Public Sub APP_3B_address_write_withmask(ByVal b() As Byte, ByVal b_size As Byte)
        generate(EVSABEX_CommandNames.App.ADDR3_WRITE_WITHMASK, 4, 0, b, b_size)
    End Sub

    ''' <summary>
    ''' Payload is five bytes: the three address bytes, then the value, then the mask.
    ''' </summary>
    Public Sub APP_3B_address_write_withmask(ByVal address As UInteger, ByVal b_write As Byte, ByVal b_mask As Byte)
        Dim tmpHead As Byte() = {address >> 16 And &HFF, address >> 8 And &HFF, address And &HFF}
        Dim result As Byte() = New Byte(tmpHead.Length - 1 + 2 - 1 + 1) {}
        For i As Integer = 0 To tmpHead.Length - 1
            result(i) = tmpHead(i)
        Next
        result(tmpHead.Length + 0) = b_write
        result(tmpHead.Length + 1) = b_mask
        APP_3B_address_write_withmask(result, CByte(tmpHead.Length + 2))
    End Sub

    Public Sub APP_4B_address_write_withmask(ByVal b() As Byte, ByVal b_size As Byte)
        generate(EVSABEX_CommandNames.App.ADDR4_WRITE_WITHMASK, 4, 0, b, b_size)
    End Sub

    Public Sub APP_4B_address_write_withmask(ByVal address As UInteger, ByVal b_write As Byte, ByVal b_mask As Byte)
        Dim tmpHead As Byte() = {address >> 24 And &HFF, address >> 16 And &HFF, address >> 8 And &HFF, address And &HFF}
        Dim result As Byte() = New Byte(tmpHead.Length - 1 + 2 - 1 + 1) {}
        For i As Integer = 0 To tmpHead.Length - 1
            result(i) = tmpHead(i)
        Next
        result(tmpHead.Length + 0) = b_write
        result(tmpHead.Length + 1) = b_mask
        APP_4B_address_write_withmask(result, CByte(tmpHead.Length + 2))
    End Sub

    Public Sub APP_address_write_withmask(ByVal address As UInteger, ByVal b_write As Byte, ByVal b_mask As Byte, ByVal four_byte_address_flag As Boolean)
        If four_byte_address_flag Then
            APP_4B_address_write_withmask(address, b_write, b_mask)
        Else
            APP_3B_address_write_withmask(address, b_write, b_mask)
        End If
    End Sub

    ''' <summary>
    ''' len is fixed at 3, so b must be exactly three bytes long.
    ''' </summary>
    Public Sub APP_pos_set(ByVal b() As Byte)
        generate(EVSABEX_CommandNames.App.POS_SET____, 4, 3, b, 0)
    End Sub

    Public Sub APP_pos_read(ByVal b() As Byte)
        ' b(0) is both the single payload byte and the requested data size: 8 gives BytesToRead
        ' 12.
        Dim r_len As Byte = b(0)
        generate(EVSABEX_CommandNames.App.POS_READ___, CByte(4 + r_len), 1, b, 0)
    End Sub

    Public Sub APP_change_bps(ByVal b() As Byte)
        generate(EVSABEX_CommandNames.App.CHANGE_BPS_, 4, 1, b, 0)
    End Sub


    Public Sub APP_flash_read(ByVal b() As Byte)
        Dim r_len As Byte = b(3)
        generate(EVSABEX_CommandNames.App.FLASH_READ_, CByte(4 + r_len), 4, b, 0)
    End Sub

    ''' <summary>
    ''' Uses the same 3-byte address layout as APP_3B_address_read, but with the flash read command.
    ''' </summary>
    Public Sub APP_flash_read(ByVal address As UInteger, ByVal size As Byte)
        Dim tmpData As Byte() = {address >> 16 And &HFF, address >> 8 And &HFF, address And &HFF, size}
        APP_flash_read(tmpData)
    End Sub

    Public Sub APP_flash_write(ByVal b() As Byte, ByVal b_size As Byte)
        generate(EVSABEX_CommandNames.App.FLASH_WRITE, 4, 0, b, b_size)
    End Sub

    Public Sub APP_flash_write(ByVal address As UInteger, ByVal b_write As Byte())
        Dim tmpHead As Byte() = {address >> 16 And &HFF, address >> 8 And &HFF, address And &HFF}
        Dim result As Byte() = New Byte(tmpHead.Length - 1 + b_write.Length - 1 + 1) {}
        For i As Integer = 0 To tmpHead.Length - 1
            result(i) = tmpHead(i)
        Next
        For i As Integer = 0 To b_write.Length - 1
            result(i + tmpHead.Length) = b_write(i)
        Next
        APP_flash_write(result, CByte(tmpHead.Length + b_write.Length))
    End Sub

    Public Sub APP_flash_erase(ByVal b() As Byte)
        generate(EVSABEX_CommandNames.App.FLASH_ERASE, 4, 2, b, 0)
    End Sub

    ''' <summary>
    ''' Packs the list into a 16-bit mask in which bit i is set when banks(i) is nonzero, sent high
    ''' byte first: {1, 0, 1} gives 5 and the payload {0, 5}. A nonzero entry past index 15 pushes
    ''' the sum past the UShort range, and the conversion then throws.
    ''' </summary>
    Public Sub APP_flash_erase(ByVal banks As List(Of Byte))
        Dim bytes As Byte()
        Dim bank_value As UShort = 0

        For i = 0 To banks.Count - 1
            If banks(i) <> 0 Then
                bank_value = bank_value + (1 << i)
            End If
        Next

        bytes = {bank_value >> 8 And 255, bank_value And 255}
        APP_flash_erase(bytes)
    End Sub

    Public Sub APP_getseed()
        ' The 8-byte reply carries 4 data bytes.
        generate(EVSABEX_CommandNames.App.GETSEED____, 8, 0, Nothing)
    End Sub

    Public Sub APP_unlock(ByVal b() As Byte)
        ' The payload is all of b, and its length must fit in a byte.
        generate(EVSABEX_CommandNames.App.UNLOCK_____, 4, 0, b, CByte(b.Length))
    End Sub

    Public Sub APP_get_calib_info(ByVal mem_num As Byte)
        ' One-byte payload; the 12-byte reply carries 8 data bytes.
        generate(EVSABEX_CommandNames.App.GET_CALIB_INFO, 12, 1, {mem_num})
    End Sub

    '============================================================================================================================================================================
    Private Sub generate(ByVal cmd As EVSABEX_CommandNames.Boot, ByVal cmd_firstbyte As Byte, ByVal len As Byte, ByVal b() As Byte, Optional ByVal b_size As Byte = 0, Optional ByVal b_offset As UInteger = 0)
        ' Bootloader frames differ from application frames in three ways: Mode is Bootloader,
        ' exactly len + b_size bytes are copied starting at b(b_offset) instead of the whole
        ' array, and the checksum is always CRC-16-CCITT, whatever checksum_in_use says.
        m_cmd_name = cmd
        m_mode = EVSABEX_Mode.Bootloader
        m_bytes_to_read = cmd_firstbyte
        m_data.Clear()

        m_data.Add(len + b_size)
        m_data.Add(cmd)


        Dim msg_len As Integer
        Dim crc As UShort
        ' b_offset lets a caller send a slice of a larger buffer: b_size 64 with b_offset 128
        ' copies b(128) through b(191). b must reach at least index b_offset + len + b_size - 1.
        For i = 0 To len + b_size - 1
            m_data.Add(b(i + b_offset))
        Next
        msg_len = m_data.Count()

        crc = m_checksumObj.Compute(m_data.ToArray(), msg_len)
        m_data.Add(CByte(crc \ 256))
        m_data.Add(CByte(crc Mod 256))
    End Sub


    Public Sub BOOT_get_version()
        ' The 24-byte reply carries 20 data bytes.
        generate(EVSABEX_CommandNames.Boot.GET_VERSION_____, 24, 0, Nothing)
    End Sub

    Public Sub BOOT_get_prog_date()
        generate(EVSABEX_CommandNames.Boot.GET_PROG_DATE___, 8, 0, Nothing)
    End Sub

    ''' <summary>
    ''' Expects a 5-byte reply whose single data byte CheckBoot compares with the waiting-command
    ''' boot state. The set address, write buffer, user table and flash info builders work the same
    ''' way.
    ''' </summary>
    Public Sub BOOT_start_download(ByVal flash_info() As Byte)
        ' flash_info must hold at least 10 bytes, such as the output of
        ' EVSABEX_flash_info.ToByteArray.
        generate(EVSABEX_CommandNames.Boot.START_DOWNLOAD__, 5, 10, flash_info)
    End Sub

    ''' <summary>
    ''' Sends the first two bytes of address; BOOT_set_address_32 sends the first four.
    ''' </summary>
    Public Sub BOOT_set_address(ByVal address() As Byte)
        generate(EVSABEX_CommandNames.Boot.SET_ADDRESS_____, 5, 2, address)
    End Sub

    ''' <summary>
    ''' This is the only boot command that passes an offset, so an image can be sent in chunks.
    ''' </summary>
    Public Sub BOOT_write_buffer(ByVal b() As Byte, ByVal b_size As Byte, ByVal b_offset As UInteger)
        generate(EVSABEX_CommandNames.Boot.WRITE_BUFFER____, 5, 0, b, b_size, b_offset)
    End Sub

    Public Sub BOOT_write_user_table(ByVal b() As Byte, ByVal b_size As Byte)
        generate(EVSABEX_CommandNames.Boot.WRITE_USER_TABLE, 5, 0, b, b_size)
    End Sub

    Public Sub BOOT_write_flash_info(ByVal crc() As Byte)
        generate(EVSABEX_CommandNames.Boot.WRITE_FLASH_INFO, 5, 2, crc)
    End Sub

    Public Sub BOOT_set_address_32(ByVal address() As Byte)
        generate(EVSABEX_CommandNames.Boot.SET_ADDRESS_32__, 5, 4, address)
    End Sub

    Public Sub BOOT_get_flash_info()
        ' The 132-byte reply carries 128 data bytes.
        generate(EVSABEX_CommandNames.Boot.GET_FLASH_INFO__, 132, 0, Nothing)
    End Sub

    Public Sub BOOT_start()
        generate(EVSABEX_CommandNames.Boot.START___________, 4, 0, Nothing)
    End Sub

    Public Sub BOOT_stop(ByVal b() As Byte, ByVal b_size As Byte)
        ' Sends the first b_size bytes of b; BOOT_stop_2 sends no payload, and both expect 5 bytes
        ' back.
        generate(EVSABEX_CommandNames.Boot.STOP_1__________, 5, 0, b, b_size)
    End Sub

    Public Sub BOOT_stop_2()
        generate(EVSABEX_CommandNames.Boot.STOP_2__________, 5, 0, Nothing)
    End Sub

End Class
