' Shows diagnostic entries in an editable grid and lets the user change, save and import them. On
' load it builds a fixed set of columns, adds one row per cdList entry whose ID is not yet in the
' grid, and sorts the rows. Each row's editable cells and colors depend on the mode text in column
' 7, applied through ShowDiag both when a row is built and when the user picks a new value in the
' column-7 combo. CellEnter and CellMouseDown keep editingRow and editingColumn, which the combo,
' double-click and key handlers read. Edits, removals and imports set m_modified, which closing
' checks before offering to save through ConfigManager.
Imports max_Comm

Public Class Form_Diagnosi_Editor

    ' A diagnostic is one unsigned byte.
    Private Const cdDiagnosticsType As String = "Byte"
    ''' <summary>
    ''' Together with cdDiagnosticsType above, looked up through SysVarSign.FindId and
    ''' SysVarType.FindLen by each ShowDiag helper, so every row they restyle gets these two combo
    ''' values, replacing what AddRowContrDRG set.
    ''' </summary>
    Private Const cdDiagnosticsSign As String = "+"
    Private Const cdDiagnosticsSaveDialogQuestion As String = "Save the changes to the diagnostics?"
    Private Const cdSortMsg As String = "This column cannot be sorted."
    Private Const cdSortErrMsg As String = "Sorting failed: "
    Private Const cdImportDiagDialogQuestion As String = "Choose an .xml or .cnv file."
    ''' <summary>
    ''' Same text as the import prompt, so both file-menu handlers show one message when the chosen
    ''' name ends in neither extension.
    ''' </summary>
    Private Const cdAppendDiagDialogQuestion As String = cdImportDiagDialogQuestion
    ''' <summary>
    ''' The three Success parts wrap the two counters from ImportAllBluFile; with 2 and 5 the
    ''' message reads "Added 2 error diagnostics and 5 diagnostics."
    ''' </summary>
    Private Const cdImportDiagDialogSuccess1 As String = "Added "
    Private Const cdImportDiagDialogSuccess2 As String = " error diagnostics and "
    Private Const cdImportDiagDialogSuccess3 As String = " diagnostics."
    Private Const cdImportDiagDialogNoData As String = "No new diagnostics in the file."
    ' The kinds of file the import dialogs offer.
    Private Const fnameExtension1 As String = ".xml"
    Private Const fnameExtension2 As String = ".cnv"
    ''' <summary>
    ''' Equal to the plain extensions, so both import handlers accept the same file names;
    ''' String.EndsWith is case-sensitive, so a name ending in ".XML" falls through to the prompt.
    ''' </summary>
    Private Const fnameBlueExtension1 As String = fnameExtension1
    Private Const fnameBlueExtension2 As String = fnameExtension2

    ''' <summary>
    ''' Created at the end of Load around dgvDiag; the Ctrl+F, F3 and Find-menu handlers call into
    ''' it.
    ''' </summary>
    Private myFind As Form_Find
    ''' <summary>
    ''' Set in EditingControlShowing only while column 7 is being edited; updateRow detaches the
    ''' SelectedIndexChanged handler from it.
    ''' </summary>
    Private editingComboBox As DataGridViewComboBoxEditingControl
    ''' <summary>
    ''' Selected index of the column-7 combo when editing began or after the last accepted change;
    ''' dgvCombo_SelectedIndexChanged compares against it so a repeated index does not restyle the
    ''' row again.
    ''' </summary>
    Private editingCell As Integer = -1
    ''' <summary>
    ''' Row and column last entered or clicked; the combo, double-click and Ctrl+D handlers act on
    ''' these rather than on the grid's current cell.
    ''' </summary>
    Private editingRow As Integer = 0
    Private editingColumn As Integer = 0
    ''' <summary>
    ''' Set by cell edits, row removals, clearing and grid imports; cleared after a load or save.
    ''' FormClosing and close ask to save only while it is True.
    ''' </summary>
    Private m_modified As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Adds a combo column listing ar in order; the header text is also the column Name, which the
    ''' name lookups in dgv_CreateCol rely on.
    ''' </summary>
    Private Sub dgv_AddCmb(ByRef ar() As String, ByVal header As String)
        Dim CmbColumn As New DataGridViewComboBoxColumn
        With CmbColumn
            .HeaderText = header
            .Name = header
            .Width = 130
            .MaxDropDownItems = 10
            .FlatStyle = FlatStyle.Standard
            .SortMode = DataGridViewColumnSortMode.Automatic
            For i As Integer = 0 To ar.Length - 1
                .Items.Add(ar(i))
            Next
        End With
        Me.dgvDiag.Columns.Add(CmbColumn)
    End Sub
    ''' <summary>
    ''' Read-only light-green text column whose width follows the grid's autosize mode.
    ''' </summary>
    Private Sub dgv_AddTxtU(ByVal header As String, _
           Optional ByVal sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, _
           Optional ByVal aln As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim TxtColumn As New DataGridViewTextBoxColumn
        With TxtColumn
            .HeaderText = header
            .Name = header
            .SortMode = sort
            .DefaultCellStyle.Alignment = aln
            .DefaultCellStyle.BackColor = Color.LightGreen
            .ReadOnly = True
        End With
        Me.dgvDiag.Columns.Add(TxtColumn)
    End Sub
    ''' <summary>
    ''' Editable light-gray text column fixed at 96 pixels and excluded from autosizing.
    ''' </summary>
    Private Sub dgv_AddTxtI(ByVal header As String, _
           Optional ByVal sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, _
           Optional ByVal aln As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim TxtColumn As New DataGridViewTextBoxColumn
        With TxtColumn
            .HeaderText = header
            .Name = header
            .SortMode = sort
            .DefaultCellStyle.Alignment = aln
            .DefaultCellStyle.BackColor = Color.LightGray
            .Width = 96
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        End With
        Me.dgvDiag.Columns.Add(TxtColumn)
    End Sub
    ''' <summary>
    ''' Editable light-gray text column sized by the AllCells autosize mode set in Load.
    ''' </summary>
    Private Sub dgv_AddTxtH(ByVal header As String, _
           Optional ByVal sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, _
           Optional ByVal aln As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim TxtColumn As New DataGridViewTextBoxColumn
        With TxtColumn
            .HeaderText = header
            .Name = header
            .SortMode = sort
            .DefaultCellStyle.Alignment = aln
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        Me.dgvDiag.Columns.Add(TxtColumn)
    End Sub
    ''' <summary>
    ''' Editable text column with default colors.
    ''' </summary>
    Private Sub dgv_AddTxt(ByVal header As String, _
           Optional ByVal sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, _
           Optional ByVal aln As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim TxtColumn As New DataGridViewTextBoxColumn
        With TxtColumn
            .HeaderText = header
            .Name = header
            .SortMode = sort
            .DefaultCellStyle.Alignment = aln
        End With
        Me.dgvDiag.Columns.Add(TxtColumn)
    End Sub
    ''' <summary>
    ''' Editable text column fixed at size pixels, 100 by default, and excluded from autosizing.
    ''' </summary>
    Private Sub dgv_AddTxtS(ByVal header As String, _
           Optional ByVal sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, _
           Optional ByVal aln As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft, Optional ByVal size As Integer = 100)
        Dim TxtColumn As New DataGridViewTextBoxColumn
        With TxtColumn
            .HeaderText = header
            .Name = header
            .SortMode = sort
            .DefaultCellStyle.Alignment = aln
            .Width = size
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        End With
        Me.dgvDiag.Columns.Add(TxtColumn)
    End Sub
    ''' <summary>
    ''' Text column typed as Integer; RowComparer sees the cell ValueType name Int32 and compares
    ''' these cells numerically instead of as text.
    ''' </summary>
    Private Sub dgv_AddTxtN(ByVal header As String, _
           Optional ByVal sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, _
           Optional ByVal aln As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim TxtColumn As New DataGridViewTextBoxColumn
        With TxtColumn
            .HeaderText = header
            .Name = header
            .ValueType = GetType(Integer)
            .SortMode = sort
            .DefaultCellStyle.Alignment = aln
        End With
        Me.dgvDiag.Columns.Add(TxtColumn)
    End Sub
    ''' <summary>
    ''' Adds a column that takes part in the cell layout but is not shown.
    ''' </summary>
    Private Sub dgv_HiddenCol(ByVal header As String)
        Dim TxtColumn As New DataGridViewTextBoxColumn
        With TxtColumn
            .HeaderText = header
            .Name = header
            .Visible = False
        End With
        Me.dgvDiag.Columns.Add(TxtColumn)
    End Sub
    ''' <summary>
    ''' Rebuilds 13 columns in a fixed order that the rest of the form addresses by index: 0 ID, 1
    ''' Row, 2 CurrentStatus, 3 LogBook, 4 SysVarType, 5 SysVarSign, 6 SysVarOper, 7 SysVarDiag, 8
    ''' DiagVersion, 9 Diag Algo, 10 DiagFunvar, 11 DiagNVRAM, 12 DiagMax. Inserting or moving a
    ''' column shifts every index used by AddRowContrDRG, the ShowDiag helpers, the sort and the
    ''' event handlers.
    ''' </summary>
    Private Sub dgv_CreateCol()
        With Me.dgvDiag.Columns
            .Clear()
            dgv_AddTxt("ID", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)
            dgv_AddTxtN("Row", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleRight)
            dgv_AddTxtH("CurrentStatus", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleRight)
            dgv_AddTxtH("LogBook", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleRight)
            dgv_AddCmb(SysVarType.Text, "SysVarType")
            dgv_AddCmb(SysVarSign.Text, "SysVarSign")
            dgv_AddCmb(SysVarOper.Text, "SysVarOper")
            ' Column-level locks and colors; AddRowContrDRG and ShowDiag set the same per cell,
            ' and cell settings take precedence over column defaults.
            Me.dgvDiag.Columns("SysVarType").ReadOnly = True
            Me.dgvDiag.Columns("SysVarSign").ReadOnly = True
            Me.dgvDiag.Columns("SysVarOper").ReadOnly = False
            Me.dgvDiag.Columns("SysVarType").DefaultCellStyle.BackColor = Color.LightGray
            Me.dgvDiag.Columns("SysVarSign").DefaultCellStyle.BackColor = Color.LightGray
            Me.dgvDiag.Columns("SysVarOper").DefaultCellStyle.BackColor = Color.LightGray
            ' Column 7 holds the mode text that decides each row's layout and leads every sort key
            ' list.
            dgv_AddCmb(SysVarDiag.Text, "SysVarDiag")
            dgv_AddTxtH("DiagVersion", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleRight)
            ' Diag Algo and DiagFunvar are NotSortable, so clicking their headers only shows
            ' cdSortMsg.
            dgv_AddTxtH("Diag Algo", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            dgv_AddTxtH("DiagFunvar", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            dgv_AddTxtH("DiagNVRAM", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)
            dgv_AddTxtH("DiagMax", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)
        End With

    End Sub
    ''' <summary>
    ''' Builds a standalone combo cell whose items are the texts in ar, and selects the text whose
    ''' code in the parallel array ar2 equals val. With ar2 = {0, 1, 2} and val = 2, IndexOf gives 2
    ''' and ar(2) is shown. Both arrays must list entries in the same order.
    ''' </summary>
    Private Function AddCmbCell(ByRef ar() As String, ByRef ar2() As Byte, ByVal val As Byte) As DataGridViewComboBoxCell
        Dim retaddcmb As New DataGridViewComboBoxCell
        With retaddcmb
            .MaxDropDownItems = 10
            .FlatStyle = FlatStyle.Standard
            Dim tmplen As Integer = ar.Length - 1
            For i As Integer = 0 To tmplen
                .Items.Add(ar(i))
            Next

            Dim idx As Integer = Array.IndexOf(ar2, val)
            ' A code missing from ar2 leaves the cell with its items but no value instead of
            ' failing.
            If idx = -1 Then
                Return retaddcmb
            End If
            .Value = ar(idx)
        End With
        Return retaddcmb
    End Function
    Private Sub Form_Diagnosi_Editor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling the save prompt cancels the close; otherwise obj_Form_Report is hidden along
        ' with this form.
        If m_modified Then
            If Not asknsave() Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        obj_Form_Report.Hide()
    End Sub
    Private Sub Form_Diagnosi_Editor_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Ctrl+F opens the find form; F3 repeats the search only while that form is visible.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.F
                    myFind.Show()
                    myFind.TextBox_Find.Focus()
            End Select
        Else
            Select Case e.KeyCode
                Case Keys.F3
                    If myFind.Visible Then
                        myFind.CercaTesto()
                    End If
            End Select
        End If
    End Sub

    Private Sub Form_Diagnosi_Editor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Current Config: " & ConfigManager.NomeConfig
        ' Columns must exist before populate_dgvCombo runs, because AddRowContrDRG builds each row
        ' from them with CreateCells.
        dgv_CreateCol()
        populate_dgvCombo()
        dgvDiag.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        ' Forced ascending sort on ID; dgv_sort still puts column 7 first, so the grid opens
        ' grouped by mode text and ordered by ID within each group.
        dgv_sort(0, True)
        myFind = New Form_Find(dgvDiag)
    End Sub
    ''' <summary>
    ''' Reloads the grid from cdList after Populate_Ecu_Lists runs. An entry whose NomeID already
    ''' matches a row is skipped, so with duplicate IDs only the first entry appears.
    ''' </summary>
    Private Sub populate_dgvCombo()

        Populate_Ecu_Lists()
        dgvDiag.Rows.Clear()
        For Each diag As tag_CONTROLLO_DIAG In cdList.Items
            If Not RowExists(diag) Then
                AddRowContrDRG(diag)
            End If
        Next
        ' Reset last so the refill itself does not count as an unsaved change.
        m_modified = False
    End Sub
    ''' <summary>
    ''' Saves the grid through ConfigManager, copies its rows into max_Lang's table, reruns
    ''' Populate_Ecu_Lists, clears the modified flag and sets force_reload_current_config; it shows
    ''' no prompt of its own.
    ''' </summary>
    Private Sub asksave()

        ConfigManager.SaveDiag(dgvDiag)
        max_Lang.PopulateDbTableFromDataRow(dgvDiag)
        Populate_Ecu_Lists()
        m_modified = False
        force_reload_current_config = True
    End Sub
    ''' <summary>
    ''' Returns True when closing may go on: Yes saves first, No discards; Cancel or dismissing the
    ''' box returns False.
    ''' </summary>
    Private Function asknsave() As Boolean
        Select Case MsgBox(cdDiagnosticsSaveDialogQuestion, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, PROGRAM_TITLE)
            Case MsgBoxResult.Yes
                asksave()
                Return True
            Case MsgBoxResult.No
                Return True
        End Select
        Return False
    End Function
    Private Sub save(sender As Object, e As EventArgs) Handles miFileSave.Click
        asksave()
    End Sub

    Private Sub close(sender As Object, e As EventArgs) Handles miFileClose.Click
        If m_modified Then
            If Not asknsave() Then Exit Sub
            ' Cleared after the user answers so FormClosing, raised by MyBase.Close, does not ask
            ' a second time.
            m_modified = False
        End If
        MyBase.Close()
    End Sub

    Private Sub find(sender As Object, e As EventArgs) Handles miFind.Click
        myFind.Show()
        myFind.TextBox_Find.Focus()
    End Sub

    ''' <summary>
    ''' Empties the grid and marks it modified; saved data changes only if the user then saves.
    ''' </summary>
    Private Sub miEditReplaceAll_Click(sender As Object, e As EventArgs) Handles miEditReplaceAll.Click
        dgvDiag.Rows.Clear()
        m_modified = True
    End Sub

    ''' <summary>
    ''' Hooks SelectedIndexChanged on the combo editor only when column 7 is edited; editingColumn
    ''' was already set by CellEnter or CellMouseDown. The grid reuses its editing control, so
    ''' updateRow first removes any earlier hookup; without that the handler would run once per
    ''' previous edit.
    ''' </summary>
    Private Sub dgvCombo_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles dgvDiag.EditingControlShowing
        If IsNothing(e.Control) Then
            Exit Sub
        End If

        Select Case e.Control.GetType().ToString
            Case "System.Windows.Forms.DataGridViewComboBoxEditingControl"
                With dgvDiag
                    Select Case editingColumn
                        Case 7
                            editingComboBox = CType(e.Control, DataGridViewComboBoxEditingControl)
                        Case Else
                            Exit Sub
                    End Select
                End With
                ' The starting index is stored before hooking so the editor's first report of the
                ' same index is ignored.
                editingCell = editingComboBox.SelectedIndex
                updateRow()
                AddHandler editingComboBox.SelectedIndexChanged, AddressOf dgvCombo_SelectedIndexChanged
        End Select
    End Sub

    ''' <summary>
    ''' On a new choice in column 7, restyles the edited row with ShowDiag, passing the selected
    ''' position as the byte code to SysVarDiag.FindText. ShowDiag replaces cells 2 to 5 and 8 to 12
    ''' (11 except in the info layout) with fresh cells, so their earlier values are dropped; cell 7
    ''' itself is untouched, so the edit continues.
    ''' </summary>
    Private Sub dgvCombo_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim myCmb As ComboBox = CType(sender, ComboBox)
        Dim mycol As Integer
        With dgvDiag
            mycol = editingColumn
            If mycol = 7 Then
                Dim mydiagRow As DataGridViewRow = .Rows(editingRow)
                If myCmb.SelectedIndex = editingCell Then Exit Sub
                editingCell = myCmb.SelectedIndex
                ShowDiag(mydiagRow, SysVarDiag.FindText(CByte(editingCell)))
            End If
        End With
    End Sub
    ''' <summary>
    ''' Records the clicked column and, on a change of row, detaches the combo handler before
    ''' updating editingRow; a header click gives RowIndex -1, which becomes editingRow.
    ''' </summary>
    Private Sub dgvComboDiag_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvDiag.CellMouseDown
        editingColumn = e.ColumnIndex
        If e.RowIndex = editingRow Then Exit Sub
        updateRow()
        editingRow = e.RowIndex
    End Sub
    ''' <summary>
    ''' Same bookkeeping as CellMouseDown, for keyboard navigation and moves made by code.
    ''' </summary>
    Private Sub dgvDiag_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles dgvDiag.CellEnter
        editingColumn = e.ColumnIndex
        If e.RowIndex = editingRow Then Exit Sub
        updateRow()
        editingRow = e.RowIndex
    End Sub
    ''' <summary>
    ''' Detaches dgvCombo_SelectedIndexChanged from the captured combo editor; the empty Catch
    ''' absorbs the failure when no editor has been captured yet.
    ''' </summary>
    Private Sub updateRow()

        Try
            RemoveHandler editingComboBox.SelectedIndexChanged, AddressOf dgvCombo_SelectedIndexChanged
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens Form_Conv on a DiagNVRAM cell (column 11) of a row whose column 7 reads "AZIONE" or
    ''' "ERRORE", skipping editingRow -1 and the grid's last row. The returned name is written back
    ''' unless empty; the cell is read-only for typing in both layouts, but code can still set its
    ''' Value.
    ''' </summary>
    Private Sub dgvCombo_DoubleClick(sender As Object, e As EventArgs) Handles dgvDiag.DoubleClick
        With dgvDiag
            Select Case editingColumn
                Case 11
                Case Else
                    Exit Sub
            End Select
            If editingRow < 0 OrElse editingRow = .RowCount - 1 Then Exit Sub
            Dim OK As Boolean = (.Rows(editingRow).Cells(7).Value = "AZIONE") Or
            (.Rows(editingRow).Cells(7).Value = "ERRORE")
            If Not OK Then Exit Sub
            Dim mask As String = .Rows(editingRow).Cells(editingColumn).Value
            Dim TmpF As New Form_Conv(mask)

            mask = TmpF.GetConverterName
            If mask = "" Then Exit Sub
            .Rows(editingRow).Cells(editingColumn).Value = mask
        End With

    End Sub

    Private Sub dgvCombo_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDiag.CellValueChanged
        ' Any committed cell change marks the grid modified.
        m_modified = True
    End Sub

    Private Sub dgvCombo_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles dgvDiag.RowsRemoved
        m_modified = True
    End Sub

    Private Sub dgvCombo_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvDiag.ColumnHeaderMouseClick
        dgv_sort(e.ColumnIndex)
    End Sub
    ''' <summary>
    ''' Sorts with a key list that starts with column 7 and ends with ID. LastOrder and LastCol are
    ''' Static, so they persist between calls: clicking the same column again toggles the direction,
    ''' another column starts ascending, and forced resets to ascending. After Load's forced sort on
    ''' ID, one click on Row sorts ascending and a second click descending.
    ''' </summary>
    Private Sub dgv_sort(ByVal index As Integer, Optional forced As Boolean = False)

        With dgvDiag.Columns(index)
            Select Case .SortMode
                Case DataGridViewColumnSortMode.NotSortable
                    MsgBox(cdSortMsg, MsgBoxStyle.Information, PROGRAM_TITLE)
                    Exit Sub
            End Select

            Static LastOrder As SortOrder = SortOrder.None
            Static LastCol As String = ""

            ' SortOrder.None is 0, so this branch runs only on the first call.
            If LastOrder = 0 Then
                LastOrder = SortOrder.Ascending
            Else
                If LastCol = .Name Then
                    If LastOrder = SortOrder.Ascending Then LastOrder = SortOrder.Descending Else LastOrder = SortOrder.Ascending
                Else
                    LastOrder = SortOrder.Ascending
                End If
            End If
            LastCol = .Name
            If forced Then LastOrder = SortOrder.Ascending
            ' Sorting on column 7 itself uses {7, 0}; any other column uses {7, column, 0}. The
            ' direction applies to the whole comparison, so descending also reverses the order of
            ' the column-7 groups.
            Select Case .Index
                Case 7
                    Dim sortedColumns() As Integer = {7, 0}
                    dgvDiag.Sort(New RowComparer(LastOrder, sortedColumns))
                Case Else
                    Dim sortedColumns() As Integer = {7, .Index, 0}
                    dgvDiag.Sort(New RowComparer(LastOrder, sortedColumns))
            End Select

        End With
    End Sub
    ''' <summary>
    ''' Compares two grid rows key by key, stopping at the first key that differs.
    ''' </summary>
    Private Class RowComparer
        Implements IComparer
        Private sortOrderModifier As Integer = 1
        Private sortedColumns() As Integer
        Public Sub New(sortOrder As SortOrder, ByVal columns() As Integer)
            If sortOrder = SortOrder.Descending Then
                Me.sortOrderModifier = -1
            ElseIf sortOrder = SortOrder.Ascending Then
                sortOrderModifier = 1
            End If
            Me.sortedColumns = columns
        End Sub
        ''' <summary>
        ''' Rows A and B with the same column-7 text and Row 5 and 3: key 7 gives 0, Row gives 5 - 3
        ''' = 2, so B sorts first ascending, while the result -2 puts A first descending.
        ''' </summary>
        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim Row1 As DataGridViewRow = CType(x, DataGridViewRow)
            Dim Row2 As DataGridViewRow = CType(y, DataGridViewRow)

            Dim CompareResult As Integer = 0
            Try
                Dim idx As Integer = 0
                While CompareResult = 0 AndAlso idx < sortedColumns.Length
                    Dim column As Integer = sortedColumns(idx)
                    ' If either value is Nothing, that key counts as equal and the next key
                    ' decides.
                    If Row1.Cells(column).Value IsNot Nothing And Row2.Cells(column).Value IsNot Nothing Then
                        ' Only the first row's cell type is checked; Int32 cells (the Row column)
                        ' subtract, others use String.Compare on their text.
                        Select Case Row1.Cells(column).ValueType.Name
                            Case "Int32"
                                CompareResult = Row1.Cells(column).Value - Row2.Cells(column).Value
                            Case Else
                                CompareResult = String.Compare(Row1.Cells(column).Value.ToString, Row2.Cells(column).Value.ToString)
                        End Select
                    Else
                        CompareResult = 0
                    End If

                    idx += 1
                End While

                Return CompareResult * Me.sortOrderModifier
            Catch ex As Exception
                MsgBox(cdSortErrMsg & ex.Message)
            End Try
        End Function
    End Class
    ''' <summary>
    ''' Linear search comparing the trimmed ID text of each row but the last with NomeID, which is
    ''' not trimmed; called once per entry while filling or importing, so the work grows with rows
    ''' times entries.
    ''' </summary>
    Private Function RowExists(ByRef tmp As tag_CONTROLLO_DIAG) As Boolean
        For j As Integer = 0 To dgvDiag.Rows.Count - 2
            If Trim(dgvDiag.Rows(j).Cells(0).Value) = tmp.NomeID Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Builds a row from the grid's columns and fills it from contr. ShowDiag is called before
    ''' cells 2, 3 and 8 to 12 are filled, because it replaces those cells with new, empty ones; it
    ''' also resets cells 4 and 5 to the fixed Byte type and + sign, replacing the text(3) and
    ''' text(4) values set just above.
    ''' </summary>
    Private Sub AddRowContrDRG(ByRef contr As tag_CONTROLLO_DIAG)
        Dim row As New DataGridViewRow
        With dgvDiag
            row.CreateCells(dgvDiag)
            row.Cells(0).Value = contr.NomeID
            row.Cells(1).Value = contr.Offset
            row.Cells(4) = AddCmbCell(SysVarType.Text, SysVarType.Len, contr.text(3))
            row.Cells(5) = AddCmbCell(SysVarSign.Text, SysVarSign.Id, contr.text(4))
            row.Cells(6) = AddCmbCell(SysVarOper.Text, SysVarOper.Id, contr.text(5))
            row.Cells(7) = AddCmbCell(SysVarDiag.Text, SysVarDiag.Id, contr.ModoId)
            ShowDiag(row, contr.ModoText)
            ' text(7) to text(11) go to columns 11, 12, 8, 9 and 10 in that order.
            row.Cells(11).Value = contr.text(7)
            row.Cells(12).Value = contr.text(8)
            row.Cells(8).Value = contr.text(9)
            row.Cells(9).Value = contr.text(10)
            row.Cells(10).Value = contr.text(11)
            ' Without a stored offset, "ERRORE" rows get -1 and other rows an empty value,
            ' matching what the layouts preset there.
            If contr.HasCurrentStatusOffset Then
                row.Cells(2).Value = contr.CurrentStatusOffset
            Else
                If contr.ModoText = "ERRORE" Then
                    row.Cells(2).Value = -1
                Else
                    row.Cells(2).Value = ""
                End If
            End If
            If contr.HasLogBookOffset Then
                row.Cells(3).Value = contr.LogBookOffset
            Else
                If contr.ModoText = "ERRORE" Then
                    row.Cells(3).Value = -1
                Else
                    row.Cells(3).Value = ""
                End If
            End If
            ' Repeats the locks ShowDiag already applied.
            row.Cells(4).ReadOnly = True
            row.Cells(5).ReadOnly = True
            row.Cells(6).ReadOnly = False
        End With
        dgvDiag.Rows.Add(row)
    End Sub
    ''' <summary>
    ''' Layout for "ERRORE": columns 8 to 10 locked gray, 11 locked green, 12 and the offsets in 2
    ''' and 3 editable white, with both offsets preset to -1.
    ''' </summary>
    Private Sub ShowDiagErr(ByRef row As DataGridViewRow)

        With row
            .Cells(4) = AddCmbCell(SysVarType.Text, SysVarType.Len, SysVarType.FindLen(cdDiagnosticsType))
            .Cells(5) = AddCmbCell(SysVarSign.Text, SysVarSign.Id, SysVarSign.FindId(cdDiagnosticsSign))
            .Cells(8) = New DataGridViewTextBoxCell()
            .Cells(8).ReadOnly = True
            .Cells(8).Style.BackColor = Color.LightGray
            .Cells(9) = New DataGridViewTextBoxCell()
            .Cells(9).ReadOnly = True
            .Cells(9).Style.BackColor = Color.LightGray
            .Cells(10) = New DataGridViewTextBoxCell()
            .Cells(10).ReadOnly = True
            .Cells(10).Style.BackColor = Color.LightGray
            .Cells(11) = New DataGridViewTextBoxCell()
            .Cells(11).ReadOnly = True
            .Cells(11).Style.BackColor = Color.LightGreen
            .Cells(12) = New DataGridViewTextBoxCell()
            .Cells(12).ReadOnly = False
            .Cells(12).Style.BackColor = Color.White
            .Cells(2) = New DataGridViewTextBoxCell()
            .Cells(2).ReadOnly = False
            .Cells(2).Style.BackColor = Color.White
            .Cells(2).Value = -1
            .Cells(3) = New DataGridViewTextBoxCell()
            .Cells(3).ReadOnly = False
            .Cells(3).Style.BackColor = Color.White
            .Cells(3).Value = -1
        End With
    End Sub
    ''' <summary>
    ''' Layout for "AZIONE": columns 8 to 10 editable, 11 locked green, 12 and both offsets locked
    ''' gray, offsets blanked.
    ''' </summary>
    Private Sub ShowDiagAction(ByRef row As DataGridViewRow)
        With row
            .Cells(4) = AddCmbCell(SysVarType.Text, SysVarType.Len, SysVarType.FindLen(cdDiagnosticsType))
            .Cells(5) = AddCmbCell(SysVarSign.Text, SysVarSign.Id, SysVarSign.FindId(cdDiagnosticsSign))
            .Cells(8) = New DataGridViewTextBoxCell()
            .Cells(8).ReadOnly = False
            .Cells(8).Style.BackColor = Color.White
            .Cells(9) = New DataGridViewTextBoxCell()
            .Cells(9).ReadOnly = False
            .Cells(9).Style.BackColor = Color.White
            .Cells(10) = New DataGridViewTextBoxCell()
            .Cells(10).ReadOnly = False
            .Cells(10).Style.BackColor = Color.White
            .Cells(11) = New DataGridViewTextBoxCell()
            .Cells(11).ReadOnly = True
            .Cells(11).Style.BackColor = Color.LightGreen
            .Cells(12) = New DataGridViewTextBoxCell()
            .Cells(12).ReadOnly = True
            .Cells(12).Style.BackColor = Color.LightGray
            .Cells(2) = New DataGridViewTextBoxCell()
            .Cells(2).ReadOnly = True
            .Cells(2).Style.BackColor = Color.LightGray
            .Cells(2).Value = ""
            .Cells(3) = New DataGridViewTextBoxCell()
            .Cells(3).ReadOnly = True
            .Cells(3).Style.BackColor = Color.LightGray
            .Cells(3).Value = ""
        End With
    End Sub
    ''' <summary>
    ''' Layout for any other mode: columns 8 to 10, 12 and both offsets locked gray, offsets
    ''' blanked. Cell 11 is not replaced, so it keeps its previous value and style.
    ''' </summary>
    Private Sub ShowDiagInfo(ByRef row As DataGridViewRow)
        With row
            .Cells(4) = AddCmbCell(SysVarType.Text, SysVarType.Len, SysVarType.FindLen(cdDiagnosticsType))
            .Cells(5) = AddCmbCell(SysVarSign.Text, SysVarSign.Id, SysVarSign.FindId(cdDiagnosticsSign))
            .Cells(8) = New DataGridViewTextBoxCell()
            .Cells(8).ReadOnly = True
            .Cells(8).Style.BackColor = Color.LightGray
            .Cells(9) = New DataGridViewTextBoxCell()
            .Cells(9).ReadOnly = True
            .Cells(9).Style.BackColor = Color.LightGray
            .Cells(10) = New DataGridViewTextBoxCell()
            .Cells(10).ReadOnly = True
            .Cells(10).Style.BackColor = Color.LightGray
            .Cells(12) = New DataGridViewTextBoxCell()
            .Cells(12).ReadOnly = True
            .Cells(12).Style.BackColor = Color.LightGray
            .Cells(2) = New DataGridViewTextBoxCell()
            .Cells(2).ReadOnly = True
            .Cells(2).Style.BackColor = Color.LightGray
            .Cells(2).Value = ""
            .Cells(3) = New DataGridViewTextBoxCell()
            .Cells(3).ReadOnly = True
            .Cells(3).Style.BackColor = Color.LightGray
            .Cells(3).Value = ""
        End With
    End Sub
    ''' <summary>
    ''' Picks the layout from the mode text, then applies the locks shared by all layouts: type and
    ''' sign read-only gray, operation editable white.
    ''' </summary>
    Private Sub ShowDiag(ByRef row As DataGridViewRow, ByVal modo As String)
        Select Case modo
            Case "ERRORE"
                ShowDiagErr(row)
            Case "AZIONE"
                ShowDiagAction(row)
            Case Else
                ShowDiagInfo(row)
        End Select
        row.Cells(4).ReadOnly = True
        row.Cells(5).ReadOnly = True
        row.Cells(6).ReadOnly = False
        row.Cells(4).Style.BackColor = Color.LightGray
        row.Cells(5).Style.BackColor = Color.LightGray
        row.Cells(6).Style.BackColor = Color.White
    End Sub
    ''' <summary>
    ''' Ctrl+D clears the DiagNVRAM cell of editingRow while column 11 is current; the empty Catch
    ''' covers an out-of-range editingRow such as -1 after a header click.
    ''' </summary>
    Private Sub dgvDiag_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvDiag.KeyDown
        With dgvDiag
            Select Case editingColumn
                Case 11
                Case Else
                    Exit Sub
            End Select
            Try
                If e.Control Then
                    If e.KeyCode = Keys.D Then
                        .Rows(editingRow).Cells(11).Value = ""
                    End If
                End If
            Catch ex As Exception
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Wired to miFileAppendAll. After Decripta_File succeeds, the file goes to ImportBlueAllFile,
    ''' which fills max_Lang's table and leaves the grid and the modified flag as they were.
    ''' </summary>
    Private Sub miFileOpen_Click(sender As Object, e As EventArgs) Handles miFileAppendAll.Click
        With OpenFileDialog1
            .FileName = ""
            .Filter = "xml (*.xml)|*.xml|converter (*.cnv)|*.cnv"
            .FilterIndex = 1
            .RestoreDirectory = True
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            Dim strFile As String = .FileName

            If strFile.EndsWith(fnameBlueExtension1) Or strFile.EndsWith(fnameBlueExtension2) Then
                If Not Decripta_File(strFile) Then Exit Sub
                ImportBlueAllFile(strFile)
                Exit Sub
            End If
            MsgBox(cdImportDiagDialogQuestion, MsgBoxStyle.Exclamation, PROGRAM_NAME)

        End With
    End Sub

    ''' <summary>
    ''' Wired to miFileImportAllFile. Same checks as miFileOpen_Click, but ImportAllFile appends the
    ''' entries as grid rows.
    ''' </summary>
    Private Sub miFileAppend_Click(sender As Object, e As EventArgs) Handles miFileImportAllFile.Click
        With OpenFileDialog1
            .FileName = ""
            .Filter = "xml (*.xml)|*.xml|converter (*.cnv)|*.cnv"
            .FilterIndex = 1
            .RestoreDirectory = True
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            Dim strFile As String = .FileName

            If strFile.EndsWith(fnameExtension1) Or strFile.EndsWith(fnameExtension2) Then
                If Not Decripta_File(strFile) Then Exit Sub
                ImportAllFile(strFile)
                Exit Sub
            End If
            MsgBox(cdAppendDiagDialogQuestion, MsgBoxStyle.Exclamation, PROGRAM_NAME)

        End With
    End Sub
    ''' <summary>
    ''' AddRootTagToXmlFile supplies the text to parse; an empty result ends the import with no
    ''' message.
    ''' </summary>
    Private Sub ImportBlueAllFile(ByVal fn As String)
        Dim contentf As String = AddRootTagToXmlFile(fn)
        If contentf.Length = 0 Then Exit Sub
        Dim converters As New tag_CONTROLLO_BLUE_List
        converters.ImportFromXml(contentf, AddressOf max_Lang.ImportConverterFromBlue)
        max_Lang.PopulateDbTableFromBlueList(converters)
    End Sub
    ''' <summary>
    ''' Marks the grid modified once content was read, even if every entry was already present.
    ''' </summary>
    Private Sub ImportAllFile(ByVal fn As String)
        Dim contentf As String = AddRootTagToXmlFile(fn)
        If contentf.Length = 0 Then Exit Sub
        ImportAllBluFile(contentf)
        m_modified = True
    End Sub
    ''' <summary>
    ''' Parses the entries, then converts each one and adds a row unless its ID is already in the
    ''' grid. The single-pass For lets an empty list jump straight to the summary. mylist.Save and
    ''' ConverterReader.Open run before the loop, which reaches ConverterReader through
    ''' Switch_ControlloToContrDiag.
    ''' </summary>
    Private Sub ImportAllBluFile(ByVal xmlcontent As String)
        Dim mylist As New tag_CONTROLLO_BLUE_List
        Dim ris As Boolean = mylist.ImportFromXml(xmlcontent, AddressOf max_Lang.ImportConverterFromBlue)
        Dim count_append As Integer = 0
        Dim count_insert As Integer = 0
        For k As Integer = 0 To 0
            If mylist.Count <= 0 Then Exit For
            mylist.Save()
            ConverterReader.Open()
            For Each tmp_blue As tag_CONTROLLO_BLUE In mylist.Items
                Dim idErrDiag As String = ""
                ' For an IsDiagErrore entry, idErrDiag takes the Identificatore of the entry whose
                ' IdGui matches its IdDiagAzione, or keeps its initial value when none matches.
                If tmp_blue.IsDiagErrore Then
                    Dim mydiag As tag_CONTROLLO_BLUE = mylist.SearchIdGui(tmp_blue.IdDiagAzione)
                    If mydiag IsNot Nothing Then
                        idErrDiag = mydiag.Identificatore
                    End If
                End If
                Dim tmp_diag As New tag_CONTROLLO_DIAG
                Switch_ControlloToContrDiag(tmp_diag, tmp_blue, idErrDiag)
                If RowExists(tmp_diag) Then Continue For
                ' Counts only rows actually added: IsDiagErrore entries in count_append, all
                ' others in count_insert.
                If tmp_blue.IsDiagErrore Then
                    count_append += 1
                Else
                    count_insert += 1
                End If
                AddRowContrDRG(tmp_diag)
            Next
        Next
        If count_append + count_insert > 0 Then
            MsgBox(cdImportDiagDialogSuccess1 & count_append & cdImportDiagDialogSuccess2 & count_insert & cdImportDiagDialogSuccess3, MsgBoxStyle.Information, PROGRAM_TITLE)
        Else
            MsgBox(cdImportDiagDialogNoData, MsgBoxStyle.Information, PROGRAM_TITLE)
        End If
    End Sub
    ''' <summary>
    ''' Converts one parsed entry into diag through a sequence of add calls: text(0), text(1),
    ''' text(4), two fixed values, the length and sign BlueVarType derives from the type in text(3),
    ''' a 0 or 1 flag from text(10), a mode code, a verbal text or fixed value chosen from text(11)
    ''' and GraficaCategoria, and last idErrDiag. ConverterReader must already be open.
    ''' </summary>
    Private Sub Switch_ControlloToContrDiag(ByRef diag As tag_CONTROLLO_DIAG, ByRef blue As tag_CONTROLLO_BLUE, ByVal idErrDiag As String)
        diag.add("", blue.text(0))
        diag.add("", blue.text(1))
        diag.add("", blue.text(4))
        diag.add("", "")
        diag.add("", "")
        Dim tipo As String = blue.text(3)
        diag.add("", CStr(BlueVarType.GetLen(tipo)))
        diag.add("", CStr(BlueVarType.GetSign(tipo)))
        If blue.text(10) = "" Then
            diag.add("", CStr(CByte(0)))
        Else
            diag.add("", CStr(CByte(1)))
        End If
        ' Mode code: 0 for IsDiagErrore, 1 for IsDiagAzione, 2 otherwise; an entry with both flags
        ' gets 0 because IsDiagErrore is tested first.
        If blue.IsDiagErrore Then
            diag.add("", CStr(CByte(0)))
        ElseIf blue.IsDiagAzione Then
            diag.add("", CStr(CByte(1)))
        Else
            diag.add("", CStr(CByte(2)))
        End If
        ' The verbal text comes from ConverterReader.ImportBlueVerbal over the entry's combo item
        ' list and is used only for the GraficaCategoria cases matched below.
        If blue.text(11) = "" Then
            Select Case blue.GraficaCategoria
                Case ""
                    Dim verbal As String = ConverterReader.ImportBlueVerbal(blue.myBlueComboItemList, "")
                    diag.add("", verbal)
                Case ""
                    Dim verbal As String = ConverterReader.ImportBlueVerbal(blue.myBlueComboItemList, "")
                    diag.add("", verbal)
                Case Else
                    diag.add("", "")
            End Select
        Else
            diag.add("", "")
        End If
        diag.add("", idErrDiag)
    End Sub
End Class
