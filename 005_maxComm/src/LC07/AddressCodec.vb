Namespace LC07
    ''' <summary>
    ''' Addresses and keys in the bootloader frames: 4 bytes, low byte first, as LC02 sends them.
    ''' </summary>
    Public Class AddressCodec
        Public Shared Function Encode(ByVal v As UInt32) As Byte()
            Return LC02_common.U32_To_Buf(v)
        End Function
    End Class
End Namespace
