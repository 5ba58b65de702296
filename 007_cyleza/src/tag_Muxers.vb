' Gathers a screen's controls into typed entries, then finds parameters that share an offset and
' mask. tag_ActiveControl_List.Collect reads either a UniqueControls list, or the fixed panel,
' each tab panel and each float window. It turns each control into one or more tag_ActiveControl
' entries by kind, and the Get* methods filter those entries by mode, visibility, panel and
' license. tag_Muxers takes the parameter entries and maps each to its tag_CONTROLLO_MAX, then
' splits them into parameters sharing an offset and mask with another (muxed) and the rest.
' Collect must run before BuildMuxedList, which must run before the muxed queries and the
' default-loading step.
Imports cyleza.ConfigManager_Ex
Imports max_Comm
Imports CommonLibVB

Public Class tag_ActiveControl_List
    Public Items As New List(Of tag_ActiveControl)
    ''' <summary>
    ''' Set only by the panel constructor; this and the other panel fields stay Nothing in
    ''' unique-control mode.
    ''' </summary>
    Private max_bar_items As MaxTabbedItemCollection = Nothing
    Private panel_main As Panel = Nothing
    Private panel_fixed As Panel = Nothing
    Private float_list As Form_FloatList = Nothing
    ''' <summary>
    ''' Read only when enable_processing is False.
    ''' </summary>
    Private my_unique_control As UniqueControls = Nothing

    Private my_cm_list As tag_CONTROLLO_MAX_List = Nothing
    ''' <summary>
    ''' Chooses what Collect reads: False reads my_unique_control, True reads the fixed panel, tab
    ''' panels and float windows.
    ''' </summary>
    Private enable_processing As Boolean = False

    ''' <summary>
    ''' Unique-control mode: Collect reads only unique_control.Items, so the panel fields stay
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByRef cm_list As tag_CONTROLLO_MAX_List, ByRef unique_control As UniqueControls)
        my_cm_list = cm_list
        my_unique_control = unique_control
        enable_processing = False
    End Sub

    ''' <summary>
    ''' Panel mode: max_bar_items and float_list must be set, since Collect reads them without a
    ''' Nothing check.
    ''' </summary>
    Public Sub New(ByRef cm_list As tag_CONTROLLO_MAX_List, ByRef max_bar_items As MaxTabbedItemCollection, ByRef panel_main As Panel, ByRef panel_fixed As Panel, ByRef float_list As Form_FloatList)
        my_cm_list = cm_list
        Me.max_bar_items = max_bar_items
        Me.panel_main = panel_main
        Me.panel_fixed = panel_fixed
        Me.float_list = float_list
        enable_processing = True
    End Sub

    Public Sub Collect()
        ' In unique-control mode each ControlInfo's GObj is collected and the panel walk is
        ' skipped.
        If enable_processing = False Then
            For Each item As ControlInfo In my_unique_control.Items
                CollectControl(item.GObj)
            Next
            Return
        End If

        ' Panel mode rebuilds Items from empty, so repeated calls don't duplicate entries.
        Items.Clear()
        Dim c As Control
        ' The fixed panel is optional; only its direct children are read.
        If panel_fixed IsNot Nothing Then
            For Each c In panel_fixed.Controls
                CollectControl(c)
            Next
        End If

        'MAIN PANEL CONTROLLI
        'salva i valori delle variabili
        For i As Integer = 0 To max_bar_items.Count - 1
            ' Each tab's panel name is the string from cb.djw(47467) followed by the tab key; a
            ' tab whose panel isn't a direct child of panel_main is skipped.
            Dim panel_name As String = cb.djw(47467) + max_bar_items.Item(i).Key
            Dim custom_panel As New CustomPanel
            If Not Utils.FindControlByName1level(panel_main, panel_name, custom_panel) Then
                Continue For
            End If
            For Each c In custom_panel.Controls
                CollectControl(c)
            Next
        Next

        'salva i valori delle variabili nelle finestre float
        For i As Integer = 0 To float_list.Windows.Count - 1
            ' The direct children of each float window's objs container are collected as well.
            With float_list.Windows.Item(i)
                For Each c In .objs.Controls
                    CollectControl(c)
                Next
            End With
        Next
    End Sub

    Private Sub CollectControl(ByRef c As Control)
        ' The kind of control is read from its Name through maxObjG; its .NET type is only relied
        ' on for tables. Labels return before any entry is added, and a control that is neither
        ' variable nor parameter adds nothing.
        Dim obj As New maxObjG(c.Name)

        ' UNIQUE CONTROL MANAGEMENT >---------------------------------------------------------
        If obj.IsEtichetta Then Return
        ' UNIQUE CONTROL MANAGEMENT <---------------------------------------------------------

        If obj.IsVariabile Then
            ' A variable control gives exactly one StandardVar entry keyed by its NomeID.
            Items.Add(New tag_ActiveControl(my_cm_list, c, obj, obj.NomeID, ActiveModeEnum.StandardVar))
        ElseIf obj.IsParametro Then
            ' A parameter gives a StandardPar entry, and a table may add up to five more; e.g. a
            ' grid with both headers on, DotEnabled and DotColorOn yields six entries:
            ' StandardPar, TableHeaderCol, TableHeaderRow, TableVarCol, TableVarRow,
            ' TableDotColor.
            Items.Add(New tag_ActiveControl(my_cm_list, c, obj, obj.NomeID, ActiveModeEnum.StandardPar))
            'CASO TABELLA
            If obj.IsTable Then
                ' The cast throws InvalidCastException if a control named as a table isn't a
                ' CustomGrid.
                Dim gr As CustomGrid = CType(c, CustomGrid)
                'riga intestazione colonne PARAMETRI
                If gr.ColsHeaderOn = True Then
                    ' Header entries use the grid's column/row parameter names as NomeId rather
                    ' than the grid's own NomeID, so later lookups find them by those names.
                    Items.Add(New tag_ActiveControl(my_cm_list, c, obj, gr.ColParName, ActiveModeEnum.TableHeaderCol))
                End If

                'colonna intestazione righe PARAMETRI
                If gr.RowsHeaderOn Then
                    Items.Add(New tag_ActiveControl(my_cm_list, c, obj, gr.RowParName, ActiveModeEnum.TableHeaderRow))
                End If

                'riga intestazione colonne VARIABILI
                If gr.DotEnabled AndAlso gr.ColsHeaderOn Then
                    ' Variable headers need DotEnabled as well as the matching header switch; a
                    ' grid with headers on but DotEnabled False gives only the parameter header
                    ' entries.
                    Items.Add(New tag_ActiveControl(my_cm_list, c, obj, gr.ColVarName, ActiveModeEnum.TableVarCol))
                End If

                'colonna intestazione righe VARIABILI
                If gr.DotEnabled AndAlso gr.RowsHeaderOn Then
                    Items.Add(New tag_ActiveControl(my_cm_list, c, obj, gr.RowVarName, ActiveModeEnum.TableVarRow))
                End If

                'colore cella
                If gr.DotEnabled AndAlso gr.DotColorOn Then
                    ' Cell colour is stored as a variable-kind entry, so GetVars and
                    ' GetVisibleVars return it alongside the VAR headers.
                    Items.Add(New tag_ActiveControl(my_cm_list, c, obj, gr.DotColorVarName, ActiveModeEnum.TableDotColor))
                End If
            End If
        End If
    End Sub


    'ritorna le variabili standard (misure) e le variabili delle colonne VAR delle tabelle
    Public Function GetVisibleVars() As List(Of tag_ActiveControl)
        ' Keeps variable-kind entries whose control is visible, in Items order; Control.Visible is
        ' False when any parent is hidden, so controls on a hidden tab panel drop out.
        Dim ret_val As New List(Of tag_ActiveControl)
        For Each item As tag_ActiveControl In Items
            Select Case item.ActiveMode
                'variabili standard e colonna var
                Case ActiveModeEnum.StandardVar, ActiveModeEnum.TableVarCol, ActiveModeEnum.TableVarRow, ActiveModeEnum.TableDotColor
                    If item.CurrentControl.Visible = False Then Continue For
                    ret_val.Add(item)
            End Select
        Next
        Return ret_val
    End Function

    'ritorna le variabili standard (misure) e le variabili delle colonne VAR delle tabelle
    Public Function GetVisibleVars(ByVal nome_id As String, Optional ByVal selected_panel_key As String = "") As List(Of tag_ActiveControl)
        Dim ret_val As New List(Of tag_ActiveControl)
        For Each item As tag_ActiveControl In Items
            Select Case item.ActiveMode
                'variabili standard e colonna var
                Case ActiveModeEnum.StandardVar, ActiveModeEnum.TableVarCol, ActiveModeEnum.TableVarRow, ActiveModeEnum.TableDotColor
                    ' With no panel key, only visibility, the license check on the entry's
                    ' Operatore and an exact NomeId match are applied.
                    If selected_panel_key = "" Then
                        If item.CurrentControl.Visible = False OrElse Common.lic.IsControlloUtente(item.Operatore) = False OrElse item.NomeId <> nome_id Then Continue For
                        ret_val.Add(item)
                        Continue For
                    End If

                    ' With a key, the entry's parent must also be the panel named by cb.djw(47458)
                    ' plus the key, or the one name from cb.djw(47509); a matching control in
                    ' another tab is skipped.
                    If item.CurrentControl.Visible = False OrElse (item.ParentName <> cb.djw(47458) + selected_panel_key AndAlso item.ParentName <> cb.djw(47509)) OrElse Common.lic.IsControlloUtente(item.Operatore) = False OrElse item.NomeId <> nome_id Then
                        Continue For
                    End If

                    ret_val.Add(item)
            End Select
        Next
        Return ret_val
    End Function

    'ritorna le variabili standard (misure) e le variabili delle colonne VAR delle tabelle
    Public Function GetVisibleVars_UniqueNomiId(ByVal selected_panel_key As String) As List(Of String)
        ' Builds the distinct NomeIds of visible, licensed variable entries in the given panel or
        ' the second accepted parent, in first-seen order.
        Dim ret_val As New List(Of String)
        For Each item As tag_ActiveControl In Items
            Select Case item.ActiveMode
                'variabili standard e colonna var
                Case ActiveModeEnum.StandardVar, ActiveModeEnum.TableVarCol, ActiveModeEnum.TableVarRow, ActiveModeEnum.TableDotColor

                    If item.CurrentControl.Visible = False OrElse (item.ParentName <> cb.djw(47488) + selected_panel_key AndAlso item.ParentName <> cb.djw(47547)) Then
                        Continue For
                    End If

                    If Common.lic.IsControlloUtente(item.Operatore) = False Then Continue For

                    Dim ss As New StringSearcher(item.NomeId)
                    ' ss.Find serves as the Exists predicate, so a name already collected is not
                    ' added again; two VAR entries sharing a NomeId give one string.
                    If ret_val.Exists(AddressOf ss.Find) Then
                        Continue For
                    End If

                    ret_val.Add(item.NomeId)
            End Select
        Next
        Return ret_val
    End Function

    'ritorna le variabili standard (misure) e le variabili delle colonne VAR delle tabelle
    Public Function GetVars_UniqueNomiId() As List(Of String)
        ' Same dedupe as GetVisibleVars_UniqueNomiId, without the visibility, panel or license
        ' filters.
        Dim ret_val As New List(Of String)
        For Each item As tag_ActiveControl In Items
            Select Case item.ActiveMode
                'variabili standard e colonna var
                Case ActiveModeEnum.StandardVar, ActiveModeEnum.TableVarCol, ActiveModeEnum.TableVarRow, ActiveModeEnum.TableDotColor
                    Dim ss As New StringSearcher(item.NomeId)
                    If ret_val.Exists(AddressOf ss.Find) Then
                        Continue For
                    End If

                    ret_val.Add(item.NomeId)
            End Select
        Next
        Return ret_val
    End Function

    'ritorna le variabili standard (misure) e le variabili delle colonne VAR delle tabelle
    Public Function GetVars() As List(Of tag_ActiveControl)
        ' Every variable-kind entry regardless of visibility, in Items order.
        Dim ret_val As New List(Of tag_ActiveControl)
        For Each item As tag_ActiveControl In Items
            Select Case item.ActiveMode
                'variabili standard e colonna var
                Case ActiveModeEnum.StandardVar, ActiveModeEnum.TableVarCol, ActiveModeEnum.TableVarRow, ActiveModeEnum.TableDotColor
                    ret_val.Add(item)
            End Select
        Next
        Return ret_val
    End Function

    Public Function GetPars() As List(Of tag_ActiveControl)
        ' Standard parameters plus both parameter header kinds; this is the input BuildMuxedList
        ' works on.
        Dim ret_val As New List(Of tag_ActiveControl)
        For Each item As tag_ActiveControl In Items
            Select Case item.ActiveMode
                'parametro standard
                Case ActiveModeEnum.StandardPar, ActiveModeEnum.TableHeaderCol, ActiveModeEnum.TableHeaderRow
                    ret_val.Add(item)
            End Select
        Next
        Return ret_val
    End Function

    Public Function GetHiddenPars() As List(Of tag_ActiveControl)
        Dim ret_val As New List(Of tag_ActiveControl)
        For Each item As tag_ActiveControl In Items
            Select Case item.ActiveMode
                'parametro standard
                Case ActiveModeEnum.StandardPar, ActiveModeEnum.TableHeaderCol, ActiveModeEnum.TableHeaderRow

                    ' Keeps only parameters whose control reports Visible False, the set
                    ' LoadDefaultValueInHiddenMultiplexedParam writes defaults into.
                    If item.CurrentControl.Visible Then Continue For

                    ret_val.Add(item)
            End Select
        Next
        Return ret_val
    End Function

    Public Function GetParControls() As List(Of tag_ActiveControl)
        ' Only StandardPar entries; unlike GetPars, table header parameters are left out.
        Dim ret_val As New List(Of tag_ActiveControl)
        For Each item As tag_ActiveControl In Items
            Select Case item.ActiveMode
                'parametro standard
                Case ActiveModeEnum.StandardPar
                    ret_val.Add(item)
            End Select
        Next
        Return ret_val
    End Function

End Class

''' <summary>
''' Holds two lists rebuilt by BuildMuxedList: muxed_items, parameters whose offset and mask match
''' another parameter, kept sorted; and unique_items, the ones that match none.
''' </summary>
Public Class tag_Muxers
    Private my_cm_list As tag_CONTROLLO_MAX_List
    Private my_actives As tag_ActiveControl_List
    Private aggiornatore As tag_Aggiornatore
    Private muxed_items As List(Of tag_MuxPar)
    Private unique_items As List(Of tag_MuxPar)

    ''' <summary>
    ''' The collaborators are kept and read later; nothing is computed until BuildMuxedList runs.
    ''' </summary>
    Public Sub New(ByRef controlli_max As tag_CONTROLLO_MAX_List, ByRef my_actives As tag_ActiveControl_List, ByRef aggiornatore As tag_Aggiornatore)
        Me.my_cm_list = controlli_max
        Me.my_actives = my_actives
        Me.aggiornatore = aggiornatore
        muxed_items = New List(Of tag_MuxPar)
        unique_items = New List(Of tag_MuxPar)
    End Sub

    Public Sub BuildMuxedList()
        ' Both lists start empty on each build.
        CleanCurrentList()
        ' CollectMuxed drops parameters with no matching tag_CONTROLLO_MAX and exact repeats of
        ' name, offset and mask.
        For Each x As tag_ActiveControl In my_actives.GetPars()
            CollectMuxed(x)
        Next

        ' Sorting puts entries with equal offset and mask next to each other, which
        ' CurrentMuxedParams relies on.
        Sort()

        'cerca i parametri duplicati
        Dim m_array() As tag_MuxPar = New tag_MuxPar(muxed_items.Count - 1) {}
        muxed_items.CopyTo(m_array)

        Dim dup_list As New List(Of tag_MuxPar)

        ' An entry is kept if any other entry has its offset and mask, so every member of a shared
        ' pair is kept; e.g. sorted [A(8,1), B(8,1), C(9,1)] gives dup_list [A, B]. The scan is
        ' quadratic in the parameter count.
        For i As Integer = 0 To muxed_items.Count - 1

            Dim trovato As Boolean = False

            'cerca un duplicato
            For ii As Integer = 0 To muxed_items.Count - 1

                'salta l'elemento sotto esame
                If i = ii Then Continue For

                If IsMuxedEqual(muxed_items(i), muxed_items(ii)) Then
                    trovato = True
                    Exit For    'esce appena trovata una copia, cosi' continuera fino a che non trovera piu' copie e tutti gli ELEMENTI doppi verranno salvati NELLA LISTA DUPLICATI
                End If
            Next

            If trovato Then dup_list.Add(muxed_items(i))
        Next

        'la lista muxed diventa la lista dei soli elementi doppi
        muxed_items.Clear()
        ' muxed_items now holds only shared entries, still sorted, since dup_list was filled in
        ' index order.
        muxed_items = dup_list

        ' Continuing the example, C's NomeId isn't muxed, so unique_items becomes [C]; any name
        ' that appears among the muxed entries is left out.
        For Each x As tag_MuxPar In m_array
            If Me.IsMuxed(x.NomeId) Then Continue For
            unique_items.Add(x)
        Next
    End Sub

    'ritorna la lista dei parametri MULTIPLEXED e quelli UNIVOCI
    Public Function GetUniqueItems() As List(Of tag_MuxPar)
        ' Unique parameters first, then one representative for each muxed group.
        Dim ret_val As New List(Of tag_MuxPar)
        ret_val.AddRange(unique_items)
        ret_val.AddRange(CurrentMuxedParams())
        Return ret_val
    End Function

    Public Function CurrentMuxedParams() As List(Of tag_MuxPar)
        Dim trovato As Boolean
        Dim ret_val As New List(Of tag_MuxPar)
        Dim i As Integer = 0
        Dim ii As Integer = 0
        ' Walks sorted runs of equal offset and mask: ii moves to the first entry that differs, so
        ' i to ii-1 is one group. Every muxed entry has a partner, so each group has at least two
        ' members and starts before the last index.
        While i < muxed_items.Count - 1
            trovato = False

            ii = i + 1
            While (ii < muxed_items.Count) And (trovato = False)
                If IsMuxedEqual(muxed_items(i), muxed_items(ii)) = False Then
                    trovato = True
                Else
                    ii += 1
                End If
            End While

            trovato = False

            ' The first visible member represents the group, otherwise the first member; e.g. [A
            ' hidden, B visible | C hidden, D hidden] gives [B, C].
            For j As Integer = i To ii - 1
                If muxed_items(j).ControlloVisibile Then
                    ret_val.Add(muxed_items(j))
                    trovato = True
                    Exit For
                End If
            Next
            If trovato = False Then
                ret_val.Add(muxed_items(i))
            End If
            ' Jumps to the start of the next group.
            i = ii
        End While

        Return ret_val
    End Function

    'SET DEFAULT VALUES FOR NOT VISIBLE PARAMS
    Public Sub LoadDefaultValueInHiddenMultiplexedParam()
        ' Each hidden parameter found in muxed_items gets its tag_CONTROLLO_MAX default values,
        ' formatted by FormattaValori; hidden parameters that aren't muxed are left alone.
        ' BuildMuxedList must have run first.
        For Each obj As tag_ActiveControl In my_actives.GetHiddenPars()
            Dim index As tag_MuxPar = FindMuxed(obj.NomeId)
            If index IsNot Nothing Then
                ' ListIndex is the my_cm_list index found in CollectMuxed, so no second search is
                ' needed.
                Dim ca As tag_CONTROLLO_MAX = my_cm_list.Items(index.ListIndex)
                Dim vv() As String = ca.DefualtValue_ToStringArray
                ca.FormattaValori(vv)
                aggiornatore.UpdateControlValue(obj.CurrentControl, obj.NomeId, vv, False)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Linear search by exact NomeId; False before BuildMuxedList or when no parameters share an
    ''' offset and mask.
    ''' </summary>
    Public Function IsMuxed(ByVal nome_id As String) As Boolean
        For i As Integer = 0 To muxed_items.Count - 1
            If muxed_items(i).NomeId = nome_id Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first muxed entry with that NomeId, or Nothing.
    ''' </summary>
    Public Function FindMuxed(ByVal nome_id As String) As tag_MuxPar
        For i As Integer = 0 To muxed_items.Count - 1
            If muxed_items(i).NomeId = nome_id Then Return muxed_items(i)
        Next
        Return Nothing
    End Function

    Private Sub CleanCurrentList()
        muxed_items = New List(Of tag_MuxPar)
        unique_items = New List(Of tag_MuxPar)
    End Sub

    'Metodo senza cicli
    Private Sub CollectMuxed(ByRef obj As tag_ActiveControl)
        ' -1 means no tag_CONTROLLO_MAX matches the NomeId, and such parameters take no part in
        ' muxing.
        Dim index As Integer = my_cm_list.SearchIndexWithOffset(obj.NomeId)  'cerchiamo l'indice del controllo max asscociato
        Dim ca As tag_CONTROLLO_MAX
        Select Case index
            Case -1
                Return
            Case Else
                ca = my_cm_list.Items(index)
        End Select

        ' Offset and Mask come from the matched tag_CONTROLLO_MAX, not from the control.
        Dim item As New tag_MuxPar(obj, ca.Offset, ca.Mask, index)

        ' A parameter already present with the same name, offset and mask is kept once; FindExist
        ' throws if the two differ in visibility.
        Dim result As Integer = FindExist(item)
        If result >= 0 Then Return
        muxed_items.Add(item)
    End Sub


    ''' <summary>
    ''' Carries the entry being looked for so IsSame can serve as the FindIndex predicate.
    ''' </summary>
    Private Class MuxParSearcher
        Private val As tag_MuxPar

        Public Sub New(ByVal a As tag_MuxPar)
            val = a
        End Sub

        Public Function IsSame(ByVal a As tag_MuxPar) As Boolean
            ' Equal name, offset and mask count as the same parameter; if their ControlloVisibile
            ' values differ, an exception naming the NomeId is thrown and BuildMuxedList stops.
            Dim eq As Boolean = (a.NomeId = val.NomeId) And (a.ParamOffset = val.ParamOffset) And (a.ParamMask = val.ParamMask)
            If eq Then
                If a.ControlloVisibile <> val.ControlloVisibile Then Throw New Exception(cb.djw(47563) + a.NomeId)
                Return True
            End If
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Index of the matching entry in muxed_items, or -1.
    ''' </summary>
    Private Function FindExist(ByVal a As tag_MuxPar) As Integer
        Dim s As New MuxParSearcher(a)
        Return muxed_items.FindIndex(AddressOf s.IsSame)
    End Function

    'verifica se il parametro a e b sono gli stessi
    Private Function IsMuxedEqual(a As tag_MuxPar, b As tag_MuxPar) As Boolean
        ' Names are ignored: two different parameters at the same offset and mask compare equal,
        ' which is what marks them as muxed.
        Return (a.ParamOffset = b.ParamOffset) And (a.ParamMask = b.ParamMask)
    End Function


    'ORDINA LA LISTA DI MUXER SECONDO IL NUMERO DEL MUXER E POI PER NOMEID
    Private Sub Sort()
        ' List.Sort isn't stable; ties arise only when offset and mask match and String.Compare
        ' reports the NomeIds equal.
        muxed_items.Sort(AddressOf Sort_Compare)
    End Sub

    'ordina secondo il numero del muxer e poi per nomeID
    Public Function Sort_Compare(ByVal x As tag_MuxPar, ByVal y As tag_MuxPar) As Integer
        ' Orders by ParamOffset, then ParamMask, then NomeId via culture-sensitive String.Compare;
        ' e.g. offsets 10 vs 12 give -1, and equal offsets with masks 4 vs 2 give 1.
        Dim ret_val As Integer
        Select Case x.ParamOffset
            Case y.ParamOffset

                Select Case x.ParamMask
                    Case y.ParamMask
                        ret_val = String.Compare(x.NomeId, y.NomeId)
                    Case Else
                        If x.ParamMask < y.ParamMask Then
                            ret_val = -1
                        Else
                            ret_val = 1
                        End If
                End Select

            Case Else
                If x.ParamOffset < y.ParamOffset Then
                    ret_val = -1
                Else
                    ret_val = 1
                End If
        End Select

        Return ret_val
    End Function
End Class
