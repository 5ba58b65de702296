''' <summary>
''' Pairs a base address with a list of variable offsets and serialises them as a request payload.
''' The payload is two big-endian bytes from the upper 16 bits of the base address, then two bytes
''' for each variable in list order.
''' </summary>
Public Class MultiAddr
    Implements IMultiAddr

    Public Property BaseAddr As Long Implements IMultiAddr.BaseAddr
    Public Property Vars As MultiAddrVarCollection Implements IMultiAddr.Vars

    Sub New(ByVal p_first_addr As Long)
        ' The mask keeps only bits 16 and above, so &H00120345 becomes &H00120000, and ToByteArray
        ' writes that as the bytes 00 12.
        BaseAddr = (p_first_addr And &HFFFF0000)
        Vars = New MultiAddrVarCollection
    End Sub

    Sub New(ByVal p_first_addr As Long, p_vars As MultiAddrVarCollection)
        BaseAddr = (p_first_addr And &HFFFF0000)
        Vars = p_vars
    End Sub

    Public Function ToByteArray() As Byte() Implements IMultiAddr.ToByteArray
        Dim ris(Vars.Count * 2 + 2 - 1) As Byte
        Dim p As Integer = BaseAddr >> 16
        ris(0) = p >> 8
        ris(1) = p And &HFF
        Dim tmp = Vars.ToByteArray
        Array.Copy(tmp, 0, ris, 2, tmp.Length)
        Return ris
    End Function

End Class
