''' <summary>
''' Lists the variables of a multi-address request; ToByteArray writes each Offset as two big-endian
''' bytes, in list order.
''' </summary>
Public Class MultiAddrVarCollection
    Inherits List(Of IMultiAddrVar)

    Public Overloads Function ToByteArray() As Byte()
        Dim ris(Me.Count * 2 - 1) As Byte
        For n = 0 To Me.Count - 1
            Dim p = n * 2
            ris(p + 0) = (Me.Item(n).Offset >> 8) And &HFF
            ris(p + 1) = (Me.Item(n).Offset) And &HFF
        Next
        Return ris
    End Function

End Class
