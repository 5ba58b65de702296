' Converts between unsigned integers and byte arrays. The writers and the GetBytes functions put
' the most significant byte first, while GetUInt32 reads the least significant byte first, so
' converting one way and back does not give the same value.
Imports System

Module ROBO_Utils
    ''' <summary>
    ''' Writes data(index) through data(index + 3) with the high byte first, so 0x01020304 places 1,
    ''' 2, 3, 4 there. data must reach index + 3.
    ''' </summary>
    Public Sub CopyValueW(ByVal val_32 As UInt32, ByRef data() As Byte, ByVal index As Integer)
        For i As Integer = 0 To 3
            data(3 - i + index) = (val_32 And (255 << (i * 8))) >> (i * 8)
        Next
    End Sub
    Public Sub CopyValueH(ByVal val_16 As UInt16, ByRef data() As Byte, ByVal index As Integer)
        For i As Integer = 0 To 1
            data(1 - i + index) = (val_16 And (255 << (i * 8))) >> (i * 8)
        Next
    End Sub

    Public Function GetBytes32(ByVal val_u32 As UInt32) As Byte()
        Dim result(3) As Byte
        For i As Integer = 0 To 3
            result(3 - i) = (val_u32 And (255 << (i * 8))) >> (i * 8)
        Next
        Return result

    End Function
    Public Function GetBytes16(ByVal val_u16 As UInt16) As Byte()
        Dim result(1) As Byte
        For i As Integer = 0 To 1
            result(1 - i) = (val_u16 And (255 << (i * 8))) >> (i * 8)
        Next
        Return result
    End Function
    ''' <summary>
    ''' The sum is computed in Double, so {1, 2, 0, 0} gives 1 + 512 = 513.
    ''' </summary>
    Public Function GetUInt32(ByVal val_32() As Byte) As UInt32
        Return val_32(0) * 1.0 + val_32(1) * 256.0 + val_32(2) * 65536.0 + val_32(3) * 16777216.0
    End Function

    ''' <summary>
    ''' The same order, reading the four bytes from offset.
    ''' </summary>
    Public Function GetUInt32(ByVal val_32() As Byte, ByVal offset As Integer) As UInt32
        Return GetUInt32({val_32(offset), val_32(offset + 1), val_32(offset + 2), val_32(offset + 3)})
    End Function
End Module
