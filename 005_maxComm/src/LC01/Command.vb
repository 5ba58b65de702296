' Wraps one request and reply exchange on a serial port. The shared MessageBuilder holds the
' outgoing frame, and SendMessage arms the MessageChecker with the expected reply length and then
' writes the frame. Bytes from the port's receive event collect in the checker until that length
' is reached. Completion runs the checker, clears its expected count and resets the builder, and
' that is what releases WaitMessage. Callers attach a port with SetSerialPort, build through
' MessageBuilder, send, wait, and then read RxData or the Rx status properties.
Namespace LC01
    Public Class Command

        ' Com port where sends and receives messages
        Dim serialPortEx As CommonLibVB.SerialPortEx

        ' Console interface for debug purpose
        Dim logTracer As ITracer

        ' Message building tool
        Dim builder As MessageBuilder

        ' Message Checker
        Dim checker As MessageChecker

        Public Sub New(tracer As ITracer)

            logTracer = tracer
            builder = New MessageBuilder
            checker = New MessageChecker

        End Sub

        Public Sub SetSerialPort(ByRef s As CommonLibVB.SerialPortEx)
            serialPortEx = s
        End Sub

        Public ReadOnly Property MessageBuilder As MessageBuilder
            Get
                Return builder
            End Get
        End Property

        Public Sub SerialPort_ByteCollectionReceived(bytes As List(Of Byte))
            ReceiveBytes(bytes)
        End Sub

        Public ReadOnly Property RxData As Byte()
            Get
                Return checker.RxData
            End Get
        End Property
        Public ReadOnly Property RxBuffer As Byte()
            Get
                Return checker.Rx
            End Get
        End Property
        Public ReadOnly Property RxBufferCount As Integer
            Get
                Return checker.RxCount
            End Get
        End Property

        Public Function EvalAppVersion() As String

            Dim s As String = ""

            For i As Integer = 0 To 10
                ' The first 11 bytes of the checker's decoded data are turned into characters, one
                ' Chr per byte.
                s &= Chr(RxData(i))
            Next
            Return s

        End Function

        Public Function EvalBootVersion() As String

            Dim s As String = ""

            For i As Integer = 0 To 19
                s &= Chr(RxData(i))
            Next
            Return s

        End Function

        Public Function EvalProgDate() As DateTime
            Dim origin As DateTime = New DateTime(1970, 1, 1, 0, 0, 0)
            ' The unsigned value read at data offset 0 is added as seconds to the origin built
            ' above.
            Return origin.AddSeconds(CommonLib.MyBuffer.GetULong(RxData, 0))
        End Function

        Public Function EvalProgDateString() As String
            Return EvalProgDate().ToString("dd/MM/yyyy HH:mm")
        End Function

        Public ReadOnly Property RxOk As Boolean
            Get
                ' Return code 0 is a checked reply. RxReset leaves -1 until a reply completes, so
                ' -1 reads as a timeout. Codes below -1 are header mismatches and unknown
                ' commands, while 1 and codes of 100 or more are reported as execution and device
                ' errors.
                Return checker.ReturnCode = 0
            End Get
        End Property
        Public ReadOnly Property RxTimeout As Boolean
            Get
                Return checker.ReturnCode = -1
            End Get
        End Property
        Public ReadOnly Property RxMessageError As Boolean
            Get
                Return checker.ReturnCode < -1
            End Get
        End Property
        Public ReadOnly Property RxExecError As Boolean
            Get
                Return checker.ReturnCode = 1
            End Get
        End Property
        Public ReadOnly Property RxErrorCode As Integer
            Get
                ' Codes of 100 and above carry a device error number offset by 100, so 105 gives
                ' 5. Anything lower gives -1.
                Return If(checker.ReturnCode >= 100, checker.ReturnCode - 100, -1)
            End Get
        End Property

        Public Sub SendMessage()

            ' An empty builder sends nothing and leaves the checker as it was, so a following
            ' WaitMessage sees the previous exchange's state.
            If builder.Data.Count > 0 Then

                If logTracer IsNot Nothing Then
                    logTracer.AddMessage("SND", builder.Data.ToArray, builder.Data.Count)
                End If

                ' The checker is armed before the write so that reply bytes raised right after
                ' Write count against the new expected length and are not discarded.
                checker.RxReset(builder.BytesToRead)

                serialPortEx.Write(builder.Data.ToArray, 0, builder.Data.Count)
            End If

        End Sub

        Public Function WaitMessage(p_timeout As Integer) As Boolean

            Dim Buf(1023) As Byte
            Dim div As Integer
            Dim timeout As Integer
            Dim i As Integer = 0

            div = 10
            ' The budget is counted in milliseconds. Each pass sleeps 5 ms and subtracts 5, so
            ' p_timeout = 20 allows about 200 ms and 1500 about 15 s.
            p_timeout = p_timeout * div

            ' i stays 0, so this runs while a reply is still expected. ReceiveByte sets BytesToRx
            ' to 0 when the reply completes, and that ends both loops.
            Do While i < checker.BytesToRx

                timeout = 5
                Do While (checker.BytesToRx > 0 And p_timeout > 0)

                    Threading.Thread.Sleep(timeout)
                    p_timeout = p_timeout - timeout

                Loop

                ' The budget starts as a multiple of 10 and drops by 5, so it reaches exactly 0
                ' when time runs out.
                If p_timeout = 0 Then
                    Return False
                End If

            Loop

            ' After completion the outcome comes from the code set by the checker's Check, and
            ' every outcome other than RxOk returns False.
            If RxOk Then
                Return True
            End If

            ' Managed error
            If RxMessageError Then
                Return False
            End If

            If RxExecError Then
                Return False
            End If

            ' Managed error
            Dim err As Integer = RxErrorCode
            Return False

        End Function

        Private Sub ReceiveBuffer(bytes As Byte(), n As Integer)

            For k As Integer = 0 To n - 1
                ReceiveByte(bytes(k))
            Next

        End Sub

        Private Sub ReceiveBytes(bytes As List(Of Byte))

            For Each b In bytes
                ReceiveByte(b)
            Next

        End Sub

        Private Sub ReceiveByte(b As Byte)

            ' BytesToRx of 0 means no reply is awaited, so bytes arriving then are discarded.
            Select Case checker.BytesToRx

                Case 0

                Case Else
                    checker.RxAdd(b)
                    If checker.RxComplete Then

                        checker.Check(builder.CommandName)

                        ' Clearing the count marks the exchange finished for WaitMessage, and
                        ' later bytes are ignored until the next SendMessage.
                        checker.BytesToRx = 0

                        builder.Reset()

                    End If

            End Select

        End Sub

    End Class
End Namespace
