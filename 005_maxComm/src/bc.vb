''' <summary>
''' Lookup of the strings this assembly hides behind a number. The table is not part of the
''' project, so a lookup gives the key itself in brackets.
''' </summary>
Friend Class bc
    Friend Shared Function axc(ByVal id As Integer) As String
        Return "[" & id & "]"
    End Function
End Class
