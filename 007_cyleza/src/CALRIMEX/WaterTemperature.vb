' Converts a raw integer reading to a temperature by a piecewise-linear lookup in two parallel
' tables stored as strings. GetFromInteger finds the segment and Calculate interpolates within it.
' Readings outside the table clamp to its end entries.
Namespace CALRIMEX
Public Class WaterTemperature

    Private Shared int_array As String = "F434223010A087E0DAB0CF004B019702D0022D031B03EB045A05A906BB07A1082209B509550B"
    Private Shared tmp_array As String = "C1C1C3C7CBCFDCE0E5F0F6FBFF03080F171E29333D47585469727D"

    Private Shared delims() As String = {vbCrLf, ";"}

    Private Shared Function GetFromInteger(ByVal v As Long) As Integer
        Dim values() As String

        values = int_array.Split(delims, StringSplitOptions.RemoveEmptyEntries)

        ' We have to find the position in this array
        For idx As Integer = 0 To values.Length - 1
            ' The string entry is converted to a number for the comparison; the first index whose
            ' entry the reading exceeds is returned.
            If v > values(idx) Then
                Return idx
            End If
        Next

        Return values.Length

    End Function

    Public Shared Function Calculate(ByVal int_value As Long) As Single
        Dim values1() As String
        Dim values2() As String
        Dim idx As Integer

        values1 = int_array.Split(delims, StringSplitOptions.RemoveEmptyEntries)
        values2 = tmp_array.Split(delims, StringSplitOptions.RemoveEmptyEntries)

        idx = GetFromInteger(int_value)

        If idx = 0 Then
            Return values2(0)
        End If

        If idx = values1.Length Then
            Return values2(values1.Length - 1)
        End If

        Dim x1, x2 As Single

        x1 = values1(idx - 1)
        x2 = values1(idx)

        Dim y1 As Single

        y1 = values2(idx - 1)

        ' With x1=100, x2=200, y1=10, y2=20 and a reading of 150, the result is
        ' (20-10)*(150-100)/(200-100)+10 = 15.
        Return (CSng(values2(idx)) - y1) * (int_value - x1) / (x2 - x1) + y1

    End Function
End Class
End Namespace
