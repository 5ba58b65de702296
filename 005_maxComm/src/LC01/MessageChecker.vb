' Holds the reply being received for the current request and validates it. RxReset sets the
' expected length and clears the bytes, and RxAdd collects bytes until RxComplete. Check then
' compares header bytes against the request type, copies the payload into a reused data buffer and
' records the outcome in ReturnCode.
Namespace LC01
Public Class MessageChecker

    '// Private members

    Private _rx_array As New List(Of Byte)
    Private crc As New CommonLib.Checksum.CRC_16_IBM

    Private _bytes_to_rx As Byte = 0
    ''' <summary>
    ''' This fixed 8192-byte data buffer is reused across replies, and bytes beyond RxDataLen keep
    ''' values from earlier replies.
    ''' </summary>
    Private _data(&H1FFF) As Byte
    Private _data_len As Integer
    ''' <summary>
    ''' The value stays -1 until Check runs, and Command reads -1 as a timeout.
    ''' </summary>
    Private _return_code As Integer = -1

    '// Methods

    Public Sub RxReset(ByVal bytes_to_rx As Byte)
        _bytes_to_rx = bytes_to_rx
        _rx_array.Clear()
        _return_code = -1
    End Sub
    Public Property BytesToRx As Byte
        Get
            Return _bytes_to_rx
        End Get
        Set(value As Byte)
            _bytes_to_rx = value
        End Set
    End Property
    Public Sub RxAdd(ByVal b As Byte)
        _rx_array.Add(b)
    End Sub
    Public ReadOnly Property Rx As Byte()
        Get
            Return _rx_array.ToArray
        End Get
    End Property
    Public ReadOnly Property RxCount As Integer
        Get
            Return _rx_array.Count
        End Get
    End Property
    Public ReadOnly Property RxComplete As Boolean
        Get
            ' The match must be exact. RxAdd does not stop at the expected count, so Command
            ' checks after each byte and clears BytesToRx at the match.
            Return CType((RxCount = BytesToRx), Boolean)
        End Get
    End Property
    Public ReadOnly Property RxData As Byte()
        Get
            Return _data
        End Get
    End Property
    Public ReadOnly Property RxDataLen As Integer
        Get
            Return _data_len
        End Get
    End Property
    Public ReadOnly Property ReturnCode As Integer
        Get
            Return _return_code
        End Get
    End Property

    Private Function SetReturnCode(ByVal ret As Integer) As Boolean
        _return_code = ret
        Return True
    End Function

    ''' <summary>
    ''' Check always returns True, and the verdict is in ReturnCode: -1 for no command, -100, -101
    ''' or -102 for a mismatch in byte 0, byte 1 or the status byte, -2 for an unknown command, and
    ''' 0 on success.
    ''' </summary>
    Public Function Check(ByVal cmd_name As CommandNames) As Boolean
        Select Case cmd_name
            Case CommandNames.NONE
                Return SetReturnCode(-1)
            Case CommandNames.CONNECT
                If _rx_array(0) <> &H5 Then Return SetReturnCode(-100)
                If _rx_array(1) <> &H9 Then Return SetReturnCode(-101)
            Case CommandNames.VERSION
                If _rx_array(0) <> &HF Then Return SetReturnCode(-100)
                If _rx_array(1) <> &H7 Then Return SetReturnCode(-101)
            Case CommandNames.RESET
                If _rx_array(0) <> &H5 Then Return SetReturnCode(-100)
                If _rx_array(1) <> &H8 Then Return SetReturnCode(-101)
            Case CommandNames.READ_PAR
                If _rx_array(0) <> &H6 Then Return SetReturnCode(-100)
                If _rx_array(1) <> &H1 Then Return SetReturnCode(-101)
            Case CommandNames.READ_VAR
                If _rx_array(1) <> &H5 Then Return SetReturnCode(-101)
            Case CommandNames.WRITE_PAR
                If _rx_array(0) <> &H5 Then Return SetReturnCode(-100)
                If _rx_array(1) <> &H2 Then Return SetReturnCode(-101)
                If _rx_array(2) <> &H6 Then Return SetReturnCode(-102)
            Case CommandNames.WRITE_VAR
                If _rx_array(0) <> &H5 Then Return SetReturnCode(-100)
                If _rx_array(1) <> &H6 Then Return SetReturnCode(-101)
                If _rx_array(2) <> &H6 Then Return SetReturnCode(-102)
            Case CommandNames.BOOT_START_DOWNLOAD, CommandNames.BOOT_DOWNLOAD, CommandNames.BOOT_DOWNLOAD_VECT, CommandNames.BOOT_STOP_DOWNLOAD
                If _rx_array(0) <> &H5 Then Return SetReturnCode(-100)
                If _rx_array(3) <> &H6 Then Return SetReturnCode(-102)
            Case Else

                Return SetReturnCode(-2)

        End Select

        ' The payload drops two leading header bytes and two trailing bytes, so a 6-byte READ_PAR
        ' reply gives 2 data bytes copied from offset 2.
        _data_len = RxCount - 4
        Array.Copy(_rx_array.ToArray, 2, _data, 0, _data_len)

        Return SetReturnCode(0)
    End Function

End Class
End Namespace
