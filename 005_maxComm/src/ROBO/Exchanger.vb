' Exchanges request and reply messages with a device over a serial port. Each public App_ method
' builds a message on the shared Command's MessageBuilder, sends it, waits for a reply and turns
' the outcome into True/False, Nothing or parsed objects. Connecting comes first: App_Connect
' opens a given, last-used or scanned port, hands it to the Command, sets the baud rate and keeps
' the port only if the CONNECT request is answered. Received bytes reach the Command through the
' port's event, and each reader parses RxData right after a successful wait, before it sends
' another request. The nested Pack0 to Pack3, Config, RoboStatus and RoboLocation classes decode
' those replies into StatusTreeNode trees built by their ToTreeNode methods.
Imports CommonLib
Imports CommonLibVB
Imports max_Comm.ROBO.Var

Namespace ROBO
''' <summary>
''' Holds one serial port, one Command and one WorkerHelper for its whole life. Because the message
''' builder and the receive data are shared by every request, a reply's RxData must be read before
''' the next request is sent.
''' </summary>
Public Class Exchanger
    ''' <summary>
    ''' работа в многопоточной среде
    ''' </summary>
    Private m_worker As WorkerHelper

#Region "Input, Output"
    ''' <summary>
    ''' Размер буфера (со служебным заголовком)
    ''' DataBufferSize = размер буфера - 4
    ''' </summary>
    Private m_bufferSize As Byte = 0
    ''' <summary>
    ''' Настройки пользователя
    ''' </summary>
    Private m_userSettings As UserSettings
    ''' <summary>
    ''' Обработчик команд
    ''' </summary>
    Private m_command As Command
    ''' <summary>
    ''' Серийный порт
    ''' </summary>
    Private m_serialPort As CommonLibVB.SerialPortEx
#End Region 'Input, Output

    Public Const DEFAULT_APP_BPS_VALUE As Integer = 115200

#Region "Constants"
    Private Const DEFAULT_BPS As Integer = 115200
    ''' <summary>
    ''' Таймаут при АТЕ
    ''' </summary>
    Private Const TIMEOUT_10MS As Integer = 10
    ''' <summary>
    ''' Pack0 and Pack1 reads wait 10 ms; every other request in this class waits 20 ms.
    ''' </summary>
    Private Const TIMEOUT_20MS As Integer = 20
    Private Const TIMEOUT_50MS As Integer = 50
    Private Const TIMEOUT_100MS As Integer = 100
    Private Const TIMEOUT_200MS As Integer = 200
    Private Const TIMEOUT_300MS As Integer = 300
    Private Const TIMEOUT_500MS As Integer = 500
    Private Const TIMEOUT_1000MS As Integer = 1000   '1 sec
#End Region 'Constants

#Region "Tracer"
    ''' <summary>
    ''' May be Nothing; every trace call in WaitResponse checks for that first, so tracing is
    ''' optional. The same tracer is also handed to the Command.
    ''' </summary>
    Private m_tracer As ITracer
#End Region 'Tracer

    ''' <summary>
    ''' Задержка для ввода/выключения эхо у модуля BT
    ''' </summary>
    Private Const ECHO_DELAY As Integer = 10

#Region "Constructor"
    ''' <summary>
    ''' Creates user settings for the default settings file name, the Command and the port object,
    ''' and makes a default worker. The port is not opened here; App_Connect does that.
    ''' </summary>
    Public Sub New(Optional tracer As ITracer = Nothing)
        m_userSettings = New UserSettings(UserSettings.DEFAULT_APP_SETTINGS_FILENAME)
        m_tracer = tracer
        m_command = New Command(tracer)
        m_serialPort = New CommonLibVB.SerialPortEx(True)
        ' The port's ByteCollectionReceived event goes straight to the Command's handler, so
        ' received bytes reach the Command without passing through this class.
        AddHandler m_serialPort.ByteCollectionReceived, AddressOf m_command.SerialPort_ByteCollectionReceived
        ' A default worker exists from the start, so ReportStatus and IsCancelled calls have a
        ' target before a caller replaces it through Worker.
        m_worker = New WorkerHelper
    End Sub
#End Region 'Constructor

    Public ReadOnly Property DataBufferSize As Byte
        Get
            ' Subtracts the 4 header bytes from the full buffer size, e.g. a buffer size of 64
            ' gives 60 data bytes.
            Return (m_bufferSize - 4)
        End Get
    End Property

#Region "Execute Command"
    ''' <summary>
    ''' Callers can swap in their own WorkerHelper; all status text and the cancellation checks in
    ''' App_Connect go through whichever instance is set at the time of the call.
    ''' </summary>
    Public Property Worker As WorkerHelper
        Get
            Return m_worker
        End Get
        Set(value As WorkerHelper)
            m_worker = value
        End Set
    End Property

#Region "Connect, Disconnect"
    Public Sub SetBaudRate(bps As Integer)
        ' TryConnectPort calls this after the port is open and before the CONNECT request, so the
        ' rate is applied on an open port.
        m_serialPort.BaudRate = bps
    End Sub

    ''' <summary>
    ''' Получение информации текущего состояния COM порта
    ''' </summary>
    ''' <returns></returns>
    Public Function GetConnectionInfo() As String
        ' Returns an empty string when the port is closed; otherwise, for example, port COM3 at
        ' 115200 gives " [COM3 [115200bps]" exactly as concatenated here.
        Dim strInfo As String = ""
        If m_serialPort.IsOpen Then
            strInfo &= " [" & m_serialPort.PortName & " [" & m_serialPort.BaudRate & "bps]"
        End If
        Return strInfo
    End Function

    Public Sub CloseConnection()
        ' Checking IsOpen first lets TryConnectPort call this after any failed handshake, whether
        ' or not the port is open.
        If m_serialPort.IsOpen Then
            m_serialPort.Close()
        End If
    End Sub

    ''' <summary>
    ''' Обработка сообщений от ROBO
    ''' </summary>
    ''' <returns></returns>
    Private Function WaitResponse(timeout As Integer) As Boolean
        ' Turns the Command's wait result into True or False plus a status message. When
        ' WaitMessage fails, the Command's flags are checked in a fixed order: malformed message,
        ' execution error, device error code, timeout, and anything left is reported as an unknown
        ' error. Only an error code above 255 leaves as an exception; every other failure returns
        ' False.
        If m_command.WaitMessage(timeout) Then
            ' The trace gets the raw receive buffer and its count, before any caller reads RxData.
            If m_tracer IsNot Nothing Then m_tracer.AddMessage("IN ", m_command.RxBuffer, m_command.RxBufferCount)
            Return ReportSuccess("Ответ получен.")
        Else
            If m_command.RxMessageError Then
                If m_tracer IsNot Nothing Then m_tracer.AddMessage("Invalid message state")
                Return ReportError("IncorrectHeaderPart")
            ElseIf m_command.RxExecError Then
                If m_tracer IsNot Nothing Then m_tracer.AddMessage("Wrong parameter")
                Return ReportError("Wrong parameter")
            Else
                ' A negative RxErrorCode is treated as no error code, so the check falls through
                ' to the timeout flag.
                If m_command.RxErrorCode >= 0 Then
                    If m_command.RxErrorCode < 256 Then
                        ' Codes 0 to 255 fit in a Byte for the trace; the worker gets the same
                        ' text as for an execution error.
                        Dim error_code As Byte = m_command.RxErrorCode
                        If m_tracer IsNot Nothing Then m_tracer.AddMessage("Error code: {0}H", New Byte() {error_code})
                        Return ReportError("Wrong parameter")
                    Else
                        ' A code above 255 cannot be narrowed to a Byte; this branch shows a
                        ' message box and throws, so the caller of any App_ method sees an
                        ' exception instead of False.
                        MsgBox("ROBO: Error Code > 255")
                        Throw New Exception("ROBO::App_WaitStart() - Error Code > 255")
                    End If
                ElseIf m_command.RxTimeout Then
                    If m_tracer IsNot Nothing Then m_tracer.AddMessage("Таймаут обработки команды.")
                    Return ReportError("Таймаут обработки команды.")
                Else
                    If m_tracer IsNot Nothing Then
                        m_tracer.AddMessage("IN - таймаут")
                    End If
                    Return ReportError("Неизвестная ошибка.")
                End If
            End If
        End If
    End Function

    Public ReadOnly Property RxData As Byte()
        Get
            ' Returns whatever the Command holds from the most recent reply.
            Return m_command.RxData
        End Get
    End Property

    ''' <summary>
    ''' Opens a port and checks that the device answers CONNECT. An already open port is used as it
    ''' is, and com_port is then ignored, because TryConnectPort only sets PortName on a closed
    ''' port. A named port is retried; an empty name tries the last port that worked and then scans
    ''' the system's port list. Returns False with "COMPort not found" when nothing answers.
    ''' </summary>
    Public Function App_Connect(com_port As String, bps_value As Integer) As Boolean
        If m_serialPort.IsOpen Then
            Return TryConnectPort(com_port, bps_value)
        End If

        If com_port <> "" Then
            ' Worked count: a 2000 budget minus 10 per pass gives up to 200 attempts, each
            ' followed by a 10 ms sleep; time spent inside TryConnectPort is not subtracted, so
            ' the real wait is longer than 2 seconds.
            Dim wait_time As Integer = 2000
            While wait_time > 0
                If TryConnectPort(com_port, bps_value) Then Return True
                ' Cancellation is checked only between attempts, so an attempt already in progress
                ' always finishes first.
                If m_worker.IsCancelled Then Return ReportCancelled()
                Threading.Thread.Sleep(10)
                wait_time -= 10
            End While
        Else
            m_worker.ReportStatus("Пробуем соединиться через последний работающий СОМ")
            '1. Последний удачно использованный СОМ.
            Dim last_com As String = m_userSettings.Load_LastValidCom().Trim()
            ' The saved name is trimmed, and an empty result skips straight to the port scan.
            If last_com <> "" Then
                If TryConnectPort(last_com, bps_value) Then Return True
                If m_worker.IsCancelled Then Return ReportCancelled()
            End If


            ' The port list is read once, and the outer loop walks that same list twice with a 10
            ' ms pause after each pass, so a port that fails its first handshake gets a second
            ' try. The last-used port can be tried again here if it appears in the list.
            Dim itf As New CommonLibVB.SerialPortNameSelector
            Dim portnames As List(Of String) = itf.PortNames()
            '2. Перебираем все СОМ порты
            For i As Integer = 1 To 2
                For Each name As String In portnames
                    If TryConnectPort(name, bps_value) Then Return True
                    If m_worker.IsCancelled Then Return ReportCancelled()
                Next
                Threading.Thread.Sleep(10)
            Next
        End If

        ' Reached after the named-port retries run out, or after both scan passes fail without a
        ' cancellation.
        Return ReportError("COMPort not found")
    End Function

    ''' <summary>
    ''' One connection attempt: open the port if it is closed, hand it to the Command, set the baud
    ''' rate, then send CONNECT. On success the port name is saved as the last valid port. A failed
    ''' or throwing handshake closes the port, so the next attempt can open a different name. If
    ''' opening throws, False is returned at once with the port name in the status text.
    ''' </summary>
    Private Function TryConnectPort(com_port As String, bps_value As Integer) As Boolean
        If com_port <> "" Then
            If Not m_serialPort.IsOpen Then
                m_serialPort.PortName = com_port
                Try
                    m_serialPort.Open()
                Catch ex As Exception
                    Return ReportError("Нет открытия COM (" & com_port & ") порта.")
                End Try
            End If
        End If

        m_worker.ReportStatus("Открыли СОМ: " & m_serialPort.PortName)
        Try
            ' The Command gets the port before any message is sent; if this throws, the attempt
            ' returns False before the baud rate is set.
            m_command.SetSerialPort(m_serialPort)
        Catch te As Exception
            Return ReportError("Exception in SetSerialPort")
        End Try
        SetBaudRate(bps_value)

        Try
            'Пробуем на первом попавшемся com
            If App_Connect() Then
                ' The name is saved only after the device has answered, so the next connect with
                ' an empty name starts with a port that has worked before.
                m_userSettings.Save_LastValidCom(m_serialPort.PortName)
                Return ReportSuccess("Выбираем СОМ: найден")
            Else
                CloseConnection()
                Return ReportError("Пробуем соединиться через следующий COM приложения")
            End If
        Catch te As Exception
            CloseConnection()
            Return ReportError("Exc - Пробуем соединиться через следующий COM приложения")
        End Try
    End Function

    ''' <summary>
    ''' The handshake used by every connection attempt: build CONNECT, send it and wait up to 20 ms.
    ''' Being public, it can also be called on its own to check an already open connection.
    ''' </summary>
    Public Function App_Connect() As Boolean
        ' Every request in this class follows this order: fill the builder, call SendMessage, then
        ' WaitResponse, which blocks until a reply, an error or the timeout.
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.CONNECT)
            m_command.SendMessage()
            Return WaitResponse(TIMEOUT_20MS)
        End With
    End Function
    Private Function HomeRail() As Boolean
        ' Sends JOG_ENABLE; App_Jog_Start calls this before any axis move.
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.JOG_ENABLE)
            m_command.SendMessage()
            Return WaitResponse(TIMEOUT_20MS)
        End With
    End Function
    Private Function StopRail() As Boolean
        ' Sends JOG_DISABLE; App_Jog_Stop calls this after the axis stop.
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.JOG_DISABLE)
            m_command.SendMessage()
            Return WaitResponse(TIMEOUT_20MS)
        End With
    End Function

    Private Function AxisMove(axis As Byte, dir As Byte, fast As Boolean)
        ' Axis, direction and speed flag are passed to the builder's own axis-move message; the
        ' byte layout is decided by BuildMessageAxisMove.
        With m_command.MessageBuilder
            .BuildMessageAxisMove(axis, dir, fast)
            m_command.SendMessage()
            Return WaitResponse(TIMEOUT_20MS)
        End With
    End Function
    Private Function AxisStop(axis As Byte)
        ' Stops one axis; App_Jog_Stop runs it before StopRail.
        With m_command.MessageBuilder
            .BuildMessageAxisStop(axis)
            m_command.SendMessage()
            Return WaitResponse(TIMEOUT_20MS)
        End With
    End Function

    Public Function App_Jog_Start(axis As Byte, dir As Byte, fast As Boolean) As Boolean
        ' Jogging needs two answered requests in order: JOG_ENABLE first, then the axis move. If
        ' enabling fails, no move is sent. If the move fails, nothing is sent to undo the enable.
        ' The caller gets False in both cases.
        If HomeRail() Then
            If (Not AxisMove(axis, dir, fast)) Then
                Return False
            End If
        Else
            Return False
        End If
        Return True
    End Function

    ''' <returns>True - успешно; False - ошибка</returns>
    Public Function App_Jog_Stop(axis As Byte) As Boolean
        ' Runs in the reverse order of App_Jog_Start: stop the axis, then disable jogging. If the
        ' axis stop fails, JOG_DISABLE is never sent.
        If Not AxisStop(axis) Then
            Return False
        End If

        If Not StopRail() Then
            Return False
        End If
        Return True
    End Function

    Public ReadOnly Property HasWriteError As Boolean
        Get
            ' Reflects the Command's write-error flag. The multi-packet reads below check it after
            ' each read and return Nothing at once, without retrying.
            Return m_command.WriteError
        End Get
    End Property


    ''' <summary>
    ''' A smaller snapshot with only the Pack0 coordinates and the Pack1 program state, filled by
    ''' App_Read_RoboLocation. IsValid is False when either read returned Nothing.
    ''' </summary>
    Public Class RoboLocation
        Public Property Pack0 As New Pack0()
        Public Property Pack1 As New Pack1()

        Public Function IsValid() As Boolean
            If Pack0 Is Nothing Then Return False
            If Pack1 Is Nothing Then Return False
            Return True
        End Function

        Public Sub UpdateTreeNodes(ByVal nodes As List(Of StatusTreeNode))
            ' nodes must hold the Pack0 node at index 0 and the Pack1 node at index 1; a shorter
            ' list throws on indexing.
            Pack0.UpdateTreeNode(nodes(0))
            Pack1.UpdateTreeNode(nodes(1))
        End Sub

    End Class

    ''' <summary>
    ''' Holds the device configuration that App_Read_Config fetches with one request per item. Each
    ''' Set method replaces a whole sub-object, built from a reply buffer by that sub-object's
    ''' constructor.
    ''' </summary>
    Public Class Config
        Public NumProtPages As Byte = 0

        Public NumExtFlash As Byte = 0
        Public MemoryInfo As New MemoryInfo
        Public SelectedProgram As Byte = 0
        Public ErrorCodes As New ErrorCodes
        Public TransferSpeeds As New TransferSpeeds

        Public MaxProfileVelocities As New MaxProfileVelocities
        Public MaxAccelerations As New MaxAccelerations

        Public MinCoord As New Coord
        Public MaxCoord As New Coord

        Public Sub New()
        End Sub

        Public Sub SetMemoryInfo(b As Byte())
            MemoryInfo = New MemoryInfo(b)
        End Sub

        Public Sub SetErrorCode(b As Byte(), error_num As Byte)
            ' error_num picks the ErrorCodes slot; App_Read_Config fills slots 0, 1 and 2 from
            ' three separate replies.
            ErrorCodes(error_num) = New ErrorCode(b)
        End Sub

        Public Sub SetTransferSpeeds(b As Byte())
            TransferSpeeds = New TransferSpeeds(b)
        End Sub

        Public Sub SetMaxProfileVelocities(b As Byte())
            MaxProfileVelocities = New MaxProfileVelocities(b)
        End Sub

        Public Sub SetMaxAccelerations(b As Byte())
            MaxAccelerations = New MaxAccelerations(b)
        End Sub

        Public Sub SetMinCoord(b As Byte())
            MinCoord = New Coord(b)
        End Sub

        Public Sub SetMaxCoord(b As Byte())
            MaxCoord = New Coord(b)
        End Sub


        ''' <summary>
        ''' Sub-nodes come from freshly constructed objects rather than this instance's sub-objects,
        ''' and UpdateTreeNode writes the real values later. The child order fixes the indexes
        ''' UpdateTreeNode uses: 0 error codes, 1 MinCoord, 2 MaxCoord, 3 transfer speeds, 4
        ''' velocities, 5 accelerations, 6 memory info, 7 NumExtFlash, 8 NumProtPages.
        ''' </summary>
        Public Function ToTreeNode() As StatusTreeNode
            Dim node As New StatusTreeNode("Config", "")
            node.Children.Add(New ErrorCodes().ToTreeNode())
            node.Children.Add(New Coord().ToTreeNode("MinCoord"))
            node.Children.Add(New Coord().ToTreeNode("MaxCoord"))
            node.Children.Add(New TransferSpeeds().ToTreeNode())
            node.Children.Add(New MaxProfileVelocities().ToTreeNode())
            node.Children.Add(New MaxAccelerations().ToTreeNode())
            node.Children.Add(New MemoryInfo().ToTreeNode())
            node.Children.Add(New StatusTreeNode("NumExtFlash", NumExtFlash.ToString()))
            node.Children.Add(New StatusTreeNode("NumProtPages", NumProtPages.ToString()))
            Return node
        End Function

        Public Sub UpdateTreeNode(item As StatusTreeNode)
            ' Expects a node built by ToTreeNode: it indexes children 0 to 8 in that same order
            ' and throws if there are fewer.
            ErrorCodes.UpdateTreeNode(item.Children(0))
            MinCoord.UpdateTreeNode(item.Children(1))
            MaxCoord.UpdateTreeNode(item.Children(2))
            TransferSpeeds.UpdateTreeNode(item.Children(3))
            MaxProfileVelocities.UpdateTreeNode(item.Children(4))
            MaxAccelerations.UpdateTreeNode(item.Children(5))
            MemoryInfo.UpdateTreeNode(item.Children(6))
            item.Children(7).Value = NumExtFlash.ToString()
            item.Children(8).Value = NumProtPages.ToString()
        End Sub

    End Class

    ''' <summary>
    ''' The full snapshot: four packets plus the configuration. Each property starts as a new
    ''' default object, but App_Read_RoboStatus overwrites them with read results, which are Nothing
    ''' on failure, and IsValid detects that.
    ''' </summary>
    Public Class RoboStatus
        Public Property Pack0 As New Pack0()
        Public Property Pack1 As New Pack1()
        Public Property Pack2 As New Pack2()
        Public Property Pack3 As New Pack3()

        Public Property Config As New Config()

        Public Sub New()

        End Sub

        Public Function IsValid() As Boolean
            If Pack0 Is Nothing Then Return False
            If Pack1 Is Nothing Then Return False
            If Pack2 Is Nothing Then Return False
            If Pack3 Is Nothing Then Return False
            If Config Is Nothing Then Return False
            Return True
        End Function

        Public Function ToTreeNodes() As StatusTreeNodes
            ' The list order, Pack0 to Pack3 and then Config, is the order UpdateTreeNodes
            ' indexes. Like Config.ToTreeNode, it builds the layout from new objects, not from
            ' this instance's data.
            Return New StatusTreeNodes() From {
                            New Pack0().ToTreeNode(),
                            New Pack1().ToTreeNode(),
                            New Pack2().ToTreeNode(),
                            New Pack3().ToTreeNode(),
                            New Config().ToTreeNode()
                }
        End Function

        Public Sub UpdateTreeNodes(ByVal nodes As List(Of StatusTreeNode))
            ' nodes must be the five-item list from ToTreeNodes, or any list in the same order;
            ' fewer items throw on indexing.
            Pack0.UpdateTreeNode(nodes(0))
            Pack1.UpdateTreeNode(nodes(1))
            Pack2.UpdateTreeNode(nodes(2))
            Pack3.UpdateTreeNode(nodes(3))
            Config.UpdateTreeNode(nodes(4))
        End Sub
    End Class

    Public Class Pack3
        ''' <summary>
        ''' Layout of one 7-byte record starting at pos: a status byte, a temperature byte, a supply
        ''' voltage byte, then two 16-bit counters at pos+3 and pos+5.
        ''' </summary>
        Public Class Driver
            Public Sub New()
            End Sub
            Public Sub New(b As Byte(), pos As Byte)
                Status = b(pos + 0)
                Temperature = b(pos + 1)
                ' Scaled as raw / 255 * 5 * 16: raw 255 gives 80.0 and raw 51 gives 16.0. VB's /
                ' divides in floating point, so nothing is truncated before the scaling.
                SupplyVoltage = (((b(pos + 2) / 255) * 5) * 16)

                ' The True flag is passed through to MyBuffer.GetUWord. Each counter takes two
                ' bytes: pos+3 and pos+4 for the motor, pos+5 and pos+6 for the encoder.
                MotorStepCounter = MyBuffer.GetUWord(b, pos + 3, True)
                EncoderStepCounter = MyBuffer.GetUWord(b, pos + 5, True)
            End Sub

            Public Function ToTreeNode(title As String) As StatusTreeNode
                ' Creates empty children in the order UpdateTreeNode fills them: status, motor
                ' counter, encoder counter, temperature, voltage.
                Dim node As New StatusTreeNode(title, "")
                node.Children.Add(New StatusTreeNode("StatusReg"))
                node.Children.Add(New StatusTreeNode("MotorStepCounter"))
                node.Children.Add(New StatusTreeNode("EncoderStepCounter"))
                node.Children.Add(New StatusTreeNode("Temperature"))
                node.Children.Add(New StatusTreeNode("VoltageSupply"))
                Return node
            End Function

            Public Sub UpdateTreeNode(item As StatusTreeNode)
                ' Status shows as two hex digits, e.g. 5 becomes "0x05". The voltage shows two
                ' decimals, e.g. 16 becomes 16.00 with the current culture's decimal separator.
                item.Children(0).Value = "0x" & Status.ToString("X2")
                item.Children(1).Value = MotorStepCounter
                item.Children(2).Value = EncoderStepCounter
                item.Children(3).Value = Temperature & " C "
                item.Children(4).Value = SupplyVoltage.ToString("F2") & " V"
            End Sub

            Public Status As Byte = 0
            Public Temperature As Byte = 0
            Public SupplyVoltage As Single = 0

            Public MotorStepCounter As UInt16 = 0
            Public EncoderStepCounter As UInt16 = 0
        End Class

        Public Sub New()

        End Sub
        Public Sub New(b As Byte())
            ' The records lie back to back at multiples of 7: X at 0, Y at 7, Z at 14, R at 21.
            ' R's second counter ends at index 27, so the reply needs at least 28 bytes.
            X = New Driver(b, 0 * 7)
            Y = New Driver(b, 1 * 7)
            Z = New Driver(b, 2 * 7)
            R = New Driver(b, 3 * 7)
        End Sub

        Public Function ToTreeNode() As StatusTreeNode
            ' Unlike Config, this uses the instance's X, Y, Z and R. The child order fixes the
            ' indexes UpdateTreeNode uses.
            Dim node As New StatusTreeNode("Driver", "")
            node.Children.Add(X.ToTreeNode("Axis X"))
            node.Children.Add(Y.ToTreeNode("Axis Y"))
            node.Children.Add(Z.ToTreeNode("Axis Z"))
            node.Children.Add(R.ToTreeNode("Axis R"))
            Return node
        End Function

        Public Sub UpdateTreeNode(item As StatusTreeNode)
            X.UpdateTreeNode(item.Children(0))
            Y.UpdateTreeNode(item.Children(1))
            Z.UpdateTreeNode(item.Children(2))
            R.UpdateTreeNode(item.Children(3))
        End Sub

        Public Property X As New Driver
        Public Property Y As New Driver
        Public Property Z As New Driver
        Public Property R As New Driver
    End Class

    Public Class Pack2
        Public Sub New()
        End Sub

        Public Sub New(b As Byte())
            ' Reply layout: a 16-bit word at 0, single bytes at 2 and 3, and 16-bit words at 4 and
            ' 6, so at least 8 bytes are read.
            GeneralPurposeOutputs = MyBuffer.GetUWord(b, 0, True)

            StatusOutputs = b(2)
            StatusInputs = b(3)

            GeneralPurposeInputs = MyBuffer.GetUWord(b, 4, True)
            ControlStatusInputs = MyBuffer.GetUWord(b, 6, True)
        End Sub

        Public Function ToTreeNode() As StatusTreeNode
            ' Child order: outputs, general inputs, status outputs, status inputs, control inputs;
            ' UpdateTreeNode writes to those indexes.
            Dim node As New StatusTreeNode("Pack2", "")
            node.Children.Add(New StatusTreeNode("GeneralPurposeOutputs", ""))
            node.Children.Add(New StatusTreeNode("GeneralPurposeInputs", ""))
            node.Children.Add(New StatusTreeNode("StatusOutputs", ""))
            node.Children.Add(New StatusTreeNode("StatusInputs", ""))
            node.Children.Add(New StatusTreeNode("ControlStatusInputs", ""))
            Return node
        End Function

        Public Sub UpdateTreeNode(item As StatusTreeNode)
            ' Each value is shown as hex with a "0x" prefix and a fixed minimum digit count, e.g.
            ' outputs 0x1F become "0x001F".
            item.Children(0).Value = "0x" & GeneralPurposeOutputs.ToString("X4")
            item.Children(1).Value = "0x" & GeneralPurposeInputs.ToString("X2")
            item.Children(2).Value = "0x" & StatusOutputs.ToString("X2")
            item.Children(3).Value = "0x" & StatusInputs.ToString("X4")
            item.Children(4).Value = "0x" & ControlStatusInputs.ToString("X4")
        End Sub

        Public GeneralPurposeOutputs As UInt16 = 0
        Public StatusOutputs As Byte = 0
        Public StatusInputs As Byte = 0
        Public GeneralPurposeInputs As UInt16 = 0
        Public ControlStatusInputs As UInt16 = 0
    End Class

    ''' <summary>
    ''' Program state: two flag bytes decoded by StatusReg, then a program row word at 2, a comment
    ''' row word at 4 and the selected program byte at 6, so at least 7 bytes are read.
    ''' </summary>
    Public Class Pack1
        Public Class StatusReg
            Public Function _bit(b As Byte, num As Byte) As Boolean
                ' Tests bit num of b; e.g. b = &H48 (binary 0100 1000) gives True for num 3 and 6
                ' and False for every other bit.
                Return (b And (1 << num)) <> 0
            End Function

            Public Sub New()
            End Sub

            Public Sub New(b As Byte())
                ' Decodes 13 flags: all eight bits of b(0) and bits 0 to 4 of b(1). Bits 5 to 7 of
                ' b(1) are not read.
                ExecutingProgram = _bit(b(0), 0)
                HasError = _bit(b(0), 1)
                WaitingEvent = _bit(b(0), 2)
                HomingAttained = _bit(b(0), 3)
                Parked = _bit(b(0), 4)
                DownloadInProgress = _bit(b(0), 5)
                Moving = _bit(b(0), 6)
                ProgramSelected = _bit(b(0), 7)

                ArtFileValid = _bit(b(1), 0)
                ProtectiveBarrierOpen = _bit(b(1), 1)
                PcConnected = _bit(b(1), 2)
                NextMovementInQueue = _bit(b(1), 3)
                HoldMode = _bit(b(1), 4)
            End Sub

            Public Function ToTreeNode(title As String) As StatusTreeNode
                ' The child order follows the bit order, which gives UpdateTreeNode its indexes 0
                ' to 12.
                Dim node As New StatusTreeNode(title, "")
                node.Children.Add(New StatusTreeNode("ExecutingProgram", ExecutingProgram)) 'b0
                node.Children.Add(New StatusTreeNode("HasError", HasError)) 'b1
                node.Children.Add(New StatusTreeNode("WaitingEvent", WaitingEvent)) 'b2
                node.Children.Add(New StatusTreeNode("HomingAttained", HomingAttained)) 'b3
                node.Children.Add(New StatusTreeNode("Parked", Parked)) 'b4
                node.Children.Add(New StatusTreeNode("DownloadInProgress", DownloadInProgress)) 'b5
                node.Children.Add(New StatusTreeNode("Moving", Moving)) 'b6
                node.Children.Add(New StatusTreeNode("ProgramSelected", ProgramSelected)) 'b7

                node.Children.Add(New StatusTreeNode("ArtFileValid", ArtFileValid)) 'b8
                node.Children.Add(New StatusTreeNode("ProtectiveBarrierOpen", ProtectiveBarrierOpen)) 'b9
                node.Children.Add(New StatusTreeNode("PcConnected", PcConnected)) 'b10
                node.Children.Add(New StatusTreeNode("NextMovementInQueue", NextMovementInQueue)) 'b11
                node.Children.Add(New StatusTreeNode("HoldMode", HoldMode)) 'b12
                Return node
            End Function

            Public Sub UpdateTreeNode(item As StatusTreeNode)
                item.Children(0).Value = ExecutingProgram
                item.Children(1).Value = HasError
                item.Children(2).Value = WaitingEvent
                item.Children(3).Value = HomingAttained
                item.Children(4).Value = Parked
                item.Children(5).Value = DownloadInProgress
                item.Children(6).Value = Moving
                item.Children(7).Value = ProgramSelected
                item.Children(8).Value = ArtFileValid
                item.Children(9).Value = ProtectiveBarrierOpen
                item.Children(10).Value = PcConnected
                item.Children(11).Value = NextMovementInQueue
                item.Children(12).Value = HoldMode
            End Sub

            Public ExecutingProgram As Boolean = False 'b0
            Public HasError As Boolean = False 'b1
            Public WaitingEvent As Boolean = False 'b2
            Public HomingAttained As Boolean = False 'b3
            Public Parked As Boolean = False 'b4
            Public DownloadInProgress As Boolean = False 'b5
            Public Moving As Boolean = False 'b6
            Public ProgramSelected As Boolean = False 'b7

            Public ArtFileValid As Boolean = False 'b8
            Public ProtectiveBarrierOpen As Boolean = False 'b9
            Public PcConnected As Boolean = False 'b10
            Public NextMovementInQueue As Boolean = False 'b11
            Public HoldMode As Boolean = False 'b12
        End Class

        Public Sub New()
            ' Even the parameterless constructor creates a StatusReg, so ToTreeNode and
            ' UpdateTreeNode can use CurrentStatusReg on a default instance.
            CurrentStatusReg = New StatusReg()
        End Sub

        Public Sub New(b As Byte())
            CurrentStatusReg = New StatusReg(b)

            ' StatusReg took bytes 0 and 1, so the row words start at index 2.
            CurrentProgramRow = MyBuffer.GetUWord(b, 2, True)
            LastCommentRow = MyBuffer.GetUWord(b, 4, True)
            SelectedProgram = b(6)
        End Sub

        Public Function ToTreeNode() As StatusTreeNode
            ' Child order: SelectedProgram, CurrentProgramRow, then the status flag node;
            ' UpdateTreeNode relies on these three indexes.
            Dim node As New StatusTreeNode("Pack1", "")
            node.Children.Add(New StatusTreeNode("SelectedProgram", SelectedProgram))
            node.Children.Add(New StatusTreeNode("CurrentProgramRow", CurrentProgramRow))
            node.Children.Add(CurrentStatusReg.ToTreeNode("StatusReg"))
            Return node
        End Function

        Public Sub UpdateTreeNode(item As StatusTreeNode)
            item.Children(0).Value = SelectedProgram
            item.Children(1).Value = CurrentProgramRow
            CurrentStatusReg.UpdateTreeNode(item.Children(2))
        End Sub

        Public CurrentStatusReg As StatusReg
        Public CurrentProgramRow As UInt16 = 0
        Public LastCommentRow As UInt16 = 0
        Public SelectedProgram As UInt16 = 0
    End Class

    Public Class Pack0
        Public Sub New()
        End Sub

        Public Sub New(b As Byte())
            ' The whole reply goes to Coord, whose constructor decides the byte layout.
            Coord = New Coord(b)
        End Sub

        Public Function ToTreeNode() As StatusTreeNode
            Return Coord.ToTreeNode("Current Coord")
        End Function

        Public Sub UpdateTreeNode(item As StatusTreeNode)
            ' Writes into the given node directly, because ToTreeNode returns the Coord node
            ' itself rather than a wrapper around it.
            Coord.UpdateTreeNode(item)
        End Sub

        Public Coord As New Coord
    End Class


    ''' <summary>
    ''' Returns Nothing when WaitResponse fails, so callers must check the result. On success RxData
    ''' is parsed into a new Pack0. This read uses the shorter 10 ms wait.
    ''' </summary>
    Public Function App_Read_Pack0() As Pack0
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.PACK0)
            m_command.SendMessage()
            If (Not WaitResponse(TIMEOUT_10MS)) Then
                Return Nothing
            End If
            Return New Pack0(m_command.RxData)
        End With
    End Function


    ''' <summary>
    ''' Same pattern as App_Read_Pack0 with a 10 ms wait; parsing reads up to index 6 of RxData.
    ''' </summary>
    Public Function App_Read_Pack1() As Pack1
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.PACK1)
            m_command.SendMessage()
            If (Not WaitResponse(TIMEOUT_10MS)) Then
                Return Nothing
            End If
            Return New Pack1(m_command.RxData)
        End With
    End Function


    ''' <summary>
    ''' Same pattern with a 20 ms wait; Pack2 parsing reads up to index 7 of RxData.
    ''' </summary>
    Public Function App_Read_Pack2() As Pack2
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.PACK2)
            m_command.SendMessage()
            If (Not WaitResponse(TIMEOUT_20MS)) Then
                Return Nothing
            End If
            Return New Pack2(m_command.RxData)
        End With
    End Function

    ''' <summary>
    ''' Same pattern with a 20 ms wait; Pack3 parsing reads the 28 bytes of four driver records.
    ''' </summary>
    Public Function App_Read_Pack3() As Pack3
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.PACK3)
            m_command.SendMessage()
            If (Not WaitResponse(TIMEOUT_20MS)) Then
                Return Nothing
            End If
            Return New Pack3(m_command.RxData)
        End With
    End Function


    ''' <summary>
    ''' Twelve request-reply rounds in a fixed order, each reply parsed before the next request is
    ''' sent. Any failed wait returns Nothing and drops the partly filled Config, so a caller never
    ''' gets a partial configuration.
    ''' </summary>
    Public Function App_Read_Config() As Config
        Dim c As New Config

        With m_command.MessageBuilder
            .BuildMessage(CommandNames.ID_NUM_PROT_PAGES)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.NumProtPages = m_command.RxData(0)

            .BuildMessage(CommandNames.ID_NUM_EXT_FLASH)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.NumExtFlash = m_command.RxData(0)

            .BuildMessage(CommandNames.ID_MEMERY_INFO)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetMemoryInfo(m_command.RxData)

            .BuildMessage(CommandNames.ID_SELECTED_PROGRAM)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            ' The selected program is taken from the second reply byte, RxData(1), not the first.
            c.SelectedProgram = m_command.RxData(1)

            .BuildMessage(CommandNames.ID_ERROR_CODE0)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetErrorCode(m_command.RxData, 0)
            .BuildMessage(CommandNames.ID_ERROR_CODE1)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetErrorCode(m_command.RxData, 1)
            .BuildMessage(CommandNames.ID_ERROR_CODE2)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetErrorCode(m_command.RxData, 2)

            .BuildMessage(CommandNames.ID_TRANSFER_SPEEDS)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetTransferSpeeds(m_command.RxData)

            .BuildMessage(CommandNames.ID_MAX_PROFILE_VELOCITY)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetMaxProfileVelocities(m_command.RxData)

            .BuildMessage(CommandNames.ID_MAX_ACC)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetMaxAccelerations(m_command.RxData)

            ' The range limits come in two replies: the first fills MinCoord and the second
            ' MaxCoord.
            .BuildMessage(CommandNames.ID_POS_RANGE_LIMITS0)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetMinCoord(m_command.RxData)

            .BuildMessage(CommandNames.ID_POS_RANGE_LIMITS1)
            m_command.SendMessage()
            If WaitResponse(TIMEOUT_20MS) = False Then Return Nothing
            c.SetMaxCoord(m_command.RxData)


            Return c
        End With
    End Function

    ''' <summary>
    ''' Reads all four packets and the configuration in up to 10 rounds, sleeping 100 ms after each
    ''' failed round. A round fails when any piece comes back as Nothing. A write error ends the
    ''' whole call at once with Nothing. Each round starts from a new RoboStatus, so pieces read in
    ''' a failed round are not kept.
    ''' </summary>
    Public Function App_Read_RoboStatus() As RoboStatus
        Dim retry As Integer = 10
        While retry > 0
            Dim s As New RoboStatus

            s.Pack0 = App_Read_Pack0()
            If HasWriteError Then Return Nothing

            s.Pack1 = App_Read_Pack1()
            If HasWriteError Then Return Nothing

            s.Pack2 = App_Read_Pack2()
            If HasWriteError Then Return Nothing

            s.Pack3 = App_Read_Pack3()
            If HasWriteError Then Return Nothing

            s.Config = App_Read_Config()
            If HasWriteError Then Return Nothing


            ' Failed reads show up here as Nothing and cause a retry. The error-code exception
            ' from WaitResponse is not caught and passes straight to the caller.
            If s.IsValid Then
                Return s
            End If

            retry -= 1
            Threading.Thread.Sleep(100)
        End While

        Return Nothing
    End Function

    ''' <summary>
    ''' Same retry scheme as App_Read_RoboStatus, but only Pack0 and Pack1 are read.
    ''' </summary>
    Public Function App_Read_RoboLocation() As RoboLocation
        Dim retry As Integer = 10
        While retry > 0
            Dim s As New RoboLocation

            s.Pack0 = App_Read_Pack0()
            If HasWriteError Then Return Nothing

            s.Pack1 = App_Read_Pack1()
            If HasWriteError Then Return Nothing

            If s.IsValid Then
                Return s
            End If

            retry -= 1
            Threading.Thread.Sleep(100)
        End While

        Return Nothing
    End Function

    Public Function App_Read_FlashMemory(num_flash As Byte, offset As UInt32) As Byte()
        Dim b As New List(Of Byte)
        ' The offset is converted by BitEndianConverter with False. The first converted byte is
        ' then overwritten with num_flash, so the payload keeps the converted length.
        b.AddRange(BitEndianConverter.GetBytes(offset, False))
        b(0) = num_flash
        With m_command.MessageBuilder
            .BuildMessageReadFlashMemory(b.ToArray())
            m_command.SendMessage()
            If (Not WaitResponse(TIMEOUT_20MS)) Then
                Return Nothing
            End If

            ' Data(32) declares indices 0 to 32, so the first 33 reply bytes fill it exactly.
            ' Array.Copy throws if RxData holds fewer than 33 bytes.
            Dim Data(32) As Byte
            Array.Copy(m_command.RxData, Data, 33)
            Return Data
        End With
    End Function

    ''' <summary>
    ''' Запись во временный буфер памяти ROBO  ФИКСИРОВАННОГО размера (33 байта)
    ''' </summary>
    ''' <param name="offset"></param>
    ''' <param name="num_flash"></param>
    ''' <param name="program_data"></param>
    ''' <returns>True - успешно; False - неудача/ошибка; Exception - нарушение рамок программирования</returns>
    Public Function App_WriteFlashBuffer(offset As UInt16, num_flash As Byte, program_data As Byte()) As Boolean
        ' Data longer than the fixed 33-byte buffer throws instead of returning False; shorter
        ' data is allowed.
        If program_data.Length > 33 Then
            Throw New Exception("ROBO::App_WriteFlashBuffer() - program_data size > BUFFER_SIZE")
        End If

        ' The buffer is prefilled with &HFF, so bytes beyond program_data keep that value; e.g. 10
        ' data bytes leave indices 10 to 32, 23 bytes, at &HFF.
        Dim b(0 To 32) As Byte
        For i = 0 To 32 Step 1
            b(i) = &HFF
        Next
        For i = 0 To program_data.Length - 1 Step 1
            b(i) = program_data(i)
        Next

        ' Payload order: the converted offset, then num_flash, then exactly 33 data bytes. In
        ' App_Read_FlashMemory, by contrast, num_flash overwrites the first offset byte.
        Dim buffer As New List(Of Byte)
        buffer.AddRange(BitEndianConverter.GetBytes(offset, False))
        buffer.Add(num_flash)
        buffer.AddRange(b)
        With m_command.MessageBuilder
            .BuildMessageWriteFlashBuffer(buffer.ToArray())
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function

    ''' <summary>
    ''' Запись страницы
    ''' </summary>
    ''' <param name="page_num"></param>
    ''' <param name="num_flash"></param>
    ''' <returns>True - успешно; False - неудача/ошибка; Exception - нарушение рамок программирования</returns>
    Public Function App_WriteFlashPage(page_num As UInt16, num_flash As Byte) As Boolean
        ' Payload: the page number converted with the same False flag, followed by num_flash.
        Dim buffer As New List(Of Byte)
        buffer.AddRange(BitEndianConverter.GetBytes(page_num, False))
        buffer.Add(num_flash)
        With m_command.MessageBuilder
            .BuildMessageWriteFlashPage(buffer.ToArray())
            m_command.SendMessage()
        End With

        Return WaitResponse(TIMEOUT_20MS)
    End Function

    ''' <summary>
    ''' Запись выбранной программы
    ''' </summary>
    ''' <param name="program_num"></param>
    ''' <returns>True - успешно; False - неудача/ошибка; Exception - нарушение рамок программирования</returns>
    Public Function App_WriteSelectedProgram(program_num As Byte) As Boolean
        ' program_num goes to the builder's own method rather than into a byte list built here.
        With m_command.MessageBuilder
            .BuildMessageWriteSelectedProgram(program_num)
            m_command.SendMessage()
        End With

        Return WaitResponse(TIMEOUT_20MS)
    End Function

    ''' <summary>
    ''' This and the commands after it carry no payload. Each builds its CommandNames entry, sends
    ''' it and returns the outcome of a 20 ms WaitResponse, so False covers both a device error and
    ''' a missing reply.
    ''' </summary>
    Public Function App_Program_Start() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.PROGRAM_START)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function

    Public Function App_Program_Stop() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.PROGRAM_STOP)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function

    Public Function App_Reset_Errors() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.RESET_ERRORS)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function

    Public Function App_Cmd_Homing() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.CMD_HOMING)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function
    Public Function App_Cmd_Park() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.CMD_PARK)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function

    Public Function App_Cmd_Run() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.CMD_RUN)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function

    Public Function App_Cmd_Pause() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.CMD_PAUSE)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function

    Public Function App_Cmd_Step() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.CMD_STEP)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function

    ''' <summary>
    ''' CMD_STOP is a separate command from PROGRAM_STOP above; each method sends only its own
    ''' CommandNames entry.
    ''' </summary>
    Public Function App_Cmd_STOP() As Boolean
        With m_command.MessageBuilder
            .BuildMessage(CommandNames.CMD_STOP)
            m_command.SendMessage()
        End With
        Return WaitResponse(TIMEOUT_20MS)
    End Function


#End Region 'Connect, Disconnect

#End Region 'Execute Command

#Region "Private"
    ''' <summary>
    ''' Returns False so callers can report the cancellation and fail in one step with Return
    ''' ReportCancelled().
    ''' </summary>
    Private Function ReportCancelled() As Boolean
        m_worker.ReportStatus("Операция отменена.")
        Return False
    End Function

    ''' <summary>
    ''' Non-empty text goes to the worker as status, and an empty string skips the report. The
    ''' result is always True, so WaitResponse and TryConnectPort can return it directly.
    ''' </summary>
    Private Function ReportSuccess(Optional error_str As String = "") As Boolean
        If error_str <> "" Then
            m_worker.ReportStatus(error_str)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Mirror of ReportSuccess that always returns False, so the last status text says why
    ''' WaitResponse, TryConnectPort or App_Connect failed.
    ''' </summary>
    Private Function ReportError(Optional error_str As String = "") As Boolean
        If error_str <> "" Then
            m_worker.ReportStatus(error_str)
        End If
        Return False
    End Function


#End Region 'Private
End Class
End Namespace
