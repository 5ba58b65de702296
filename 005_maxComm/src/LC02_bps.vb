''' <summary>
''' Converts between a byte code and a text "BPS_0" to "BPS_5", where the code is the text's
''' position in the shared table. A byte above 5 or an unknown text falls back to code 1 or "BPS_1".
''' </summary>
Public Class LC02_bps

    Public Sub New(ByVal s As String)
        _bps_text = s
    End Sub
    Public Sub New(ByVal b As Byte)
        _bps_text = TextFromByte(b)
    End Sub
    Private _bps_text As String = ""
    Private Shared _bps_texts As String() = {"BPS_0", "BPS_1", "BPS_2", "BPS_3", "BPS_4", "BPS_5"}
    Private Function TextFromByte(ByVal b As Byte) As String
        Dim c As String
        ' Example: a byte of 9 gives "BPS_1", while 3 gives "BPS_3".
        If b >= _bps_texts.Length Then
            c = _bps_texts(1)
        Else
            c = _bps_texts(b)
        End If
        Return c
    End Function
    Public Function ToByte() As Byte
        Dim n As Integer = Array.IndexOf(_bps_texts, _bps_text)
        Dim w As Byte
        If n < 0 Then
            w = 1
        Else
            w = CType(n, Byte)
        End If
        Return w
    End Function
    Public Shared Function ToByte(ByVal s As String) As Byte
        ' Uses the same lookup as the instance method but for any string; matching is exact, so
        ' "bps_2" gives 1.
        Dim n As Integer = Array.IndexOf(_bps_texts, s)
        Dim w As Byte
        If n < 0 Then
            w = 1
        Else
            w = CType(n, Byte)
        End If
        Return w
    End Function
    Private Enum BpsIndex
        Bps0 = 0
        Bps1 = 1
        Bps2 = 2
        Bps3 = 3
        Bps4 = 4
        Bps5 = 5
    End Enum
End Class
