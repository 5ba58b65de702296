''' <summary>
''' Carries progress, status, summary text and cancellation between the protocol code and whoever
''' started it. One of three constructors picks the sink: a status delegate, a BackgroundWorker, or
''' none. Progress percentages come from the step counters set by StepReset and StepNext. The end
''' flags and the cancel flag stay set until Reset.
''' </summary>
Public Delegate Sub ReporterDelegate(status As String)

''' <summary>
''' Bridges the protocol jobs to a BackgroundWorker: each report goes to ReportProgress with a
''' Report as UserState and the step percentage (0 to 100). Without a worker the reports are no-ops.
''' </summary>
Public Class WorkerHelper

    Dim reporter As ReporterDelegate
    Dim worker As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' With neither sink set, only ReportStatus has an effect, and it only updates Status.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(d As ReporterDelegate)
        ' A delegate receives only ReportStatus texts. All other reports go through Send to the
        ' worker, which this constructor leaves unset.
        reporter = d
    End Sub

    Public Sub New(w As System.ComponentModel.BackgroundWorker)
        worker = w
    End Sub

    Public Enum Mode
        read_serial_number
        StartScreen
        start_programming_hex_file
        programming_hex_file
        WriteFirmWareMAIN
        Start_SW_Only
        Start_CAL_Only
        Start_All_Start_app
        Start_ALL
        Init_program_sw
        Init_program_cal
        Init_program_all_2
        Init_program_all
        Get_Serial_Number
        Get_Ecu_Info
        Flash_Sw
        Flash_Cal
        Flash_All
        DetectBootEcu
    End Enum

    Public Class Result
        Public RetCode As Integer
        Public WorkerMode As Mode
    End Class

    Public Class Report
        Public Enum ID
            COM_PORT
            SERIAL_NUMBER
            SERIAL_STRING
            INFO
            BootVersion
            DeviceInfoValues
            ErrorMessage
            REPORT_INFO_DATA
            REPORT_PROGRESS
            REPORT_SADJ_Q14_DATA
            REPORT_SERIAL_NUMBER
            S19FirmwareInfo
            SerialNumberAfterBoot
            StatusChanged
            TerminatedWithErrorResult
            TerminatedWithSuccessResult
            lc02_boot_version
            lc02_serial_number
        End Enum
        Public ReportID As ID
        Public Msg As String = ""
        Public ByteArray As Byte()
        Public Sub New(report_id As ID, message As String, Optional bytes As Byte() = Nothing)
            ReportID = report_id
            Msg = message
            ByteArray = bytes
        End Sub
    End Class

    ''' <summary>
    ''' stepTotal starts at 1, so progress before StepReset is stepCount * 100, capped at 100.
    ''' </summary>
    Dim stepTotal As Integer = 1
    Dim stepCount As Integer

    Private Sub Send(id As Report.ID, msg As String, Optional bytes As Byte() = Nothing)
        ' A worker that has ended (the connection worker whose helper the exchanger keeps while the
        ' calibration window's worker writes) takes no more reports.
        If worker IsNot Nothing AndAlso worker.WorkerReportsProgress AndAlso worker.IsBusy Then
            ' The percentage is an integer: stepTotal 4 and stepCount 3 give 75. A total of 0 is
            ' treated as 1, and counts past the total cap at 100.
            worker.ReportProgress(Math.Min(100, stepCount * 100 \ Math.Max(1, stepTotal)), New Report(id, msg, bytes))
        End If
    End Sub

    Public Sub StepReset(total_steps As Integer)
        stepTotal = total_steps
        stepCount = 0
    End Sub

    Public Sub StepNext(Optional msg As String = "")
        ' The count is raised before sending, so the first of 4 steps reports 25.
        stepCount += 1
        Send(Report.ID.REPORT_PROGRESS, msg)
    End Sub

    Public Sub ReportErrorCode(code As Integer)
        Send(Report.ID.ErrorMessage, code.ToString())
    End Sub

    Public Sub ReportErrorMessage(msg As String)
        Send(Report.ID.ErrorMessage, msg)
    End Sub

    Public Sub ReportSoftwareVersion(v As String)
        Send(Report.ID.INFO, v)
    End Sub

    Public Sub ReportBootloaderVersion(v As String)
        Send(Report.ID.BootVersion, v)
    End Sub

    Public Sub ReportCalibrationName(s As String)
        Send(Report.ID.INFO, s)
    End Sub

    Public Sub ReportSerialNumber(sn As Byte())
        Send(Report.ID.SERIAL_NUMBER, "", sn)
    End Sub

    Public Sub ReportCommInfo(port As String)
        Send(Report.ID.COM_PORT, port)
    End Sub

    Dim summary As String = ""

    ''' <summary>
    ''' The summary is started with s instead of being emptied.
    ''' </summary>
    Public Sub SummaryClear(s As String)
        summary = s
    End Sub

    Public Sub SummaryAppend(s As String)
        summary &= s
    End Sub

    Public Sub SummaryAppendLine(s As String)
        ' A CRLF goes before s, so a line appended right after SummaryClear begins on a new line.
        summary &= vbCrLf & s
    End Sub

    ''' <summary>
    ''' Sends the summary gathered so far, followed by s.
    ''' </summary>
    Public Sub SummaryPrint(s As String)
        Send(Report.ID.StatusChanged, summary & s)
    End Sub

    Dim statusText As String

    Public ReadOnly Property Status As String
        Get
            Return statusText
        End Get
    End Property

    Public Sub ReportStatus(p_status As String)

        ' The text is stored first so that Status reflects it even when no sink is set.
        statusText = p_status

        If reporter IsNot Nothing Then
            reporter(p_status)
        End If
        Send(Report.ID.StatusChanged, p_status)

    End Sub

    Dim cancelled As Boolean

    Public ReadOnly Property IsCancelled As Boolean
        Get
            ' This is True after Cancel or while the worker has a cancellation pending. Reset
            ' clears only the local flag.
            Return cancelled OrElse (worker IsNot Nothing AndAlso worker.CancellationPending)
        End Get
    End Property

    Public Sub Cancel()
        cancelled = True
    End Sub

    Dim succeeded As Boolean
    Dim failed As Boolean

    Public ReadOnly Property IsSucess As Boolean

        Get
            Return succeeded
        End Get

    End Property

    Public ReadOnly Property IsFailure As Boolean

        Get

            Return failed

        End Get

    End Property

    ''' <summary>
    ''' SetEndFailure and SetEndSucces keep the two flags mutually exclusive. Reset clears both, so
    ''' neither flag being set means the job has not finished.
    ''' </summary>
    Public Sub SetEndFailure()

        failed = True
        succeeded = False

    End Sub

    Public Sub SetEndSucces()

        failed = False
        succeeded = True

    End Sub

    ''' <summary>
    ''' Reset leaves the step counters and the summary unchanged.
    ''' </summary>
    Public Sub Reset()

        failed = False
        succeeded = False
        cancelled = False
        statusText = ""

    End Sub

End Class
