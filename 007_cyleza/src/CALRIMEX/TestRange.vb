' Holds an inclusive integer range and tests whether a value falls within it.
Namespace CALRIMEX
Public Class TestRange
    Public Min As Integer
    Public Max As Integer


    Public Sub New(p_min As Integer, p_max As Integer)
        Min = p_min
        Max = p_max
    End Sub

    Public Function InRange(p_value As Integer) As Boolean
        Select Case p_value
            ' Both ends are included, so range(1,5) accepts 1 and 5; if Min exceeds Max, no value
            ' matches.
            Case Min To Max
                Return True
            Case Else
                Return False
        End Select
    End Function

    Public Overrides Function ToString() As String
        Return "range(" & Min & "," & Max & ")"
    End Function
End Class
End Namespace
