' Applies dependency options between controls: the current value of a combo box or check box
' selects a DepOption whose entries set other controls' Visible and Enabled. The constructor used
' fixes the mode. Calibration mode walks the main panel's GroupBoxPlus tabs, the optional fixed
' panel and every floating window, then writes each changed visible control through CalibraEvent.
' The other mode walks the UniqueControls list and applies each changed visible control's own
' option in turn. When several controls target the same control, their entries are combined by
' counting Checked and Unchecked states.
Imports max_Comm
Imports max_Ex
Imports max_Ex.CheckState

Public Class max_Depender
    '********************************************************
    '* GESTIONE ABILITAZIONE/DISABILITAZIONE CONTROLLI
    '* DI CALIBRAZIONE
    '*
    Dim pnl_main As Panel = Nothing ' Pannello principale
    Dim pnl_fixed As Panel = Nothing    ' Pannello Fisso
    Dim FloatList As Form_FloatList = Nothing
    ''' <summary>
    ''' Set only by the first constructor; LoadAllDepU and LoadDepOptionU read its Items, so it
    ''' stays Nothing in calibration mode.
    ''' </summary>
    Dim my_controlli As ConfigManager_Ex.UniqueControls = Nothing   ' Utilizzato per gestire abilitazione controlli di configurazione
    ''' <summary>
    ''' Looked up by NomeID to turn a combo box's selected index into the verbal id that keys its
    ''' DepOption; both modes use it.
    ''' </summary>
    Dim my_cm_list As max_Comm.tag_CONTROLLO_MAX_List = Nothing
    ''' <summary>
    ''' True only through the second constructor, which also supplies pnl_main, FloatList and
    ''' my_event; the calibration paths use these without a Nothing check, and only pnl_fixed is
    ''' checked and may be Nothing.
    ''' </summary>
    Dim is_form_calibra As Boolean = False    'Identifica che il depender è utilizzato in calibrazione
    Dim my_event As CalibraEvent = Nothing
    Dim dep_u_chain As New List(Of Control)  ' Controls that LoadDepOptionU is reprocessing, outermost first
    ''' <summary>
    ''' Configuration mode: dependencies are resolved over the UniqueControls list and cascaded
    ''' through LoadDepOptionU.
    ''' </summary>
    Sub New(ByRef cm_list As max_Comm.tag_CONTROLLO_MAX_List, ByRef unique_control As ConfigManager_Ex.UniqueControls)
        my_cm_list = cm_list
        my_controlli = unique_control
        is_form_calibra = False
    End Sub

    ''' <summary>
    ''' Calibration mode: dependencies are resolved over the panels and floating windows, and
    ''' changed controls are written through my_event.
    ''' </summary>
    Sub New(ByRef cm_list As max_Comm.tag_CONTROLLO_MAX_List, ByRef panel_main As Panel, ByRef panel_fixed As Panel, ByRef float_list As Form_FloatList, ByRef my_event As CalibraEvent)
        my_cm_list = cm_list
        pnl_main = panel_main
        pnl_fixed = panel_fixed
        FloatList = float_list
        Me.my_event = my_event
        is_form_calibra = True
    End Sub

    ''' <summary>
    ''' Lets callers tell which constructor built this object, and so whether LoadSingleDep or
    ''' LoadSingleDepU fits it.
    ''' </summary>
    Public ReadOnly Property ProcessingCalibraForm() As Boolean
        Get
            Return is_form_calibra
        End Get
    End Property

    ''' <summary>
    ''' Makes every calibration control visible again without touching Enabled, undoing the hiding
    ''' done by earlier dependency passes; in the other mode it only shows a message and returns.
    ''' </summary>
    Public Sub OffAllDep()
        If Not is_form_calibra Then
            MsgBox("Questa funzione è disponibile solo per la calibrazione")
            Exit Sub
        End If
        ' The containers stay disabled while visibility changes and are enabled again at the end,
        ' so no input reaches them in between.
        pnl_main.Enabled = False
        If Not pnl_fixed Is Nothing Then
            pnl_fixed.Enabled = False
        End If
        FloatList.EnableAllFormFloat(False)
        For Each c As Object In pnl_main.Controls
            ' Tabs is reached through late binding because c is typed Object; only controls whose
            ' runtime type name is exactly GroupBoxPlus are entered, so a derived type with
            ' another name is skipped.
            If c.GetType().Name = "GroupBoxPlus" Then
                For Each p As Control In c.Tabs
                    p.Visible = True
                Next
            End If
        Next
        If Not pnl_fixed Is Nothing Then
            For Each c As Control In pnl_fixed.Controls
                c.Visible = True
            Next
        End If


        ' Floating windows are walked by index, and only the controls directly inside each
        ' window's objs container are reached.
        For xc = 0 To FloatList.Windows.Count - 1
            Dim my_wnd As Form_Float = FloatList.Windows.Item(xc)
            For Each c As Control In my_wnd.objs.Controls
                c.Visible = True
            Next
        Next

        pnl_main.Enabled = True
        If Not pnl_fixed Is Nothing Then
            pnl_fixed.Enabled = True
        End If
        FloatList.EnableAllFormFloat(True)
    End Sub

    ''' <summary>
    ''' Calibration mode applies every control's current option with the containers disabled and
    ''' returns early; otherwise the UniqueControls list is processed instead.
    ''' </summary>
    Public Sub LoadAllDep()
        If is_form_calibra Then
            pnl_main.Enabled = False
            If Not pnl_fixed Is Nothing Then
                pnl_fixed.Enabled = False
            End If
            FloatList.EnableAllFormFloat(False)
            LoadAllControlDepC()
            pnl_main.Enabled = True
            If Not pnl_fixed Is Nothing Then
                pnl_fixed.Enabled = True
            End If
            FloatList.EnableAllFormFloat(True)
            Exit Sub
        End If
        LoadAllDepU()
    End Sub

    ''' <summary>
    ''' Visits the main panel tabs first, then the fixed panel, then each floating window, applying
    ''' each control's current option.
    ''' </summary>
    Private Sub LoadAllControlDepC()
        For Each c As Object In pnl_main.Controls
            If c.GetType().Name = "GroupBoxPlus" Then
                For Each p As Control In c.Tabs
                    LoadSingleDep(p)
                Next
            End If
        Next
        If Not pnl_fixed Is Nothing Then
            For Each c As Control In pnl_fixed.Controls
                LoadSingleDep(c)
            Next
        End If
        For xc = 0 To FloatList.Windows.Count - 1
            Dim my_wnd As Form_Float = FloatList.Windows.Item(xc)
            For Each c As Control In my_wnd.objs.Controls
                LoadSingleDep(c)
            Next

        Next
    End Sub


    ''' <summary>
    ''' Each GObj is processed once here, but LoadDepOptionU may process it again as part of another
    ''' control's cascade.
    ''' </summary>
    Private Sub LoadAllDepU()
        For Each c In my_controlli.Items
            LoadSingleDepU(c.GObj)
        Next
    End Sub

    ''' <summary>
    ''' Finds the DepOption for the control's current value and applies it through LoadDepOptionC;
    ''' IsEtichetta controls, other control types and controls whose myDO is disabled do nothing.
    ''' </summary>
    Public Sub LoadSingleDep(ByRef c As Control)
        Dim ob As New maxObjG(c.Name)
        If ob.IsEtichetta Then Return
        If ob.IsComboBox Then
            Dim cmb As ExtComboBox = c
            If cmb.myDO.Enabled Then
                ' The selected index is mapped to a verbal id through the my_cm_list entry for
                ' this control's NomeID, and that id is the key into myDO.
                Dim vrb As String = my_cm_list.SearchItem(ob.NomeID).ExtComboCurrentVerbalId(cmb.SelectedIndex)
                Dim d As DepOption = cmb.myDO.Search(vrb)
                If d Is Nothing Then
                    ' A value with no stored option gets a new DepOption, stored in myDO so later
                    ' Search calls for this value, including those in GetDepOptionControllo, can
                    ' find it.
                    d = New DepOption(vrb)
                    cmb.myDO.Update(d)
                End If
                LoadDepOptionC(d)
            End If
        ElseIf ob.IsCheckBox Then
            Dim chk As ExtCheckBoxPlus = c
            If chk.myDO.Enabled Then
                ' Checked is converted to its String form, so a check box's option keys are the
                ' Boolean's text, True or False.
                Dim v As String = chk.Checked
                Dim d As DepOption = chk.myDO.Search(v)
                If d Is Nothing Then
                    d = New DepOption(v)
                    chk.myDO.Update(d)
                End If
                LoadDepOptionC(d)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same lookup as LoadSingleDep, but applies the option through LoadDepOptionU, which can call
    ''' back into this method for the controls it changes.
    ''' </summary>
    Public Sub LoadSingleDepU(ByRef c As Control)
        Dim ob As New maxObjG(c.Name)
        If ob.IsEtichetta Then Return
        If ob.IsComboBox Then
            Dim cmb As ExtComboBox = c
            If cmb.myDO.Enabled Then
                Dim vrb As String = my_cm_list.SearchItem(ob.NomeID).ExtComboCurrentVerbalId(cmb.SelectedIndex)
                Dim d As DepOption = cmb.myDO.Search(vrb)
                If d Is Nothing Then
                    d = New DepOption(vrb)
                    cmb.myDO.Update(d)
                End If
                LoadDepOptionU(d)
            End If
        ElseIf ob.IsCheckBox Then
            Dim chk As ExtCheckBoxPlus = c
            If chk.myDO.Enabled Then
                Dim v As String = chk.Checked
                Dim d As DepOption = chk.myDO.Search(v)
                If d Is Nothing Then
                    d = New DepOption(v)
                    chk.myDO.Update(d)
                End If
                LoadDepOptionU(d)
            End If
        End If

    End Sub

    'Visualizzazione e disabilitazione opzioni per i controlli di calibrazione
    Private Sub LoadDepOptionC(ByRef dep As DepOption)
        '**************************************************************
        'Ricerco i controlli da aggiornare
        Dim CControlsToUpdate As List(Of Control) = New List(Of Control)
        Dim AllControls As List(Of Control) = New List(Of Control)
        ' Gathers every candidate target, rebuilt on each call: tabs of each GroupBoxPlus in the
        ' main panel, the fixed panel's controls and each floating window's controls.
        For Each c In pnl_main.Controls
            If c.GetType().Name = "GroupBoxPlus" Then
                For Each o In c.Tabs
                    AllControls.Add(o)
                Next
                For Each o In c.Tabs
                Next

            End If
        Next
        If Not pnl_fixed Is Nothing Then
            For Each c As Control In pnl_fixed.Controls
                AllControls.Add(c)
            Next
        End If
        For xc = 0 To FloatList.Windows.Count - 1
            Dim my_wnd As Form_Float = FloatList.Windows.Item(xc)
            For Each c As Control In my_wnd.objs.Controls
                AllControls.Add(c)
            Next
        Next


        For cx = 0 To AllControls.Count - 1
            Dim [cOBJ] As Control = AllControls.Item(cx)
            ' Targets are matched by Name, so every collected control sharing that name is treated
            ' as a target.
            If dep.SearchDepOptionControllo([cOBJ].Name) Then
                Dim Occ As New List(Of DepOptionControllo)
                ' dep's own entry is read right after its SearchDepOptionControllo call for this
                ' name. The loop then adds the entry from every other control whose current option
                ' targets the same control; the control that owns dep gives dep's entry again.
                Occ.Add(dep.CurrentDepOptionControllo)
                For zz As Integer = 0 To AllControls.Count - 1
                    ' Because every control's current option is consulted, a target stays hidden
                    ' while any of them still hides it, even when dep alone would show it.
                    Dim co As DepOptionControllo = GetDepOptionControllo(AllControls.Item(zz), [cOBJ].Name)
                    If Not co Is Nothing AndAlso co IsNot Occ(0) Then Occ.Add(co)
                Next
                '***********************************************
                'Inzio a cercare i controlli con le opzioni da aggiornare....
                Select Case Occ.Count
                    Case 0
                        'Non ci sono opzioni... non faccio nulla...
                    Case 1
                        'Una sola opzione, metto le impstazioni senza verificare se ci sono
                        'opzioni abilitanti uguali...
                        If dep.UpdateControl([cOBJ]) Then
                            ' With a single entry, UpdateControl sets the properties itself, and
                            ' its True result marks the control as changed.
                            CControlsToUpdate.Add([cOBJ])
                        End If
                    Case Else
                        'Verifico se ci sono opzioni contrastanti...
                        Dim HideTrue As Integer = 0
                        Dim HideFalse As Integer = 0
                        Dim DisabilitaTrue As Integer = 0
                        Dim DisabilitaFalse As Integer = 0
                        ' E.g. Disabilita values Checked, Unchecked and Indeterminate give
                        ' DisabilitaTrue 1 and DisabilitaFalse 1, so the control is disabled
                        ' below.
                        For Each zo As DepOptionControllo In Occ
                            Select Case zo.Disabilita
                                Case max_Ex.CheckState.Checked
                                    DisabilitaTrue += 1
                                Case max_Ex.CheckState.Unchecked
                                    DisabilitaFalse += 1
                                Case Else
                                    'Indeterminato....
                            End Select

                            Select Case zo.Nascondi
                                Case max_Ex.CheckState.Checked
                                    HideTrue += 1
                                Case max_Ex.CheckState.Unchecked
                                    HideFalse += 1
                                Case Else
                                    'Indeterminato....
                            End Select
                        Next
                        Dim aggiorna As Boolean = False
                        ' Hiding wins: one Checked Nascondi hides the control. With none Checked,
                        ' one Unchecked shows it, as UpdateControl does for a single entry. All
                        ' Indeterminate leave Visible unchanged.
                        If HideTrue > 0 Then
                            '*********************************
                            'VISIBILITA'
                            [cOBJ].Visible = False
                            aggiorna = True
                        ElseIf HideTrue = 0 And HideFalse > 0 Then
                            'Visibilita....
                            [cOBJ].Visible = True
                            aggiorna = True
                        End If
                        ' Same rule as hiding: one Checked entry disables, otherwise one Unchecked
                        ' entry enables, and all Indeterminate leave Enabled as it is.
                        If DisabilitaTrue > 0 Then
                            '*********************************
                            'ABILITAZIONE
                            [cOBJ].Enabled = False
                            aggiorna = True
                        ElseIf DisabilitaTrue = 0 And DisabilitaFalse > 0 Then
                            [cOBJ].Enabled = True
                            aggiorna = True
                        End If
                        'Inserimento nella lista...
                        If aggiorna Then
                            CControlsToUpdate.Add([cOBJ])

                        End If
                End Select
                '**************************************
            End If
        Next

        If CControlsToUpdate.Count > 0 Then
            'Reset...
            For Each cb In CControlsToUpdate
                'Aggiornato anche la visibilità solo per i controlli visibili e che hanno 
                'possibilità di modificare il loro stato
                If cb.Visible Then
                    Try
                        my_event.DoWriteOperation(cb, CalibraEvent.TableWriteMode.Full, "", 0, Nothing)
                    Catch ex As Exception

                    End Try
                End If

            Next
        End If
    End Sub

    Private Sub LoadDepOptionU(ByRef dep As DepOption)
        '**************************************************************
        'Ricerco i controlli da aggiornare
        Dim CControlsToUpdate As List(Of Control) = New List(Of Control)
        Dim AllControls As List(Of Control) = New List(Of Control)
        ' Only the GObj of each UniqueControls item is a candidate target, so controls outside
        ' that list are never changed here.
        For Each cinfo In my_controlli.Items
            AllControls.Add(cinfo.GObj)
        Next

        For cx = 0 To AllControls.Count - 1
            Dim [cOBJ] As Control = AllControls.Item(cx)
            ' Matching and combining work as in LoadDepOptionC; only the source of candidates and
            ' the follow-up step differ.
            If dep.SearchDepOptionControllo([cOBJ].Name) Then
                Dim Occ As New List(Of DepOptionControllo)
                Occ.Add(dep.CurrentDepOptionControllo)
                For zz As Integer = 0 To AllControls.Count - 1
                    Dim co As DepOptionControllo = GetDepOptionControllo(AllControls.Item(zz), [cOBJ].Name)
                    If Not co Is Nothing AndAlso co IsNot Occ(0) Then Occ.Add(co)
                Next
                '***********************************************
                'Inzio a cercare i controlli con le opzioni da aggiornare....
                Select Case Occ.Count
                    Case 0
                        'Non ci sono opzioni... non faccio nulla...
                    Case 1
                        'Una sola opzione, metto le impstazioni senza verificare se ci sono
                        'opzioni abilitanti uguali...
                        If dep.UpdateControl([cOBJ]) Then
                            CControlsToUpdate.Add([cOBJ])
                        End If
                    Case Else
                        'Verifico se ci sono opzioni contrastanti...
                        Dim HideTrue As Integer = 0
                        Dim HideFalse As Integer = 0
                        Dim DisabilitaTrue As Integer = 0
                        Dim DisabilitaFalse As Integer = 0
                        For Each zo As DepOptionControllo In Occ
                            Select Case zo.Disabilita
                                Case max_Ex.CheckState.Checked
                                    DisabilitaTrue += 1
                                Case max_Ex.CheckState.Unchecked
                                    DisabilitaFalse += 1
                                Case Else
                                    'Indeterminato....
                            End Select

                            Select Case zo.Nascondi
                                Case max_Ex.CheckState.Checked
                                    HideTrue += 1
                                Case max_Ex.CheckState.Unchecked
                                    HideFalse += 1
                                Case Else
                                    'Indeterminato....
                            End Select
                        Next
                        Dim aggiorna As Boolean = False
                        If HideTrue > 0 Then
                            '*********************************
                            'VISIBILITA'
                            [cOBJ].Visible = False
                            aggiorna = True
                        ElseIf HideTrue = 0 And HideFalse > 0 Then
                            'Visibilita....
                            [cOBJ].Visible = True
                            aggiorna = True
                        End If
                        If DisabilitaTrue > 0 Then
                            '*********************************
                            'ABILITAZIONE
                            [cOBJ].Enabled = False
                            aggiorna = True
                        ElseIf DisabilitaTrue = 0 And DisabilitaFalse > 0 Then
                            [cOBJ].Enabled = True
                            aggiorna = True
                        End If
                        'Inserimento nella lista...
                        If aggiorna Then
                            CControlsToUpdate.Add([cOBJ])

                        End If
                End Select
                '**************************************
            End If
        Next

        ' E.g. if A targets B and B targets A, starting from A enters B, then A once more, and the
        ' next attempt to enter B stops because B is already in dep_u_chain.
        If CControlsToUpdate.Count > 0 Then
            'Reset...
            For Each cb In CControlsToUpdate
                'Aggiornato anche la visibilità solo per i controlli visibili e che hanno 
                'possibilità di modificare il loro stato
                If cb.Visible AndAlso Not dep_u_chain.Contains(cb) Then
                    ' Applies the updated control's current option in turn, following the
                    ' dependency chain one level deeper. A control that is already being
                    ' reprocessed higher up the chain is not entered again, so options that
                    ' target each other end.
                    dep_u_chain.Add(cb)
                    Try
                        LoadSingleDepU(cb)
                    Finally
                        ' Removing in Finally keeps dep_u_chain to the current path even if a
                        ' nested call throws, so the control can be entered again by a later,
                        ' separate cascade.
                        dep_u_chain.Remove(cb)
                    End Try
                End If

            Next
        End If
    End Sub

    'Ulteriore processo per la gestione delle dipendenze
    'dei controlli.....
    Private Function GetDepOptionControllo(ByRef ctrl As Control, ByVal nome_controllo As String) As DepOptionControllo
        ' Returns the entry that ctrl's current option holds for nome_controllo, or Nothing for
        ' IsEtichetta controls, a disabled myDO, no stored option for the current value, or an
        ' option without that target; unlike LoadSingleDep it never creates a missing DepOption.
        Dim o As New maxObjG(ctrl.Name)
        If o.IsEtichetta Then
            Return Nothing
        ElseIf o.IsComboBox Then
            Dim cx As ExtComboBox = ctrl
            If Not cx.myDO.Enabled Then Return Nothing
            Dim v As String = my_cm_list.SearchItem(o.NomeID).ExtComboCurrentVerbalId(cx.SelectedIndex)
            Dim doo As DepOption = cx.myDO.Search(v)
            ' OrElse skips the search when no option is stored for v.
            If doo Is Nothing OrElse Not doo.SearchDepOptionControllo(nome_controllo) Then
                Return Nothing
            Else
                Return doo.CurrentDepOptionControllo
            End If

        ElseIf o.IsCheckBox Then
            Dim chk As ExtCheckBoxPlus = ctrl
            If Not chk.myDO.Enabled Then Return Nothing
            ' As in LoadSingleDep, the String form of Checked is the option key.
            Dim v As String = chk.Checked
            Dim dop As DepOption = chk.myDO.Search(v)
            If dop Is Nothing Then
                Return Nothing
            Else
                If dop.SearchDepOptionControllo(nome_controllo) Then
                    Return dop.CurrentDepOptionControllo
                Else
                    Return Nothing
                End If

            End If
        Else
            Return Nothing
        End If
    End Function
End Class
