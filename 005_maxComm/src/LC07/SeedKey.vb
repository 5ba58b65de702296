Namespace LC07
    ''' <summary>
    ''' Unlock key of an LC07 bootloader, the LC02_seedkey scheme for the given name.
    ''' </summary>
    Public Class SeedKey
        Private ReadOnly sk As LC02_seedkey

        Public Sub New(ByVal name As String, ByVal flag As Boolean)
            sk = New LC02_seedkey(name)
        End Sub

        Public Function ComputeKey(ByVal seed As UInt32, ByRef key As UInt32) As Boolean
            key = sk.ComputeKey(seed)
            Return True
        End Function
    End Class
End Namespace
