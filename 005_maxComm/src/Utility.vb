Namespace Utility
    ''' <summary>
    ''' Writes integers into byte arrays most significant byte first, the order of the EVSABEX
    ''' frames.
    ''' </summary>
    Public Class ConverterOld
        Public Shared Sub UIntToByteArray(ByVal v As UInteger, ByVal b As Byte(), ByVal offset As Integer)
            For i As Integer = 0 To 3
                b(offset + i) = CByte((v >> (8 * (3 - i))) And &HFF)
            Next
        End Sub

        Public Shared Sub UShortToByteArray(ByVal v As UShort, ByVal b As Byte(), ByVal offset As Integer)
            b(offset) = CByte(v >> 8)
            b(offset + 1) = CByte(v And &HFF)
        End Sub
    End Class
End Namespace
