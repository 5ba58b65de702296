''' <summary>
''' Results of the LC02_operation jobs: 0 is success, any other value an error code.
''' </summary>
Public Enum LC02_operation_return
    SUCCESS_00 = 0
End Enum

Public Module LC02_constants
    Public Const CR_LF As String = vbCrLf
End Module

Namespace LC02
    Public Class AnceControl
        ''' <summary>
        ''' Date format of the hardware date in the serial-number report.
        ''' </summary>
        Public Const strHwDate As String = "dd/MM/yyyy"
    End Class
End Namespace
