Namespace Global.CommonLibStrutture
    ''' <summary>
    ''' Separators of the text that the tag_*_List.Save methods write: within a field, between
    ''' fields and at the end of a record.
    ''' </summary>
    Public Module Delimitatori
        Public Const delimitatoreID As String = ";"
        Public Const delimitatoreStringa As String = vbTab
        Public Const delimitatoreFine As String = vbCrLf
    End Module
End Namespace
