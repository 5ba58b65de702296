' Defines one-byte command codes from 0x00 to 0x09 under LC01, where code zero means no command.
Namespace LC01
Public Class CommandCodes
    Public Const COD_NO_CMD As Byte = &H0
    Public Const COD_RD_PARAM As Byte = &H1
    Public Const COD_WR_PARAM As Byte = &H2
    Public Const COD_SET_INPUT As Byte = &H3
    Public Const COD_SET_OUTPUT As Byte = &H4
    Public Const COD_READ_VAR As Byte = &H5
    Public Const COD_WRITE_VAR As Byte = &H6
    Public Const COD_VERSION As Byte = &H7
    Public Const COD_RESET As Byte = &H8
    Public Const COD_CONNECT As Byte = &H9


End Class
End Namespace
