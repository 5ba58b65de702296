' Collects the reply to one request and judges it once it is complete. RxReset arms it with an
' expected byte count, RxAdd appends bytes, and RxComplete reports when that count is reached.
' Check then tests a status byte whose position depends on the command. For commands that return
' data, it also copies the bytes after a fixed offset into RxData. The outcome stays in
' ReturnCode: -1 after RxReset or for NONE, -100 for a rejected frame, and 0 for an accepted one.
Imports CommonLib.Checksum
Imports System.Collections.Generic

Namespace ROBO
    Public Class MessageChecker
        Private _bytesToRx As Byte = &H0
        Private _checkReturnCode As Integer = -1
        ''' <summary>
        ''' Payload buffer handed out by RxData. It is never cleared, so only its first RxCount
        ''' minus offset bytes belong to the latest reply.
        ''' </summary>
        Private _rxBuffer() As Byte = New Byte(8191) {}
        Private _rxAccumulator As New List(Of Byte)
        Private _crc16 As New CRC_16_CCITT

        Public Sub New()
        End Sub
        Public Sub RxReset(ByVal bytes_to_rx As Byte)
            _rxAccumulator.Clear()
            _bytesToRx = bytes_to_rx
            _checkReturnCode = -1
        End Sub
        Public Property BytesToRx As Byte
            Get
                Return _bytesToRx
            End Get
            Set(b As Byte)
                _bytesToRx = b
            End Set
        End Property
        Public Sub RxAdd(ByVal b As Byte)
            _rxAccumulator.Add(b)
        End Sub
        Public ReadOnly Property Rx As Byte()
            Get
                Return _rxAccumulator.ToArray
            End Get
        End Property
        Public ReadOnly Property RxCount As Integer
            Get
                Return _rxAccumulator.Count
            End Get
        End Property
        ''' <summary>
        ''' Testing for equality is enough, because Command adds bytes one at a time and stops
        ''' adding as soon as BytesToRx is cleared after completion.
        ''' </summary>
        Public ReadOnly Property RxComplete As Boolean
            Get
                Return RxCount = BytesToRx
            End Get
        End Property

        Public ReadOnly Property RxData() As Byte()
            Get
                Return _rxBuffer
            End Get
        End Property

        Public ReadOnly Property ReturnCode As Integer
            Get
                Return _checkReturnCode
            End Get
        End Property
        ''' <summary>
        ''' Always returns True, so Check's Boolean result tells nothing and callers read ReturnCode
        ''' instead.
        ''' </summary>
        Private Function UpdatereturnCode(ByVal b As Integer) As Boolean
            _checkReturnCode = b
            Return True
        End Function
        ''' <summary>
        ''' Every index read here must be below RxCount, which comes from BytesToRead; CONNECT, for
        ''' example, reads bytes 4 to 6 of its 7-byte reply. Commands with no case here, such as the
        ''' CMD_ and JOG_ frames, are accepted with code 0 without any byte being inspected.
        ''' </summary>
        Public Function Check(ByVal cmd_name As CommandNames) As Boolean
            Dim copy_index As Integer = -1
            ' PACK0 0 - 0x48 0x00 0xff 0xff 0x00000140 0x00000140 0x000055db 0x00000140 i1 ... i16
            ' PACK1 1 - 0x48 0x01 0xff 0xff 0x00000140 0x00000022 
            ' PACK2 2 - 0x48 0x02 0xff 0xff 0x00000140 0x00000022 x29 x30 d31 
            ' PACK3 3 - 0x48 0x03 0xff 0xff 0x00000140 0x00000022 x29 x30 d31 
            ' PACK4 4 - 0x48 0x04 0xff 0xff 0x00000140 0x00000022 x29 x30 d31 
            Select Case (cmd_name)
                Case CommandNames.NONE
                    Return UpdatereturnCode(-1)
                Case CommandNames.CONNECT
                    ' CONNECT requires byte 4 to be 0x53, byte 5 to be 0 and byte 6 to be 0x53.
                    ' Any other value sets -100.
                    Dim b As Byte = _rxAccumulator(4)
                    Select Case (b)
                        Case &H53
                            ' high byte is always 0 in our case, low byte o execution complete; 00 82 .. .. ..
                            Select Case (_rxAccumulator(5))
                                Case &H0
                                Case Else
                                    Return UpdatereturnCode(-100)
                            End Select
                            ' low byte execution status
                            Select Case (_rxAccumulator(6))
                                Case &H53
                                Case Else
                                    Return UpdatereturnCode(-100)
                            End Select
                        Case Else
                            Return UpdatereturnCode(-100)
                    End Select
                Case CommandNames.PACK0, CommandNames.PACK1, CommandNames.PACK2, CommandNames.PACK3
                    Select Case (_rxAccumulator(3))
                        Case &H53
                            copy_index = 5
                        Case Else
                            Return UpdatereturnCode(-100)
                    End Select

                Case CommandNames.ID_NUM_PROT_PAGES, CommandNames.ID_NUM_EXT_FLASH, CommandNames.ID_MEMERY_INFO, CommandNames.ID_SELECTED_PROGRAM
                    Select Case (_rxAccumulator(3))
                        Case &H53
                            copy_index = 5
                        Case Else
                            Return UpdatereturnCode(-100)
                    End Select
                Case CommandNames.ID_ERROR_CODE0, CommandNames.ID_ERROR_CODE1, CommandNames.ID_ERROR_CODE2 _
                    , CommandNames.ID_TRANSFER_SPEEDS _
                    , CommandNames.ID_MAX_PROFILE_VELOCITY, CommandNames.ID_MAX_ACC _
                    , CommandNames.ID_POS_RANGE_LIMITS0, CommandNames.ID_POS_RANGE_LIMITS1
                    ' With ID_ERROR_CODE0's 11-byte reply, byte 4 is the status byte, and bytes 6
                    ' to 10, five bytes in all, are copied to RxData.
                    Select Case (_rxAccumulator(4))
                        Case &H53
                            copy_index = 6
                        Case Else
                            Return UpdatereturnCode(-100)
                    End Select
                Case CommandNames.PROGRAM_START, CommandNames.PROGRAM_STOP
                    Select Case (_rxAccumulator(4))
                        Case &H53
                        Case Else
                            Return UpdatereturnCode(-100)
                    End Select
                Case CommandNames.WRITE_FLASH_BUFFER
                    Select Case (_rxAccumulator(41))
                        Case &H53
                        Case Else
                            Return UpdatereturnCode(-100)
                    End Select
                Case CommandNames.WRITE_FLASH_PAGE
                    Select Case (_rxAccumulator(7))
                        Case &H53
                        Case Else
                            Return UpdatereturnCode(-100)
                    End Select
                ' With a 4-byte b_data the reply is 45 bytes, so status byte 9 is checked and the
                ' 34 bytes from index 11 are copied.
                Case CommandNames.READ_FLASH_MEMORY
                    Select Case (_rxAccumulator(9))
                        Case &H53
                            copy_index = 11
                        Case Else
                            Return UpdatereturnCode(-100)
                    End Select
            End Select
            If copy_index <> -1 Then
                ' Copies everything from copy_index to the last received byte into the start of
                ' the buffer. For example, PACK0's 22 bytes copied from index 5 give 17 bytes.
                Array.Copy(_rxAccumulator.ToArray, copy_index, _rxBuffer, 0, RxCount() - copy_index)
            End If
            Return UpdatereturnCode(0)
        End Function

    End Class
End Namespace
