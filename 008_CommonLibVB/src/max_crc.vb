' The ECU frame and image checksums, defined here on the project's own CRCs (CommonLib.Checksum):
'   Crc16plus          CRC-16/ARC: reflected polynomial 0x8005, init 0, no final XOR ("123456789" -> 0xBB3D)
'   Crc16Ccitt         CRC-16/XMODEM: polynomial 0x1021, init 0, no final XOR ("123456789" -> 0x31C3)
'   Checksum_Max       16-bit sum of the bytes ("123456789" -> 0x01DD)
'   Checksum_1Byte_Max 8-bit sum of the bytes ("123456789" -> 0xDD)
'   Crc32_Max          CommonLib's CRC-32: table of the right-shifting loop fed with 0x04C11DB7
'                      as is, init 0xFFFFFFFF, no final XOR ("123456789" -> 0x03B0D416)
Namespace max_crc

    ''' <summary>
    ''' Checksum of the LC02/LC07 application frames.
    ''' </summary>
    Public Class Crc16plus
        Inherits CommonLib.Checksum.CRC_16_IBM

        Public Function ComputeChecksum(ByVal b As Byte(), ByVal len As Integer) As UInt16
            Return Compute(b, CUInt(len))
        End Function
    End Class

    ''' <summary>
    ''' Checksum of the EVSABEX flash images (Reset, Update, Value).
    ''' </summary>
    Public Class Crc16Ccitt
        Inherits CommonLib.Checksum.CRC_16_CCITT
    End Class

    ''' <summary>
    ''' Checksum of the boot frames.
    ''' </summary>
    Public Class Checksum_Max
        Public Function ComputeChecksum(ByVal b As Byte(), ByVal len As Integer) As UInt16
            Return CommonLib.Checksum.Checksum_16.Compute(b, CUInt(len))
        End Function
    End Class

    ''' <summary>
    ''' Checksum of the test frames.
    ''' </summary>
    Public Class Checksum_1Byte_Max
        Public Function ComputeChecksum(ByVal b As Byte(), ByVal len As Integer) As Byte
            Return CommonLib.Checksum.Checksum_8.Compute(b, CUInt(len))
        End Function
    End Class

    ''' <summary>
    ''' CRC-32 of firmware and calibration images, as the ECU boot computes it.
    ''' </summary>
    Public Class Crc32_Max
        Inherits CommonLib.Checksum.CRC_32

        Public Function ComputeChecksum(ByVal b As Byte(), ByVal len As Integer) As UInt32
            Return Compute(b, CUInt(len))
        End Function

        Public Function ComputeChecksum(ByVal b As Byte(), ByVal start As Integer, ByVal len As Integer) As UInt32
            Return Compute(b, CUInt(len), CUInt(start))
        End Function
    End Class

End Namespace
