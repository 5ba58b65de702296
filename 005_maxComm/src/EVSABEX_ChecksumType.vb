''' <summary>
''' Chooses a checksum kind; CRC_16_CCITT is an alias of Crc16, value 0.
''' </summary>
Public Enum EVSABEX_ChecksumType
    Crc16
    ByteSum
    CRC_16_CCITT = Crc16
End Enum
