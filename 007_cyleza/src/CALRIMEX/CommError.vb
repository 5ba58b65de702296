Namespace CALRIMEX
''' <summary>
''' An error budget that counts down from max_errors. With 3, three failures in a row make Check
''' return False.
''' </summary>
Public Class CommError

    ' We use counters that should be updated at every 100ms + at close channel operation
    ' every ecu communicator is responsible to implement a task every 100 ms.
    ' It is responsible to reset them also.

    ' Serial port failure
    Private max_num_err As Integer

    Private sp_err As Integer

    Public Sub New(ByVal max_errors As Integer)
        max_num_err = max_errors
        sp_err = max_errors
    End Sub

    Public Sub Reset()
        sp_err = max_num_err
    End Sub

    Public Sub Add()
        ' Stops at zero, so NoErrorLeft stays True until a Reset.
        If sp_err > 0 Then
            sp_err -= 1
        End If
    End Sub

    Public Function NoErrorLeft() As Boolean
        Return sp_err = 0
    End Function

    ' A function that accepts if an operation has been completed successfully
    ' or not. If condition is not successfull, increase the error. Otherwise
    ' reset the error counter.
    Public Function Check(ByVal res As Boolean) As Boolean
        ' Any success restores the full budget. With max_errors 0, Check always returns False.
        If Not res Then
            Add()
        Else
            Reset()
        End If
        If NoErrorLeft() Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
End Namespace
