''' <summary>
''' Payload of the bootloader STOP_1 command of the extended protocol: the CRC address (4 bytes),
''' the CRC (2 bytes), both most significant byte first, then the 128 EEPROM bytes.
''' </summary>
Public Class EVSABEX_flash_info_ext
    Public CrcAddress As UInteger
    Public Crc As UShort
    Public Eeprom As Byte()

    Public Sub New(ByVal crc_addr As UInteger, ByVal crc_value As UShort, ByVal eeprom128 As Byte())
        CrcAddress = crc_addr
        Crc = crc_value
        Eeprom = eeprom128
    End Sub

    Public Function ToByteArray() As Byte()
        Dim ret(ByteArraySize() - 1) As Byte
        Utility.ConverterOld.UIntToByteArray(CrcAddress, ret, 0)
        Utility.ConverterOld.UShortToByteArray(Crc, ret, 4)
        Array.Copy(Eeprom, 0, ret, 6, Eeprom.Length)
        Return ret
    End Function

    Public Function ByteArraySize() As Byte
        Return CByte(6 + Eeprom.Length)
    End Function
End Class
