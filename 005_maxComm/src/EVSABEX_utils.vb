''' <summary>
''' Constants and field helpers of the EVSABEX exchanger and operations. APP_MODE_ID is the
''' version length asked of the application INFO command.
''' </summary>
Module EVSABEX_utils
    ''' <summary>
    ''' Declared UShort, the same width as the 16-bit fields that getByte0 turns into two bytes.
    ''' </summary>
    Public Const APP_MODE_ID As UShort = 20

    ''' <summary>
    ''' Result codes of the exchanger and operations: ERR_OK (0) is success and the failures take
    ''' the consecutive codes 201 to 208, so a single comparison with ERR_OK tells success apart
    ''' from every one of them.
    ''' </summary>
    Public Const ERR_OK As Integer = 0
    Public Const ERR_CONNECTION As Integer = 201
    Public Const ERR_SERIAL_COMMUNICATION As Integer = 202
    Public Const ERR_BOOT_COMMUNICATION As Integer = 203
    Public Const ERR_CAPTURE_FAIL As Integer = 204
    Public Const ERR_FIRMWARE_BIN_NOT_FOUND As Integer = 205
    Public Const ERR_FIRMWARE_BIN_FILE_ISSUE As Integer = 206
    Public Const ERR_OPERATION_CANCELLED As Integer = 207
    Public Const ERR_APPCOMM As Integer = 208

    ' Hidden status texts of the exchanger.
    Public Const CUSTOM_STRING_00 As String = "[CUSTOM_STRING_00]"
    ''' <summary>
    ''' Like the one above it, each status text is a key in square brackets, the same form
    ''' ResourceStringTable.GetString gives back for a number.
    ''' </summary>
    Public Const CUSTOM_STRING_01 As String = "[CUSTOM_STRING_01]"
    Public Const CUSTOM_STRING_02 As String = "[CUSTOM_STRING_02]"
    Public Const CUSTOM_STRING_03 As String = "[CUSTOM_STRING_03]"
    Public Const CUSTOM_STRING_04 As String = "[CUSTOM_STRING_04]"
    Public Const CUSTOM_STRING_05 As String = "[CUSTOM_STRING_05]"
    Public Const CUSTOM_STRING_06 As String = "[CUSTOM_STRING_06]"
    Public Const CUSTOM_STRING_07 As String = "[CUSTOM_STRING_07]"
    Public Const CUSTOM_STRING_08 As String = "[CUSTOM_STRING_08]"
    Public Const CUSTOM_STRING_09 As String = "[CUSTOM_STRING_09]"
    Public Const CUSTOM_STRING_10 As String = "[CUSTOM_STRING_10]"
    Public Const CUSTOM_STRING_11 As String = "[CUSTOM_STRING_11]"
    Public Const CUSTOM_STRING_12 As String = "[CUSTOM_STRING_12]"
    Public Const CUSTOM_STRING_13 As String = "[CUSTOM_STRING_13]"
    Public Const CUSTOM_STRING_14 As String = "[CUSTOM_STRING_14]"
    Public Const CUSTOM_STRING_15 As String = "[CUSTOM_STRING_15]"
    Public Const CUSTOM_STRING_16 As String = "[CUSTOM_STRING_16]"
    Public Const CUSTOM_STRING_17 As String = "[CUSTOM_STRING_17]"
    Public Const CUSTOM_STRING_18 As String = "[CUSTOM_STRING_18]"
    Public Const CUSTOM_STRING_19 As String = "[CUSTOM_STRING_19]"
    Public Const CUSTOM_STRING_20 As String = "[CUSTOM_STRING_20]"
    Public Const CUSTOM_STRING_21 As String = "[CUSTOM_STRING_21]"
    Public Const CUSTOM_STRING_23 As String = "[CUSTOM_STRING_23]"
    Public Const CUSTOM_STRING_24 As String = "[CUSTOM_STRING_24]"
    Public Const CUSTOM_STRING_25 As String = "[CUSTOM_STRING_25]"
    Public Const CUSTOM_STRING_26 As String = "[CUSTOM_STRING_26]"
    Public Const CUSTOM_STRING_27 As String = "[CUSTOM_STRING_27]"
    Public Const CUSTOM_STRING_28 As String = "[CUSTOM_STRING_28]"
    Public Const CUSTOM_STRING_29 As String = "[CUSTOM_STRING_29]"
    Public Const CUSTOM_STRING_30 As String = "[CUSTOM_STRING_30]"
    Public Const CUSTOM_STRING_31 As String = "[CUSTOM_STRING_31]"
    Public Const CUSTOM_STRING_32 As String = "[CUSTOM_STRING_32]"

    ''' <summary>
    ''' Fixed-size fields of the bootloader frames, most significant byte first.
    ''' </summary>
    Public Function getByte0(ByVal v As UShort) As Byte()
        ' In Visual Basic the 1 is the upper bound, so the array holds two elements, the size of a
        ' UShort; with the byte order the summary gives, 0x1234 becomes {&H12, &H34}.
        Dim b(1) As Byte
        ' Offset 0 makes the converter fill the whole two-byte array.
        Utility.ConverterOld.UShortToByteArray(v, b, 0)
        Return b
    End Function

    Public Function getByte10(ByVal v As UInteger) As Byte()
        ' Upper bound 3 gives four elements for the UInteger; 0x12345678 becomes {&H12, &H34,
        ' &H56, &H78}, the same layout EVSABEX_flash_info_ext uses for its CRC address.
        Dim b(3) As Byte
        Utility.ConverterOld.UIntToByteArray(v, b, 0)
        Return b
    End Function
End Module
