' Stand-in for the ECU device (not a rebuilt ECU), so that the program's code can run: the ECU's
' memory image and its application's answers to the LC02 and LC01 frames, built on maxComm's
' command codes and CommonLibVB's checksums.
'
' Memory map (both images are 64 KiB and all 0 at the start, except as said here):
'   Params   calibration parameters, loaded from --params when given. LC02 read_para and
'            write_parameter address block * 256 + offset (the exchanger sends the page index as
'            block and the first offset of the whole transfer); LC01 READ_PAR and WRITE_PAR address
'            their index, 0 to 255.
'   SysVars  system variables, loaded from --vars when given. LC02 read_sysvar addresses offset
'            (the exchanger sends the offset of the page itself), read_multisysvar the Lsb of each
'            variable; LC01 READ_VAR and WRITE_VAR address their index, 0 to 255.
'     &HE000 the DTC bits read by get_diag_dtc: the stored block (4 bytes per DTC word), then the
'            current block. DTCs 0 and 2 are stored and DTC 0 is current.
'     &HE800 the freeze frames read by get_diag_freeze_frame, back to back.
Imports max_Comm

''' <summary>
''' One protocol's frames over the memory image. Reply answers a frame whose checksum fits, or gives
''' Nothing where the ECU does not answer.
''' </summary>
Public MustInherit Class EcuApplication
    Public ReadOnly Params(&HFFFF) As Byte
    Public ReadOnly SysVars(&HFFFF) As Byte
    ''' <summary>
    ''' The 11 characters that the version reply carries.
    ''' </summary>
    Protected ReadOnly Firmware As Byte()
    Protected Const ACK As Byte = LC02_message_received.AckValues.Ack
    Private ReadOnly corruptCode As Integer

    ''' <summary>
    ''' corrupt_code: the replies to this command code get a wrong checksum (-1: none).
    ''' </summary>
    Protected Sub New(firmware As String, corrupt_code As Integer)
        Me.Firmware = System.Text.Encoding.ASCII.GetBytes(firmware.PadRight(11).Substring(0, 11))
        corruptCode = corrupt_code
    End Sub

    ''' <summary>
    ''' The total length of the frame that rx starts with: 0 while not known yet, -1 when rx cannot
    ''' start a frame.
    ''' </summary>
    Public MustOverride Function FrameLength(rx As List(Of Byte)) As Integer
    Protected MustOverride Function CommandOf(f As Byte()) As Byte
    Protected MustOverride Function Checksum(f As Byte(), len As Integer) As UShort
    Protected MustOverride Function Answer(f As Byte()) As Byte()

    ''' <summary>
    ''' Both protocols end a frame with a 16-bit checksum of the bytes before it, low byte first.
    ''' </summary>
    Public Overridable Function IsValid(f As Byte()) As Boolean
        Return Checksum(f, f.Length - 2) = f(f.Length - 2) + f(f.Length - 1) * 256
    End Function

    Public Function Reply(f As Byte()) As Byte()
        Dim r As Byte() = Answer(f)
        If r IsNot Nothing AndAlso CommandOf(f) = corruptCode Then r(r.Length - 1) = r(r.Length - 1) Xor CByte(1)
        Return r
    End Function

    ''' <summary>
    ''' code, then payload, then the checksum, after a length of len_bytes bytes (high byte first)
    ''' that counts the whole frame.
    ''' </summary>
    Protected Function Frame(len_bytes As Integer, code As Byte, payload As IEnumerable(Of Byte)) As Byte()
        Dim f As New List(Of Byte)(New Byte(len_bytes - 1) {})
        f.Add(code)
        f.AddRange(payload)
        Dim len As Integer = f.Count + 2
        For i As Integer = 0 To len_bytes - 1
            f(i) = CByte((len >> (8 * (len_bytes - 1 - i))) And &HFF)
        Next
        Dim c As UShort = Checksum(f.ToArray(), f.Count)
        f.Add(CByte(c And &HFF))
        f.Add(CByte(c >> 8))
        Return f.ToArray()
    End Function

    Protected Shared Function Slice(b As Byte(), start As Integer, n As Integer) As Byte()
        Return Enumerable.Range(start, n).Select(Function(i) b(i And &HFFFF)).ToArray()
    End Function
End Class

''' <summary>
''' LC02 application frames, [LEN hi][LEN lo][CMD][payload][CRC lo][CRC hi] with the Crc16plus of
''' LC02_message_sender and LC02_message_received. Requests that the ECU's application does not
''' answer here (boot and test frames, read_sysass, read_trac, address and flash commands) get no
''' reply.
''' </summary>
Public Class Lc02Application
    Inherits EcuApplication

    Public Const DTC_BASE As Integer = &HE000
    Public Const FREEZE_BASE As Integer = &HE800
    Private Const MAX_FRAME As Integer = 1024
    Private ReadOnly crc As New max_crc.Crc16plus
    Private ReadOnly dtcBytes As Integer
    Private ReadOnly freezeBytes As Integer

    ''' <summary>
    ''' The DTC and freeze-frame requests do not say how much they expect: dtc_words (the
    ''' configuration's DTC count, 32 a word) and freeze_bytes (frame size times frame count) give
    ''' it.
    ''' </summary>
    Public Sub New(firmware As String, corrupt_code As Integer, dtc_words As Integer, freeze_bytes As Integer)
        MyBase.New(firmware, corrupt_code)
        dtcBytes = dtc_words * 4 * 2
        freezeBytes = freeze_bytes
        SysVars(DTC_BASE) = &H5
        SysVars(DTC_BASE + dtc_words * 4) = &H1
    End Sub

    Public Overrides Function FrameLength(rx As List(Of Byte)) As Integer
        If rx.Count < 2 Then Return 0
        Dim n As Integer = rx(0) * 256 + rx(1)
        Return If(n < 5 OrElse n > MAX_FRAME, -1, n)
    End Function

    Protected Overrides Function CommandOf(f As Byte()) As Byte
        Return f(2)
    End Function

    Protected Overrides Function Checksum(f As Byte(), len As Integer) As UShort
        Return crc.ComputeChecksum(f, len)
    End Function

    Protected Overrides Function Answer(f As Byte()) As Byte()
        Dim cmd As Byte = f(2)
        Select Case cmd
            Case LC02_command_code.socket_lc02, LC02_command_code.reset, LC02_command_code.lc02_test_inj
                Return Frame(2, cmd, {ACK})
            Case LC02_command_code.version
                Return Frame(2, cmd, Firmware)
            Case LC02_command_code.setbitrate
                ' The port side of a pseudo-terminal has no bit rate to change.
                Return Frame(2, cmd, {ACK, f(3)})
            Case LC02_command_code.read_para, LC02_command_code.read_sysvar, LC02_command_code.write_parameter
                ' block, offset hi, lo, count (0 = 256), total size hi, lo, and for a write the data.
                ' A read reply carries a status, the offset and the data; a write reply echoes
                ' block, offset and count, then 0 for no error.
                Dim offset As Integer = f(4) * 256 + f(5)
                Dim n As Integer = If(f(6) = 0, 256, f(6))
                If cmd = LC02_command_code.read_sysvar Then Return Frame(2, cmd, New Byte() {ACK, f(4), f(5)}.Concat(Slice(SysVars, offset, n)))
                If cmd = LC02_command_code.read_para Then Return Frame(2, cmd, New Byte() {ACK, f(4), f(5)}.Concat(Slice(Params, f(3) * 256 + offset, n)))
                If f.Length <> 11 + n Then Return Nothing
                For i As Integer = 0 To n - 1
                    Params((f(3) * 256 + offset + i) And &HFFFF) = f(9 + i)
                Next
                Return Frame(2, cmd, {f(3), f(4), f(5), f(6), 0})
            Case LC02_command_code.read_multisysvar
                ' block, count hi, lo, id hi, lo, then Lsb hi, lo and Size hi, lo of each variable;
                ' the reply carries a status, a 4-byte read time, then the values in that order.
                Dim data As New List(Of Byte) From {ACK}
                data.AddRange(BitConverter.GetBytes(Environment.TickCount))
                For i As Integer = 8 To 8 + (f(4) * 256 + f(5)) * 4 - 1 Step 4
                    data.AddRange(Slice(SysVars, f(i) * 256 + f(i + 1), f(i + 2) * 256 + f(i + 3)))
                Next
                Return Frame(2, cmd, data)
            Case LC02_command_code.get_diag_dtc
                Return Frame(2, cmd, Slice(SysVars, DTC_BASE, dtcBytes))
            Case LC02_command_code.get_diag_freeze_frame
                Return Frame(2, cmd, Slice(SysVars, FREEZE_BASE, freezeBytes))
        End Select
        Return Nothing
    End Function
End Class

''' <summary>
''' LC01 application frames, [LEN][CODE][args][CRC lo][CRC hi] with the CRC_16_IBM of
''' LC01.MessageBuilder and the codes of LC01.CommandCodes. Bootloader frames get no reply.
''' </summary>
Public Class Lc01Application
    Inherits EcuApplication

    Private ReadOnly crc As New CommonLib.Checksum.CRC_16_IBM

    Public Sub New(firmware As String, corrupt_code As Integer)
        MyBase.New(firmware, corrupt_code)
    End Sub

    Public Overrides Function FrameLength(rx As List(Of Byte)) As Integer
        If rx.Count < 1 Then Return 0
        Return If(rx(0) < 4, -1, CInt(rx(0)))
    End Function

    Protected Overrides Function CommandOf(f As Byte()) As Byte
        Return f(1)
    End Function

    Protected Overrides Function Checksum(f As Byte(), len As Integer) As UShort
        Return crc.Compute(f, CUInt(len))
    End Function

    Protected Overrides Function Answer(f As Byte()) As Byte()
        Dim code As Byte = f(1)
        Select Case code
            Case LC01.CommandCodes.COD_CONNECT, LC01.CommandCodes.COD_RESET
                Return Frame(1, code, {ACK})
            Case LC01.CommandCodes.COD_VERSION
                Return Frame(1, code, Firmware)
            Case LC01.CommandCodes.COD_RD_PARAM
                ' index; the reply carries the index, then the value
                Return Frame(1, code, {f(2), Params(f(2))})
            Case LC01.CommandCodes.COD_READ_VAR
                ' index, count
                Return Frame(1, code, New Byte() {f(2)}.Concat(Slice(SysVars, f(2), f(3))))
            Case LC01.CommandCodes.COD_WR_PARAM
                ' index, 0, value
                Params(f(2)) = f(4)
                Return Frame(1, code, {ACK})
            Case LC01.CommandCodes.COD_WRITE_VAR
                SysVars(f(2)) = f(4)
                Return Frame(1, code, {ACK})
        End Select
        Return Nothing
    End Function
End Class
