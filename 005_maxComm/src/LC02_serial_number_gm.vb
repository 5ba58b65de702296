' Extends the LC02 serial number with a user-typed four-hex-digit key: UnlockKeyFromUserText
' validates it into _GMKey, and ToEcuByteGM later parses it into two extra bytes of the ECU image.
Imports CommonLib.bc
Imports System.Globalization.NumberStyles
Imports System.Convert

Partial Public Class LC02_serial_number_gm
    Inherits LC02_serial_number

    Enum UnlockKeyError
        NoError
        KeyBlank
        ZeroXNotFound
        LengthError
        NotHexNumber
    End Enum
    Private _GMKey As String = ""
    Public Function UnlockKeyFromUserText(ByVal gmKey As String) As UnlockKeyError

        gmKey = gmKey.Trim.ToUpper

        Select Case gmKey
            Case ""
                Return UnlockKeyError.KeyBlank
        End Select

        If Not gmKey.StartsWith("0X") Then Return UnlockKeyError.ZeroXNotFound

        ' Requires 0X plus exactly four digits, so "0x1a2b" passes after upper-casing; success
        ' falls through to return the default, NoError.
        If gmKey.Length <> 2 + 4 Then Return UnlockKeyError.LengthError

        gmKey = gmKey.Remove(0, 2)

        For i = 0 To gmKey.Length - 1
            Dim charId As Integer = Asc(gmKey(i))
            If Not (charId >= 65 And charId <= 70 Or charId >= 48 And charId <= 57) Then
                Return UnlockKeyError.NotHexNumber
            End If
        Next

        _GMKey = gmKey

    End Function

    Public Function ToEcuByteGM() As Byte()

        Dim tmp() As Byte = ToEcuByte()
        ReDim Preserve tmp(10)

        Dim gmKeyUInt16 As UInt16 = Convert.ToUInt16(_GMKey, 16)
        ' Stored high byte first: 1A2B puts &H1A in byte 9 and &H2B in byte 10.
        tmp(9) = gmKeyUInt16 \ 256
        tmp(10) = gmKeyUInt16 And 255

        Return tmp
    End Function


End Class
