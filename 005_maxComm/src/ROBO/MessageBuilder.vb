' Builds the request frames that Command sends, and records with each one the command it stands
' for and how many reply bytes to wait for. Every builder replaces the whole frame and ends it
' with a Checksum_8 byte computed over all the bytes before it. The expected reply length is
' always the frame length before the checksum, plus 1, plus 3, plus any payload count for that
' command. Command reads BytesToRead to arm MessageChecker, and CommandName decides how Check
' validates the reply. Reset is called once a reply completes and returns the builder to NONE with
' an empty frame.
Imports CommonLib.Checksum
Imports System.Collections.Generic

Namespace ROBO
    Public Class MessageBuilder
        Private _commandName As CommandNames = CommandNames.NONE
        ''' <summary>
        ''' Held as a UInt16, but BytesToRead hands it out as a Byte and MessageChecker.RxReset
        ''' takes a Byte, so expected lengths have to stay at or below 255.
        ''' </summary>
        Private _bytesToRead As UInt16 = 0
        Private _data As New List(Of Byte)

        Public Sub Reset()
            _commandName = CommandNames.NONE
            _bytesToRead = 0
            _data.Clear()
        End Sub
        Public ReadOnly Property CommandName As Byte
            Get
                Return _commandName
            End Get
        End Property
        Public ReadOnly Property BytesToRead As Byte
            Get
                Return _bytesToRead
            End Get
        End Property
        Public ReadOnly Property Data As List(Of Byte)
            Get
                Return _data
            End Get
        End Property
        ''' <summary>
        ''' The frame is three fixed bytes, then the caller's b_data, then 33, and the reply is
        ''' expected to carry 33 payload bytes beyond the usual 4. With a 4-byte b_data, the frame
        ''' before the checksum is 8 bytes and BytesToRead is 8 + 1 + 3 + 33 = 45.
        ''' </summary>
        Public Sub BuildMessageReadFlashMemory(ByVal b_data() As Byte)
            Dim data As List(Of Byte) = New List(Of Byte)
            With (data)
                .AddRange({&H6, &HE, &H6})
                .AddRange(b_data)
                .Add(33)
                _commandName = CommandNames.READ_FLASH_MEMORY
                _bytesToRead = data.Count + 1 + 3 + 33
            End With
            _data.Clear()
            _data.AddRange(data)
            ' Compute message checksum
            _data.Add(Checksum_8.Compute(_data.ToArray, _data.Count))
        End Sub
        ''' <summary>
        ''' Four fixed bytes followed by b_data, with no payload expected back. MessageChecker
        ''' inspects reply byte 41 for this command, so b_data needs at least 34 bytes: 34 bytes
        ''' give 4 + 34 + 1 + 3 = 42.
        ''' </summary>
        Public Sub BuildMessageWriteFlashBuffer(ByVal b_data() As Byte)
            Dim data As List(Of Byte) = New List(Of Byte)
            With (data)
                .AddRange({7, &HE, 38, 3})
                .AddRange(b_data)
                _commandName = CommandNames.WRITE_FLASH_BUFFER
                _bytesToRead = data.Count + 1 + 3
            End With
            _data.Clear()
            _data.AddRange(data)
            ' Compute message checksum
            _data.Add(Checksum_8.Compute(_data.ToArray, _data.Count))
        End Sub
        ''' <summary>
        ''' Same layout with three fixed bytes. MessageChecker reads reply byte 7 here, so b_data
        ''' needs at least one byte: 3 + 1 + 1 + 3 = 8.
        ''' </summary>
        Public Sub BuildMessageWriteFlashPage(ByVal b_data() As Byte)
            Dim data As List(Of Byte) = New List(Of Byte)
            With (data)
                .AddRange({4, &HE, &H1})
                .AddRange(b_data)
                _commandName = CommandNames.WRITE_FLASH_PAGE
                _bytesToRead = data.Count + 1 + 3
            End With
            _data.Clear()
            _data.AddRange(data)
            ' Compute message checksum
            _data.Add(Checksum_8.Compute(_data.ToArray, _data.Count))
        End Sub
        ''' <summary>
        ''' A fixed four-byte frame with program_num in the third position, so BytesToRead is 4 + 1
        ''' + 3 = 8.
        ''' </summary>
        Public Sub BuildMessageWriteSelectedProgram(ByVal program_num As Byte)
            Dim data As List(Of Byte) = New List(Of Byte)
            With (data)
                .AddRange({&H12, &H9})
                .Add(program_num)
                .Add(0)
                _commandName = CommandNames.WRITE_SELECTED_PROGRAM
                _bytesToRead = data.Count + 1 + 3
            End With
            _data.Clear()
            _data.AddRange(data)
            ' Compute message checksum
            _data.Add(Checksum_8.Compute(_data.ToArray, _data.Count))
        End Sub
        ''' <summary>
        ''' The command byte packs the speed into the low bits (1 slow, 2 fast), the axis into bits
        ''' 5 and 6, and dir into bit 7. Axis values 0 to 3 fit their two bits. For example, axis 1
        ''' with dir 1 and fast gives 2 + 32 + 128 = 162.
        ''' </summary>
        Public Sub BuildMessageAxisMove(ByVal axis As Byte, ByVal dir As Byte, ByVal fast As Boolean)
            Dim data As List(Of Byte) = New List(Of Byte)
            With (data)
                .AddRange({1, &H16})
                ' spostamento in modo corrente: 000; velocità: 010 
                ' spostamento in modo absoluto: 001; velocità: 010
                ' spostamento continuo in modo corrente: 010; velocità: 100
                ' spostamento continuo in modo absoluto: 001; velocità: 011 
                Dim v As Byte = &H1
                If (fast = True) Then v = &H2
                v += (axis << 5)
                v += (dir << 7)        ' 1 - indietro, 0 - avanti
                .Add(v)
                _commandName = CommandNames.JOG_AXIS_MOVE
                _bytesToRead = data.Count + 1 + 3
            End With
            _data.Clear()
            _data.AddRange(data)
            ' Compute message checksum
            _data.Add(Checksum_8.Compute(_data.ToArray, _data.Count))
        End Sub
        ''' <summary>
        ''' The low bits are fixed at 4 and the axis goes into bits 5 and 6, so axis 3 gives 4 + 96
        ''' = 100.
        ''' </summary>
        Public Sub BuildMessageAxisStop(ByVal axis As Byte)
            Dim data As List(Of Byte) = New List(Of Byte)
            With (data)
                .AddRange({1, &H16})
                ' arresto finestra trasmissione: asse 0, asse 1, asse 2, asse 3
                Dim v As Byte = &H4
                v += axis << 5
                .Add(v)
                _commandName = CommandNames.JOG_AXIS_STOP
                _bytesToRead = data.Count + 1 + 3
            End With
            _data.Clear()
            _data.AddRange(data)
            ' Compute message checksum
            _data.Add(Checksum_8.Compute(_data.ToArray, _data.Count))
        End Sub
        ''' <summary>
        ''' Frames are fixed and chosen by command_name. Cases that set no rx_length expect no
        ''' payload. A name that is not listed leaves data empty, so the frame is only the checksum
        ''' byte and BytesToRead is 4. For example, CONNECT's 3 bytes give 3 + 1 + 3 + 0 = 7, and
        ''' PACK0 gives 2 + 1 + 3 + 16 = 22.
        ''' </summary>
        Public Sub BuildMessage(ByVal command_name As CommandNames)
            Dim data() As Byte = {}
            Dim rx_length As Integer = 0
            Select Case command_name
                Case CommandNames.CONNECT
                    data = {1, 0, 58}
                Case CommandNames.PACK0
                    data = {&H48, &H0}
                    rx_length = 0 + 4 * 4
                Case CommandNames.PACK1
                    data = {&H48, &H1}
                    rx_length = 0 + 2 * 4
                Case CommandNames.PACK2
                    data = {&H48, &H2}
                    rx_length = 0 + 2 * 4
                Case CommandNames.PACK3
                    data = {&H48, &H3}
                    rx_length = 28
                Case CommandNames.CMD_HOMING
                    data = {1, &H16, 9}
                Case CommandNames.CMD_PARK
                    data = {1, &H16, &H29}
                Case CommandNames.CMD_RUN
                    data = {1, &H16, &H47}
                Case CommandNames.CMD_PAUSE
                    data = {1, &H16, &H88}
                Case CommandNames.CMD_STEP
                    data = {1, &H16, &HC}
                Case CommandNames.CMD_STOP
                    data = {1, &H16, &H8}

                Case CommandNames.ID_NUM_PROT_PAGES
                    data = {8, 4}
                    rx_length = 1
                Case CommandNames.ID_NUM_EXT_FLASH
                    data = {8, 5}
                    rx_length = 1
                Case CommandNames.ID_MEMERY_INFO
                    data = {&H28, 6}
                    rx_length = 4
                Case CommandNames.ID_SELECTED_PROGRAM
                    data = {8, 9}
                    rx_length = 2
                Case CommandNames.ID_ERROR_CODE0
                    data = {41, 10, 0}
                    rx_length = 0 + 4
                Case CommandNames.ID_ERROR_CODE1
                    data = {41, 10, 1}
                    rx_length = 0 + 4
                Case CommandNames.ID_ERROR_CODE2
                    data = {41, 10, 2}
                    rx_length = 0 + 4

                Case CommandNames.ID_TRANSFER_SPEEDS
                    data = {41, 29, 0}
                    rx_length = 0 + 4 * 3 + 4
                Case CommandNames.ID_MAX_PROFILE_VELOCITY
                    data = {41, 25, 0}
                    rx_length = 0 + 4 * 3 + 4
                Case CommandNames.ID_MAX_ACC
                    data = {41, 26, 0}
                    rx_length = 0 + 4 * 3 + 4
                Case CommandNames.ID_POS_RANGE_LIMITS0
                    data = {41, 23, 0}
                    rx_length = 3 * 4 + 4
                Case CommandNames.ID_POS_RANGE_LIMITS1
                    data = {41, 23, 1}
                    rx_length = 3 * 4 + 4

                Case CommandNames.PROGRAM_START
                    data = {1, &H16, &HA}
                Case CommandNames.PROGRAM_STOP
                    data = {1, &H16, &H8A}

                Case CommandNames.RESET_ERRORS
                    data = {&H12, &H30, &H6, &H0}

                Case CommandNames.JOG_ENABLE
                    data = {&H11, &H30, &H20}
                Case CommandNames.JOG_DISABLE
                    data = {&H11, &H30, &H0}
            End Select
            ' Setup command defaults
            _commandName = command_name
            _bytesToRead = data.Length() + 1 + 3 + rx_length

            ' Fill data with constant data
            _data.Clear()
            _data.AddRange(data)
            ' Compute message checksum
            _data.Add(Checksum_8.Compute(_data.ToArray, _data.Count))


        End Sub
    End Class
End Namespace
