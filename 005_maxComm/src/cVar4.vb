''' <summary>
''' Pairs two 16-bit values, Lsb and Size, which the constructor sets together.
''' </summary>
Public Class cVar4

    Public Lsb As UInt16
    Public Size As UInt16

    Public Sub New(pLsb As UInt16, pSize As UInt16)

        Lsb = pLsb

        Size = pSize

    End Sub
End Class
