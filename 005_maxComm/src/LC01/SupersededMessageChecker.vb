' Collects reply bytes and extracts the payload according to the status byte at position 4 of the
' reply.
Namespace LC01
    Public Class MessageChecker

        Dim dataBytes As List(Of Byte) = New List(Of Byte)
        Dim bytesToReceive As Integer
        Dim rxBytes As List(Of Byte) = New List(Of Byte)

        Friend Sub New()

            bytesToReceive = 0

        End Sub

        Friend Sub RxAdd(b As Byte)
            rxBytes.Add(b)
            ' The expected count is replaced by the number of bytes received so far, so after the
            ' first byte it no longer holds the value given to RxReset.
            bytesToReceive = rxBytes.Count()

        End Sub

        Friend Sub RxReset(index As Integer)

            bytesToReceive = index
            rxBytes.Clear()

        End Sub

        Friend Function RxComplete() As Boolean
            ' The reply counts as complete only while the count is 0, which holds after RxReset(0)
            ' or the constructor.
            If bytesToReceive = 0 Then
                RxComplete = True
            Else
                RxComplete = False
            End If

        End Function

        Friend Property BytesToRx() As Integer
            Get
                Return bytesToReceive
            End Get
            Set(ByVal Value As Integer)
                bytesToReceive = Value
            End Set
        End Property

        Friend ReadOnly Property RxCount() As Integer
            Get
                Return rxBytes.Count
            End Get
        End Property

        Friend ReadOnly Property Rx() As Byte()
            Get
                Return rxBytes.ToArray()
            End Get
        End Property

        Friend ReadOnly Property RxData() As Byte()
            Get
                Return dataBytes.ToArray()
            End Get
        End Property

        Dim returnCodeValue As UInteger

        Friend ReadOnly Property ReturnCode As Integer
            Get
                Return returnCodeValue
            End Get
        End Property

        Friend Function Check(commandName As Commands.CommandNames) As Boolean

            ' Byte 4 serves both as the return code and as the selector for how the payload is
            ' read.
            returnCodeValue = rxBytes(4)

            Select Case rxBytes(4)

                Case 0
                    ' Get app version command
                    ' Note: app version returns a 11 bytes long string
                    dataBytes.Clear()
                    ' Status 0 copies an 11-byte string from bytes 5 to 15.
                    For i As Integer = 0 To 10
                        dataBytes.Add(CByte(rxBytes(5 + i)))
                    Next

                    Check = True

                Case 1
                    ' Statuses 1 to 3 carry no payload and leave dataBytes as the previous reply
                    ' set it.
                    Check = True

                Case 2
                    Check = True

                Case 3
                    Check = True

                Case Else
                    ' Data response
                    dataBytes.Clear()
                    ' Any other status takes the payload length from byte 3, so a length of 4
                    ' copies bytes 5 to 8.
                    For i As Integer = 0 To rxBytes(3) - 1
                        dataBytes.Add(CByte(rxBytes(5 + i)))
                    Next

                    Check = True

            End Select

        End Function

    End Class
End Namespace
