' Holds the parameters of one serial command as public fields, all zeroed with Mode.None by reset.
Namespace LC07
Public Class SerialCommand
    Public command_name As Byte
    Public mode As Mode = Mode.None
    Public bytes_to_read As Integer = 0
    Public block As Byte = 0
    Public offset As UInt16 = 0
    Public num_data As UInt16 = 0
    Sub New()
        reset()
    End Sub
    ''' <summary>
    ''' Can also be called later to reuse an instance.
    ''' </summary>
    Sub reset()
        command_name = 0
        mode = Mode.None
        bytes_to_read = 0
        block = 0
        offset = 0
        num_data = 0
    End Sub
End Class
End Namespace
