''' <summary>
''' Default values, limits and table parts of a parameter as the windows show and write them.
''' </summary>
Partial Public Class tag_CONTROLLO_MAX

    ''' <summary>
    ''' One text per element: the space-separated default values, padded with "0" or cut to
    ''' TableSize.
    ''' </summary>
    Public Function DefualtValue_ToStringArray() As String()
        Dim s() As String = DefaultValue.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim elements(TableSize - 1) As String
        For i As Integer = 0 To elements.Length - 1
            elements(i) = If(i < s.Length, s(i), "0")
        Next
        Return elements
    End Function

    ''' <summary>
    ''' Formats every value in place with Formato, as the controls show it.
    ''' </summary>
    Public Sub FormattaValori(ByVal values() As String)
        For i As Integer = 0 To values.Length - 1
            values(i) = String.Format("{0" & Formato & "}", CommonLibVB.Utils.String2Double(values(i)))
        Next
    End Sub

    Public Function DefualtValue_ToFormText() As String
        Return Limit_ToFormText(DefaultValue)
    End Function

    ''' <summary>
    ''' Space-separated values laid out as the table: NumColonne values a line, tab-separated.
    ''' </summary>
    Public Function Limit_ToFormText(ByVal values As String) As String
        Dim s() As String = values.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        Dim lines As New List(Of String)
        For i As Integer = 0 To s.Length - 1 Step NumColonne
            lines.Add(String.Join(vbTab, s.Skip(i).Take(NumColonne)))
        Next
        Return String.Join(vbCrLf, lines)
    End Function

    Public ReadOnly Property Table_RowsHeaderOn() As Boolean
        Get
            Return Table_RowsHeader IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property Table_ColsHeaderOn() As Boolean
        Get
            Return Table_ColsHeader IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' The dot follows the row and column variables, so it is on with either of them.
    ''' </summary>
    Public ReadOnly Property Table_DotOn() As Boolean
        Get
            Return Table_RowVar IsNot Nothing OrElse Table_ColVar IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property Table_DotColorOn() As Boolean
        Get
            Return Table_DotColorVar IsNot Nothing
        End Get
    End Property
End Class
