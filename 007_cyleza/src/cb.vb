''' <summary>
''' Lookup of the strings that the code hides (owner's rule): each one stands for its key, in brackets.
''' </summary>
Friend Module cb
    Public Function djw(ByVal n As Integer) As String
        Return "[" & n & "]"
    End Function
End Module
