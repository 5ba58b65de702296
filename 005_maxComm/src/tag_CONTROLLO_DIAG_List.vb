' Holds the rows of a diagnostics table and turns them into read requests. BuildDiagMessages,
' BuildLogBookMessages and BuildLifeTimeMessages each return max_Message lists whose ListIndex is
' the row's position in Items, so each reply can be matched back to its row. Logbook messages need
' each row's converter already attached and its action row found by name through Search. Rows are
' grouped by ModoId, and only mode-0 rows produce diagnostic and logbook messages. Save writes the
' first row's header followed by every row's text.
Imports System.IO
Imports CommonLibVB

Public Class tag_CONTROLLO_DIAG_List
    Public Enum DiagOffsetType
        Standard
        CurrentStatus
        Lifetime
        LogBook
        LogBooksVersion
        EnumDiagLista
        EnumDiagFrameContent
    End Enum

    ''' <summary>
    ''' Positions in this list are stored as ListIndex in the built messages, so sorting or editing
    ''' Items invalidates messages that were built earlier.
    ''' </summary>
    Public Items As List(Of tag_CONTROLLO_DIAG)

    Public Sub New()
        Items = New List(Of tag_CONTROLLO_DIAG)
        Items.Clear()
    End Sub

    Public Sub Add(ByVal v As tag_CONTROLLO_DIAG)
        Items.Add(v)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Sub Clear()
        Items.Clear()
    End Sub

    Public Sub Sort()
        Items.Sort(AddressOf SortingComparison)
    End Sub

    ''' <summary>
    ''' The header is taken from the first item. On an empty list this returns False and leaves the
    ''' file untouched.
    ''' </summary>
    Public Function Save(ByVal txtFileName As String) As Boolean
        '****** Apro il file in scrittura
        If Items.Count = 0 Then Return False
        Dim sw As StreamWriter
        Try
            ' Passing False overwrites any existing file rather than appending to it.
            sw = New StreamWriter(txtFileName, False)
        Catch ex As Exception
            Return False
        End Try

        Try
            ' Only the first item's header is written, once, before all rows.
            sw.Write(Items(0).header)
            For Each iv As tag_CONTROLLO_DIAG In Items
                sw.Write(iv.[string])
            Next
            sw.Close()
        Catch ex As Exception
            Try
                ' Closing again here releases the file handle after a failed write, and any error
                ' from Close is ignored.
                sw.Close()
            Catch
            End Try
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' This equals the number of current-status messages that BuildDiagMessages adds.
    ''' </summary>
    Public Function CountErrorsWithCurrentStatus() As Integer
        Dim cnt As Integer = 0
        For Each v As tag_CONTROLLO_DIAG In Get_Lista_Errori()
            If v.HasCurrentStatusOffset = True Then cnt += 1
        Next
        Return cnt
    End Function

    Private Function Build_DiagCtrl(ByVal index As Integer, ByRef dv As tag_CONTROLLO_DIAG, ByVal diagCtrlType As DiagOffsetType) As max_Message
        Dim msg As New max_Message
        With msg
            .ListIndex = index
            ' Only Standard and CurrentStatus have an offset source on a row; the three fixed-area
            ' types throw instead.
            Select Case diagCtrlType
                Case DiagOffsetType.Standard
                    msg.Offset = dv.Offset
                Case DiagOffsetType.CurrentStatus
                    msg.Offset = dv.CurrentStatusOffset
                Case DiagOffsetType.Lifetime, _
                     DiagOffsetType.LogBook, _
                     DiagOffsetType.LogBooksVersion
                    Throw New Exception("nel file DIAG_CONTROLLO.code trovato un offset non standard/current status")
            End Select

            .Size = dv.TipoLength
            msg.Signed = dv.Signed
            ' A standard or current-status read is a single element of TipoLength bytes, with no
            ' masking or scaling.
            msg.Len = 1
            msg.Mask = UInt32.MaxValue
            msg.Formato = ""
            msg.Scala = 1.0
            msg.IsDiagnosi = True
        End With
        msg.CurrentDiagOffsetType = diagCtrlType
        Return msg
    End Function

    Private Function Build_diag_logbook(ByVal index As Integer, ByRef dv As tag_CONTROLLO_DIAG, ByVal ev_type_id As Integer, ByVal ev_code As Integer) As max_Message
        Dim msg As New max_Message
        With msg
            .ListIndex = index
            .CodiceErrore = ev_code
            ' The logbook area starts at 8192 (8 * 1024), and each event type has a block of 6
            ' one-byte entries. For example, a LogBookOffset of 100 with ev_type_id 3 gives 8192 +
            ' 100 + 18 = 8310.
            .Offset = 8 * 1024 + dv.LogBookOffset + (ev_type_id * 6)
            .Size = 1
            .Signed = False
            .Len = 6
            .Mask = UInt32.MaxValue
            .Formato = ""
            .Scala = 1.0
            .IsDiagnosi = True
        End With
        msg.CurrentDiagOffsetType = DiagOffsetType.LogBook
        Return msg
    End Function

    Private Function Build_logBooksVersion() As max_Message
        Dim msg As New max_Message
        With msg
            .ListIndex = 0
            ' The two-byte version word sits at the very start of the logbook area, at 8192.
            .Offset = 8 * 1024
            .Size = 2
            .Signed = False
            .Len = 1
            .Mask = UInt32.MaxValue
            .Formato = ""
            .Scala = 1.0
            .IsDiagnosi = True
        End With
        msg.CurrentDiagOffsetType = DiagOffsetType.LogBooksVersion
        Return msg
    End Function

    Private Function Build_lifetime() As max_Message
        Dim msg As New max_Message
        With msg
            .ListIndex = 0
            ' The lifetime area starts at 12288 (12 * 1024) and is read as four 4-byte values.
            .Offset = 12 * 1024
            .Size = 4
            .Signed = False
            .Len = 4
            .Mask = UInt32.MaxValue
            .Formato = ""
            .Scala = 1.0
            .IsDiagnosi = True
        End With
        msg.CurrentDiagOffsetType = DiagOffsetType.Lifetime
        Return msg
    End Function

    Public Function BuildDiagMessages() As List(Of max_Message)
        Dim list As New List(Of max_Message)
        For pos As Integer = 0 To Me.Items.Count - 1
            Select Case Items(pos).ModoId
                Case 0
                    Dim dv As tag_CONTROLLO_DIAG = Items(pos)
                    list.Add(Build_DiagCtrl(pos, dv, DiagOffsetType.Standard))
                    ' A mode-0 row always yields a standard message, plus a current-status message
                    ' when that column is filled.
                    If dv.HasCurrentStatusOffset Then
                        list.Add(Build_DiagCtrl(pos, dv, DiagOffsetType.CurrentStatus))
                    End If
                Case Else 'continue
            End Select
        Next
        Return list
    End Function

    Public Function BuildLogBookMessages() As List(Of max_Message)
        Dim list As New List(Of max_Message)
        For pos As Integer = 0 To Me.Items.Count - 1
            Select Case Items(pos).ModoId
                Case 0
                    Dim dv As tag_CONTROLLO_DIAG = Items(pos)
                    If dv.HasLogBookOffset = True Then
                        '***** TUTTO VERBALIZZATO
                        Dim act_dv As tag_CONTROLLO_DIAG = Search(dv.NomeAzione)
                        ' Every verbal code of the row's converter becomes one logbook message.
                        ' The action row's vector map turns the code into the event-type index
                        ' that selects the 6-byte block.
                        For ev_id As Integer = 0 To dv.Converter.VerbalX.Length - 1
                            Dim zz = Utils.AddStartingChar(dv.Converter.VerbalX(ev_id).ToString("00000000"), "0"c, 8)
                            Dim ev_code As Integer = dv.Converter.VerbalX(ev_id)
                            Dim ev_type_id As Integer = act_dv.VectorMap_GetPos(ev_code)
                            list.Add(Build_diag_logbook(pos, dv, ev_type_id, ev_code))
                        Next
                    End If
                Case Else 'continue
            End Select
        Next
        ' The version message is appended only when at least one logbook message was built.
        If list.Count > 0 Then list.Add(Build_logBooksVersion())
        Return list
    End Function
    Public Function BuildLifeTimeMessages() As List(Of max_Message)
        Dim list As New List(Of max_Message)
        list.Add(Build_lifetime())
        Return list
    End Function

    Public Function Get_Lista_Errori() As List(Of tag_CONTROLLO_DIAG)
        Dim lista As New List(Of tag_CONTROLLO_DIAG)
        For Each iv As tag_CONTROLLO_DIAG In Me.Items
            If iv.ModoId <> 0 Then Continue For
            lista.Add(iv)
        Next
        Return lista
    End Function

    Public Function Get_Lista_Azioni() As List(Of tag_CONTROLLO_DIAG)
        Dim lista As New List(Of tag_CONTROLLO_DIAG)
        For Each iv As tag_CONTROLLO_DIAG In Me.Items
            If iv.ModoId <> 1 Then Continue For
            lista.Add(iv)
        Next
        Return lista
    End Function

    Public Function Get_Reset_Button() As tag_CONTROLLO_DIAG
        For Each iv As tag_CONTROLLO_DIAG In Me.Items
            ' Returns the first mode-2 row found, or Nothing when there is none.
            If iv.ModoId <> 2 Then Continue For
            Return iv
        Next
        Return Nothing
    End Function


    '********************
    '*** ROUTINES DI RICERCA
    '********************

    Public Function Search(ByVal nome As String) As tag_CONTROLLO_DIAG
        ' FindIndex returns -1 when nothing matches, and with duplicate names the first match
        ' wins.
        Dim pos As Integer = Me.SearchIndex(nome)
        If pos = -1 Then Return Nothing
        Return Me.Items(pos)
    End Function

    Public Function SearchIndex(ByVal nome As String) As Integer
        Dim fd As New FindNomeId(nome)
        Return Items.FindIndex(AddressOf fd.find)
    End Function

    '********************
    '*** ROUTINES DI ORDINAMENTO
    '********************
    Private Function SortingComparison(ByVal a As tag_CONTROLLO_DIAG, ByVal b As tag_CONTROLLO_DIAG) As Integer
        ' Rows are ordered by their trimmed NOME text using String.Compare's default
        ' culture-sensitive comparison.
        Return String.Compare(a.NomeID, b.NomeID)
    End Function

    Private Function SortingComparisonOffset(ByVal a As tag_CONTROLLO_DIAG, ByVal b As tag_CONTROLLO_DIAG) As Integer

        Return String.Compare(CStr(a.Offset), CStr(b.Offset))

    End Function

    Private Class FindNomeId
        Private cerca As String = ""
        Public Sub New(ByVal s As String)
            cerca = s
        End Sub
        Public Function find(ByVal itm As tag_CONTROLLO_DIAG) As Boolean
            ' The trimmed NomeID is compared with the search text exactly as passed, so padding in
            ' nome prevents a match.
            If itm.NomeID = cerca = True Then Return True
            Return False
        End Function
    End Class
End Class
