''' <summary>
''' Extends the 12-byte control-parameter layout to 64 bytes: CRC, size and date sit at offsets 0, 4
''' and 8, followed by the 52 AcpExtra bytes at offsets 12 to 63.
''' </summary>
Public Class LC02_app_control_param_xt

    '// -------------------------------------------------------------------------

    Public AcpCrc32 As UInt32
    Public AcpSize As UInt32
    Public AcpDate As UInt32
    ''' <summary>
    ''' Defaults to 52 zero bytes when no extra data is passed.
    ''' </summary>
    Public AcpExtra(51) As Byte

    '// -------------------------------------------------------------------------

    Public Sub New()
    End Sub
    Public Sub New(ByVal p_crc32 As UInt32, ByVal p_size As UInt32, ByVal p_date As UInt32)
        AcpCrc32 = p_crc32
        AcpSize = p_size
        AcpDate = p_date
    End Sub
    Public Sub New(ByVal p_crc32 As UInt32, ByVal p_size As UInt32, ByVal p_date As UInt32, ByVal p_extra( ) As Byte)
        AcpCrc32 = p_crc32
        AcpSize = p_size
        AcpDate = p_date
        ' The caller's array itself is stored. ToByteArray reads its first 52 bytes and throws if
        ' it is shorter or Nothing.
        AcpExtra = p_extra
    End Sub

    '// -------------------------------------------------------------------------

    Public Function ToByteArray() As Byte( )
        Dim app_control_pram_xt(63) As Byte
        Dim i As Integer

        'Begin with the standard APPCONTROLPARAM formatting
        LC02_common.UInt32_To_Buf(AcpCrc32, app_control_pram_xt, 0)
        LC02_common.UInt32_To_Buf(AcpSize, app_control_pram_xt, 4)
        LC02_common.UInt32_To_Buf(AcpDate, app_control_pram_xt, 8)

        'Now add the 52 bytes of extra data to the end of the control parameters object
        i = 0

        ' Ndx walks the output while i walks AcpExtra, so output byte 12 + k is AcpExtra(k).
        For Ndx As Integer = 12 To 63
            app_control_pram_xt(Ndx) = AcpExtra(i)
            i = i + 1
        Next Ndx

        Return app_control_pram_xt

    End Function

    '// -------------------------------------------------------------------------

End Class
