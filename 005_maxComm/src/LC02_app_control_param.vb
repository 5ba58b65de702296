''' <summary>
''' Holds a CRC, a size and a date as UInt32 fields and serializes them into 12 bytes at offsets 0,
''' 4 and 8, lowest byte first, through LC02_common.UInt32_To_Buf.
''' </summary>
Public Class LC02_app_control_param

    Public AcpCrc32 As UInt32
    Public AcpSize As UInt32
    Public AcpDate As UInt32

    Public Sub New()
    End Sub
    Public Sub New(ByVal p_crc32 As UInt32, ByVal p_size As UInt32, ByVal p_date As UInt32)
        AcpCrc32 = p_crc32
        AcpSize = p_size
        AcpDate = p_date
    End Sub
    Public Function ToByteArray() As Byte( )
        Dim app_control_pram(11) As Byte

        LC02_common.UInt32_To_Buf(AcpCrc32, app_control_pram, 0)
        LC02_common.UInt32_To_Buf(AcpSize, app_control_pram, 4)
        LC02_common.UInt32_To_Buf(AcpDate, app_control_pram, 8)

        Return app_control_pram
    End Function
End Class
