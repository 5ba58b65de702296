Imports CommonLib

Public Class EVSABEX_seedkey
    Private Const SECRET As String = "SEEDKEY_SECRET_PLACEHOLDER"


    ''' <summary>
    ''' Each of the four seed bytes is XORed with a SECRET character. The index starts at the low
    ''' nibble of seed(0) and wraps within 0–15. For example, &amp;H0E uses indices 14, 15, 0 and 1.
    ''' </summary>
    Public Shared Function ComputeKey(b_seed() As Byte) As Byte()
        Dim b_key(3) As Byte
        Dim j As Integer = b_seed(0) And &HF
        Dim i As Integer
        For i = 0 To 3
            b_key(i) = CByte(b_seed(i) Xor Asc(SECRET.Chars((j And &HF))))
            j += 1
        Next i
        Return b_key
    End Function

    ''' <summary>
    ''' Splits the integer into bytes with BitEndianConverter and applies the byte overload.
    ''' </summary>
    Public Shared Function ComputeKey(seed As UInteger) As Byte()
        Return ComputeKey(BitEndianConverter.GetBytes(seed, False))
    End Function

End Class
