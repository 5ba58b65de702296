''' <summary>
''' Key of the LC02 bootloader unlock for one ECU family (the first two letters of the ECU type):
''' the EVSABEX_seedkey scheme applied to the seed mixed with the family name.
''' </summary>
Public Class LC02_seedkey
    Private ReadOnly family As String

    Public Sub New(ByVal ecu_type As String)
        family = ecu_type
    End Sub

    Public Function ComputeKey(ByVal seed As UInt32) As UInt32
        For Each c As Char In family
            seed = ((seed << 5) Or (seed >> 27)) Xor CUInt(AscW(c))
        Next
        Return BitConverter.ToUInt32(EVSABEX_seedkey.ComputeKey(seed), 0)
    End Function
End Class
