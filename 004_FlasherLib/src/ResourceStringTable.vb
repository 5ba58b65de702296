''' <summary>The obfuscator's lookup of hidden strings: it gives back only the key, in brackets.</summary>
Public Module ResourceStringTable
    Public Function GetString(id As Integer) As String
        Return "[" & id & "]"
    End Function
End Module
