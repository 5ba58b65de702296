''' <summary>
''' Computes a 32-bit FNV-1a hash: each UTF-16 char is XORed into the hash, which is then multiplied
''' by the prime modulo 2^32; Nothing returns the seed.
''' </summary>
Friend Module AvatarLibVB

    Function ComputeFnv1AHash(str As String) As UInteger
        Const FNV_Prime As Integer = &H1000193
        Const FNV_Seed As UInt32 = 2166136261UI

        Dim hash As UInteger = FNV_Seed
        If str IsNot Nothing Then
            For i As Integer = 0 To str.Length - 1
                hash = (AscW(str(i))) Xor hash
                hash = CUInt((CULng(hash) * CULng(FNV_Prime)) And &HFFFFFFFFUL)
            Next
        End If
        Return hash
    End Function
End Module
