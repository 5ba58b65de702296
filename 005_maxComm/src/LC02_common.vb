''' <summary>
''' Converts between UInt32 values and four-byte buffers, lowest byte first, so &amp;H12345678
''' becomes 78 56 34 12.
''' </summary>
Public Module LC02_common
    Public Sub UInt32_To_Buf(ByVal u As UInt32, ByRef b( ) As Byte, ByVal start_pos As Integer)
        For Ndx As Integer = 0 To 3
            ' The shift binds tighter than And, so each pass masks byte Ndx and moves it to the
            ' low 8 bits.
            b(Ndx + start_pos) = (u And &HFFUI << (8 * Ndx)) >> (8 * Ndx)
        Next
    End Sub
    Public Function U32_To_Buf(ByVal u As UInt32) As Byte( )
        Dim buf(3) As Byte

        For Ndx As Integer = 0 To 3
            buf(Ndx) = (u And &HFFUI << (8 * Ndx)) >> (8 * Ndx)
        Next

        Return buf
    End Function
    Public Function Buf_To_U32(ByVal b( ) As Byte) As UInt32
        Dim u32 As UInt32 = 0UI

        ' ^ yields Double, so the sum is computed in Double before conversion; b = {1, 2, 0, 0}
        ' gives 513.
        u32 = b(0) + (b(1) * 2UI ^ 8) + (b(2) * 2UI ^ 16) + (b(3) * 2UI ^ 24)

        Return u32
    End Function
    Public Function Buf_To_U16(ByVal b( ) As Byte) As UInt32
        Dim u16 As UInt32 = 0UI

        u16 = b(0) + (b(1) * 2UI ^ 8)

        Return u16
    End Function
End Module
