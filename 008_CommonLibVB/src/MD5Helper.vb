Imports System.Security.Cryptography

Namespace CommonLibVB

    ''' <summary>
    ''' MD5 digests of texts (UTF-8) and byte arrays: GenerateHashCode gives Base64, GenerateHashCodeHEX
    ''' 32 upper-case hex digits, GenerateShortHashCode / GenerateShortHashCode10 the first 8 / 10 of
    ''' those hex digits.
    ''' </summary>
    Public Class MD5Helper

        ''' <summary>
        ''' Each call creates and disposes its own MD5 instance, so callers on different threads
        ''' never share hashing state. A Nothing array is hashed as zero bytes rather than raising
        ''' an exception.
        ''' </summary>
        Private Shared Function Digest(ByVal b As Byte()) As Byte()
            Using alg As MD5 = MD5.Create()
                Return alg.ComputeHash(If(b, New Byte() {}))
            End Using
        End Function

        ''' <summary>
        ''' A Nothing text is encoded as the empty string, so Nothing and "" give the same digest.
        ''' </summary>
        Private Shared Function Utf8(ByVal s As String) As Byte()
            Return System.Text.Encoding.UTF8.GetBytes(If(s, ""))
        End Function

        Public Shared Function GenerateHashCode(ByVal s As String) As String
            Return GenerateHashCode(Utf8(s))
        End Function

        Public Shared Function GenerateHashCode(ByVal b As Byte()) As String
            Return Convert.ToBase64String(Digest(b))
        End Function

        Public Shared Function GenerateHashCodeHEX(ByVal s As String) As String
            Return GenerateHashCodeHEX(Utf8(s))
        End Function

        ''' <summary>
        ''' BitConverter.ToString writes each byte as two upper-case hex digits joined by dashes.
        ''' For example, bytes 0x0A and 0xFF give "0A-FF", which becomes "0AFF" once the dashes are
        ''' removed, so 16 digest bytes give 32 digits.
        ''' </summary>
        Public Shared Function GenerateHashCodeHEX(ByVal b As Byte()) As String
            Return BitConverter.ToString(Digest(b)).Replace("-", "")
        End Function

        ''' <summary>
        ''' The hex digest always has 32 digits, so taking the first 8 cannot run past its end.
        ''' </summary>
        Public Shared Function GenerateShortHashCode(ByVal s As String) As String
            Return GenerateHashCodeHEX(s).Substring(0, 8)
        End Function

        Public Shared Function GenerateShortHashCode10(ByVal s As String) As String
            Return GenerateHashCodeHEX(s).Substring(0, 10)
        End Function

    End Class

End Namespace
