''' <summary>
''' Holds a start code, stop code and program counter together with the construction time, as whole
''' Unix-epoch seconds read from the local clock. ToByteArray packs them into a 10-byte block: the
''' time at offset 0 and the three codes at offsets 4, 6 and 8.
''' </summary>
Public Class EVSABEX_flash_info
    Public ProgrammingDate As UInteger = 0
    Public StartCode As UShort = 0
    Public StopCode As UShort = 0
    Public ProgramCounter As UShort = 0

    Public Sub New(ByVal p_start_code As UShort, ByVal p_stop_code As UShort, ByVal p_prog_counter As UShort)
        ProgrammingDate = CUInt(DateTime.Now.Subtract(New DateTime(1970, 1, 1)).TotalSeconds)
        StartCode = p_start_code
        StopCode = p_stop_code
        ProgramCounter = p_prog_counter
    End Sub

    Public Function ToByteArray() As Byte()
        Dim ret(9) As Byte
        Utility.ConverterOld.UIntToByteArray(ProgrammingDate, ret, 0)
        Utility.ConverterOld.UShortToByteArray(StartCode, ret, 4)
        Utility.ConverterOld.UShortToByteArray(StopCode, ret, 6)
        Utility.ConverterOld.UShortToByteArray(ProgramCounter, ret, 8)
        Return ret
    End Function

End Class
