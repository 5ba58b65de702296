' Stand-in for the ECU device (not a rebuilt ECU), so that the program's code can run: the ECU's
' boot loader. It takes over from the application (Lc02Application) on an application reset and
' hands back on boot disconnect, answering the boot and test frames of LC02_message_sender or,
' with --lc07, the boot frames of LC07.MessageSender, on maxComm's command codes, CommonLibVB's
' checksums and LC02_seedkey. It writes one line to the console for each erase, check and unlock.
'
' Flash, all FF at the start:
'   LC02  the NVM modules of LC02_message_sender over fw_reader's address space: the calibration
'         area is module 1 (fw_reader.CALIB_START, CALIB_MAX_SIZE bytes), the application area
'         modules 5-7 (fw_reader.FLASH_START, FLASH_SIZE bytes). Erase app / erase cal blank the
'         area and point the data frames at its start; each data frame is written on from there.
'         Read bank, set address and write 4 bytes count offsets in 16-bit words. The app control
'         parameters (save params) are 64 bytes, FF at the start.
'   LC07  the two banks that LC07.Operation writes: &H80020000-&H80027FFF (calibration, erase
'         page 8) and &H80100000-&H801FFFFF (application, erase pages 23-26 of 256 KiB each).
'         Write frames carry their address; a bank is valid when it is not blank.
Imports max_Comm
Imports max_crc
Imports max_fw_reader

''' <summary>
''' The LC02 ECU: its application until an application reset, then its boot loader until boot
''' disconnect. Test frames are answered in either.
''' </summary>
Public Class Lc02BootLoader
    Inherits Lc02Application

    Public Const DIAG_DATA_BASE As Integer = &HE400
    Private Const MAX_BOOT_FRAME As Integer = &HFFFF
    Private Const TEST_STX As Byte = 2
    Private Const LC07_KEY_NAME As String = "BM UNLOCK"
    Private Const LC07_CAL_START As UInteger = &H80020000UI
    Private Const LC07_APP_START As UInteger = &H80100000UI
    Private Const LC07_APP_PAGE As Integer = &H40000

    Public ReadOnly Flash As Byte() = Enumerable.Repeat(CByte(&HFF), LC02_message_sender.NVM_Module_StartAddress(7) + LC02_message_sender.NVM_Module_Size(7)).ToArray()
    Public ReadOnly Lc07Cal As Byte() = Enumerable.Repeat(CByte(&HFF), &H8000).ToArray()
    Public ReadOnly Lc07App As Byte() = Enumerable.Repeat(CByte(&HFF), 4 * LC07_APP_PAGE).ToArray()
    Private ReadOnly controlParams As Byte() = Enumerable.Repeat(CByte(&HFF), 64).ToArray()
    Private ReadOnly sum16 As New Checksum_Max
    Private ReadOnly sum8 As New Checksum_1Byte_Max
    Private ReadOnly rnd As New Random()
    Private ReadOnly ecuType As Byte()
    Private ReadOnly bootRev As Byte()
    Private ReadOnly keyName As String
    Private ReadOnly isLc07 As Boolean
    ''' <summary>PN 1, SN 1, HwRev 1.0, HwDate day 45 of 2024 (LC02_serial_number); test frame &amp;H45 writes it.</summary>
    Private serial As Byte() = {1, 0, 0, 1, 0, 0, &H10, &HAC, &H11}
    Private testStatus As Byte = LC02_test_status.E2_BOOT_TEST_STATUS_TODO
    ''' <summary>inBoot turns on at the frame after an application reset, whose reply the application gives.</summary>
    Private inBoot, bootNext As Boolean
    Private seed As UInteger
    ''' <summary>The area that data frames write: its first and end address, and the next address.</summary>
    Private areaStart, areaEnd, writeAddr As Integer
    Private stopCrc As UShort
    Private flashDate As Byte() = {0, 0, 0}

    ''' <summary>
    ''' ecu_type: 4 characters; boot_rev: 3; key_name: the name whose LC02_seedkey key unlocks
    ''' (Nothing: the ECU type, or for LC07 the name that LC07.Operation unlocks with).
    ''' </summary>
    Public Sub New(firmware As String, corrupt_code As Integer, dtc_words As Integer, freeze_bytes As Integer,
                   ecu_type As String, boot_rev As String, key_name As String, lc07 As Boolean)
        MyBase.New(firmware, corrupt_code, dtc_words, freeze_bytes)
        ecuType = System.Text.Encoding.ASCII.GetBytes(ecu_type.PadRight(4, ChrW(0)).Substring(0, 4))
        bootRev = System.Text.Encoding.ASCII.GetBytes(boot_rev.PadRight(3).Substring(0, 3))
        keyName = If(key_name, If(lc07, LC07_KEY_NAME, ecu_type))
        isLc07 = lc07
    End Sub

    Private Shared Function IsTest(rx As IList(Of Byte)) As Boolean
        Return rx(0) = TEST_STX AndAlso rx(1) >= LC02_command_code.TEST_wait_hello AndAlso rx(1) <= LC02_command_code.TEST_write_test_status
    End Function

    ''' <summary>
    ''' Test frames: 02, command, payload length, payload, sum8. Boot frames: command, length low,
    ''' high, 00, 01, payload, sum16 low, high.
    ''' </summary>
    Public Overrides Function FrameLength(rx As List(Of Byte)) As Integer
        inBoot = inBoot OrElse bootNext
        bootNext = False
        If rx.Count < 2 Then Return 0
        If IsTest(rx) Then Return If(rx.Count < 3, 0, rx(2) + 4)
        If Not inBoot Then Return MyBase.FrameLength(rx)
        If rx.Count < 5 Then Return 0
        Dim n As Integer = rx(1) + rx(2) * 256
        Return If(rx(3) <> 0 OrElse rx(4) <> 1 OrElse n < 7 OrElse n > MAX_BOOT_FRAME, -1, n)
    End Function

    Public Overrides Function IsValid(f As Byte()) As Boolean
        If IsTest(f) Then Return sum8.ComputeChecksum(f, f.Length - 1) = f(f.Length - 1)
        Return MyBase.IsValid(f)
    End Function

    Protected Overrides Function CommandOf(f As Byte()) As Byte
        Return If(IsTest(f), f(1), If(inBoot, f(0), MyBase.CommandOf(f)))
    End Function

    Protected Overrides Function Checksum(f As Byte(), len As Integer) As UShort
        Return If(inBoot, sum16.ComputeChecksum(f, len), MyBase.Checksum(f, len))
    End Function

    Protected Overrides Function Answer(f As Byte()) As Byte()
        If IsTest(f) Then Return TestAnswer(f)
        If inBoot Then Return BootAnswer(f)
        Select Case f(2)
            Case LC02_command_code.reset
                bootNext = True
                Console.WriteLine("application reset: boot loader")
            Case LC02_command_code.get_diag_data
                ' num; the reply carries a count, then 4 bytes of that diagnosis
                Return Frame(2, f(2), New Byte() {4}.Concat(Slice(SysVars, DIAG_DATA_BASE + f(3) * 4, 4)))
        End Select
        Return MyBase.Answer(f)
    End Function

    ''' <summary>02, command, 00, data length, data, sum8 (LC02_message_received, test mode).</summary>
    Private Function TestReply(cmd As Byte, data As Byte()) As Byte()
        Dim r As Byte() = New Byte() {TEST_STX, cmd, 0, CByte(data.Length)}.Concat(data).Concat({CByte(0)}).ToArray()
        r(r.Length - 1) = sum8.ComputeChecksum(r, r.Length - 1)
        Return r
    End Function

    Private Function TestAnswer(f As Byte()) As Byte()
        Dim cmd As Byte = f(1)
        Select Case cmd
            Case LC02_command_code.TEST_hello
                Return TestReply(cmd, {testStatus, AppStatus()})
            Case LC02_command_code.TEST_watchdog_off, LC02_command_code.TEST_delete_me
                Return TestReply(cmd, {})
            Case LC02_command_code.TEST_write_trac, LC02_command_code.TEST_write_trac_gm
                serial = f.Skip(3).Take(9).ToArray()
            Case LC02_command_code.TEST__eol_ginj_test_start
                Return TestReply(cmd, f.Skip(3).Take(3).ToArray())
            Case LC02_command_code.TEST_jump_in_boot
                inBoot = True
                Return Nothing
            Case LC02_command_code.TEST_read_test_status
                Return TestReply(cmd, {testStatus})
            Case LC02_command_code.TEST_write_test_status
                testStatus = f(3)
        End Select
        Return TestReply(cmd, {1})
    End Function

    ''' <summary>command, length low, high, 01, 01, payload, sum16 (LC02_message_received, boot mode).</summary>
    Private Function BootReply(cmd As Byte, payload As IEnumerable(Of Byte)) As Byte()
        Dim r As New List(Of Byte) From {cmd, 0, 0, 1, 1}
        r.AddRange(payload)
        r(1) = CByte((r.Count + 2) And &HFF)
        r(2) = CByte((r.Count + 2) >> 8)
        Dim c As UShort = sum16.ComputeChecksum(r.ToArray(), r.Count)
        r.Add(CByte(c And &HFF))
        r.Add(CByte(c >> 8))
        Return r.ToArray()
    End Function

    Private Function Ok(cmd As Byte, success As Boolean) As Byte()
        Return BootReply(cmd, {CByte(If(success, 1, 0))})
    End Function

    Private Shared Function U32(v As UInteger) As Byte()
        Return LC02_common.U32_To_Buf(v)
    End Function

    Private Shared Function IsBlank(b As Byte(), start As Integer, n As Integer) As Boolean
        Return b.Skip(start).Take(n).All(Function(x) x = &HFF)
    End Function

    Private Sub Erase_(start As Integer, n As Integer)
        For i As Integer = start To start + n - 1
            Flash(i) = &HFF
        Next
        areaStart = start
        areaEnd = start + n
        writeAddr = start
    End Sub

    ''' <summary>APPSTATUS_OK when the application area's CRC-32 over the saved size is the saved one.</summary>
    Private Function AppStatus() As Byte
        Dim size As UInteger = BitConverter.ToUInt32(controlParams, 4)
        If IsBlank(Flash, CInt(fw_reader.FLASH_START), CInt(fw_reader.FLASH_SIZE)) Then Return LC02_app_status.APPSTATUS_CODE_ABSENT
        If size > fw_reader.FLASH_SIZE OrElse New Crc32_Max().ComputeChecksum(Flash, CInt(fw_reader.FLASH_START), CInt(size)) <> BitConverter.ToUInt32(controlParams, 0) Then Return LC02_app_status.APPSTATUS_CODECRC_KO
        Return LC02_app_status.APPSTATUS_OK
    End Function

    Private Function BootAnswer(f As Byte()) As Byte()
        Dim cmd As Byte = f(0)
        Dim data As Byte() = f.Skip(5).Take(f.Length - 7).ToArray()
        Select Case cmd
            Case LC02_command_code.boot_connect
                Console.WriteLine("boot connect")
                Return BootReply(cmd, data)
            Case LC02_command_code.boot_disconnect
                inBoot = False
                Console.WriteLine("boot disconnect: application")
                Return Nothing
            Case LC02_command_code.boot_get_seed, LC02_command_code.boot_gm_seed
                seed = CUInt(rnd.Next(1, Integer.MaxValue))
                Return BootReply(cmd, U32(seed))
            Case LC02_command_code.boot_unlock
                Dim fits As Boolean = seed <> 0 AndAlso BitConverter.ToUInt32(data, 0) = New LC02_seedkey(keyName).ComputeKey(seed)
                Console.WriteLine("unlock: key " & If(fits, "accepted", "refused"))
                Return Ok(cmd, fits)
            Case LC02_command_code.boot_gm_key_x2
                Return BootReply(cmd, U32(New LC02_seedkey(keyName).ComputeKey(seed)))
            Case LC02_command_code.boot_fast_ctrl
                Return BootReply(cmd, {})
            Case LC02_command_code.boot_get_rev
                Return BootReply(cmd, bootRev)
            Case LC02_command_code.boot_get_sn
                Return BootReply(cmd, serial)
            Case LC02_command_code.boot_get_ecu_type
                Return BootReply(cmd, ecuType)
            Case LC02_command_code.boot_get_app_status
                Return BootReply(cmd, {AppStatus()})
            Case LC02_command_code.read_test_status
                Return BootReply(cmd, {testStatus})
            Case LC02_command_code.write_test_status
                testStatus = data(0)
                Return Ok(cmd, True)
        End Select
        If isLc07 Then Return Lc07Answer(cmd, data)
        Select Case cmd
            Case LC02_command_code.get_flash_date_time
                Return BootReply(cmd, flashDate)
            Case LC02_command_code.boot_crc16_cmd
                Dim size As Integer = CInt(Math.Min(BitConverter.ToUInt32(controlParams, 4), fw_reader.FLASH_SIZE))
                Return BootReply(cmd, U32(New Crc16plus().Compute(Flash, CUInt(size), fw_reader.FLASH_START)))
            Case LC02_command_code.boot_prog_state_cmd
                Return BootReply(cmd, {AppStatus()})
            Case LC02_command_code.boot_rd_4Dwords
                ' module, word offset low, high: the module's bytes from there, at most &H2000
                Dim m As Integer = data(0), offset As Integer = data(1) + data(2) * 256
                Dim n As Integer = Math.Min(LC02_message_sender.NVM_Module_Size(m) - offset, &H2000)
                Return BootReply(cmd, Flash.Skip(LC02_message_sender.NVM_Module_StartAddress(m) + offset * 2).Take(n))
            Case LC02_command_code.boot_set_addr
                writeAddr = LC02_message_sender.NVM_Module_StartAddress(data(0)) + (data(1) + data(2) * 256) * 2
                areaEnd = Flash.Length
                Return Ok(cmd, True)
            Case LC02_command_code.boot_write_4bytes, LC02_command_code.boot_download_frame, LC02_command_code.boot_download_frame_xt
                Dim n As Integer = Math.Max(0, Math.Min(data.Length, areaEnd - writeAddr))
                Array.Copy(data, 0, Flash, writeAddr, n)
                writeAddr += n
                If cmd = LC02_command_code.boot_download_frame Then Return Nothing
                Return If(cmd = LC02_command_code.boot_write_4bytes, Ok(cmd, n = 4), BootReply(cmd, {}))
            Case LC02_command_code.boot_erase_blocks
                For m As Integer = 0 To LC02_message_sender.NVM_Module_Size.Length - 1
                    If (data(0) >> m And 1) = 1 Then Erase_(LC02_message_sender.NVM_Module_StartAddress(m), LC02_message_sender.NVM_Module_Size(m))
                Next
                Console.WriteLine("erase blocks " & data(0).ToString("X2"))
                Return Ok(cmd, True)
            Case LC02_command_code.boot_erase_flash_app
                Erase_(CInt(fw_reader.FLASH_START), CInt(fw_reader.FLASH_SIZE))
                Console.WriteLine("erase application area (" & BitConverter.ToUInt32(data.Take(4).Reverse().ToArray(), 0) & " bytes to come)")
                Return BootReply(cmd, {})
            Case LC02_command_code.boot_erase_flash_cal
                Erase_(CInt(fw_reader.CALIB_START), CInt(fw_reader.CALIB_MAX_SIZE))
                Console.WriteLine("erase calibration area")
                Return BootReply(cmd, {})
            Case LC02_command_code.boot_check_esito_erase
                Return Ok(cmd, IsBlank(Flash, areaStart, areaEnd - areaStart))
            Case LC02_command_code.boot_stop_download
                stopCrc = BitConverter.ToUInt16(data, 0)
                Return Nothing
            Case LC02_command_code.boot_write_check
                ' the CRC that stop download sent, against what the data frames wrote
                Dim fits As Boolean = New Crc16plus().Compute(Flash, CUInt(writeAddr - areaStart), CUInt(areaStart)) = stopCrc
                Console.WriteLine("write check " & areaStart.ToString("X5") & ": " & (writeAddr - areaStart) & " bytes, CRC-32 " &
                                  New Crc32_Max().ComputeChecksum(Flash, areaStart, writeAddr - areaStart).ToString("X8") & If(fits, ", CRC-16 fits", ", CRC-16 does not fit"))
                Return Ok(cmd, fits)
            Case LC02_command_code.boot_calc_crc32
                ' NVM module, length
                Dim start As Integer = LC02_message_sender.NVM_Module_StartAddress(data(0))
                Dim n As Integer = CInt(Math.Min(BitConverter.ToUInt32(data, 1), Flash.Length - start))
                Return BootReply(cmd, U32(New Crc32_Max().ComputeChecksum(Flash, start, n)))
            Case LC02_command_code.boot_get_app_control_param
                Return BootReply(cmd, controlParams.Skip(data(0) * 4).Take(4))
            Case LC02_command_code.boot_save_app_control_params, LC02_command_code.boot_save_app_control_xt_params
                Array.Copy(data, controlParams, data.Length)
                Dim d As Date = New Date(1970, 1, 1).AddSeconds(BitConverter.ToUInt32(data, 8))
                flashDate = {CByte(d.Year Mod 100), CByte(d.Month), CByte(d.Day)}
                Console.WriteLine("application control parameters saved, application status " & CType(AppStatus(), LC02_app_status).ToString())
                Return Ok(cmd, True)
        End Select
        Return Nothing
    End Function

    ''' <summary>The LC07 bank that holds addr, and the offset in it; Nothing outside both.</summary>
    Private Function Bank(addr As UInteger, ByRef offset As Integer) As Byte()
        For Each b In {New With {.Start = LC07_CAL_START, .Data = Lc07Cal}, New With {.Start = LC07_APP_START, .Data = Lc07App}}
            If addr >= b.Start AndAlso addr < b.Start + CUInt(b.Data.Length) Then
                offset = CInt(addr - b.Start)
                Return b.Data
            End If
        Next
        Return Nothing
    End Function

    Private Function Lc07Answer(cmd As Byte, data As Byte()) As Byte()
        Select Case cmd
            Case LC07.MessageSender.boot_super_connect_2_code, LC07.MessageSender.boot_super_connect_3_code, LC07.MessageSender.boot_super_connect_4_code
                Console.WriteLine("boot super connect")
                Return BootReply(cmd, serial)
            Case LC07.MessageSender.boot_erase_code
                ' page 8: the calibration bank; 23-26: the application bank's quarters; FF: all
                Dim pages As Integer() = If(data(0) = &HFF, {8, 23, 24, 25, 26}, {data(0)})
                If Not pages.All(Function(p) p = 8 OrElse (p >= 23 AndAlso p <= 26)) Then Return Ok(cmd, False)
                For Each p In pages
                    Dim b As Byte() = If(p = 8, Lc07Cal, Lc07App)
                    Dim start As Integer = If(p = 8, 0, (p - 23) * LC07_APP_PAGE)
                    For i As Integer = start To start + If(p = 8, b.Length, LC07_APP_PAGE) - 1
                        b(i) = &HFF
                    Next
                Next
                Console.WriteLine("erase page " & String.Join(", ", pages))
                Return Ok(cmd, True)
            Case LC07.MessageSender.boot_write_code, LC07.MessageSender.boot_write_comp_code
                ' address, then the data (LZ4 as LZ4Codec.Encode packs it for 31)
                Dim bytes As Byte() = data.Skip(4).ToArray()
                If cmd = LC07.MessageSender.boot_write_comp_code Then
                    Dim plain(&HFFFF) As Byte
                    Dim n As Integer = K4os.Compression.LZ4.LZ4Codec.Decode(bytes, 0, bytes.Length, plain, 0, plain.Length)
                    bytes = plain.Take(Math.Max(n, 0)).ToArray()
                End If
                Dim offset As Integer
                Dim b As Byte() = Bank(BitConverter.ToUInt32(data, 0), offset)
                Dim fits As Boolean = b IsNot Nothing AndAlso offset + bytes.Length <= b.Length
                If fits Then Array.Copy(bytes, 0, b, offset, bytes.Length)
                Console.WriteLine("write " & BitConverter.ToUInt32(data, 0).ToString("X8") & ": " & bytes.Length & " bytes" & If(fits, "", " refused"))
                Return Ok(cmd, fits)
            Case LC07.MessageSender.boot_read_code
                Dim offset As Integer
                Dim b As Byte() = Bank(BitConverter.ToUInt32(data, 0), offset)
                Dim n As Integer = BitConverter.ToUInt16(data, 4)
                Return BootReply(cmd, Enumerable.Range(offset, n).Select(Function(i) If(b IsNot Nothing AndAlso i < b.Length, b(i), CByte(&HFF))))
            Case LC07.MessageSender.boot_writecheck_code, LC07.MessageSender.boot_verify_cal_code, LC07.MessageSender.boot_verify_cal_app_code
                Dim cal As Byte = If(IsBlank(Lc07Cal, 0, Lc07Cal.Length), 0, 1), app As Byte = If(IsBlank(Lc07App, 0, Lc07App.Length), 0, 1)
                Console.WriteLine("verify: calibration bank CRC-32 " & New Crc32_Max().ComputeChecksum(Lc07Cal, Lc07Cal.Length).ToString("X8") &
                                  ", application bank CRC-32 " & New Crc32_Max().ComputeChecksum(Lc07App, Lc07App.Length).ToString("X8"))
                If cmd = LC07.MessageSender.boot_verify_cal_app_code Then Return BootReply(cmd, {cal, app})
                Return BootReply(cmd, {If(cmd = LC07.MessageSender.boot_verify_cal_code, cal, app)})
        End Select
        Return Nothing
    End Function
End Class
