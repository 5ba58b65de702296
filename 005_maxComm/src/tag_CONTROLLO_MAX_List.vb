' Keeps a list of tag_CONTROLLO_MAX entries and answers queries over it: the calibration block
' size, lookups by NomeID, filtered sublists, and max_Message descriptors built for requested
' names. Those descriptors come only from entries found by the offset-restricted search. The file
' also groups variables by their auto-log group names. UpdateGroupNames must run before
' UpdateGroupsVars, and both must run before the GroupVars indexer, because the group names and
' group lists are parallel by index.
Imports CL = CommonLibVB
Public Class tag_CONTROLLO_MAX_List
    Public Items As New List(Of tag_CONTROLLO_MAX)

    Public Sub New()
        Items.Clear()
    End Sub

    Public Sub Add(ByVal v As tag_CONTROLLO_MAX)
        Items.Add(v)
    End Sub


    ''' <summary>
    ''' Takes the parameter with the highest Offset and adds that entry's byte length:
    ''' TableSize*TipoLength for tables, Len otherwise. For example, parameters at offset 0 (Len 4)
    ''' and offset 10 (a 3-row table of 2-byte cells) give 10+6=16. With no parameters it returns
    ''' -1.
    ''' </summary>
    Public Function GetCalibrationSize() As Integer
        Dim max_offset As Integer = -1
        Dim max_length As Integer = 0
        For Each c In Items
            If Not c.ObjG.IsParametro Then Continue For
            If c.Offset > max_offset Then
                max_offset = c.Offset
                If c.ObjG.IsTable Then
                    max_length = c.TableSize * c.TipoLength
                Else
                    max_length = c.Len
                End If
            End If
        Next
        Return max_offset + max_length
    End Function
    Public Sub Sort()
        Items.Sort(AddressOf Sort_Compare)
    End Sub

    Public Sub Sort_Offset()
        Items.Sort(AddressOf Sort_Compare_Offset)
    End Sub

    Public Shared Function Sort_Compare(ByVal x As tag_CONTROLLO_MAX, ByVal y As tag_CONTROLLO_MAX) As Integer
        Return String.Compare(x.NomeID, y.NomeID)
    End Function
    ''' <summary>
    ''' Puts parameters before non-parameters. Within each of the two groups, entries are ordered by
    ''' ascending Offset.
    ''' </summary>
    Public Shared Function Sort_Compare_Offset(ByVal x As tag_CONTROLLO_MAX, ByVal y As tag_CONTROLLO_MAX) As Integer
        If x.ObjG.IsParametro And Not y.ObjG.IsParametro Then
            Return -1
        End If
        If Not x.ObjG.IsParametro And y.ObjG.IsParametro Then
            Return 1
        End If
        Return x.Offset - y.Offset
    End Function
    Public ReadOnly Property Count() As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Sub Clear()
        Items.Clear()
    End Sub


    ''' <summary>
    ''' Writes the first item's header once, then every item's string, overwriting the file. It
    ''' returns False, without opening the file, when the list is empty or the file cannot be
    ''' opened.
    ''' </summary>
    Public Function Save(ByVal txtFileName As String) As Boolean
        Dim writer As System.IO.StreamWriter
        If Items.Count = 0 Then Return False
        Try
            writer = New System.IO.StreamWriter(txtFileName, False)
        Catch ex As Exception
            Return False
        End Try
        Try
            With writer
                .Write(Items(0).header)
                For Each c In Items
                    writer.Write(c.string)
                Next
                writer.Close()
            End With
            Return True
        Catch ex As Exception
            ' Closes the writer after a failed write so the file handle is released; any error
            ' from closing is ignored.
            Try
                writer.Close()
            Catch ex2 As Exception
            End Try
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Looks the name up only among entries that have an offset. On a miss it returns False and
    ''' leaves m unchanged; on a hit it fills m from that entry.
    ''' </summary>
    Public Function BuildMessage(ByVal nome_id As String, ByRef m As max_Message) As Boolean
        Dim start_index As Integer = SearchIndexWithOffset(nome_id)

        Dim i As Integer = start_index
        Dim index_found As Integer = -1

        If i = index_found Then Return False
        Dim c As tag_CONTROLLO_MAX = Items(i)
        m.ListIndex = i
        m.Offset = c.Offset
        m.Size = c.TipoLength
        m.Signed = c.Signed
        ' The element count is rows times columns, for example 3x4=12.
        m.Len = c.NumRighe * c.NumColonne
        m.Mask = c.Mask
        m.Formato = c.Formato
        m.Scala = c.Scala
        m.o = c.ObjG
        m.Control = Nothing
        Return True
    End Function


    ''' <summary>
    ''' Names that do not resolve are dropped without error, so the result can be shorter than the
    ''' inputs.
    ''' </summary>
    Public Function BuildMessages(ByRef vars_main As List(Of String), _
                                  ByRef vars_plot As List(Of String), _
                                  ByVal main_var_read_stopped As Boolean) As List(Of max_Message)
        Dim messages As New List(Of max_Message)
        If Not main_var_read_stopped Then
            For Each s As String In vars_main
                Dim m As New max_Message
                If BuildMessage(s, m) Then messages.Add(m)
            Next
        End If
        For Each s As String In vars_plot
            Dim we As New CL.StringSearcher(s)
            ' Skips a plot name when the searcher finds it in vars_main, so a shared name gets no
            ' duplicate message. This check runs even when main reading is stopped, in which case
            ' that name gets no message at all.
            If vars_main.Exists(AddressOf we.Find) Then Continue For
            Dim m As New max_Message
            If BuildMessage(s, m) Then messages.Add(m)

        Next
        Return messages
    End Function


    'VARIABILI ASSOCIATE AI GRAFICI
    '---------------------------------------
    Private groupNames As New List(Of String)
    ''' <summary>
    ''' Parallel to groupNames: element i holds the variables of group groupNames(i). It stays
    ''' Nothing until UpdateGroupsVars runs.
    ''' </summary>
    Private groupVarsLists As List(Of tag_CONTROLLO_MAX)()


    ''' <summary>
    ''' Compares the name exactly against the stored names, which are trimmed and lowercased, so
    ''' callers must pass the name in that form. An unknown name returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property GroupVars(ByVal group_name As String) As List(Of tag_CONTROLLO_MAX)
        Get
            Dim idx As Integer = groupNames.IndexOf(group_name)
            If idx = -1 Then Return Nothing
            Return groupVarsLists(idx)
        End Get
    End Property


    ''' <summary>
    ''' Collects every distinct trimmed, lowercased auto-log group name of variable entries and
    ''' sorts them. The group lists are not rebuilt here, so UpdateGroupsVars must follow.
    ''' </summary>
    Public Sub UpdateGroupNames()
        groupNames.Clear()
        For Each k As tag_CONTROLLO_MAX In Items
            If k.ObjG.IsVariabile Then
                For Each s As String In k.AutoLogGroups
                    If groupNames.IndexOf(s.Trim.ToLower) = -1 Then
                        groupNames.Add(s.Trim.ToLower)
                    End If
                Next
            End If

        Next
        groupNames.Sort()
    End Sub

    ''' <summary>
    ''' Appends each variable that lists groupName, compared trimmed and case-insensitively. An
    ''' entry is added once even if it lists the group twice.
    ''' </summary>
    Private Sub FillGroupVars(ByRef vars As List(Of tag_CONTROLLO_MAX), ByVal groupName As String)
        For Each k As tag_CONTROLLO_MAX In Items
            If Not k.ObjG.IsVariabile Then Continue For
            Dim f As Boolean = False
            For Each h As String In k.AutoLogGroups
                If h.Trim.ToLower = groupName.Trim.ToLower Then f = True
            Next
            If Not f Then
                Continue For
            End If
            vars.Add(k)
        Next
    End Sub

    Public Sub UpdateGroupsVars()
        ' The upper bound is Count-1, so the array has exactly one slot per group name; with no
        ' names it is empty.
        Dim tmp(groupNames.Count - 1) As List(Of tag_CONTROLLO_MAX)
        Me.groupVarsLists = tmp
        For i As Integer = 0 To groupNames.Count - 1
            Dim s As String = groupNames(i)
            groupVarsLists(i) = New List(Of tag_CONTROLLO_MAX)
            FillGroupVars(groupVarsLists(i), s)
        Next
    End Sub

    Public Function GetParsWithOffset() As List(Of tag_CONTROLLO_MAX)
        Dim lst As New List(Of tag_CONTROLLO_MAX)
        For Each k As tag_CONTROLLO_MAX In Items
            If Not k.ObjG.IsParametro Then Continue For
            If Not k.HasOffset Then Continue For
            lst.Add(k)
        Next
        Return lst
    End Function


    Public Function GetVarsWithScala() As List(Of tag_CONTROLLO_MAX)
        Dim lst As New List(Of tag_CONTROLLO_MAX)
        For Each k As tag_CONTROLLO_MAX In Items
            If Not k.ObjG.IsVariabile Then Continue For
            If Not k.HasScala Then Continue For
            lst.Add(k)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Returns the component name of each table that refers to nome_id as its column or row
    ''' variable, a header, or its dot-colour variable. A table appears once even if it matches
    ''' several of these roles.
    ''' </summary>
    Public Function SearchTablesContainer(ByVal nome_id As String) As List(Of String)
        Dim lst As New List(Of String)
        For Each k As tag_CONTROLLO_MAX In Items
            If Not k.ObjG.IsTable Then Continue For
            If k.Table_ColVarNomeID = nome_id _
                Or k.Table_RowVarNomeID = nome_id _
                Or k.Table_ColsHeaderNomeID = nome_id _
                Or k.Table_RowsHeaderNomeID = nome_id _
                Or k.Table_DotColorVarNomeID = nome_id Then
                lst.Add(k.ObjG.NomeComponente)
            End If
        Next
        Return lst
    End Function
    ''' <summary>
    ''' Returns the index of the first entry whose NomeID equals nome exactly (case-sensitive), or
    ''' -1.
    ''' </summary>
    Public Function SearchIndex(ByVal nome As String) As Integer
        Dim tagSearcher As New tag_CONTROLLO_MAX_Searcher(nome)
        Dim index As Integer = Items.FindIndex(AddressOf tagSearcher.FindNomeId)
        Return index
    End Function


    ''' <summary>
    ''' Same as SearchIndex, but entries without an offset are never matched.
    ''' </summary>
    Public Function SearchIndexWithOffset(ByVal nome As String) As Integer
        Dim tagSearcher As New tag_CONTROLLO_MAX_Searcher(nome, True)
        Dim index As Integer = Items.FindIndex(AddressOf tagSearcher.FindNomeId)
        Return index
    End Function

    Public Function SearchItem(ByVal nome As String) As tag_CONTROLLO_MAX
        Dim index As Integer = SearchIndex(nome)
        If index = -1 Then Return Nothing
        Return Items(index)
    End Function


    Public Function SearchItemWithOffset(ByVal nome As String) As tag_CONTROLLO_MAX
        Dim index As Integer = SearchIndexWithOffset(nome)
        If index = -1 Then Return Nothing
        Return Items(index)
    End Function
End Class

Public Class tag_CONTROLLO_MAX_Searcher

    Private fnome As String = ""

    Private fOnlyWithOffset As Boolean = False 'la ricerca viene fatta solo tra gli elementi che hanno l'offset (nel caso di parametri)
    Public Sub New(ByVal nome As String, Optional ByVal only_with_offset As Boolean = False)
        fnome = nome
        fOnlyWithOffset = only_with_offset
    End Sub
    ''' <summary>
    ''' With the offset restriction on, an entry lacking an offset is rejected before its name is
    ''' compared.
    ''' </summary>
    Public Function FindNomeId(ByVal c As tag_CONTROLLO_MAX) As Boolean
        If fOnlyWithOffset Then
            If Not c.HasOffset Then Return False
        End If
        If c.NomeID = fnome Then Return True Else Return False
    End Function

End Class
