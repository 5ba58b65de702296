' Lets the user decide, for one option of the selected checkbox or combo box, which other controls
' and lines are hidden or disabled. Build gathers candidate controls and lines from the fixed
' panel, the bar tabs and the float windows into DepItemList, sorts them by a composite string key
' and calls PopulateGrid to lay them out under group rows. GetDepList shows the form modally and
' then reads the grid back into a new DepOption, so the constructor, then Build, then GetDepList
' is the order the code needs. While the dialog is open, EditableController cycles the three-state
' cells and previews each change on the live control, reaching the panels through shared fields
' set by the constructor.
Imports SourceGrid
Imports SourceGrid.Cells
Imports DevAge.Drawing
Imports System.ComponentModel
Imports CommonLibVB
Imports max_Comm
Imports max_Ex
Public Class Form_Dep
    ''' <summary>
    ''' Shared, so the nested controllers can reach them without an instance; the constructor
    ''' overwrites them, so the most recently built form's panels are the ones the controllers use.
    ''' </summary>
    Public Shared _bar As MaxTabbedPanelBase
    Public Shared _panel_main As Panel
    Public Shared _panel_fixd As CustomPanel
    ''' <summary>
    ''' Source of the float windows that Build scans and that PopulateGrid counts when sizing the
    ''' grid.
    ''' </summary>
    Dim float_list As Form_FloatList
    ''' <summary>
    ''' Panel that EditableController finds by ParentName when previewing a bar-tab or float-window
    ''' control; the closing handler and Link_Controller clear its selection.
    ''' </summary>
    Dim obj_pane As CustomPanel = Nothing
    ''' <summary>
    ''' One entry per candidate control or line, refilled and sorted by Build; each grid row's
    ''' hidden column 0 holds the entry's ID, which GetDepList and EditableController use to find
    ''' the entry again.
    ''' </summary>
    Public DepItemList As List(Of DepItem) = New List(Of DepItem)

#Region "Finestre di dialogo"
    Const WINDOWS_NAME_GR_FIXED As String = "GR_FIXED_PANEL"
    Const WINDOWS_NAME_PaneActiveBar As String = "GR_PANEL_BAR"
    Const WINDOWS_NAME_FLOATLIST As String = "GR_FLOAT_WINDOW"
#End Region

#Region "INIT"

    ''' <summary>
    ''' Control whose option is edited; its name is parsed into current_obj, whose NomeID keeps the
    ''' control itself out of the list Build gathers.
    ''' </summary>
    Private selected_control As Control
    Private current_obj As maxObjG


    ''' <summary>
    ''' Option being edited; its stored rules seed every DepItem's hide and disable state, and its
    ''' NomeOpzione names the returned DepOption.
    ''' </summary>
    Dim current_option As DepOption
    ''' <summary>
    ''' Shows the dialog modally and, once it closes, turns each item row of the grid into a
    ''' DepOptionControllo. The grid is filled only by Build, so Build must run before this call or
    ''' the loop finds no item rows.
    ''' </summary>
    Public Function GetDepList() As DepOption
        Dim r As DialogResult = Me.ShowDialog

        ' A new DepOption with the same option name; only rules read from the grid are added to
        ' it.
        GetDepList = New DepOption(current_option.NomeOpzione)

        ' Row 0 is the header, so reading starts at row 1.
        For j = 1 To Me.GridControls.RowsCount - 1
            Try
                ' Group rows hold the marker text FP, SC or FB in column 0, so assigning it to the
                ' Integer row_id throws and the outer Catch skips the row; rows left without cells
                ' after Redim are skipped the same way.
                If GridControls(j, 0).ColumnSpan = 1 Then
                    Dim row_id As Integer
                    Dim row_name As String
                    Dim c_status_hide, c_status_disable As CheckState
                    ' Only columns 0, 1, 3 and 4 are read; the Type column and the two hidden
                    ' status columns are ignored.
                    For column_index = 0 To Me.GridControls.ColumnsCount - 1
                        Select Case column_index
                            Case 0
                                row_id = GridControls(j, column_index).Value
                            Case 1
                                row_name = GridControls(j, column_index).Value
                            Case 3
                                c_status_hide = getDepOptionControlloState(GridControls(j, column_index).Value)
                            Case 4
                                ' Lines, panel labels and variables hold the text "-" here instead
                                ' of a checkbox; CBool on it throws, and the Catch records
                                ' Unchecked, meaning no disable rule.
                                Try
                                    c_status_disable = getDepOptionControlloState(GridControls(j, column_index).Value)
                                Catch ex As Exception
                                    c_status_disable = CheckState.Unchecked
                                End Try
                        End Select
                    Next
                    ' The row's ID, not its position, locates the DepItem, whose full control name
                    ' is what the rule stores; for controls, column 1 shows only NomeID.
                    Dim r_finded = New DepItemFinder(row_id)
                    Dim nome_controllo = Common.obj_Form_Dep.DepItemList.Find(AddressOf r_finded.FindDepitem).Name
                    ' A row with both cells Unchecked carries no rule and is left out. For
                    ' example, Hide set to True and Disable showing "-" give a rule with hide
                    ' Checked and disable Unchecked.
                    If c_status_disable <> CheckState.Unchecked Or c_status_hide <> CheckState.Unchecked Then
                        Dim doc As New DepOptionControllo(nome_controllo, c_status_hide, c_status_disable)
                        GetDepList.Controlli.Add(doc)

                    End If

                End If

            Catch ex As Exception
            End Try

        Next

        Return GetDepList
    End Function

    ''' <summary>
    ''' Reverses get_Blocked_option_depFromState: Nothing gives Unchecked, True gives Checked and
    ''' False gives Indeterminate, so the three cell values map one to one onto the three CheckState
    ''' values.
    ''' </summary>
    Private Function getDepOptionControlloState(o As Object) As CheckState

        If o Is Nothing Then
            Return CheckState.Unchecked
        ElseIf CBool(o) Then
            Return CheckState.Checked
        Else
            Return CheckState.Indeterminate
        End If
    End Function
    ''' <summary>
    ''' Stores the shared panels for the nested controllers and builds the title from the control's
    ''' NomeID and the option name. The grid stays empty until Build is called.
    ''' </summary>
    Sub New(ByRef selected_control As Control, current_option As DepOption, ByRef bar As MaxTabbedPanelBase, ByRef panel_main As Panel, ByRef panel_fixd As CustomPanel, ByRef float_list As Form_FloatList)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.selected_control = selected_control
        ' maxObjG parses the control's name; Build later compares its NomeID to leave this control
        ' out of its own dependencies.
        Me.current_obj = New maxObjG(selected_control.Name)

        Me.current_option = current_option
        _bar = bar
        _panel_main = panel_main
        _panel_fixd = panel_fixd
        Me.float_list = float_list

        ' The title has two shapes: the checkbox form adds an extra label and the option name in
        ' upper case, while the combo box form appends the name as given. A control that is
        ' neither keeps the designer title.
        If Me.current_obj.IsCheckBox Then
            Dim cc = CType(selected_control, ExtCheckBoxPlus)
            Me.Text = My_Resources.Resources.Form_Dep_Title & Me.current_obj.NomeID & My_Resources.Resources.Form_Dep_TitleDcCheckBox
            Me.Text &= My_Resources.Resources.Form_Dep_TitleDCNomeOpzione & current_option.NomeOpzione.ToUpper
            Return
        End If

        If Me.current_obj.IsComboBox Then
            Dim cc = CType(selected_control, System.Windows.Forms.ComboBox)
            Me.Text = My_Resources.Resources.Form_Dep_Title & Me.current_obj.NomeID & My_Resources.Resources.Form_Dep_TitleDcCheckBox & current_option.NomeOpzione
            Return
        End If

    End Sub
#End Region
    ''' <summary>
    ''' Leaves no selection highlight on the panel last previewed or on the fixed panel.
    ''' </summary>
    Private Sub Form_Dep_Closing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Clear_obj_pane(Common.obj_Form_Dep.obj_pane)
        Clear_obj_pane(_panel_fixd)

    End Sub


    ''' <summary>
    ''' Docks the form at the top-left of the primary screen's working area at full height and sets
    ''' its width to fit the grid columns. When PopulateGrid has run before the form is shown,
    ''' columns 0, 5 and 6 are already zero wide and add nothing.
    ''' </summary>
    Private Sub form_status_changed(sender As Object, e As EventArgs) Handles Me.Load

        Dim r = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
        Location = r.Location


        r = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea
        Height = r.Height
        ' Frame width, the difference between outer and client width; for example, a 516-pixel
        ' form with a 500-pixel client area gives 16.
        Dim h As Integer = Width - Me.ClientSize.Width

        Dim w As Integer = 0
        For c3 = 0 To Me.GridControls.ColumnsCount - 1
            w += Me.GridControls.Columns(c3).Width

        Next
        Me.Width = w + h
        ' The vertical scroll bar takes client space, so its width is added when the grid shows
        ' one.
        If Me.GridControls.VScrollBarVisible Then Me.Width += Me.GridControls.VScrollBar.Width

    End Sub


#Region "Clear"
    ''' <summary>
    ''' Empties the panel's selection list, unselects its lines and repaints. Nothing is ignored, so
    ''' this can be called before any panel has been previewed.
    ''' </summary>
    Private Sub Clear_obj_pane(ByRef obj_pane As CustomPanel)

        If obj_pane Is Nothing Then Return
        obj_pane.SelectedObjs.Clear()
        obj_pane.UnselectAllLines()
        obj_pane.Invalidate()
    End Sub

    ''' <summary>
    ''' Replaces the panel's selection with the single given control and repaints.
    ''' </summary>
    Private Sub select_control(ByRef obj_pane As CustomPanel, ByRef control_selected As Control)
        If obj_pane Is Nothing Then Return
        With obj_pane.SelectedObjs
            .Clear()
            obj_pane.UnselectAllLines()
            obj_pane.SelectedObjs.Add(control_selected)
        End With
        obj_pane.Invalidate()
    End Sub
    ''' <summary>
    ''' Clears the panel's selected controls and lines, then selects the line with the given name
    ''' and repaints.
    ''' </summary>
    Private Sub select_Line(ByRef obj_pane As CustomPanel, Name As String)
        If obj_pane Is Nothing Then Return
        With obj_pane.SelectedObjs
            .Clear()
            obj_pane.UnselectAllLines()
            obj_pane.SelectLineByName(Name)
        End With
        obj_pane.Invalidate()
    End Sub
#End Region

    ''' <summary>
    ''' Rebuilds the grid from DepItemList, which must already be sorted so that items sharing a
    ''' GroupKey are adjacent, because a group row is emitted every time the key changes. The
    ''' columns are ID, Name, Type, Hide, Disable, and the original visible and enabled states.
    ''' </summary>
    Public Sub PopulateGrid()

        Dim x As New GridHeading
        GridControls.Rows.Clear()
        ' Reserves the header row, one row per item, and one group row per float window and bar
        ' tab; for example, 2 windows, 3 tabs and 10 items give 16 rows of 7 columns.
        GridControls.Redim(float_list.Windows.Count + _bar.Items.Count + DepItemList.Count + 1, 7)
        GridControls.FixedRows = 1


        GridControls(0, 0) = x.HEADER(My_Resources.Resources.btn_ID)
        GridControls(0, 1) = x.HEADER(My_Resources.Resources.btn_Name)
        GridControls(0, 2) = x.HEADER(My_Resources.Resources.btn_Suffix)
        GridControls(0, 3) = x.HEADER(My_Resources.Resources.btn_Hidden)
        GridControls(0, 4) = x.HEADER(My_Resources.Resources.btn_Disabled)
        GridControls(0, 5) = x.HEADER(My_Resources.Resources.btn_PanelVisible)
        GridControls(0, 6) = x.HEADER(My_Resources.Resources.btn_PanelEnable)
        ' Starts empty so that the first item opens a group.
        Dim curr_group As String = ""
        Dim index = 1
        For Each i In DepItemList
            If curr_group <> i.GroupKey Then
                curr_group = i.GroupKey
                ' Fixed-panel items carry GR_PANEL_BAR and Declared_Controls and get the marker
                ' FP; other GR_PANEL_BAR items are bar tabs (SC); anything else is a float window
                ' (FB). Link_Controller reads this marker back.
                If i.WindowName = My_Resources.Resources.GR_PANEL_BAR Then
                    If i.ButtonName = My_Resources.Resources.Declared_Controls Then
                        GridControls(index, 0) = New Cell(My_Resources.Resources.UserControls_List, GetType(String))

                    Else
                        GridControls(index, 0) = New Cell(My_Resources.Resources.SystemControlse_List, GetType(String))

                    End If
                Else
                    GridControls(index, 0) = New Cell(My_Resources.Resources.Sub_Forms_List, GetType(String))

                End If

                ' Group cells have no editor, so they cannot be typed into; the group text spans
                ' columns 1 to 6.
                GridControls(index, 0).Editor = Nothing
                GridControls(index, 1) = New Cell(i.GroupText, GetType(String))
                GridControls(index, 1).ColumnSpan = 6


                GridControls(index, 1).Editor = Nothing
                If i.WindowName = My_Resources.Resources.GR_PANEL_BAR Then
                    If i.ButtonName = My_Resources.Resources.Declared_Controls Then
                        GridControls(index, 1).View = x.ViewCell_ButtonSection
                    Else
                        GridControls(index, 1).View = x.ViewCell_SectionControl_Panel
                    End If
                Else
                    GridControls(index, 1).View = x.ViewCell_SectionControl
                End If
                ' Clicking a group row runs Link_Controller.
                GridControls(index, 1).AddController(New Link_Controller)
                index += 1

            End If
            ' A line takes only a hide rule: its Disable cell is the "-" text and its Type cell is
            ' the gray Line label.
            If i.IsLine Then
                GridControls(index, 0) = New Cell(i.ID, GetType(String))
                GridControls(index, 0).Editor = Nothing
                GridControls(index, 1) = New Cell(i.Name, GetType(String))
                GridControls(index, 1).Editor = Nothing
                GridControls(index, 1).AddController(New EditableController)
                GridControls(index, 1).View = x.ViewCell_Controls
                GridControls(index, 2) = New Cell(My_Resources.Resources.btn_Line_Disp, GetType(String))


                GridControls(index, 2).Editor = Nothing
                GridControls(index, 2).AddController(New EditableController)
                GridControls(index, 2).View = x.ViewCell_Suffix(Color.Gray)
                ' Three-state cell seeded from the stored rule; AllowNull lets the editor hold
                ' Nothing, the value that stands for Unchecked.
                GridControls(index, 3) = New SourceGrid.Cells.CheckBox(Nothing, get_Blocked_option_depFromState(i.Nascondi))
                CType(GridControls(index, 3).Editor, DevAge.ComponentModel.Validator.ValidatorBase).AllowNull = True
                GridControls(index, 3).AddController(New EditableController)
                GridControls(index, 3).View = x.ViewCell_CheckBox

                GridControls(index, 4) = New Cell(My_Resources.Resources.GR_Disabled_dfv, GetType(String))
                GridControls(index, 4).Editor = Nothing


                ' Columns 5 and 6 keep the state the item had when Build ran; they end up zero
                ' wide.
                GridControls(index, 5) = New Cell(i.StatusVisibile, GetType(Boolean))
                GridControls(index, 5).Editor = Nothing
                GridControls(index, 6) = New Cell(i.StatusAbilitato, GetType(Boolean))
                GridControls(index, 6).Editor = Nothing

            Else


                ' Only the parsed NomeID and the suffix description are shown; the full name stays
                ' in the DepItem.
                Dim tmp_obj = New maxObjG(i.Name)

                GridControls(index, 0) = New Cell(i.ID, GetType(String))

                GridControls(index, 0).Editor = Nothing
                GridControls(index, 1) = New Cell(tmp_obj.NomeID, GetType(String))
                GridControls(index, 1).Editor = Nothing
                GridControls(index, 1).AddController(New EditableController)
                GridControls(index, 1).View = x.ViewCell_Controls

                GridControls(index, 2) = New Cell(tmp_obj.GetSuffixDescription, GetType(String))
                GridControls(index, 2).Editor = Nothing
                GridControls(index, 2).AddController(New EditableController)
                GridControls(index, 2).View = x.ViewCell_Suffix(tmp_obj.GetSuffixColor)
                GridControls(index, 3) = New SourceGrid.Cells.CheckBox(Nothing, get_Blocked_option_depFromState(i.Nascondi))

                CType(GridControls(index, 3).Editor, DevAge.ComponentModel.Validator.ValidatorBase).AllowNull = True
                GridControls(index, 3).AddController(New EditableController)
                GridControls(index, 3).View = x.ViewCell_CheckBox

                ' Panel labels and variables get no Disable checkbox, so GetDepList reads their
                ' disable rule as Unchecked.
                If tmp_obj.IsPanelLabel Or tmp_obj.IsVariabile Then
                    GridControls(index, 4) = New Cell(My_Resources.Resources.GR_Disabled_dfv, GetType(String))
                    GridControls(index, 4).Editor = Nothing
                Else
                    GridControls(index, 4) = New SourceGrid.Cells.CheckBox(Nothing, get_Blocked_option_depFromState(i.Disabilita))

                    CType(GridControls(index, 4).Editor, DevAge.ComponentModel.Validator.ValidatorBase).AllowNull = True
                    GridControls(index, 4).View = x.ViewCell_CheckBox
                    GridControls(index, 4).AddController(New EditableController)
                End If

                GridControls(index, 5) = New Cell(i.StatusVisibile, GetType(Boolean))
                GridControls(index, 5).Editor = Nothing
                GridControls(index, 6) = New Cell(i.StatusAbilitato, GetType(Boolean))
                GridControls(index, 6).Editor = Nothing
            End If

            index += 1
        Next


        ' Sizes cells to their content first, then hides the ID and status columns by giving them
        ' zero width. The values stay in the cells, and GetDepList and EditableController still
        ' read column 0.
        GridControls.AutoSizeCells()

        Me.GridControls.Columns(0).Width = 0
        Me.GridControls.Columns(5).Width = 0
        Me.GridControls.Columns(6).Width = 0

    End Sub

    ''' <summary>
    ''' Maps a stored CheckState to a three-state cell value: Checked gives True, Indeterminate
    ''' gives False and Unchecked gives Nothing.
    ''' </summary>
    Private Function get_Blocked_option_depFromState(a As CheckState) As Object
        Select Case a
            Case CheckState.Checked
                Return True
            Case CheckState.Indeterminate
                Return False
            Case Else
                Return Nothing
        End Select


    End Function

    ''' <summary>
    ''' Collects candidates from three sources in a fixed order: the fixed panel, then each bar tab,
    ''' then each float window. current_index numbers the sources and becomes the first part of the
    ''' sort key; indexSort numbers items across all sources and becomes each item's unique ID. The
    ''' list is then sorted and the grid refilled.
    ''' </summary>
    Public Sub Build()
        DepItemList.Clear()
        Dim indexSort = 0
        Dim current_index = 0
        'Panel Fixed            
        If Not _panel_fixd Is Nothing Then
            For Each c As Control In _panel_fixd.Controls
                Dim cov = New maxObjG(c.Name)

                ' Keeps controls whose names parse as valid, skips those that IsEtichetta marks,
                ' and leaves out the control being edited by comparing NomeID.
                If cov.IsValid And (Not cov.IsEtichetta) And cov.NomeID <> Me.current_obj.NomeID Then
                    ' current_index goes into the sort_index parameter and indexSort into last_id,
                    ' which becomes the ID.
                    Dim D = New DepItem(c, cov, current_index, indexSort, My_Resources.Resources.Sections_FP, My_Resources.Resources.on_FP, My_Resources.Resources.GR_FIXED_PANEL, My_Resources.Resources.Declared_Controls, _panel_fixd.Name, current_option)
                    DepItemList.Add(D)
                    indexSort += 1

                End If
            Next
            'Panel label - checkbox
            For Each linea In _panel_fixd.LineList
                ' Lines of the fixed panel join the same group, with the same window and button
                ' name, flagged IsLine.
                Dim D = New DepItem(linea, current_index, indexSort, My_Resources.Resources.Sections_FP, My_Resources.Resources.on_FP, My_Resources.Resources.GR_FIXED_PANEL, My_Resources.Resources.Declared_Controls, _panel_fixd.Name, current_option)
                DepItemList.Add(D)
                indexSort += 1
            Next
        End If
        ' Advanced even when there is no fixed panel, so the first bar tab is source 1 either way.
        current_index += 1

        For indexBar = 0 To _bar.Items.Count - 1

            Dim bar_element = _bar.Items(indexBar)
            ' The tab keyed SC is not scanned, though current_index still advances for it.
            If bar_element.Key <> My_Resources.Resources.Sections_SC Then
                'pane_controls

                Dim pane_controls As String = My_Resources.Resources.GR_PANEL_CONTROLS & bar_element.Key

                Dim c As New CustomPanel
                ' A tab's content panel is named GR_PANEL_CONTROLS followed by the tab key; c's
                ' controls and lines are read only when FindControlByName returns True.
                If Utils.FindControlByName(_bar.PanelContent, pane_controls, c) = True Then
                    'bar controls
                    For Each bar_control As Control In c.Controls
                        Dim cov = New maxObjG(bar_control.Name)
                        If cov.IsValid And (Not cov.IsEtichetta) And cov.NomeID <> Me.current_obj.NomeID Then
                            ' Bar items are filed under GR_FIXED_PANEL, which equals GR_PANEL_BAR,
                            ' with the tab key as button name; that key later tells them apart
                            ' from fixed-panel items.
                            Dim D = New DepItem(bar_control, cov, current_index, indexSort, My_Resources.Resources.GR_PANEL_CONTROLS & bar_element.Key, bar_element.Text, My_Resources.Resources.GR_FIXED_PANEL, bar_element.Key, c.Name, current_option)
                            DepItemList.Add(D)
                            indexSort += 1

                        End If


                    Next
                    'bar Linee
                    For Each linea In c.LineList
                        Dim D = New DepItem(linea, current_index, indexSort, My_Resources.Resources.GR_PANEL_CONTROLS & bar_element.Key, bar_element.Text, My_Resources.Resources.GR_FIXED_PANEL, bar_element.Key, c.Name, current_option)
                        DepItemList.Add(D)
                        indexSort += 1
                    Next
                End If

            End If
            current_index += 1
        Next
        Dim item As Integer
        For item = 0 To float_list.Windows.Count - 1
            'Float List
            Dim vvform = float_list.Windows.Item(item)
            ' Hidden float windows are shown while their controls are read and hidden again
            ' afterwards, so their visibility is left as found.
            Dim needBlock = vvform.Visible
            If Not needBlock Then
                vvform.Show()
            End If
            For Each c As Control In vvform.objs.Controls

                Dim cov = New maxObjG(c.Name)

                If cov.IsValid And (Not cov.IsEtichetta) And cov.NomeID <> Me.current_obj.NomeID Then
                    ' The group key is GR_FLOAT_WINDOW_ followed by the form name, the window name
                    ' is the form name, and the parent name comes from the control's own parent.
                    Dim D = New DepItem(c, cov, current_index, indexSort, My_Resources.Resources.GR_FLOAT_WINDOW & vvform.Name, vvform.Text, vvform.Name, My_Resources.Resources.Declared_Controls, c.Parent.Name, current_option)
                    DepItemList.Add(D)
                    indexSort += 1

                End If
            Next
            If Not needBlock Then vvform.Hide()
            current_index += 1
        Next
        'Order LIST
        Dim orderDep = New DepItemComparer

        ' Sorting by SortGroupNameKey brings each source's items together, which the group-row
        ' logic in PopulateGrid needs.
        DepItemList.Sort(orderDep)

        PopulateGrid()
    End Sub


    ''' <summary>
    ''' One grid row's worth of data: where the control or line lives, its original visibility and
    ''' enabled state, and the hide and disable rules taken from the edited option.
    ''' </summary>
    Public Class DepItem
        ''' <summary>
        ''' Built by chooseSortName; DepItemComparer orders the list by this key alone.
        ''' </summary>
        Public SortGroupNameKey As String = ""
        Public GroupKey As String = ""
        Public GroupText As String = ""


        Public Nascondi As CheckState = CheckState.Unchecked   'nascondi panel
        Public Disabilita As CheckState = CheckState.Unchecked   'Disabilita pane

        ''' <summary>
        ''' Captured when the item is built; EditableController restores the live control to these
        ''' values when a cell goes back to Nothing.
        ''' </summary>
        Public StatusVisibile As Boolean  'visibilita devi Fare scostamento
        Public StatusAbilitato As Boolean  'Abilita devi Fare scostamento
        Public IsLine As Boolean = False
        Public WindowName As String = ""
        Public ButtonName As String = ""
        Public ParentName As String = ""
        Public Name As String = ""
        ''' <summary>
        ''' Unique within one Build, taken from the running item counter; both constructors
        ''' overwrite the -1.
        ''' </summary>
        Public ID As Integer = -1

        ''' <summary>
        ''' Builds an entry for a panel line. Lines have no enabled state, so StatusAbilitato is
        ''' fixed at True, and they sort by name without the label/control digit.
        ''' </summary>
        Sub New(ByRef line As max_Line, sort_index As Integer, last_id As Integer, group_key As String, group_text As String, windows_name As String, button_name As String, parent_name As String, ByRef current_option As DepOption)
            Me.GroupKey = group_key
            Me.GroupText = group_text
            Me.WindowName = windows_name
            Me.ButtonName = button_name
            Me.ParentName = parent_name
            Me.Name = line.Name
            Me.IsLine = True
            Me.ID = last_id
            Me.StatusAbilitato = True
            Me.StatusVisibile = line.Visible
            chooseSortName(sort_index, group_text, IsLine, False, Name)

            getDepOptionControllo(current_option)
        End Sub
        Sub New(ByRef c As Control, ByRef o As maxObjG, sort_index As Integer, last_id As Integer, group_key As String, group_text As String, windows_name As String, button_name As String, parent_name As String, ByRef current_option As DepOption)
            Me.GroupKey = group_key
            Me.GroupText = group_text

            Me.WindowName = windows_name
            Me.ButtonName = button_name
            Me.ParentName = parent_name
            Me.Name = c.Name
            Me.IsLine = False
            Me.ID = last_id
            Me.StatusAbilitato = c.Enabled
            Me.StatusVisibile = c.Visible

            chooseSortName(sort_index, group_text, IsLine, o.IsPanelLabel, Name)
            getDepOptionControllo(current_option)
        End Sub
        ''' <summary>
        ''' Composes the key as source index, group text, then name; non-line items get 0- for panel
        ''' labels and 1- otherwise before the name. For example, source 0, group text "Fixed panel"
        ''' and a control btnOk that is not a panel label give "0-Fixed panel-1-btnOk".
        ''' </summary>
        Private Sub chooseSortName(a As Integer, b As String, c As Boolean, d As Boolean, e As String)
            If c Then
                Me.SortGroupNameKey = String.Format("{0}-{1}-{2}", a, b, Name)
            Else
                Me.SortGroupNameKey = String.Format("{0}-{1}-", a, b)
                If d Then
                    Me.SortGroupNameKey += "0-"
                Else
                    Me.SortGroupNameKey += "1-"

                End If
                Me.SortGroupNameKey += Name
            End If
        End Sub
        ''' <summary>
        ''' Copies the stored hide and disable states from CurrentDepOptionControllo when the search
        ''' finds a rule for this name; otherwise both are Unchecked.
        ''' </summary>
        Private Sub getDepOptionControllo(ByRef current_option As DepOption)
            If current_option.SearchDepOptionControllo(Name) Then
                Me.Nascondi = current_option.CurrentDepOptionControllo.Nascondi
                Me.Disabilita = current_option.CurrentDepOptionControllo.Disabilita
                Return
            Else
                Me.Nascondi = CheckState.Unchecked

            End If
            Me.Disabilita = CheckState.Unchecked
        End Sub

    End Class
#Region "Controller"

    ''' <summary>
    ''' Carries an ID into the predicate that List.Find needs; FindDepitem matches items whose ID
    ''' equals it, and Find returns the first match.
    ''' </summary>
    Private Class DepItemFinder
        Dim id As Integer = 0
        Public Function FindDepitem(a As DepItem) As Boolean
            If a.ID = id Then
                FindDepitem = True
            Else
                FindDepitem = False

            End If
        End Function
        Sub New(id As Integer)
            Me.id = id
        End Sub
    End Class

#Region "Controller"

    '_____________________________COntrolli su tabella__________________________

    ' Viene gestito l'editor automatico delle checkbos
    Private Class EditableController
        Inherits SourceGrid.Cells.Controllers.ControllerBase
        ''' <summary>
        ''' start_mode blocks re-entry, because the handler writes the cell's value itself and that
        ''' raises OnValueChanged again. Each cell gets its own controller, so these fields hold
        ''' state per cell.
        ''' </summary>
        Dim start_mode As Boolean = False
        Dim _initial_state As Object
        Dim itm As Form_Dep.DepItem

        ''' <summary>
        ''' Records the value from before the click, so that OnValueChanged computes the next state
        ''' from it rather than from the checkbox's own toggle.
        ''' </summary>
        Public Overrides Sub OnEditStarting(sender As CellContext, e As CancelEventArgs)
            MyBase.OnEditStarting(sender, e)

            Me._initial_state = sender.Value
        End Sub

        ''' <summary>
        ''' Replaces the checkbox's own toggle with a three-value cycle and previews the result on
        ''' the live control. From the starting value, Nothing becomes False, True becomes Nothing
        ''' and False becomes True, so repeated clicks run Nothing, False, True, Nothing, which
        ''' GetDepList reads as Unchecked, Indeterminate, Checked.
        ''' </summary>
        Public Overrides Sub OnValueChanged(sender As CellContext, e As EventArgs)

            'SOLO IL CHECKBOX SCATENI LE MODIFICHE


            If Not start_mode Then
                Dim c As Integer = sender.CellRange.Start.Row, c3 As Integer = sender.CellRange.Start.Column
                Dim g = CType(sender.Grid, Grid)
                start_mode = True
                MyBase.OnValueChanged(sender, e)
                If _initial_state Is Nothing Then
                    g(c, c3).Value = False
                ElseIf CType(Me._initial_state, Boolean) Then
                    g(c, c3).Value = Nothing
                Else
                    g(c, c3).Value = True
                End If
                ' Stores the new value, which set_configures then applies.
                Me._initial_state = g(c, c3).Value

                ' Column 0 of the row holds the DepItem's ID.
                Dim r_finded = New DepItemFinder(CType(g(c, 0).Value, Integer))
                itm = Common.obj_Form_Dep.DepItemList.Find(AddressOf r_finded.FindDepitem)

                ' Fixed-panel items are matched by GR_PANEL_BAR and Declared_Controls and searched
                ' directly in the fixed panel; bar-tab items first select their tab.
                If itm.WindowName = My_Resources.Resources.GR_PANEL_BAR Then
                    If itm.ButtonName = My_Resources.Resources.Declared_Controls Then
                        'Lavorazione pannelli controlli
                        If itm.IsLine Then
                            'is line don't execute: available only with line discover
                            GoTo tab_error
                        Else
                            Dim obj = New maxObjG(itm.Name)
                            Dim ctrl_linea As Control = Nothing
                            Dim ctrl_item As Control = Nothing
                            ' The control is looked up by its full name and its companion by the
                            ' NomeEtichetta its name parses to; the companion is updated only when
                            ' the control itself is found.
                            If Utils.FindControlByName(Form_Dep._panel_fixd, itm.Name, ctrl_linea) Then
                                If Utils.FindControlByName(Form_Dep._panel_fixd, obj.NomeEtichetta, ctrl_item) Then
                                    set_configures(ctrl_item, is_hidden_option(sender))

                                End If

                                set_configures(ctrl_linea, is_hidden_option(sender))
                            End If
                            GoTo tab_error
                        End If
                    Else
                        'altro pannello con chiave
                        Form_Dep._bar.SelectedKey = itm.ButtonName
                        If itm.IsLine Then
                            'is line don't execute: available only with line discover
                            GoTo tab_error
                        Else
                            Dim obj = New maxObjG(itm.Name)
                            Dim ctrl_linea As Control = Nothing
                            Dim ctrl_item As Control = Nothing
                            ' The item's panel is found under the main panel by ParentName and
                            ' kept in obj_pane of Common.obj_Form_Dep, where the closing handler
                            ' and Link_Controller later clear its selection.
                            Dim Find_the_controls_sys = Utils.FindControlByName(Form_Dep._panel_main, itm.ParentName, Common.obj_Form_Dep.obj_pane)
                            If Find_the_controls_sys Then
                                If Utils.FindControlByName(Common.obj_Form_Dep.obj_pane, itm.Name, ctrl_linea) Then
                                    If Utils.FindControlByName(Common.obj_Form_Dep.obj_pane, obj.NomeEtichetta, ctrl_item) Then
                                        set_configures(ctrl_item, is_hidden_option(sender))

                                    End If
                                    set_configures(ctrl_linea, is_hidden_option(sender))
                                End If
                            End If
                            GoTo tab_error

                        End If
                    End If

                Else
                    'altro pannello con chiave
                    Form_Dep._bar.SelectedKey = itm.ButtonName
                    If itm.IsLine Then
                        'is line don't execute: available only with line discover
                        GoTo tab_error
                    Else
                        Dim obj = New maxObjG(itm.Name)
                        Dim ctrl_linea As Control = Nothing
                        Dim ctrl_item As Control = Nothing
                        Dim Find_the_controls_sys = Utils.FindControlByName(Form_Dep._panel_main, itm.ParentName, Common.obj_Form_Dep.obj_pane)
                        If Find_the_controls_sys Then
                            If Utils.FindControlByName(Common.obj_Form_Dep.obj_pane, itm.Name, ctrl_linea) Then
                                If Utils.FindControlByName(Common.obj_Form_Dep.obj_pane, obj.NomeEtichetta, ctrl_item) Then
                                    set_configures(ctrl_item, is_hidden_option(sender))

                                End If
                                set_configures(ctrl_linea, is_hidden_option(sender))
                            End If
                        End If
                        GoTo tab_error

                    End If
                End If
' Every branch ends here, re-arming the handler for the next change.
tab_error:
                Me.start_mode = False
            End If

        End Sub

        ''' <summary>
        ''' True for the Hide column (3), telling set_configures to change visibility; any other
        ''' column changes Enabled instead.
        ''' </summary>
        Private Function is_hidden_option(sender As CellContext) As Boolean
            If sender.CellRange.Start.Column = 3 Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' After the cycle, Nothing restores the item's original state, True hides or disables the
        ''' control, and False shows or enables it.
        ''' </summary>
        Private Sub set_configures(ByRef ctrl_item As Control, is_visible As Boolean)
            If _initial_state Is Nothing Then
                If is_visible Then
                    ctrl_item.Visible = itm.StatusVisibile
                Else
                    ctrl_item.Enabled = itm.StatusAbilitato
                End If

            ElseIf is_visible Then
                ' _initial_state holds a Boolean on this branch, so Not gives its opposite.
                ctrl_item.Visible = Not _initial_state
            Else
                ctrl_item.Enabled = Not _initial_state
            End If

        End Sub


    End Class
#End Region

    ''' <summary>
    ''' Handles clicks on group rows: clears any preview selection, then reads the row's marker from
    ''' column 0 and its group text from column 1. Only the SC marker acts, selecting the bar tab
    ''' whose Text equals the group text; the other markers do nothing.
    ''' </summary>
    Private Class Link_Controller
        Inherits SourceGrid.Cells.Controllers.ControllerBase
        Public Overrides Sub OnClick(sender As CellContext, e As EventArgs)
            MyBase.OnClick(sender, e)
            Dim j = Common.obj_Form_Dep
            j.Clear_obj_pane(Common.obj_Form_Dep.obj_pane)
            Common.obj_Form_Dep.Clear_obj_pane(Form_Dep._panel_fixd)
            Dim c As Integer = sender.CellRange.Start.Row

            Dim aa = CType(sender.Grid, Grid)

            Dim bb = CType(aa.Item(c, 0).Value, String)
            Dim c6 = CType(aa.Item(c, 1).Value, String)

            Select Case bb

                Case My_Resources.Resources.on_FP

                Case My_Resources.Resources.Sections_SC
                    For Each b As MaxTabbedItem In Form_Dep._bar.Items
                        If b.Text = c6 Then
                            Form_Dep._bar.SelectedKey = b.Key
                            Exit For

                        End If
                    Next

                Case My_Resources.Resources.Sections_FB
                Case Else
                    'do nothing

            End Select

        End Sub

    End Class


    ''' <summary>
    ''' Factory for cell views; each call creates a new view object.
    ''' </summary>
    Private Class GridHeading

        Public Function HEADER(TEXT As String) As SourceGrid.Cells.ColumnHeader

            Dim userView As SourceGrid.Cells.Views.ColumnHeader = New SourceGrid.Cells.Views.ColumnHeader()
            userView.Font = New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
            userView.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleCenter
            ' Create a ColumnHeader with a text content and with the userView as View
            Dim num As SourceGrid.Cells.ColumnHeader = New SourceGrid.Cells.ColumnHeader(TEXT)
            num.View = userView
            ' Header sorting is off so a click cannot reorder rows away from the group rows
            ' PopulateGrid placed above them.
            num.AutomaticSortEnabled = False
            Return num

        End Function
        ''' <summary>
        ''' Olive, navy and orange headings set apart fixed-panel, bar-tab and float-window groups.
        ''' </summary>
        Public Function ViewCell_ButtonSection() As SourceGrid.Cells.Views.Cell
            Dim viewMESS As SourceGrid.Cells.Views.Cell = New SourceGrid.Cells.Views.Cell()
            viewMESS.Font = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold)
            viewMESS.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleCenter
            viewMESS.BackColor = Color.Olive
            viewMESS.ForeColor = Color.White
            Return viewMESS
        End Function
        Public Function ViewCell_SectionControl_Panel() As SourceGrid.Cells.Views.Cell
            Dim viewMESS As SourceGrid.Cells.Views.Cell = New SourceGrid.Cells.Views.Cell()
            viewMESS.Font = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold)
            viewMESS.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleCenter
            viewMESS.BackColor = Color.Navy
            viewMESS.ForeColor = Color.White
            Return viewMESS
        End Function
        Public Function ViewCell_SectionControl() As SourceGrid.Cells.Views.Cell
            Dim viewMESS As SourceGrid.Cells.Views.Cell = New SourceGrid.Cells.Views.Cell()
            viewMESS.Font = New Font(FontFamily.GenericSansSerif, 9, FontStyle.Bold)
            viewMESS.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleCenter
            viewMESS.BackColor = Color.Orange
            viewMESS.ForeColor = Color.White
            Return viewMESS
        End Function

        Public Function ViewCell_Controls() As SourceGrid.Cells.Views.Cell
            Dim cellFamily As SourceGrid.Cells.Views.Cell = New SourceGrid.Cells.Views.Cell()
            cellFamily.Font = New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
            cellFamily.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleLeft
            cellFamily.ForeColor = Color.Black
            cellFamily.BackColor = Color.White

            Return cellFamily
        End Function
        Public Function ViewCell_Suffix(color As Color) As SourceGrid.Cells.Views.Cell
            Dim cellFamily As SourceGrid.Cells.Views.Cell = New SourceGrid.Cells.Views.Cell()
            cellFamily.Font = New Font(FontFamily.GenericSansSerif, 8, FontStyle.Regular)
            cellFamily.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleLeft
            cellFamily.ForeColor = color
            cellFamily.BackColor = System.Drawing.Color.White
            Return cellFamily
        End Function

        ''' <summary>
        ''' View for the Hide and Disable checkbox cells, centred on white.
        ''' </summary>
        Public Function ViewCell_CheckBox() As SourceGrid.Cells.Views.Cell
            Dim checkBoxFamily As SourceGrid.Cells.Views.CheckBox = New SourceGrid.Cells.Views.CheckBox()

            checkBoxFamily.BackColor = Color.White
            checkBoxFamily.CheckBoxAlignment = DevAge.Drawing.ContentAlignment.MiddleCenter
            Return checkBoxFamily
        End Function
    End Class

#End Region

    ''' <summary>
    ''' Orders DepItems by SortGroupNameKey with culture-sensitive String.CompareTo; Nothing sorts
    ''' before any item, and two Nothing values compare equal.
    ''' </summary>
    Private Class DepItemComparer
        Implements System.Collections.Generic.IComparer(Of DepItem)

        Public Function Compare(a As DepItem, b As DepItem) As System.Int32 _
       Implements System.Collections.Generic.IComparer(Of DepItem).Compare
            Compare = 0
            If a Is Nothing Then
                If b Is Nothing Then
                    Compare = 0
                Else
                    Compare = -1
                End If
            ElseIf b Is Nothing Then
                Compare = 1
            Else
                Dim compareResult As Integer = a.SortGroupNameKey.CompareTo(b.SortGroupNameKey)
                If compareResult <> 0 Then
                    Compare = compareResult
                Else
                    Compare = 0
                End If
            End If
        End Function
    End Class

End Class

Namespace My_Resources
    ''' <summary>
    ''' Texts of Form_Dep and the markers it keys its grid groups by. Column 0 of a group row is
    ''' drawn with zero width and holds only the group's kind (FP, SC, FB), which Link_Controller
    ''' reads back. The fixed panel and the bar pages are both filed under the one window name
    ''' GR_PANEL_BAR, and a page's panel is found by GR_PANEL_CONTROLS and the tab's key.
    ''' </summary>
    Friend Module Resources
        Public Const Form_Dep_Title As String = "Dependencies: "
        Public Const Form_Dep_TitleDcCheckBox As String = " - "
        Public Const Form_Dep_TitleDCNomeOpzione As String = "option "
        Public Const btn_ID As String = "ID"
        Public Const btn_Name As String = "Name"
        Public Const btn_Suffix As String = "Type"
        Public Const btn_Hidden As String = "Hide"
        Public Const btn_Disabled As String = "Disable"
        Public Const btn_PanelVisible As String = "Visible"
        Public Const btn_PanelEnable As String = "Enabled"
        Public Const btn_Line_Disp As String = "Line"
        ''' <summary>
        ''' Placeholder shown in the Disable column where no disable rule applies; it is not a
        ''' Boolean, so CBool fails in GetDepList and Unchecked is recorded.
        ''' </summary>
        Public Const GR_Disabled_dfv As String = "-"
        Public Const on_FP As String = "Fixed panel"
        Public Const Sections_FP As String = "FP"
        ''' <summary>
        ''' Also the bar key that Build skips and the only marker Link_Controller acts on.
        ''' </summary>
        Public Const Sections_SC As String = "SC"
        Public Const Sections_FB As String = "FB"
        Public Const UserControls_List As String = Sections_FP
        Public Const SystemControlse_List As String = Sections_SC
        Public Const Sub_Forms_List As String = Sections_FB
        Public Const GR_PANEL_BAR As String = "GR_PANEL_BAR"
        Public Const GR_FIXED_PANEL As String = GR_PANEL_BAR
        ''' <summary>
        ''' Ends in an underscore so the form name can be appended; for example, a form named FormA
        ''' gives GR_FLOAT_WINDOW_FormA as its group key.
        ''' </summary>
        Public Const GR_FLOAT_WINDOW As String = "GR_FLOAT_WINDOW_"
        ''' <summary>
        ''' Button name of fixed-panel and float-window items; PopulateGrid and EditableController
        ''' use it, together with GR_PANEL_BAR, to recognise fixed-panel items.
        ''' </summary>
        Public Const Declared_Controls As String = "Declared_Controls"
        Public ReadOnly GR_PANEL_CONTROLS As String = CS.PANELNAME
    End Module
End Namespace
