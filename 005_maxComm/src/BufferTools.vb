''' <summary>
''' Converts unsigned integers to and from byte arrays for message payloads. The writers put the
''' most significant byte first. ConvToUint reads the least significant byte first, so the two
''' directions are not inverses of each other.
''' </summary>
Friend Module BufferTools
    Public Sub SetMsgFlashPage(p As UInteger, ByRef buf As Byte(), offset As Integer)

        Dim b As Integer

        For b = 0 To 3
            ' Byte b is masked, shifted down and stored from the end backwards, so p = &H12345678
            ' fills buf(offset) to buf(offset+3) with 12, 34, 56, 78.
            buf(3 - b + offset) = (p And (255 << (8 * b))) >> (8 * b)
        Next

    End Sub

    Public Sub SetMsgFlashOffset(p As UShort, ByRef buf As Byte(), offset As Integer)

        Dim b As Integer

        For b = 0 To 1
            buf(1 - b + offset) = (p And (255 << (8 * b))) >> (8 * b)
        Next

    End Sub

    Public Function ConvToBuffer(p As UInteger) As Byte()

        Dim b As Integer
        Dim buf(3) As Byte

        For b = 0 To 3
            buf(3 - b) = (p And (255 << (8 * b))) >> (8 * b)
        Next

        Return buf

    End Function

    Public Function ConvToBuffer(wd As UShort) As Byte()

        Dim b As Integer
        Dim buf(1) As Byte

        For b = 0 To 1
            buf(1 - b) = (wd And (255 << (8 * b))) >> (8 * b)
        Next

        Return buf

    End Function

    Public Function ConvToUint(buf As Byte()) As UInteger

        Dim u As UInteger

        ' buf(0) has weight 1 and buf(3) has weight 2^24, so {1, 0, 0, 0} yields 1.
        u = buf(0) * 1
        u += buf(1) * (2 ^ 8)
        u += buf(2) * (2 ^ 16)
        u += buf(3) * (2 ^ 24)

        Return u

    End Function

End Module
