' Tracks a stepper test through five states and counts time in 100 ms ticks. A caller sets Status,
' arms the countdown with ResetTimer, calls Task100ms every 100 ms and polls IsTimerElapsed. The
' range checks compare rpm and stepper readings against the two test ranges in the firmware
' parameters given at construction.
Namespace CALRIMEX
Public Class StepperTest

    ''' <summary>
    ''' Both durations are in seconds and are meant for ResetTimer, which turns them into ticks.
    ''' </summary>
    Public Const DURATA_WARMUP As Single = 10.0 ' 10 seconds warm-up time
    Public Const DURATA_TEST As Single = 10.0 ' 10 seconds for every step

    Public Enum StatusValue
        WaitingGasMode
        WarmUp
        RunningTest1
        RunningTest2
        ShowingResult
    End Enum

    Private status_ As StatusValue = StatusValue.WaitingGasMode

    ''' <summary>
    ''' Maps each state to a fixed display label; Case Else is reached only by a value outside the
    ''' enum.
    ''' </summary>
    Public Function GetStatusText() As String
        Select Case Status
            Case StatusValue.WaitingGasMode
                Return "In attesa di modo GAS"
            Case StatusValue.WarmUp
                Return "Warm-up in corso"
            Case StatusValue.RunningTest1
                Return "Running test RPM < 2000"
            Case StatusValue.RunningTest2
                Return "Running test RPM > 2000"
            Case StatusValue.ShowingResult
                Return "Visualizzo risultati"
            Case Else
                Return ""
        End Select
    End Function

    Public Counter As Integer = 0

    Private fw_info As FirmwareInfo

    Public Property Status() As StatusValue
        Get
            Return status_
        End Get
        Set(ByVal value As StatusValue)
            status_ = value
        End Set
    End Property

    ''' <summary>
    ''' Remaining time in 100 ms ticks; zero means the countdown has elapsed or was never armed.
    ''' </summary>
    Private iTimer As Integer = 0
    Public ReadOnly Property TimerValue() As String
        Get
            If iTimer = 0 Then
                Return "--"
            Else
                ' Ticks are divided by 10 to give seconds, so 25 ticks shows "2.5 s".
                Return (iTimer / 10.0).ToString("0.0") & " s"
            End If
        End Get
    End Property

    Public Sub New(ByVal fw_info As FirmwareInfo)
        Me.fw_info = fw_info

        Status = StatusValue.WaitingGasMode
        iTimer = 0
    End Sub

    Public Function IsTimerElapsed() As Boolean
        ' Also true before the first ResetTimer, because the counter starts at zero.
        If iTimer = 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub ResetTimer(ByVal seconds As Single)
        ' Converts seconds to ticks, so 10.0 s becomes 100 ticks; a fraction of a tick is rounded
        ' to a whole tick.
        iTimer = seconds * 10
    End Sub

    ' Task must be called by timer every 100 ms, to keep track of elapsed time
    Public Sub Task100ms()
        ' Stops at zero so the counter never goes negative and IsTimerElapsed stays true until the
        ' timer is armed again.
        If iTimer > 0 Then
            iTimer -= 1
        End If
    End Sub

    ' Se era necessario mi posiziono in un determinato range di RPM. Questa funzione permette
    ' di fare questa cosa.
#Region "Positioning tests"
    Public Function CheckParamsTest1Rpm(ByVal rpm As Integer) As Boolean
        Return fw_info.Params.RpmTestRange1.InRange(rpm)
    End Function

    Public Function CheckParamsTest2Rpm(ByVal rpm As Integer) As Boolean
        Return fw_info.Params.RpmTestRange2.InRange(rpm)
    End Function

    Public Function CheckParamsTest1Stepper(ByVal stepper As Integer) As Boolean
        Return fw_info.Params.StepperTestRange1.InRange(stepper)
    End Function

    Public Function CheckParamsTest2Stepper(ByVal stepper As Integer) As Boolean
        Return fw_info.Params.StepperTestRange2.InRange(stepper)
    End Function


    ''' <summary>
    ''' Both readings must lie in the first test ranges. Rpm is checked first, and an rpm failure
    ''' returns False without checking the stepper.
    ''' </summary>
    Public Function CheckParamsTest1(ByVal rpm As Integer, ByVal stepper As Integer) As Boolean
        If Not fw_info.Params.RpmTestRange1.InRange(rpm) Then
            Return False
        End If
        If Not fw_info.Params.StepperTestRange1.InRange(stepper) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same as CheckParamsTest1, but it uses the second pair of ranges.
    ''' </summary>
    Public Function CheckParamsTest2(ByVal rpm As Integer, ByVal stepper As Integer) As Boolean
        If Not fw_info.Params.RpmTestRange2.InRange(rpm) Then
            Return False
        End If
        If Not fw_info.Params.StepperTestRange2.InRange(stepper) Then
            Return False
        End If
        Return True
    End Function

#End Region

End Class
End Namespace
