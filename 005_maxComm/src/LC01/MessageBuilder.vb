Namespace LC01
''' <summary>
''' Holds the last built frame with the command it belongs to and the total reply length expected.
''' Each build call replaces all three.
''' </summary>
Public Class MessageBuilder

    '// BOOT --------------------------------------------------------------------

    Public Enum BootCmd As Byte
        _NONE___________ = 0
        START_DOWNLOAD__ = 64
        DOWNLOAD________ = 65
        DOWNLOAD_VECT___ = 66
        STOP_DOWNLOAD___ = 67
    End Enum

    '// Private member

    Private _command_name As CommandNames = CommandNames.NONE
    Private _bytes_to_rx As UShort = 0
    Private _data As New List(Of Byte)     ' byte string to transmit

    '// Methods

    Public Sub Reset()
        _command_name = CommandNames.NONE
        _bytes_to_rx = 0
        _data.Clear()
    End Sub

    Public ReadOnly Property CommandName As Byte
        Get
            Return CType(_command_name, Byte)
        End Get
    End Property
    ''' <summary>
    ''' Only the low byte is returned, so expected reply lengths must stay at or below 255.
    ''' </summary>
    Public ReadOnly Property BytesToRead As Byte
        Get
            Return CType(_bytes_to_rx, Byte)
        End Get
    End Property
    Public ReadOnly Property Data As List(Of Byte)
        Get
            Return _data
        End Get
    End Property

    '// Public methods to build the messages

    Public Sub BuildMessageReadPar(ByVal index As Byte)
        Const len As Integer = 2

        ' The first byte is the total frame length including the two CRC bytes: three bytes here
        ' plus CRC gives 5.
        Dim read_par() As Byte = {5, 1, index}

        '// save the command name and the number of bytes to receive
        _command_name = CommandNames.READ_PAR
        ' A reply is 2 header bytes, the data, then 2 CRC bytes, so READ_PAR expects 6 bytes.
        ' MessageChecker strips the same 4 bytes.
        _bytes_to_rx = len + 4

        '// build the message
        _data.Clear()
        _data.AddRange(read_par)

        '// add the crc to the message
        _data.AddRange((New CommonLib.Checksum.CRC_16_IBM).ComputeBytes(_data.ToArray, _data.Count, True))
    End Sub

    Public Sub BuildMessageReadVar(ByVal index As Byte, ByVal num As Byte)
        ' Keep num at or below 250, or the expected length (num + 5) no longer fits BytesToRead.
        Dim len As Integer = 1 + num

        ' 4 bytes plus CRC gives the leading 6.
        Dim read_var() As Byte = {6, 5, index, num}

        '// save the command name and the number of bytes to receive
        _command_name = CommandNames.READ_VAR
        _bytes_to_rx = len + 4

        '// build the message
        _data.Clear()
        _data.AddRange(read_var)

        '// add the crc to the message
        _data.AddRange((New CommonLib.Checksum.CRC_16_IBM).ComputeBytes(_data.ToArray, _data.Count, True))
    End Sub

    Public Sub BuildMessageWritePar(ByVal index As Byte, ByVal value As Byte)
        Const len As Integer = 1

        ' 5 bytes plus CRC gives the leading 7.
        Dim read_par() As Byte = {7, 2, index, 0, value}    ' 0 means I don't want feedback

        '// save the command name and the number of bytes to receive
        _command_name = CommandNames.WRITE_PAR
        _bytes_to_rx = len + 4

        '// build the message
        _data.Clear()
        _data.AddRange(read_par)

        '// add the crc to the message
        _data.AddRange((New CommonLib.Checksum.CRC_16_IBM).ComputeBytes(_data.ToArray, _data.Count, True))
    End Sub

    Public Sub BuildMessageWriteVar(ByVal index As Byte, ByVal value As Byte)
        Const len As Integer = 1

        Dim read_var() As Byte = {7, 6, index, 0, value}    ' 0 means I don't want feedback

        '// save the command name and the number of bytes to receive
        _command_name = CommandNames.WRITE_VAR
        _bytes_to_rx = len + 4

        '// build the message
        _data.Clear()
        _data.AddRange(read_var)

        '// add the crc to the message
        _data.AddRange((New CommonLib.Checksum.CRC_16_IBM).ComputeBytes(_data.ToArray, _data.Count, True))
    End Sub

    ''' <summary>
    ''' A command not listed below leaves the frame as the CRC of nothing and expects a 4-byte
    ''' reply.
    ''' </summary>
    Public Sub BuildMessage(ByVal command_name As CommandNames)
        Dim msg() As Byte = {}
        Dim len As Integer = 0

        Select Case command_name
            Case CommandNames.CONNECT
                msg = {5, 9, 1} : len = 1
            Case CommandNames.VERSION
                ' The 11 data bytes give a 15-byte reply, which MessageChecker checks as &HF.
                msg = {4, 7} : len = 11
            Case CommandNames.RESET
                msg = {4, 8} : len = 1

        End Select

        '// save the command name and the number of bytes to receive
        _command_name = command_name
        _bytes_to_rx = len + 4

        '// build the message
        _data.Clear()
        _data.AddRange(msg)

        '// add the crc to the message
        _data.AddRange((New CommonLib.Checksum.CRC_16_IBM).ComputeBytes(_data.ToArray, _data.Count, True))
    End Sub

    '// BOOT methods

    Public Sub BOOT_BuildStartDownload(ByVal start_addr As UShort, _
                                       ByVal stop_addr As UShort, _
                                       ByVal pc As UShort)
        Const len As Integer = 5

        '// save the command name and the number of bytes to receive
        _command_name = CommandNames.BOOT_START_DOWNLOAD
        ' Bootloader replies are always 5 bytes in total, so no header/CRC allowance is added
        ' here.
        _bytes_to_rx = len

        '// build the message
        _data.Clear()
        ' 14 is 3 header bytes, 4 zero bytes, 6 address bytes and 1 checksum byte. &H40 matches
        ' BootCmd.START_DOWNLOAD.
        _data.AddRange(New Byte() {14, &H40, 1})
        _data.AddRange(New Byte(3) {})
        ' Addresses go high byte first.
        _data.AddRange(New Byte() {CType(((start_addr >> 8) And 255), Byte), CType((start_addr And 255), Byte)})
        _data.AddRange(New Byte() {CType(((stop_addr >> 8) And 255), Byte), CType((stop_addr And 255), Byte)})
        _data.AddRange(New Byte() {CType(((pc >> 8) And 255), Byte), CType((pc And 255), Byte)})

        '// add the checksum to the message
        _data.Add(CommonLib.Checksum.Checksum_8.Compute(_data.ToArray, _data.Count))
    End Sub

    Public Sub BOOT_BuildDownload(ByVal write_addr As UShort, _
                                  ByVal data() As Byte)
        Const len As Integer = 5

        '// save the command name and the number of bytes to receive
        _command_name = CommandNames.BOOT_DOWNLOAD
        _bytes_to_rx = len

        '// build the message
        Dim msg_len As Int32 = 6 + data.Length + 1
        _data.Clear()
        _data.AddRange(New Byte() {CType(msg_len, Byte), &H41, 1})
        _data.AddRange(New Byte() {CType(((write_addr >> 8) And 255), Byte), CType((write_addr And 255), Byte)})
        ' This byte holds the payload length only, without the header or checksum.
        _data.Add(CType(data.Length, Byte))
        _data.AddRange(data)

        '// add the checksum to the message
        _data.Add(CommonLib.Checksum.Checksum_8.Compute(_data.ToArray, _data.Count))
    End Sub

    Public Sub BOOT_BuildDownloadVect(ByVal data() As Byte)
        Const len As Integer = 5

        '// save the command name and the number of bytes to receive
        _command_name = CommandNames.BOOT_DOWNLOAD_VECT
        _bytes_to_rx = len

        '// build the message
        Dim msg_len As Int32 = 3 + 48 + 1

        _data.Clear()
        ' The length is fixed at 52, so data must be exactly 48 bytes or the length byte disagrees
        ' with the frame.
        _data.AddRange(New Byte() {CType(msg_len, Byte), &H42, 1})
        _data.AddRange(data)

        '// add the checksum to the message
        _data.Add(CommonLib.Checksum.Checksum_8.Compute(_data.ToArray, _data.Count))
    End Sub

    Public Sub BOOT_BuildStopDownload(ByVal checksum As UShort)
        Const len As Integer = 5

        '// save the command name and the number of bytes to receive
        _command_name = CommandNames.BOOT_STOP_DOWNLOAD
        _bytes_to_rx = len

        '// build the message
        Dim msg_len As Int32 = 3 + 2 + 1
        _data.Clear()
        _data.AddRange(New Byte() {CType(msg_len, Byte), &H43, 1})
        ' The image checksum goes high byte first, like the addresses.
        _data.AddRange(New Byte() {CType(((checksum >> 8) And 255), Byte), CType((checksum And 255), Byte)})

        '// add the checksum to the message
        _data.Add(CommonLib.Checksum.Checksum_8.Compute(_data.ToArray, _data.Count))
    End Sub

End Class
End Namespace
