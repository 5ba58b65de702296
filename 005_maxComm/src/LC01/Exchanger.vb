' Drives the device over a serial port: it finds a port where the application answers the connect
' request, then offers one method per request (connect, version, reset, parameter and variable
' reads and writes, bootloader download steps). Each request builds its frame through the shared
' Command's MessageBuilder, sends it and blocks in WaitAnswer. WaitAnswer turns the checker's
' return code into a Boolean and a status line on the WorkerHelper. Replies reach Command through
' the port event wired in the constructor. Results are read afterwards from RxData, which the next
' request overwrites, so requests must run one at a time.
Imports System.IO.Ports

Namespace LC01
    ''' <summary>
    ''' Implements LC01 communication protocol over serial port
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Exchanger

        ' Progress status for download operation
        Dim workerHelper As WorkerHelper

        Dim dataBufferLength As Byte = 0

        ' Utility for store settings (eg. last valid connection com port)
        Dim settings As UserSettings = New UserSettings("Exchanger.txt")

        Dim commandHandler As Command
        Dim serialPortEx As CommonLibVB.SerialPortEx

        Public Const DEFAULT_APP_BPS_VALUE As Integer = 9600

        ''' <summary>
        ''' This is the pause in milliseconds between connection attempts and between port scan
        ''' passes.
        ''' </summary>
        Const TEMPO_CHECK_TIMEOUT As Integer = 10
        Const TEMPO_WAIT_OK_ECHO_TIMEOUT As Integer = 20
        Const TEMPO_WAIT_OK_ECHO_TO_ROUTINE As Integer = 50
        Const TEMPO_WAIT_OK_ECHO_TO_DEBUG As Integer = 100
        Const TEMPO_WAIT_OK_ECHO_TO_CACQ As Integer = 200
        Const TEMPO_WAIT_OK_ECHO_TO_CONFIG As Integer = 300
        Const TEMPO_SAVE_FLASH_TIMEDOUT As Integer = 500
        Const TEMPO_ERASE_FLASH_TIMEOUT As Integer = 1000

        ''' <summary>
        ''' Only Connect sets this and CloseComPort clears it. IsAppConnected also reports False
        ''' whenever the port is closed.
        ''' </summary>
        Dim appConnected As Boolean = False

#Region "Logging"

        Dim logTracer As ITracer

        Const TRACE_NULL As Integer = 10
#End Region

        ''' <summary>
        ''' Class constructor with logger
        ''' </summary>
        ''' <param name="tracer">.</param>
        ''' <remarks></remarks>
        Sub New(Optional tracer As ITracer = Nothing)
            logTracer = tracer
            commandHandler = New Command(tracer)
            serialPortEx = New CommonLibVB.SerialPortEx(True)

            ' The handler is attached once here, so every port later opened through serialPortEx
            ' feeds the same Command instance.
            AddHandler serialPortEx.ByteCollectionReceived, AddressOf commandHandler.SerialPort_ByteCollectionReceived

            ' The default helper has neither worker nor delegate, so until Worker is replaced its
            ' reports only update Status.
            workerHelper = New WorkerHelper()
        End Sub

        Public ReadOnly Property DataBufferSize As Byte
            Get
                Return dataBufferLength - 4
            End Get
        End Property

        ''' <summary>
        ''' Replacing the helper redirects status, cancellation and progress for all later calls,
        ''' including the connection search.
        ''' </summary>
        Public Property Worker As WorkerHelper
            Get
                Return workerHelper
            End Get
            Set(equipmentWorker As WorkerHelper)
                workerHelper = equipmentWorker
            End Set
        End Property

        Public Sub SetBaudRate(bps As Integer)

            serialPortEx.BaudRate = bps

        End Sub

        Public Function GetConnectionInfo() As String

            Dim ci As String = ""

            If serialPortEx.IsOpen Then
                ' The result looks like "(COM3 @ 9600 bps)", and it stays empty while the port is
                ' closed.
                ci &= "(" & serialPortEx.PortName & " @ " & serialPortEx.BaudRate & " bps)"
            End If

            Return ci

        End Function

        Public ReadOnly Property IsAppConnected As Boolean
            Get
                Return If(serialPortEx.IsOpen, appConnected, False)
            End Get
        End Property

        Public Sub CloseComPort()
            If serialPortEx.IsOpen = True Then
                ' Close failures are swallowed so that the flag below is always cleared.
                Try
                    serialPortEx.Close()
                Catch ex As Exception
                End Try
            End If

            appConnected = False


        End Sub

        Private Function WaitAnswer(timeout As Integer) As Boolean

            ' The timeout is in units of 10 ms as WaitMessage scales it, so 20 waits about 200 ms.
            Dim ret As Boolean = commandHandler.WaitMessage(timeout)

            If ret Then
                If logTracer IsNot Nothing Then
                    logTracer.AddMessage("RCV", commandHandler.RxBuffer, commandHandler.RxBufferCount)
                End If

                Return Success("OK")

            Else

                ' The checks run in this order: message mismatch, execution error, device error
                ' code, timeout, then a catch-all. Only the first match is reported.
                If commandHandler.RxMessageError Then

                    If logTracer IsNot Nothing Then
                        logTracer.AddMessage("Comm error (mgmd)")
                    End If
                    Return Failure("Comm error")

                End If

                If commandHandler.RxExecError Then

                    If logTracer IsNot Nothing Then
                        logTracer.AddMessage("Receiver error")
                    End If

                    Return Failure("Receiver error")

                End If

                If commandHandler.RxErrorCode >= 0 Then

                    ' A device error number of 256 or more (return code 356 or above) would not
                    ' fit the Byte logged below, so the user is told and an exception ends the
                    ' operation instead of a False return.
                    If commandHandler.RxErrorCode >= 256 Then

                        MsgBox("Interface error" & vbCrLf & "Unable to continue.", MsgBoxStyle.OkOnly)
                        Throw New Exception("Internal error 001")

                    End If

                    ' Values from 0 to 255 convert to Byte without loss.
                    Dim errorCode As Byte = commandHandler.RxErrorCode
                    If logTracer IsNot Nothing Then
                        logTracer.AddMessage("ECU error 0x", {errorCode})
                    End If

                    Return Failure("Receiver error")

                End If

                If commandHandler.RxTimeout Then

                    If logTracer IsNot Nothing Then
                        logTracer.AddMessage("Timeout")
                    End If

                    Return Failure("Timeout")

                End If

                ' This is reached only for return codes not matched above.
                If logTracer IsNot Nothing Then
                    logTracer.AddMessage("Check error")
                End If

                Return Failure("Check error")


            End If

        End Function

        Public ReadOnly Property RxData As Byte()
            Get
                Return commandHandler.RxData
            End Get
        End Property

        Public Function ComPort() As String

            Return serialPortEx.PortName

        End Function

        ''' <summary>
        ''' An empty argument searches the ports, while a name retries that one port for about two
        ''' seconds of attempts.
        ''' </summary>
        Public Function Connect(Optional user_com_port As String = "") As Boolean

            Try
                ' Any exception during the search counts as not connected instead of propagating
                ' to the caller.
                appConnected = TryConnect(user_com_port, DEFAULT_APP_BPS_VALUE)
            Catch ex As Exception
                appConnected = False
            End Try

            Return appConnected

        End Function

        ' Com ports to browse for connection

        Private Function TryConnect(comPortName As String, baudRate As Integer) As Boolean

            ' Port already open
            If serialPortEx.IsOpen Then
                ' With a port already open, one attempt is made on it. TryConnectPort only assigns
                ' PortName to a closed port, so the name passed does not matter here.
                Return TryConnectPort(comPortName, baudRate)
            End If

            ' User wants to make a connection test
            If comPortName <> "" Then

                ' The retry budget is in milliseconds: 2000 reduced by 10 per failed attempt gives
                ' up to 200 attempts. Each attempt is followed by a 10 ms sleep on top of its own
                ' answer wait.
                Dim cnt_ok As Integer = 2000
                Do While cnt_ok > 0

                    ' Try to connect to com port set on the user interface if any
                    Dim app_connect_OK As Boolean = TryConnectPort(comPortName, baudRate)

                    ' Connection succeeded
                    If app_connect_OK Then
                        Return True
                    End If

                    If workerHelper.IsCancelled Then
                        ' Cancelled reports the status and returns False, so the caller sees the
                        ' same result as a failure.
                        Return Cancelled()
                    End If

                    Threading.Thread.Sleep(TEMPO_CHECK_TIMEOUT)
                    cnt_ok -= TEMPO_CHECK_TIMEOUT


                Loop

                Return Failure("No response")

            End If

            ' Without a user port, the search first tries the port saved by the last successful
            ' connection, then every available port twice.
            workerHelper.ReportStatus("Searching for SBC...")

            ' Last valid connection
            Dim last_valid_com_port As String = settings.Load_LastValidCom().Trim()
            If last_valid_com_port <> "" Then

                ' Try to connect to last valid com port on settings
                If TryConnectPort(last_valid_com_port, baudRate) Then

                    Return True

                End If

                ' CancellationPending
                If workerHelper.IsCancelled Then
                    Return Cancelled()
                End If

            End If

            ' Get other available com
            Dim portNames As List(Of String) = New CommonLibVB.SerialPortNameSelector().PortNames()

            ' Two full passes over the port list, separated by a short pause, give a device that
            ' answers late a second chance.
            For i As Integer = 1 To 2

                ' Try all com port
                For Each name As String In portNames

                    If TryConnectPort(name, baudRate) Then

                        Return True

                    End If

                    ' CancellationPending
                    If workerHelper.IsCancelled Then
                        Return Cancelled()
                    End If

                Next

                Threading.Thread.Sleep(TEMPO_CHECK_TIMEOUT)
            Next

            Return Failure("No response")

        End Function

        Private Function TryConnectPort(comPortName As String, baudRate As Integer) As Boolean

            ' An empty name skips opening and tries the port serialPortEx is already set to, which
            ' is the open-port case used by TryConnect.
            If comPortName <> "" Then

                ' Open the port unless it is already open
                If Not serialPortEx.IsOpen Then

                    ' Assign com port to ICommDevice instance
                    serialPortEx.PortName = comPortName

                    ' Open com port
                    Try
                        serialPortEx.Open()
                    Catch ex As Exception
                        ' Managed error
                        Return Failure("Unable to open com port " & comPortName & ".")

                    End Try

                End If

            End If

            ' Report status
            workerHelper.ReportStatus("Trying " & serialPortEx.PortName)

            Try
                ' The port is attached again on each attempt, and Command writes through this
                ' reference in SendMessage.
                commandHandler.SetSerialPort(serialPortEx)
            Catch ex As Exception
                ' Managed error
                Return Failure("Unable to attach com port.")

            End Try

            ' Set baud rate
            SetBaudRate(baudRate)

            Try
                ' Only a port that answered the connect request is saved, so the next search
                ' starts there. On a failed answer the port is closed so the next candidate can be
                ' opened, because PortName is only reassigned while the port is closed.
                If App_Connect() Then

                    ' Confirm connected port
                    settings.Save_LastValidCom(serialPortEx.PortName)

                    Return Success("Connected")

                Else

                    ' Close com port
                    CloseComPort()

                    Return Failure("Connection failed")

                End If
            Catch ex As Exception

                ' Close com port
                CloseComPort()

                ' Managed error
                Return Failure("Connection failed")

            End Try

        End Function

        ''' <summary>
        ''' Opens the com port, if not already open, and starts the bootloader download mode.
        ''' </summary>
        ''' <param name="comPortName">The Com port on which the msg has to be sent.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function TryStartDownloadPort(comPortName As String, start_addr As UShort, stop_addr As UShort, pc As UShort) As Boolean

            ' Unlike TryConnectPort, a port that is already open is used as is, whatever name is
            ' passed.
            If Not serialPortEx.IsOpen Then

                ' Assign com port to ICommDevice instance
                serialPortEx.PortName = comPortName

                ' Open com port
                Try
                    serialPortEx.Open()
                Catch ex As Exception
                    ' Managed error
                    Return Failure("Unable to open com port.")

                End Try

            End If

            Try
                commandHandler.SetSerialPort(serialPortEx)
            Catch ex As Exception
                ' Managed error
                Return Failure("Unable to attach com port.")

            End Try

            ' Set baud rate
            SetBaudRate(DEFAULT_APP_BPS_VALUE)

            ' Start download mode
            If BOOT_StartDownload(start_addr, stop_addr, pc) Then

                Return True

            Else

                ' Close port
                Try
                    ' The port is closed after a failed start request so that the next port in
                    ' BOOT_StartDownload_Ext can be opened. Close errors are ignored.
                    serialPortEx.Close()
                Catch ex As Exception
                    ' OK to ignore here
                End Try

                Return False

            End If

        End Function


        Public Function BOOT_StartDownload_Ext(start_addr As UShort, stop_addr As UShort, pc As UShort) As Boolean

            workerHelper.ReportStatus("Searching for reprogrammer...")

            ' Get available com
            Dim portNames As List(Of String) = New CommonLibVB.SerialPortNameSelector().PortNames()

            ' Two passes run over all ports. The first port whose bootloader accepts the start
            ' request stays open and the method returns True. This loop makes no cancellation
            ' check.
            For j As Integer = 1 To 2

                ' Try every port
                For Each s In portNames

                    If TryStartDownloadPort(s, start_addr, stop_addr, pc) Then

                        Return True

                    End If

                Next

                Threading.Thread.Sleep(TEMPO_CHECK_TIMEOUT)
            Next

            ' Managed error
            Return False

        End Function

        Public Function BOOT_StartDownload(start_addr As UShort, stop_addr As UShort, pc As UShort) As Boolean

            With commandHandler.MessageBuilder

                .BOOT_BuildStartDownload(start_addr, stop_addr, pc)
                commandHandler.SendMessage()

            End With

            ' WaitAnswer's units are 10 ms, so the start request waits about 15 s, compared with
            ' the 2 s given to the other boot steps.
            Return WaitAnswer(1500)

        End Function

        Public Function BOOT_Download(write_addr As UShort, b_data As Byte()) As Boolean

            With commandHandler.MessageBuilder

                .BOOT_BuildDownload(write_addr, b_data)
                commandHandler.SendMessage()

            End With

            Return WaitAnswer(200)

        End Function

        Public Function BOOT_DownloadVect(b_data As Byte()) As Boolean

            With commandHandler.MessageBuilder

                .BOOT_BuildDownloadVect(b_data)
                commandHandler.SendMessage()

            End With

            Return WaitAnswer(200)

        End Function

        Public Function BOOT_StopDownload(checksum As UShort) As Boolean

            With commandHandler.MessageBuilder

                .BOOT_BuildStopDownload(checksum)
                commandHandler.SendMessage()

            End With

            Return WaitAnswer(200)

        End Function

        Public Function App_Reset() As Boolean

            With commandHandler.MessageBuilder

                .BuildMessage(3)
                commandHandler.SendMessage()
                ' The result is ignored and True is always returned, because the application is
                ' not expected to answer while resetting.
                WaitAnswer(20) ' No answer from app in reset

            End With

            Return True

        End Function

        Public Function App_Connect() As Boolean

            With commandHandler.MessageBuilder

                .BuildMessage(1)
                commandHandler.SendMessage()

            End With

            ' 20 units, about 200 ms, is the answer window shared by connect and the other
            ' application requests.
            Return WaitAnswer(TEMPO_WAIT_OK_ECHO_TIMEOUT)

        End Function

        Public Function App_ReadVersion() As String

            With commandHandler.MessageBuilder

                .BuildMessage(2)
                commandHandler.SendMessage()

            End With

            If WaitAnswer(TEMPO_WAIT_OK_ECHO_TIMEOUT) Then

                ' On success the version is the first 11 decoded data bytes read as characters.
                Return commandHandler.EvalAppVersion()

            Else
                Return ""

            End If

        End Function

        Public Function App_Read_Par(index As Byte) As Boolean

            With commandHandler.MessageBuilder

                .BuildMessageReadPar(index)
                commandHandler.SendMessage()

            End With

            Return WaitAnswer(TEMPO_WAIT_OK_ECHO_TIMEOUT)

        End Function

        Public Function App_Read_Var(index As Byte, num As Byte) As Boolean

            With commandHandler.MessageBuilder

                .BuildMessageReadVar(index, num)
                commandHandler.SendMessage()

            End With

            Return WaitAnswer(TEMPO_WAIT_OK_ECHO_TIMEOUT)

        End Function

        Public Function App_Write_Par(index As Integer, value As Byte) As Boolean

            ' Index -1 is accepted as a no-op that reports success without sending anything.
            Select Case index
                Case -1
                    App_Write_Par = True

                Case Else

                    With commandHandler.MessageBuilder

                        ' The index is narrowed to a Byte for the frame, so it must lie in 0 to
                        ' 255.
                        .BuildMessageWritePar(index, value)
                        commandHandler.SendMessage()

                    End With

                    App_Write_Par = WaitAnswer(TEMPO_WAIT_OK_ECHO_TIMEOUT)

            End Select

        End Function

        Public Function App_Write_Par(index As Integer, value As UShort) As Boolean

            Select Case index

                Case -1
                    Return True

                Case Else

                    ' The value is split high byte first across two consecutive parameters: &H1234
                    ' writes &H12 to index and &H34 to index + 1. If the first write fails, the
                    ' second is not attempted.
                    Dim b1 As Byte = (value >> 8) And 255

                    If Not App_Write_Par(index, b1) Then

                        Return False

                    End If

                    Dim b2 As Byte = (value >> 0) And 255

                    If Not App_Write_Par(index + 1, b2) Then

                        Return False

                    End If

            End Select

            Return True

        End Function

        Public Function App_Write_Var(index As Integer, value As Byte) As Boolean

            Select Case index
                Case -1
                    App_Write_Var = True

                Case Else

                    With commandHandler.MessageBuilder

                        .BuildMessageWriteVar(index, value)
                        commandHandler.SendMessage()

                    End With

                    App_Write_Var = WaitAnswer(TEMPO_WAIT_OK_ECHO_TIMEOUT)

            End Select

        End Function

        Public Function Get_Var(t As CommonLib.MyBuffer.VarType) As String


            ' The last reply's data buffer is wrapped with LeastSignificantByteFirst turned off,
            ' and the requested type is decoded starting at data offset 1.
            Dim b As New CommonLib.MyBuffer(commandHandler.RxData)
            b.LeastSignificantByteFirst = False

            Return b.GetVar(1, t)

        End Function

        Public Function Get_Calibration_Name(index As Byte, len As Byte) As String

            Try

                Dim s As String = ""
                ' Each character needs its own READ_PAR exchange at index + r, and the character
                ' is data byte 1 of that reply. Any failed read or exception returns an empty name
                ' rather than a partial one.
                For r As Integer = 0 To len - 1

                    If Not App_Read_Par(index + r) Then

                        Return ""

                    Else

                        s &= Chr(RxData(1))

                    End If
                Next

                Return s.Trim()

            Catch ex As Exception

                Return ""
            End Try

        End Function

        ''' <summary>
        ''' This returns False so that cancellation reads the same as a failure to callers.
        ''' </summary>
        Private Function Cancelled() As Boolean

            Dim m As String
            m = "Cancelled by user"

            workerHelper.ReportStatus(m)

            Return False

        End Function

        ''' <summary>
        ''' Success and Failure pair a status report with the Boolean that the caller returns, so
        ''' one line both reports and exits.
        ''' </summary>
        Private Function Success(Optional message As String = "") As Boolean

            If message <> "" Then

                workerHelper.ReportStatus(message)

            End If

            Return True

        End Function


        Private Function Failure(Optional message As String = "") As Boolean

            If message <> "" Then

                workerHelper.ReportStatus(message)

            End If

            Return False

        End Function

    End Class
End Namespace
