' Holds one serial command's name, mode, block, offset, data count and bytes to read, which reset
' returns to zero.
Imports CommonLibVB
Public Class LC02_serial_command

    Public command_name As Byte

    Public mode As LC02_mode = LC02_mode.None
    Public bytes_to_read As Integer = 0
    Public block As Byte = 0
    Public offset As UInt16 = 0
    Public num_data As UInt16 = 0

    Sub New()
        ' Reset makes a new instance start out the same as a reused one.
        reset()
    End Sub
    Sub reset()

        command_name = 0
        ' Sets the enum value whose underlying number is zero.
        mode = 0
        bytes_to_read = 0
        block = 0
        offset = 0
        num_data = 0


    End Sub

End Class
