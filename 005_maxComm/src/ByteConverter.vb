''' <summary>
''' Converts unsigned integers to and from little-endian bytes, least significant byte first, by
''' masking and shifting one byte per pass.
''' </summary>
Module ByteConverter
    Public Sub UInt32ToBytes(ByVal value As UInt32, ByRef buffer() As Byte, ByVal offset As Integer)
        For i = 0 To 3
            ' Writes buffer(offset) through buffer(offset+3); &H12345678 yields 78 56 34 12.
            buffer(i + offset) = (value And (255 << (i * 8))) >> (i * 8)
        Next
    End Sub
    Public Function UInt16ToByteArray(ByVal value As UInt16) As Byte()
        Dim result(1) As Byte
        For i = 0 To 1
            result(i) = (value And (255 << (i * 8))) >> (i * 8)
        Next
        Return result
    End Function
    Public Function UInt32ToByteArray(ByVal value As UInt32) As Byte()
        Dim result(3) As Byte
        For i = 0 To 3
            result(i) = (value And (255 << (i * 8))) >> (i * 8)
        Next
        Return result
    End Function
    Public Function BytesToUInt32(ByVal bytes() As Byte) As UInt32
        ' Reads only the first four bytes; the ^ operator computes in Double before the result is
        ' narrowed.
        Return bytes(0) * 2 ^ 0 + bytes(1) * 2 ^ 8 + bytes(2) * 2 ^ 16 + bytes(3) * 2 ^ 24
    End Function


End Module
