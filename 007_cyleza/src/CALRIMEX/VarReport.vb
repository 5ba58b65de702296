' Carries one progress report for Form_Calibra's worker, tagged with a WorkerProgressType. Each
' constructor fills only the fields its kind of report needs. The rest keep their defaults: empty
' name, no control, zero value and byte, and a False result.
Namespace CALRIMEX
Public Class VarReport

    Public CurrentName As String = ""
    Public CurrentControl As Control

    Public CurrentValue As Single = 0.0
    Public CurrentByte As Byte = 0

    Public ReportType As Form_Calibra.WorkerProgressType = Form_Calibra.WorkerProgressType.None

    Public OpResult As Boolean = False

    Public Sub New(ByVal c As Control, ByVal p_value As Single, ByVal p_report_type As Form_Calibra.WorkerProgressType)
        CurrentControl = c
        CurrentValue = p_value
        ReportType = p_report_type
    End Sub

    Public Sub New(ByVal p_byte As Byte, ByVal p_report_type As Form_Calibra.WorkerProgressType)
        CurrentByte = p_byte
        ReportType = p_report_type
    End Sub

    Public Sub New(ByVal p_name As String, ByVal p_value As Single, ByVal p_report_type As Form_Calibra.WorkerProgressType)
        CurrentName = p_name
        CurrentValue = p_value
        ReportType = p_report_type
    End Sub

    ''' <summary>
    ''' For reports about an operation's outcome, where only the type and the success flag matter.
    ''' </summary>
    Public Sub New(ByVal p_report_type As Form_Calibra.WorkerProgressType, ByVal p_op_result As Boolean)
        ReportType = p_report_type
        OpResult = p_op_result
    End Sub
End Class
End Namespace
