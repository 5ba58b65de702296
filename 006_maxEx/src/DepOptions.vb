''' <summary>
''' An ordered list of DepOption plus Enabled and Priority flags. Only Items goes to and from text,
''' with each option followed by ITEMS_DELIMITER. Lookups by name return the first match.
''' </summary>
Public Class DepOptions

    Private Const ITEMS_DELIMITER As String = "~ô×ôô×ô~"
    Dim ITEMS_SPLITTER() As String = {ITEMS_DELIMITER}

    Public Enabled As Boolean = False
    Public Priority As PriorityEnum = PriorityEnum.Normal
    Public Items As New List(Of DepOption)

    Sub New()
        Enabled = False
        Items.Clear()
    End Sub


    ''' <summary>
    ''' This assumes at least two items: True returns index 1 and False returns index 0. With fewer
    ''' items it throws ArgumentOutOfRangeException.
    ''' </summary>
    Function Search(check_opzione As Boolean) As DepOption
        If check_opzione Then
            Return Items(1)
        Else
            Return Items(0)
        End If
    End Function

    Function Search(nome_opzione As String) As DepOption
        For Each tmp In Items
            If tmp.NomeOpzione = nome_opzione Then
                Return tmp
            End If
        Next
        Return Nothing
    End Function

    Function SearchIndex(nome_opzione As String) As Integer
        For p = 0 To Items.Count - 1
            If Items(p).NomeOpzione = nome_opzione Then
                Return p
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Replaces the first option with the same name in place, keeping the order, or appends the
    ''' option if none matches.
    ''' </summary>
    Sub Update(opt As DepOption)
        Dim p = SearchIndex(opt.NomeOpzione)
        If p >= 0 Then
            Items(p) = opt
        Else
            Items.Add(opt)
        End If
    End Sub

    Function ItemsToText() As String
        Dim ret As String = ""
        For Each tmp In Items
            ret += tmp.ToText
            ret += ITEMS_DELIMITER
        Next
        Return ret
    End Function

    Sub ItemsFromText(s As String)
        ' Parsed options are appended without clearing Items first, so loading into a filled list
        ' adds duplicates.
        Dim tmp_arr = s.Split(ITEMS_SPLITTER, StringSplitOptions.RemoveEmptyEntries)
        For Each tmp In tmp_arr
            Dim tmp_do As New DepOption
            tmp_do.FromText(tmp)
            Items.Add(tmp_do)
        Next
    End Sub


End Class
