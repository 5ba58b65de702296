' Drives one request and reply exchange with the robot controller over a serial port. A caller
' fills the shared MessageBuilder through the MessageBuilder property, then calls SendMessage,
' which sends the frame and arms the MessageChecker with the expected reply length. It then polls
' WaitMessage while received bytes are fed in through SerialPort_ByteCollectionReceived. Once the
' armed count of bytes has arrived, the reply is checked against the command that was built, the
' wait ends and the builder is cleared. The Rx status properties and the Eval helpers then read
' the checker's result code and payload buffer.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports System.Threading
Imports System.IO.Ports

Imports CommonLibVB
Imports ASAP2LibCS

Namespace ROBO
    Public Class Command
        ''' <summary>
        ''' Set through SetSerialPort. While it is Nothing, the Write in SendMessage throws, and the
        ''' failure shows only as WriteError.
        ''' </summary>
        Private mySerialPort As SerialPortEx
        Private myTracer As ITracer
        Private _messageBuilder As MessageBuilder
        Private _messageChecker As MessageChecker
        Private _writeError As Boolean

        Public Sub New(ByVal tracer As ITracer)
            myTracer = tracer
            _messageBuilder = New MessageBuilder
            _messageChecker = New MessageChecker
        End Sub
        Public Sub SetSerialPort(ByRef s As SerialPortEx)
            mySerialPort = s
        End Sub

        ' Messages management
        Public ReadOnly Property MessageBuilder As MessageBuilder
            Get
                Return _messageBuilder
            End Get
        End Property

        ''' <summary>
        ''' Al termine della ricezione viene chiamata direttamente
        ''' </summary>
        Public Sub SerialPort_ByteCollectionReceived(ByVal bytes As List(Of Byte))
            SerialPortRx_Append(bytes)
        End Sub
        ''' <summary>
        ''' Payload of the last accepted reply, which MessageChecker.Check copies from an offset
        ''' that depends on the command. It is the checker's own buffer, so bytes past that payload
        ''' keep their earlier contents.
        ''' </summary>
        Public ReadOnly Property RxData() As Byte()
            Get
                Return _messageChecker.RxData
            End Get
        End Property
        Public ReadOnly Property RxBuffer As Byte()
            Get
                Return _messageChecker.Rx
            End Get
        End Property
        Public ReadOnly Property RxBufferCount As Integer
            Get
                Return _messageChecker.RxCount
            End Get
        End Property

        ''' <summary>
        ''' Takes RxData indexes 1 through 11 as 11 characters, one Chr per byte.
        ''' </summary>
        Public Function EvalAppVersion() As String
            '‘TARGET00       40 57 33 57 72 61 70 ff                                         4D_210127_001       20210127122459’
            '          nome                    versione            data e ora
            'x id proj              x versione             x data           x versione hex   x cs
            '00 01
            '04 05
            '20 21 - 40 57 33 57 72 61 70 ff                         
            '40 41 - 34 44 5f 32 31 30 31 32 37 5f 30 30 31 20 32 30 32 31 30 31 32 37 31 32 32 34 35 39
            '62 63 - E4 B5 00 
            Dim s As String = ""
            For c As Integer = 0 To 10
                s &= Chr(RxData(c + 1))
            Next
            Return s
        End Function
        Public Function EvalBootVersion() As String
            '‘TARGET00       40 57 33 57 72 61 70 ff                                         4D_210127_001       20210127122459’
            '          nome                    versione            data e ora
            'x id proj              x versione             x data           x versione hex   x cs
            '00 01
            '04 05
            '20 21 - 40 57 33 57 72 61 70 ff                         
            '40 41 - 34 44 5f 32 31 30 31 32 37 5f 30 30 31 20 32 30 32 31 30 31 32 37 31 32 32 34 35 39
            '62 63 - E4 B5 00 
            Dim s As String = ""
            For c As Integer = 0 To 19
                s &= Chr(RxData(c))
            Next
            Return s
        End Function
        Public Function EvalProgDate() As DateTime
            Dim dt As DateTime = New DateTime(1970, 1, 1)
            ' Reads a value from RxData at offset 0 with MyBuffer.GetULong and adds it as seconds
            ' to the date built above, so 3600 adds one hour.
            Return dt.AddSeconds(CommonLib.MyBuffer.GetULong(RxData, 0, True))
        End Function
        Public Function EvalProgDateString() As String
            Return EvalProgDate.ToString("yyyy-MM-dd HH:mm:ss zzz")
        End Function

        ''' <summary>
        ''' Result codes come from MessageChecker: 0 after an accepted frame, -1 while a reply is
        ''' armed or after NONE, and -100 for a rejected frame, which RxMessageError catches as any
        ''' value below -1.
        ''' </summary>
        Public ReadOnly Property RxOk As Boolean
            Get
                Return _messageChecker.ReturnCode = 0
            End Get
        End Property
        Public ReadOnly Property RxTimeout As Boolean
            Get
                Return _messageChecker.ReturnCode = -1
            End Get
        End Property
        Public ReadOnly Property RxMessageError As Boolean
            Get
                Return _messageChecker.ReturnCode < -1
            End Get
        End Property
        Public ReadOnly Property RxExecError As Boolean
            Get
                Return _messageChecker.ReturnCode = 1
            End Get
        End Property
        ''' <summary>
        ''' Codes of 100 and above map to the code minus 100, so 105 gives 5. All lower codes give
        ''' -1.
        ''' </summary>
        Public ReadOnly Property RxErrorCode As Integer
            Get
                If (_messageChecker.ReturnCode >= 100) Then
                    Return _messageChecker.ReturnCode - 100
                Else
                    Return -1
                End If
            End Get
        End Property

        Public Property WriteError As Boolean
            Get
                Return _writeError
            End Get
            Set(value As Boolean)
                _writeError = value
            End Set
        End Property

        ''' <summary>
        ''' The checker is armed before writing, so reply bytes that arrive while Write is still
        ''' running are counted instead of dropped. An empty frame sends nothing.
        ''' </summary>
        Public Sub SendMessage()
            If (_messageBuilder.Data.Count > 0) Then
                If myTracer IsNot Nothing Then myTracer.AddMessage("TX", _messageBuilder.Data.ToArray, _messageBuilder.Data.Count)
                ' prepare for receipt
                _messageChecker.RxReset(_messageBuilder.BytesToRead)
                Try
                    mySerialPort.Write(_messageBuilder.Data.ToArray, 0, _messageBuilder.Data.Count)
                    WriteError = False
                Catch ex As Exception
                    WriteError = True
                End Try
            End If
        End Sub
        ''' <summary>
        ''' p_timeout is multiplied by 10 and loses 5 for every 5 ms sleep, so 50 waits about 500
        ''' ms. Completion shows as BytesToRx dropping to 0, which happens after Check, so the
        ''' result properties are already set when the loop ends. With nothing armed, the loop is
        ''' skipped. Only an accepted reply returns True.
        ''' </summary>
        Public Function WaitMessage(ByVal p_timeout As Integer) As Boolean
            Dim buffer(1024 - 1) As Byte
            Dim i As Integer = 0
            p_timeout *= 10
            While i < _messageChecker.BytesToRx
                While _messageChecker.BytesToRx > 0 And p_timeout > 0
                    Thread.Sleep(5)
                    p_timeout -= 5
                End While
                If p_timeout = 0 Then
                    Return False
                End If
            End While
            If RxOk Then
                Return True
            End If
            If RxMessageError Then
                Return False
            End If
            If RxExecError Then
                Return False
            End If
            Dim rx_error_code As Integer = RxErrorCode
            Return False
        End Function

        Private Sub SerialPortRx_Message(ByVal b() As Byte, ByVal bytes_to_read As Integer)
            For i As Integer = 0 To bytes_to_read - 1
                SerialPortRx_Append(b(i))
            Next
        End Sub
        Private Sub SerialPortRx_Append(ByVal b As List(Of Byte))
            For Each bb As Byte In b
                SerialPortRx_Append(bb)
            Next
        End Sub
        ''' <summary>
        ''' Bytes that arrive with nothing armed are dropped. Check must run before Reset, because
        ''' Reset turns CommandName back to NONE. Clearing BytesToRx releases WaitMessage and stops
        ''' later bytes from joining this reply.
        ''' </summary>
        Private Sub SerialPortRx_Append(ByVal b As Byte)
            If (_messageChecker.BytesToRx > 0) Then
                _messageChecker.RxAdd(b)
                If _messageChecker.RxComplete Then
                    _messageChecker.Check(_messageBuilder.CommandName)
                    _messageChecker.BytesToRx = 0
                    _messageBuilder.Reset()
                End If
            End If
        End Sub

        ' 31 x bit16  x checksum
        ' x id proj             200 x num ampl max     
        ' 00 01
        ' 04 05                                  21 22
        ' 72 x checksum
        ' 20 x bit16            x num ampl max  x cs
        ' 05 06  10 % 5 = 1     21 = 2

    End Class

    Public Class Operation
        Public Sub New()

        End Sub

    End Class

End Namespace
