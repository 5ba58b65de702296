' Shows every control entry of the current configuration as one row of a 28-column grid, lets the
' user edit, copy, paste, rename, offset and re-sort rows, and writes the grid back through the
' configuration manager. The column order built in DataGrid_SetUp_Columns is shared by loading,
' pasting, sorting, the mouse and key handlers and FieldUpdateList, which all address cells by
' fixed index. The MODO_LETTURA choice decides whether cell 8 or cell 9 is the editable combo, and
' the component choice decides whether axis cells 22 to 26 are white and editable by double-click.
' BLUE imports decrypt a file, parse it into lists, convert each entry with Fill_Max_From_Blue and
' add only names the grid lacks. DataGridModificato tracks unsaved edits and gates closing,
' switching forms and the table-axis editor.
Imports max_Comm

Partial Public Class Form_Advanced

    ''' <summary>
    ''' Fixed list of fields offered under the archive-update menu. Populate_Update_Menu makes one
    ''' menu item per entry, and UpdateField_Click passes the item's text back to FieldList.Find.
    ''' Each Label therefore serves both as the menu text and as the lookup key.
    ''' </summary>
    Private FieldList As New FieldUpdateList()

    ''' <summary>
    ''' Created only at the end of Setup_Load, bound to the grid. Ctrl+F, F3 and the Find menu all
    ''' call into it, so they rely on Load having run first.
    ''' </summary>
    Private Form_Find_Table As Form_Find
    ''' <summary>
    ''' Popup that shows and edits table values for columns 11 and 13 to 16. While its IsEdit is
    ''' set, hovering no longer replaces it and F8 or the Edit menu do nothing.
    ''' </summary>
    Private obj_EditTable As New Form_Advanced_Multi()

    ''' <summary>
    ''' Filled by Ctrl+C with the selected row objects themselves, not their values. Ctrl+V
    ''' therefore copies whatever those rows hold at paste time.
    ''' </summary>
    Private DataGridRowsToCopy() As DataGridViewRow
    ''' <summary>
    ''' Set by Ctrl+C and cleared by Ctrl+V, so each copy can be pasted exactly once.
    ''' </summary>
    Private DataGridRowsToCopyReady As Boolean = False
    ''' <summary>
    ''' True from CellBeginEdit to CellEndEdit. Ctrl+C and Ctrl+V are ignored while it is set,
    ''' leaving those keys to the cell editor.
    ''' </summary>
    Private DataGridMonitorPreviousValue As Boolean = False

    ''' <summary>
    ''' Editing controls captured in EditingControlShowing for the MODO_LETTURA and COMPONENTE
    ''' columns, so Remove_Combo_Handlers can detach their SelectedIndexChanged handlers later.
    ''' </summary>
    Private ComboModeEdit As DataGridViewComboBoxEditingControl
    Private ComboComponentEdit As DataGridViewComboBoxEditingControl
    ''' <summary>
    ''' Selected index when editing began. The change handlers compare against it and ignore events
    ''' that report the same index again; -1 means no edit has been seen yet.
    ''' </summary>
    Private ComboModeIndex As Integer = -1
    Private ComboComponentIndex As Integer = -1
    Private ComboHandlersAttached As Boolean = False

    ''' <summary>
    ''' Row and column last touched, set by CellMouseDown and CellEnter. The combo, double-click and
    ''' key handlers read these instead of event arguments; a click on a column header stores row
    ''' -1.
    ''' </summary>
    Private CurrentRow As Integer = 0
    Private CurrentCol As Integer = 0
    ''' <summary>
    ''' Cell currently painted blue, and the selection colour to restore on it. LastCellColor is
    ''' captured only once, from the first cell entered, and every later restore reuses that colour.
    ''' </summary>
    Private LastCell As DataGridViewCell
    Private LastCellColor As Color

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ' ===========================================
    ' Add Combo Box column to datagrid
    ' ===========================================
    Private Sub AddComboBoxColumn(ByRef items() As String, ByVal header As String)
        ' The column Name equals its header, so lookups such as Columns("NOME_ID") and the sort's
        ' column tracking work by header text. Every new row gets these items; per-row cells built
        ' by NewComboCell can replace them.
        Dim o As New DataGridViewComboBoxColumn
        With o
            .HeaderText = header
            .Name = header
            .Width = 130
            .MaxDropDownItems = 10
            .FlatStyle = FlatStyle.Standard
            .SortMode = DataGridViewColumnSortMode.Automatic

            For i = 0 To items.Length - 1
                o.Items.Add(items(i))
            Next

        End With
        Me.DataGridControllo.Columns.Add(o)
    End Sub

    ''' <summary>
    ''' Read-only, light-green text column. In the setup it is used only for CONVERTITORE, which is
    ''' still changed through the double-click converter dialog and cleared with Ctrl+D.
    ''' </summary>
    Private Sub AddTextBoxColumn(ByVal name As String, _
                                 Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, _
                                 Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
            .DefaultCellStyle.BackColor = Color.LightGreen
            .ReadOnly = True
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Editable grey column with a fixed width of 96 that is excluded from the grid-wide auto-size.
    ''' Used for the five table-axis columns.
    ''' </summary>
    Private Sub AddTextBoxColumnU(ByVal name As String, Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
            .DefaultCellStyle.BackColor = Color.LightGray
            .Width = 96
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Like AddTextBoxColumnU but linen-coloured and read-only. Used for ETICHETTA, whose text
    ''' AddRow_To_DataGrid fills from the language tables.
    ''' </summary>
    Private Sub AddTextBoxColumnU_Linen(ByVal name As String, Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
            .DefaultCellStyle.BackColor = Color.Linen
            .Width = 96
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            .ReadOnly = True
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Editable grey column that auto-sizes. Used for COMPONENTE and VARIABILE, whose per-row cells
    ''' DataGrid_Update_ComboBox_In_RowMode_* later replace and recolour.
    ''' </summary>
    Private Sub AddTextBoxColumnU1(ByVal name As String, Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
            .DefaultCellStyle.BackColor = Color.LightGray
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Plain editable column with the grid's default colour and sizing.
    ''' </summary>
    Private Sub AddTextBoxColumnU2(ByVal name As String, Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Aquamarine editable column, used only for NOME_ID, the key that searches, rename and sorting
    ''' use to match rows.
    ''' </summary>
    Private Sub AddTextBoxColumnU4(ByVal name As String, Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
            .DefaultCellStyle.BackColor = Color.Aquamarine
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Integer-typed column. Because its ValueType is Int32, RowComparer orders it by numeric
    ''' difference rather than by text, and Multi Update adds to it arithmetically.
    ''' </summary>
    Private Sub AddTextBoxColumnU5(ByVal name As String, Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .ValueType = GetType(Integer)
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
            .DefaultCellStyle.BackColor = Color.PaleTurquoise
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Editable column with a caller-chosen fixed width that is kept out of auto-size. Used for the
    ''' default value and the four limit columns.
    ''' </summary>
    Private Sub AddTextBoxColumnCustomWidth(ByVal name As String, Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft, Optional ByVal width As Integer = 100)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
            .Width = width
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Integer-typed column with default colour and sizing.
    ''' </summary>
    Private Sub AddTextBoxColumnInt(ByVal name As String, Optional ByVal my_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal my_align As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim d As New DataGridViewTextBoxColumn
        With d
            .HeaderText = name
            .Name = name
            .ValueType = GetType(Integer)
            .SortMode = my_sort
            .DefaultCellStyle.Alignment = my_align
        End With
        Me.DataGridControllo.Columns.Add(d)
    End Sub

    ''' <summary>
    ''' Text column that is added but not displayed.
    ''' </summary>
    Private Sub AddHiddenColumn(ByVal name As String)
        Dim t As New DataGridViewTextBoxColumn
        With t
            .HeaderText = name
            .Name = name
            .Visible = False
        End With
        Me.DataGridControllo.Columns.Add(t)
    End Sub

    ' ===========================================
    ' Setup Data Grid View columns
    ' ===========================================
    Private Sub DataGrid_SetUp_Columns()

        ' Many handlers use hard-coded indices, so this order is binding. The indices are 0
        ' NOME_ID, 1 ETICHETTA, 2 UNITA, 3 ADDR, 4..7 combos, 8 COMPONENTE, 9 VARIABILE, 10
        ' PRECISIONE, 11 VALORE_DEFAULT, 12 MOLTIPLICATORE, 13..16 limits, 17 X_UNIT, 18 Y_UNIT,
        ' 19 CONTROLLO, 20 NOTE, 21 CONVERTITORE, 22..26 axes and 27 DB_TABLE.
        ' Under Mono clearing the columns keeps the rows, which the automatic sizing set below
        ' would measure against the new columns: it is switched off until then.
        Me.DataGridControllo.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        ' Clearing drops every column, so rows still in the grid must be cleared before new ones
        ' are built; DataGrid_Refresh calls DataGrid_SetUp_DataGrid right after this for that
        ' reason.
        With DataGridControllo.Columns
            .Clear()

            AddTextBoxColumnU4("NOME_ID", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU_Linen("ETICHETTA", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU2("UNITA", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU5("ADDR", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleRight)

            ' Combo columns 4 to 7 take their item lists from max_Comm. AddRow_To_DataGrid then
            ' replaces each of these cells with a NewComboCell built from the same text list, so
            ' that a stored value can be selected in it.
            AddComboBoxColumn(max_Comm.SysVarType.Text, "TIPO")
            AddComboBoxColumn(max_Comm.SysVarSign.Text, "SEGNO")
            AddComboBoxColumn(max_Comm.SysVarOper.Text, "TIPO_OPERATORE")
            AddComboBoxColumn(max_Comm.SysVarMode.Text, "MODO_LETTURA")

            ' Columns 8 and 9 start as text columns. Depending on the row's mode, one of them is
            ' turned into a combo cell per row.
            AddTextBoxColumnU1("COMPONENTE", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU1("VARIABILE", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU2("PRECISIONE", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleRight)

            AddTextBoxColumnCustomWidth("VALORE_DEFAULT", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight, 100)
            AddTextBoxColumnU2("MOLTIPLICATORE", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight)
            AddTextBoxColumnCustomWidth("LIMITE_MIN_STD", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight, 100)
            AddTextBoxColumnCustomWidth("LIMITE_MAX_STD", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight, 100)
            AddTextBoxColumnCustomWidth("LIMITE_MIN_POWER", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight, 100)
            AddTextBoxColumnCustomWidth("LIMITE_MAX_POWER", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight, 100)
            AddTextBoxColumnU2("X_UNIT", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight)
            AddTextBoxColumnU2("Y_UNIT", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight)
            AddTextBoxColumnU2("CONTROLLO", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU2("NOTE", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumn("CONVERTITORE", DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleLeft)

            ' The five axis columns must remain contiguous at 22 to 26. Rename, double-click and
            ' DataGrid_Update_TableCells walk them as the enum range GRID_COLS_HEADER to
            ' GRID_DOT_COLOR_VAR and map each one to a TableProp slot as column minus 22.
            AddTextBoxColumnU("ASSE_COL_HEADER", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU("ASSE_ROW_HEADER", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU("ASSE_VARIABILE_COL", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU("ASSE_VARIABILE_ROW", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            AddTextBoxColumnU("ASSE_PALLINO", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)
            ' Filled from par.text(25) when rows are loaded.
            AddTextBoxColumnU2("DB_TABLE", DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)

            ' Freeze first column
            Me.DataGridControllo.Columns("NOME_ID").Frozen = True
            ' Fixed-width row headers and non-visual-style headers keep the header look stable
            ' across refreshes.
            Me.DataGridControllo.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            Me.DataGridControllo.EnableHeadersVisualStyles = False
        End With

        ' Adapt auto-size to contents
        Me.DataGridControllo.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        ' Row heights are left fixed, so only column widths follow the contents.
        Me.DataGridControllo.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        ' Set Select full row
        Me.DataGridControllo.SelectionMode = DataGridViewSelectionMode.FullRowSelect

    End Sub

    ' ===========================================
    ' Replace a cell of a row
    ' ===========================================
    Private Sub SetCell(ByRef row As DataGridViewRow, ByVal index As Integer, ByVal cell As DataGridViewCell)
        ' Under Mono the Cells indexer inserts the new cell before the old one instead of
        ' replacing it, so the old one is removed here.
        Dim count As Integer = row.Cells.Count
        ' Example: with 28 cells, a replacement at index 8 that grows the count to 29 removes the
        ' surplus old cell at index 9. Where the count does not change, nothing is removed.
        row.Cells(index) = cell
        If row.Cells.Count > count Then row.Cells.RemoveAt(index + 1)
    End Sub

    ' ===========================================
    ' Setup Combo Box cell
    ' ===========================================
    Private Function NewComboCell(ByRef items() As String, ByRef values() As Byte, ByVal val_to_set As Byte) As DataGridViewComboBoxCell

        ' Instanziate new combo box cell
        Dim my_cel As New DataGridViewComboBoxCell
        ' The items array and the values array must line up index by index. The value to select is
        ' found in values, and the item at the same position is shown.
        With my_cel
            .MaxDropDownItems = 10
            .FlatStyle = FlatStyle.Standard
            For k = 0 To items.Length - 1
                .Items.Add(items(k))
            Next

            ' Setup element to set
            Dim x As Integer = Array.IndexOf(values, val_to_set)
            If x = -1 Then
                Return my_cel
            End If
            .Value = .Items(x)
        End With
        Return my_cel
    End Function

    ' ===========================================
    ' Class level properties
    ' ===========================================
    Dim DataGridStato_Modificato As Boolean = False

    ''' <summary>
    ''' Set by cell edits, row removals, Clear and imports, and reset after a load or save. Closing,
    ''' F8, the Exit menu and the axis editor ask the user to save while it is True.
    ''' </summary>
    Public Property DataGridModificato() As Boolean
        Get
            Return DataGridStato_Modificato
        End Get

        Set(ByVal value As Boolean)
            DataGridStato_Modificato = value
        End Set
    End Property

    ' ===========================================
    ' Edit current parameters
    ' ===========================================
    Private Sub Setup_Edit_Parameter_Modify()

        ' Check if edit form visible
        If obj_EditTable.IsEdit Then
            Return
        End If

        ' Check if form in modified state
        If DataGridModificato Then
            If Not Setup_Conferma_Chiusura() Then
                Return
            End If
        End If

        ' The popup and this form are both hidden while the modal design form runs. Whichever
        ' design form the configuration selects, the grid is rebuilt from the reloaded lists
        ' afterwards, so unsaved grid edits do not survive this path.
        obj_EditTable.Nascondi()
        Me.Hide()

        ' Instanziate editing form
        If Common.ConfigManager.SetupHasHorizontalBar Then
            Dim x As New Form_Design_Horiz
            x.ShowDialog()
        Else
            Dim x As New Form_Design_Ex
            x.ShowDialog()
        End If

        ' Refresh Data in Grid View
        DataGrid_Refresh()

        ' Shows the form again only after the modal design form has closed and the grid has been
        ' rebuilt.
        MyBase.Show()

    End Sub

    ' ===========================================
    ' Pulsante chiusura form
    ' ===========================================
    Private Sub Setup_SI_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Controllo righe modificate
        If DataGridModificato Then
            If Not Setup_Conferma_Chiusura() Then
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Marks that a cell editor is open, so the Ctrl+C and Ctrl+V branches in Setup_PRCC_KeyFunc
    ''' step aside.
    ''' </summary>
    Private Sub DataGridParameter_Check_and_previous_value(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles DataGridControllo.CellBeginEdit
        ' Setup check flag
        DataGridMonitorPreviousValue = True
    End Sub

    Private Sub DataGridParameter_Cell_EndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridControllo.CellEndEdit
        ' EditingControlShowing switched the grid to CellSelect for the edit. This restores
        ' full-row selection and deselects the edited row.
        Me.DataGridMonitorPreviousValue = False
        Me.DataGridControllo.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DataGridControllo.Rows(e.RowIndex).Selected = False
    End Sub

    Private Sub Setup_PRCC_KeyFunc(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Every Ctrl combination returns after its Select, so F3 and F8 are handled only without
        ' Ctrl.
        If e.Control Then
            Select Case e.KeyCode
                Case Keys.C
                    ' CTRL + C
                    If DataGridMonitorPreviousValue Then
                        Return
                    End If

                    ' The array is sized to the selection count before the copy. With nothing
                    ' selected it has length zero, and the next paste adds no rows.
                    ReDim DataGridRowsToCopy(Me.DataGridControllo.SelectedRows.Count - 1)
                    Me.DataGridControllo.SelectedRows.CopyTo(DataGridRowsToCopy, 0)
                    DataGridRowsToCopyReady = True

                Case Keys.F
                    ' CTRL + F
                    Form_Find_Table.Show()
                    Form_Find_Table.TextBox_Find.Focus()
                    Form_Find_Table.TextBox_Find.SelectAll()

                Case Keys.V
                    ' CTRL + V

                    ' If I'm editing a cell I don't handle copy commands
                    If DataGridMonitorPreviousValue Then
                        Return
                    End If

                    ' Check for previous copy cmd
                    If DataGridRowsToCopyReady Then
                        DataGridRowsToCopyReady = False

                        ' Each pasted row is built fresh from the grid's current columns. Cell 1
                        ' (ETICHETTA) is left empty, and every other cell's value, style and
                        ' read-only flag is copied from the source row.
                        For Each r_cpt As DataGridViewRow In DataGridRowsToCopy

                            ' Creo nuovo datarow
                            Dim rowCopy As New DataGridViewRow
                            rowCopy.CreateCells(Me.DataGridControllo)

                            ' Scorro ogni cella alla ricerca del dato da replicare
                            For i = 0 To r_cpt.Cells.Count - 1
                                If i = 1 Then
                                    ' Name change
                                    rowCopy.Cells(i).Value = ""
                                Else
                                    ' Content change
                                    rowCopy.Cells(i).Value = r_cpt.Cells(i).Value
                                End If

                                rowCopy.Cells(i).Style = r_cpt.Cells(i).Style
                                rowCopy.Cells(i).ReadOnly = r_cpt.Cells(i).ReadOnly
                            Next

                            ' Aggiorno i combo box
                            If rowCopy.Cells(7).Value = max_Comm.SysVarMode.FindText(1) Then
                                DataGrid_Update_ComboBox_In_RowMode_ToParameter(rowCopy, max_Comm.SysVarCtrl.FindId(CStr(rowCopy.Cells(8).Value)))
                            Else
                                DataGrid_Update_ComboBox_In_RowMode_ToVariable(rowCopy, max_Comm.SysVarCtrl.FindId(CStr(rowCopy.Cells(9).Value)))
                            End If

                            Me.DataGridControllo.Rows.Add(rowCopy)

                            ' Moves the current cell to the first column of the second-to-last
                            ' row, just above the grid's final row.
                            Me.DataGridControllo.CurrentCell = Me.DataGridControllo.Rows(Me.DataGridControllo.Rows.Count - 2).Cells(0)
                        Next
                    End If

            End Select
            Return
        End If

        Select Case e.KeyCode
            Case Keys.F3
                ' F3 repeats the search only while the find window is open.
                If Form_Find_Table.Visible Then
                    Form_Find_Table.CercaTesto()
                End If

            ' F8 takes the same path as the Edit menu, including the save prompt.
            Case Keys.F8
                ' F8
                Setup_Edit_Parameter_Modify()
        End Select

    End Sub

    Private Sub Setup_DisableStyle()

        ' Double buffering is turned on and the custom-paint styles are turned off, so redraws of
        ' the large grid do not flicker.
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, False)
        Me.SetStyle(ControlStyles.ResizeRedraw, False)
        Me.SetStyle(ControlStyles.UserPaint, False)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, False)

    End Sub

    ' ===========================================
    ' Reload columns and rows of the grid
    ' ===========================================
    Private Sub DataGrid_Refresh()
        ' Layout is suspended across the rebuild. The columns must exist before rows are created,
        ' because AddRow_To_DataGrid sizes each row with CreateCells from them. Sorting by column
        ' 0 with reset always yields ascending order, using mode and then name as keys.
        Me.DataGridControllo.SuspendLayout()
        DataGrid_SetUp_Columns()
        DataGrid_SetUp_DataGrid()
        DataGrid_Sort_Column(0, True)
        Me.DataGridControllo.ResumeLayout()
    End Sub

    ' ===========================================
    ' Form load
    ' ===========================================
    Private Sub Setup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Disable Blink onReDrawing
        Setup_DisableStyle()

        ' Set form title
        Me.Text = "Parametri e Curve - " & Common.ConfigManager.NomeConfig

        ' Setup Form window position
        Me.Top = 0
        Me.Left = 0
        Me.Height = Screen.PrimaryScreen.WorkingArea.Height
        Me.Width = Screen.PrimaryScreen.WorkingArea.Width
        Me.WindowState = FormWindowState.Maximized

        ' Populate Window datagrid
        DataGrid_Refresh()

        ' Populate field update menu
        Populate_Update_Menu()

        ' Ricerca testo
        Form_Find_Table = New Form_Find(Me.DataGridControllo)
    End Sub

    Private Sub DataGrid_SetUp_DataGrid()
        ' Reloads Common.cmList before rebuilding the rows. An entry whose NomeID is already
        ' present is skipped, so the first entry with a given name wins.
        Common.Populate_Ecu_Lists()

        ' Clear Content
        Me.DataGridControllo.Rows.Clear()

        For Each cmEl As tag_CONTROLLO_MAX In Common.cmList.Items
            If Not SearchInDataGrid_RowByFullParEquality(cmEl) Then
                AddRow_To_DataGrid(cmEl)
            End If
        Next

        ' Rows.Clear raises RowsRemoved, which sets the flag, so the flag is reset only after the
        ' rows are rebuilt.
        DataGridModificato = False
    End Sub

    ' ===========================================
    ' Save changes to parameter table
    ' ===========================================
    Private Sub Save_Changes_To_DB()

        ' Save file contents to DB parameter table
        Dim my_conf As ConfigManager_Ex = Common.ConfigManager

        ' Writes the grid to the parameter table, pushes its labels into the language table and
        ' reloads the lists. Only then is the flag cleared and the config reload forced, so a
        ' failure in either save call leaves the form marked as modified.
        my_conf.SaveTable(Me.DataGridControllo)
        Common.max_Lang.PopulateDbTableFromDataRow(Me.DataGridControllo)

        Common.Populate_Ecu_Lists()
        DataGridModificato = False

        ' Force table lists reload
        Common.force_reload_current_config = True

    End Sub

    ' =================================================
    ' Setup Open Diagnosis
    ' =================================================
    Private Sub Setup_Open_Diagnosis()
        ' Hidden while the diagnosis dialog runs modally. The lists are reloaded afterwards, but
        ' the grid itself is not rebuilt.
        Me.Hide()
        Common.obj_Form_Diag.ShowDialog()
        Common.Populate_Ecu_Lists()

        MyBase.Show()

    End Sub

    ' ===========================================
    ' Pulsante chiusura form
    ' ===========================================
    Private Function Setup_Conferma_Chiusura() As Boolean
        ' Returns True when the caller may go on: Yes saves first, No does not save. Cancel, or
        ' any other result, returns False.
        Select Case MsgBox("Salvare le modifiche?", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel + MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
            Case vbCancel
                Return False
            Case vbYes
                Save_Changes_To_DB()
                Return True
            Case vbNo
                Return True
        End Select
        Return False
    End Function

    ' ===========================================
    ' Pulsante utente salva modifiche
    ' ===========================================
    Private Function Setup_Conferma_SalvaModif() As Boolean
        ' OK saves and returns True. Cancel returns False and nothing is saved.
        Select Case MsgBox("Salvare le modifiche prima di continuare?", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
            Case vbOK
                Save_Changes_To_DB()
                Return True
            Case vbCancel
                Return False
        End Select
        Return False
    End Function

    Private Sub menuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuFileSave.Click
        Save_Changes_To_DB()
    End Sub

    ' ===========================================
    ' Pulsante Chiudi - Chiude form
    ' ===========================================
    Private Sub menuFileEsci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuFileEsci.Click
        ' The flag is cleared after the user has answered, so the FormClosing handler raised by
        ' Me.Close does not ask a second time.
        If DataGridModificato Then
            If Not Setup_Conferma_Chiusura() Then
                Return
            End If
            DataGridModificato = False
        End If
        Me.Close()
    End Sub

    Private Sub menuProgEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuProgEdit.Click
        Setup_Edit_Parameter_Modify()
    End Sub

    ' ===========================================
    ' Rename selected element
    ' ===========================================
    Private Sub menuProgRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuProgRename.Click
        ' Rename requires exactly one selected row, checked by counting the Selected flags of all
        ' rows.
        Dim nSel As Integer = 0
        With Me.DataGridControllo
            For Each r As DataGridViewRow In .Rows
                If r.Selected Then
                    nSel += 1
                End If
            Next
        End With

        If nSel = 0 Then
            MsgBox("Nessuna riga selezionata", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            Return
        End If
        If nSel > 1 Then
            MsgBox("Selezionare una sola riga", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            Return
        End If

        Dim selRow As DataGridViewRow = Nothing
        With Me.DataGridControllo
            For i = 0 To .RowCount - 1
                If .Rows(i).Selected Then
                    selRow = .Rows(i)
                End If
            Next
        End With

        ' InputBox returns an empty string when cancelled, so a cancel, like a blank entry, ends
        ' the rename.
        Dim oldName As String = CStr(selRow.Cells(0).Value)
        Dim newName As String = InputBox("Nuovo nome:", max_Comm.Common.PROGRAM_NAME, oldName).Trim()
        If newName = "" Then
            Return
        End If

        ' A new name equal to the value in column 0 of any row, including the selected row itself,
        ' is rejected.
        With Me.DataGridControllo
            For Each r As DataGridViewRow In .Rows
                If r.Cells(0).Value = newName Then
                    MsgBox("Nome già esistente", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
                    Return
                End If
            Next
        End With

        If MsgBox("Rinominare l'elemento? Le modifiche verranno salvate.", MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE) = MsgBoxResult.Cancel Then
            Return
        End If

        ' Renames the row and rewrites references in the axis columns 22 to 26 of every other row.
        ' It then saves at once and renames the matching layout control, so the grid, database and
        ' layout stay consistent.
        selRow.Cells(0).Value = newName

        ' Update references in table axis columns
        With Me.DataGridControllo
            For Each r As DataGridViewRow In .Rows
                ' The renamed row itself is skipped, so its own axis references are left as they
                ' are.
                If r.Cells(0).Value <> newName Then
                    For col As Common.TableColumn = Common.TableColumn.GRID_COLS_HEADER To Common.TableColumn.GRID_DOT_COLOR_VAR
                        If r.Cells(col).Value = oldName Then
                            r.Cells(col).Value = newName
                        End If
                    Next
                End If
            Next
        End With

        Save_Changes_To_DB()
        Common.ConfigManager.RenameLayoutControl(newName, oldName)
    End Sub

    ' ===========================================
    ' Multi Update
    ' ===========================================
    Private Sub menuProgMultiUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuProgMultiUpdate.Click
        ' Adds one integer to the ADDR cell (column 3) of every selected row.
        Dim nSel As Integer = 0
        With Me.DataGridControllo
            For Each r As DataGridViewRow In .Rows
                If r.Selected Then
                    nSel += 1
                End If
            Next
        End With

        If nSel = 0 Then
            MsgBox("Nessuna riga selezionata", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            Return
        End If

        Dim answ As String = InputBox("Valore da aggiungere:", max_Comm.Common.PROGRAM_NAME, "0")
        If answ.Trim() = "" Then
            Return
        End If
        ' Val reads the leading number in the text and CInt rounds it. For example, "16" turns an
        ' address of 100 into 116, "2.5" rounds to an offset of 2, and text with no leading number
        ' gives 0.
        Dim offset As Integer = CInt(Val(answ))

        With Me.DataGridControllo
            For Each r As DataGridViewRow In .Rows
                If r.Selected Then
                    r.Cells(3).Value += offset
                End If
            Next
        End With
    End Sub

    ' ===========================================
    ' Set operator on selected rows
    ' ===========================================
    Private Sub menuProgSetOperatore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuProgSetOperatore.Click
        ' Sets the TIPO_OPERATORE combo (column 6) of every selected row to the text for the
        ' operator chosen in the dialog. A cancelled dialog or -1 leaves the rows unchanged.
        Dim nSel As Integer = 0
        With Me.DataGridControllo
            For Each r As DataGridViewRow In .Rows
                If r.Selected Then
                    nSel += 1
                End If
            Next
        End With

        If nSel = 0 Then
            MsgBox("Nessuna riga selezionata", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            Return
        End If

        Dim frm As New Form_Advanced_Operatore
        If frm.ShowDialog() = DialogResult.Cancel Then
            Return
        End If
        Dim op As Integer = frm.SelectedOperator
        If op = -1 Then
            Return
        End If

        With Me.DataGridControllo
            For Each r As DataGridViewRow In .Rows
                If r.Selected Then
                    CType(r.Cells(6), DataGridViewComboBoxCell).Value = max_Comm.SysVarOper.FindText(CByte(op))
                End If
            Next
        End With
    End Sub

    Private Sub menuProgFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuProgFind.Click
        Form_Find_Table.Show()
        Form_Find_Table.TextBox_Find.Focus()
        Form_Find_Table.TextBox_Find.SelectAll()
    End Sub

    Private Sub menuProgClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuProgClear.Click
        ' Empties the grid only on screen. Nothing reaches the database until the user saves.
        Me.DataGridControllo.Rows.Clear()
        DataGridModificato = True
    End Sub

    Private Sub menuProgDiagnosis_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuProgDiagnosis.Click
        Setup_Open_Diagnosis()
    End Sub

    ' ===========================================
    ' Combo box editing handlers
    ' ===========================================
    Private Sub DataGridControllo_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridControllo.EditingControlShowing
        ' Grid-wide selection is switched to CellSelect for the length of the edit, and
        ' CellEndEdit switches it back.
        If IsNothing(e.Control) Then
            Return
        End If

        Me.DataGridControllo.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' The editing control is matched by its full type name and the column by the header of
        ' CurrentCol, not by the event arguments. Handlers left from an earlier edit are removed
        ' before attaching, because the grid may reuse the same control and would otherwise raise
        ' the handler more than once.
        Select Case e.Control.GetType().ToString()
            Case "System.Windows.Forms.DataGridViewComboBoxEditingControl"
                Select Case Me.DataGridControllo.Columns(CurrentCol).HeaderText
                    Case "MODO_LETTURA"
                        ComboModeEdit = CType(e.Control, DataGridViewComboBoxEditingControl)
                        ComboModeIndex = ComboModeEdit.SelectedIndex
                        Remove_Combo_Handlers()
                        AddHandler ComboModeEdit.SelectedIndexChanged, AddressOf ComboMode_SelectedIndexChanged
                        ComboHandlersAttached = True
                    Case "COMPONENTE"
                        ComboComponentEdit = CType(e.Control, DataGridViewComboBoxEditingControl)
                        ComboComponentIndex = ComboComponentEdit.SelectedIndex
                        Remove_Combo_Handlers()
                        AddHandler ComboComponentEdit.SelectedIndexChanged, AddressOf ComboComponent_SelectedIndexChanged
                        ComboHandlersAttached = True
                End Select
            Case "System.Windows.Forms.DataGridViewTextBoxEditingControl"
        End Select
    End Sub

    ''' <summary>
    ''' Runs while the MODO_LETTURA combo is open. Index 0 gives the row the parameter layout and
    ''' index 1 the variable layout, each with component 255. The axis cells are always reset to
    ''' grey and empty, because a row's table status is decided again through COMPONENTE.
    ''' </summary>
    Private Sub ComboMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cmb As ComboBox = CType(sender, ComboBox)
        With Me.DataGridControllo
            Select Case .Columns(CurrentCol).HeaderText
                Case "MODO_LETTURA"
                    Dim row As DataGridViewRow = .Rows(CurrentRow)
                    If cmb.SelectedIndex = ComboModeIndex Then
                        Exit Sub
                    End If
                    ComboModeIndex = cmb.SelectedIndex
                    Select Case ComboModeIndex
                        Case 0
                            DataGrid_Update_ComboBox_In_RowMode_ToParameter(row, 255)
                        Case 1
                            DataGrid_Update_ComboBox_In_RowMode_ToVariable(row, 255)
                    End Select
                    DataGrid_Update_TableCells(row, False)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Choosing the item "TABELLA" turns the row's axis cells white, which enables the axis editor
    ''' on double-click. Any other choice makes them grey. Either way the cells are recreated empty.
    ''' </summary>
    Private Sub ComboComponent_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim cmb As ComboBox = CType(sender, ComboBox)
        With Me.DataGridControllo
            Select Case .Columns(CurrentCol).HeaderText
                Case "COMPONENTE"
                    Dim row As DataGridViewRow = .Rows(CurrentRow)
                    If cmb.SelectedIndex = ComboComponentIndex Then
                        Exit Sub
                    End If
                    ComboComponentIndex = cmb.SelectedIndex
                    DataGrid_Update_TableCells(row, cmb.Items(ComboComponentIndex) = "TABELLA")
            End Select
        End With
    End Sub

    ''' <summary>
    ''' CurrentCol always follows the click. A click on a new row detaches the combo handlers first,
    ''' so they cannot act on the row being left.
    ''' </summary>
    Private Sub DataGridControllo_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridControllo.CellMouseDown
        Me.CurrentCol = e.ColumnIndex
        If e.RowIndex <> CurrentRow Then
            Remove_Combo_Handlers()
            CurrentRow = e.RowIndex
        End If
    End Sub

    ''' <summary>
    ''' Re-selects the whole row and paints the entered cell's selection blue, restoring the
    ''' previous cell with the single colour saved in LastCellColor.
    ''' </summary>
    Private Sub DataGridControllo_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridControllo.CellEnter
        Me.DataGridControllo.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        Me.DataGridControllo.Rows(e.RowIndex).Selected = True

        ' Highlight current cell
        If LastCell Is Nothing Then
            LastCellColor = Me.DataGridControllo.CurrentCell.Style.SelectionBackColor
        Else
            LastCell.Style.SelectionBackColor = LastCellColor
        End If
        Me.DataGridControllo.CurrentCell.Style.SelectionBackColor = Color.Blue
        LastCell = Me.DataGridControllo.CurrentCell
        CurrentCol = e.ColumnIndex

        If e.RowIndex <> CurrentRow Then
            Remove_Combo_Handlers()
            CurrentRow = e.RowIndex
        End If
    End Sub

    Private Sub DataGridControllo_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridControllo.CellLeave
    End Sub

    ''' <summary>
    ''' Detaches both handlers. Any exception during removal, such as one from a combo field that
    ''' was never assigned, is ignored.
    ''' </summary>
    Private Sub Remove_Combo_Handlers()
        If ComboHandlersAttached Then
            Try
                RemoveHandler ComboModeEdit.SelectedIndexChanged, AddressOf ComboMode_SelectedIndexChanged
                RemoveHandler ComboComponentEdit.SelectedIndexChanged, AddressOf ComboComponent_SelectedIndexChanged
            Catch ex As Exception
            End Try
        End If
    End Sub

    ' ===========================================
    ' Row mode: parameter
    ' ===========================================
    Private Sub DataGrid_Update_ComboBox_In_RowMode_ToParameter(ByRef row As DataGridViewRow, Optional ByVal ctrl As Integer = 255)
        ' Cell 8 becomes an editable white combo filled from the parameter list, and cell 9 a
        ' read-only grey text cell. Both are new, empty cells, so earlier values are dropped. ctrl
        ' must fit in a byte (0 to 255), otherwise CByte throws.
        SetCell(row, 8, NewComboCell(max_Comm.SysVarCtrl.TextList(True), max_Comm.SysVarCtrl.IdList(True), CByte(ctrl)))
        row.Cells(8).ReadOnly = False
        row.Cells(8).Style.BackColor = Color.White
        SetCell(row, 9, New DataGridViewTextBoxCell)
        row.Cells(9).ReadOnly = True
        row.Cells(9).Style.BackColor = Color.LightGray
    End Sub

    ' ===========================================
    ' Row mode: variable
    ' ===========================================
    Private Sub DataGrid_Update_ComboBox_In_RowMode_ToVariable(ByRef row As DataGridViewRow, Optional ByVal ctrl As Integer = 255)
        ' Mirror of the parameter layout: cell 8 becomes read-only grey text and cell 9 an
        ' editable white combo filled from the variable list.
        SetCell(row, 8, New DataGridViewTextBoxCell)
        row.Cells(8).ReadOnly = True
        row.Cells(8).Style.BackColor = Color.LightGray
        SetCell(row, 9, NewComboCell(max_Comm.SysVarCtrl.TextList(False), max_Comm.SysVarCtrl.IdList(False), CByte(ctrl)))
        row.Cells(9).ReadOnly = False
        row.Cells(9).Style.BackColor = Color.White
    End Sub

    ' ===========================================
    ' Table axis cells
    ' ===========================================
    Private Sub DataGrid_Update_TableCells(ByRef row As DataGridViewRow, ByVal isTable As Boolean)
        ' Both branches put new, empty read-only cells in columns 22 to 26, and so clear any
        ' stored axis values. The only difference is colour: white marks a table row, and
        ' DataGridControllo_DoubleClick checks for white in cell 22 before opening the axis
        ' editor.
        If isTable Then
            For col As Common.TableColumn = Common.TableColumn.GRID_COLS_HEADER To Common.TableColumn.GRID_DOT_COLOR_VAR
                SetCell(row, col, New DataGridViewTextBoxCell)
                row.Cells(col).ReadOnly = True
                row.Cells(col).Style.BackColor = Color.White
            Next
        Else
            For col As Common.TableColumn = Common.TableColumn.GRID_COLS_HEADER To Common.TableColumn.GRID_DOT_COLOR_VAR
                SetCell(row, col, New DataGridViewTextBoxCell)
                row.Cells(col).ReadOnly = True
                row.Cells(col).Style.BackColor = Color.LightGray
            Next
        End If
    End Sub

    Private Sub DataGridControllo_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridControllo.DoubleClick
        With Me.DataGridControllo
            ' Uses the row and column recorded by the last mouse-down or cell-enter. A header
            ' click stores -1, and this guard then ignores the double-click.
            If CurrentRow < 0 OrElse CurrentCol < 0 Then Exit Sub
            Select Case .Columns(CurrentCol).HeaderText
                Case "CONVERTITORE"
                    Dim conv As String = CStr(.Rows(CurrentRow).Cells(CurrentCol).Value)
                    ' The converter dialog receives the current name. An empty result means no
                    ' choice, and the cell keeps its old value.
                    Dim frmConv As New Form_Conv(conv)
                    conv = frmConv.GetConverterName()
                    If conv = "" Then
                        Exit Sub
                    End If
                    .Rows(CurrentRow).Cells(CurrentCol).Value = conv

                Case "ASSE_COL_HEADER", "ASSE_ROW_HEADER", "ASSE_VARIABILE_COL", "ASSE_VARIABILE_ROW", "ASSE_PALLINO"
                    ' Opens only on a table row (cell 22 white). While unsaved edits exist, the
                    ' user must accept saving first; Cancel aborts.
                    If .Rows(CurrentRow).Cells(22).Style.BackColor <> Color.White OrElse (DataGridModificato AndAlso Not Setup_Conferma_SalvaModif()) Then
                        Exit Sub
                    End If

                    Dim tbl As New TableProp
                    tbl.Nome = CStr(.Rows(CurrentRow).Cells(0).Value)
                    ' Example: column 24 (ASSE_VARIABILE_COL) maps to tbl.Values(2), the same slot
                    ' Get_Table_Prop fills from the converter list.
                    For col As Common.TableColumn = Common.TableColumn.GRID_COLS_HEADER To Common.TableColumn.GRID_DOT_COLOR_VAR
                        tbl.Values(col - 22) = CStr(.Rows(CurrentRow).Cells(col).Value)
                    Next

                    Dim frmTable As New Form_TableVars(tbl)
                    tbl = frmTable.GetTableProp()
                    ' Only an OK result writes the five values back. Any other result leaves the
                    ' row unchanged.
                    If tbl.RetStatus <> MsgBoxResult.Ok Then
                        Exit Sub
                    End If

                    For col As Common.TableColumn = Common.TableColumn.GRID_COLS_HEADER To Common.TableColumn.GRID_DOT_COLOR_VAR
                        .Rows(CurrentRow).Cells(col).Value = tbl.Values(col - 22)
                    Next
            End Select
        End With
    End Sub

    Private Sub DataGridControllo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles DataGridControllo.KeyDown
        With Me.DataGridControllo
            Try
                ' CTRL + D clears the converter
                If .Columns(CurrentCol).HeaderText = "CONVERTITORE" AndAlso e.Control AndAlso e.KeyCode = Keys.D Then
                    .Rows(CurrentRow).Cells(CurrentCol).Value = ""
                End If

                ' Delete asks for confirmation. Answering No suppresses the key press, so the grid
                ' deletes the selected rows only on Yes. Exceptions, for example from a CurrentCol
                ' of -1, are ignored.
                If e.KeyCode = Keys.Delete AndAlso MsgBox("Eliminare le righe selezionate?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, max_Comm.Common.PROGRAM_NAME) = MsgBoxResult.No Then
                    e.SuppressKeyPress = True
                End If
            Catch ex As Exception
            End Try
        End With
    End Sub

    Private Sub DataGridControllo_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridControllo.CellValueChanged
        ' Any value change, including ones made in code such as paste, rename or import, marks the
        ' grid as unsaved.
        DataGridModificato = True
    End Sub

    Private Sub DataGridControllo_RowsRemoved(ByVal sender As Object, ByVal e As DataGridViewRowsRemovedEventArgs) Handles DataGridControllo.RowsRemoved
        DataGridModificato = True
    End Sub

    Private Sub DataGridControllo_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridControllo.ColumnHeaderMouseClick
        ' Sorting is driven by this handler rather than by the columns' own settings, so header
        ' clicks always go through DataGrid_Sort_Column.
        DataGrid_Sort_Column(e.ColumnIndex, False)
    End Sub

    ' ===========================================
    ' Sort grid by column
    ' ===========================================
    Private Sub DataGrid_Sort_Column(ByVal colIndex As Integer, Optional ByVal reset As Boolean = False)
        ' Columns marked NotSortable only show a message.
        Dim col As DataGridViewColumn = Me.DataGridControllo.Columns(colIndex)

        If col.SortMode = DataGridViewColumnSortMode.NotSortable Then
            MsgBox("Colonna non ordinabile", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_TITLE)
            Exit Sub
        End If

        ' The static locals keep their values between calls. Example: click ADDR for ascending,
        ' click it again for descending, then click NOME_ID for ascending. reset forces ascending
        ' but still records the column.
        Static curSortOrder As SortOrder = SortOrder.None
        Static lastSortCol As String = ""

        If curSortOrder = SortOrder.None Then
            curSortOrder = SortOrder.Ascending
        ElseIf lastSortCol = col.Name Then
            If curSortOrder = SortOrder.Ascending Then
                curSortOrder = SortOrder.Descending
            Else
                curSortOrder = SortOrder.Ascending
            End If
        Else
            curSortOrder = SortOrder.Ascending
        End If
        lastSortCol = col.Name

        If reset Then
            curSortOrder = SortOrder.Ascending
        End If

        ' Mode (column 7) is always the first key. Sorting on 7, 8 or 9 orders by mode, component,
        ' variable and then name. Any other column orders by mode, that column and then name.
        Select Case col.Index
            Case 7 To 9
                Dim modeCols() As Integer = {7, 8, 9, 0}
                Me.DataGridControllo.Sort(New RowComparer(curSortOrder, modeCols))
            Case Else
                Dim sortCols() As Integer = {7, col.Index, 0}
                Me.DataGridControllo.Sort(New RowComparer(curSortOrder, sortCols))
        End Select
    End Sub

    ' ===========================================
    ' Check if parameter already present in grid
    ' ===========================================
    Private Function SearchInDataGrid_RowByFullParEquality(ByRef par As tag_CONTROLLO_MAX) As Boolean
        ' Only the trimmed name in column 0 is compared with par.NomeID. The last grid row is
        ' never compared, as CellMouseEnter also skips it.
        Dim parName As String = par.NomeID

        For i = 0 To Me.DataGridControllo.Rows.Count - 2
            Dim row As DataGridViewRow = Me.DataGridControllo.Rows(i)
            Dim rowName As String = Trim(CStr(row.Cells(0).Value))

            If rowName = parName Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the index of the first row whose trimmed column-0 text equals nomeId, or 0 when no
    ''' row matches.
    ''' </summary>
    Private Function Search_DataGridRow_By_NomeId(ByVal nomeId As String) As Integer
        With Me.DataGridControllo
            For i = 0 To .Rows.Count - 1
                If Trim(CStr(.Rows(i).Cells(0).Value)) = nomeId Then
                    Return i
                End If
            Next
        End With
        Return 0
    End Function

    ' ===========================================
    ' Add parameter row to grid
    ' ===========================================
    Private Sub AddRow_To_DataGrid(ByRef par As tag_CONTROLLO_MAX)
        ' Cells come from the current columns, so DataGrid_SetUp_Columns must have run. Combo
        ' cells 4 to 7 and the mode-dependent cells are replaced before the plain values are set,
        ' because SetCell installs empty new cells.
        Dim row As New DataGridViewRow
        row.CreateCells(Me.DataGridControllo)

        row.Cells(0).Value = par.NomeID
        row.Cells(1).Value = Common.max_Lang.GetText_TableLabel(par.NomeID)
        row.Cells(2).Value = par.Unit
        Try
            ' An OFFSET text that CInt cannot convert, such as an empty string, stores -1 in ADDR
            ' instead of failing the load.
            row.Cells(3).Value = CInt(par.text(tag_CONTROLLO_MAX.CTRL_ID.OFFSET))
        Catch ex As Exception
            row.Cells(3).Value = -1
        End Try
        row.Cells(3).ToolTipText = "Indirizzo"

        ' TIPO is matched through SysVarType.Len, and SEGNO and the operator through their Id
        ' lists. The mode combo selects the id that SysVarMode.IdFromBool gives for IsParametro.
        SetCell(row, 4, NewComboCell(max_Comm.SysVarType.Text, max_Comm.SysVarType.Len, CByte(par.text(tag_CONTROLLO_MAX.CTRL_ID.TIPO))))
        SetCell(row, 5, NewComboCell(max_Comm.SysVarSign.Text, max_Comm.SysVarSign.Id, CByte(par.text(tag_CONTROLLO_MAX.CTRL_ID.SEGNO))))
        SetCell(row, 6, NewComboCell(max_Comm.SysVarOper.Text, max_Comm.SysVarOper.Id, CByte(par.text(tag_CONTROLLO_MAX.CTRL_ID.OPERATORE))))
        SetCell(row, 7, NewComboCell(max_Comm.SysVarMode.Text, max_Comm.SysVarMode.Id, max_Comm.SysVarMode.IdFromBool(par.ObjG.IsParametro)))

        ' Parameter rows get the component combo in cell 8, and their axis cells are white only
        ' when TipoComponente is "TABELLA". Variable rows get the combo in cell 9 and always grey
        ' axis cells.
        If par.ObjG.IsParametro Then
            DataGrid_Update_ComboBox_In_RowMode_ToParameter(row, SysVarCtrl.FindId(par.text(tag_CONTROLLO_MAX.CTRL_ID.COMPONENTE)))
            DataGrid_Update_TableCells(row, par.ObjG.TipoComponente = "TABELLA")
        Else
            DataGrid_Update_ComboBox_In_RowMode_ToVariable(row, SysVarCtrl.FindId(par.text(tag_CONTROLLO_MAX.CTRL_ID.COMPONENTE)))
            DataGrid_Update_TableCells(row, False)
        End If

        row.Cells(10).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.FORMATO)
        row.Cells(11).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.DEFAULT_VALUE)
        row.Cells(12).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.SCALA)
        row.Cells(13).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.MIN_STD)
        row.Cells(14).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.MAX_STD)
        row.Cells(15).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.MIN_POWER)
        row.Cells(16).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.MAX_POWER)
        row.Cells(17).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.X_UNIT)
        row.Cells(18).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.Y_UNIT)
        row.Cells(19).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.COMPONENTE)
        row.Cells(20).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.NOTE)
        row.Cells(20).ToolTipText = "Note"
        row.Cells(21).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.CONVERTER)
        row.Cells(21).ToolTipText = "Doppio click per scegliere il convertitore, CTRL+D per cancellarlo"
        row.Cells(22).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.TABLE_COLS_HEADER)
        row.Cells(23).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.TABLE_ROWS_HEADER)
        row.Cells(24).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.TABLE_COL_VAR)
        row.Cells(25).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.TABLE_ROW_VAR)
        row.Cells(26).Value = par.text(tag_CONTROLLO_MAX.CTRL_ID.TABLE_DOTCOLOR_VAR)
        ' DB_TABLE is read from text position 25 directly.
        row.Cells(27).Value = par.text(25)
        row.Cells(27).ToolTipText = "Tabella DB"

        Me.DataGridControllo.Rows.Add(row)
    End Sub

    ' ===========================================
    ' Update a single field of a grid row
    ' ===========================================
    Private Function DataGrid_Update_Row_Field(ByRef par As tag_CONTROLLO_MAX, ByVal rowIndex As Integer, ByVal fieldName As String) As Integer
        With Me.DataGridControllo
            ' Find returns Nothing for an unknown name. Here the name always comes from a menu
            ' item that Populate_Update_Menu built from FieldList, so a match exists.
            Dim fld As FieldUpdateList.UpdateField = FieldList.Find(fieldName)

            ' Returns 1 only when the cell changed, so Update_Field_From_Blue can count updated
            ' fields by summing the results.
            If .Rows(rowIndex).Cells(fld.GridColumn).Value = par.text(fld.CtrlId) Then
                Return 0
            End If

            .Rows(rowIndex).Cells(fld.GridColumn).Value = par.text(fld.CtrlId)
            Return 1
        End With
    End Function

    Private Sub Populate_Update_Menu()
        ' Rebuilds the submenu from scratch, so repeated calls do not duplicate items.
        menuFileArchiveUpdate.DropDownItems.Clear()
        For Each fld As FieldUpdateList.UpdateField In FieldList.Items
            Dim item As New ToolStripMenuItem(fld.Label, Nothing, AddressOf UpdateField_Click)
            menuFileArchiveUpdate.DropDownItems.Add(item)
        Next
    End Sub

    ' ===========================================
    ' Import texts from BLUE file
    ' ===========================================
    Private Sub menuFileImportTexts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuFileImportTexts.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "File BLUE (*.lngc;*.xml)|*.lngc;*.xml"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
            Return
        End If

        Dim fileName As String = OpenFileDialog1.FileName
        ' Extensions are matched only in all-lowercase or all-uppercase form; a mixed-case ".Xml"
        ' gets the unsupported-format message. Decrypt_File passes .xml through untouched and
        ' changes the name of a decrypted .lngc, so the import reads the right file.
        If fileName.EndsWith(".lngc") Or fileName.EndsWith(".LNGC") Or fileName.EndsWith(".xml") Or fileName.EndsWith(".XML") Then
            If Decrypt_File(fileName) Then
                Import_Texts_From_Blue(fileName)
                Return
            End If
        Else
            MsgBox("Formato file non supportato", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
        End If
    End Sub

    ' ===========================================
    ' Import definitions and converters from BLUE files
    ' ===========================================
    Private Sub menuFileArchiveImpBlue_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuFileArchiveImpBlue.Click
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "File BLUE (*.defc;*.cnvc)|*.defc;*.cnvc"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
            Return
        End If

        Dim defFile As String = ""
        Dim convFile As String = ""
        Dim fileName As String = OpenFileDialog1.FileName

        ' A .defc file is decrypted first, and the user is then asked for the converter file. If
        ' the second choice is cancelled the import stops; a second file without the .cnvc
        ' extension leaves convFile empty and the import goes on with definitions only.
        If fileName.EndsWith(".defc") Or fileName.EndsWith(".DEFC") Then
            If Not Decrypt_File(fileName) Then
                Return
            End If
            defFile = fileName

            MsgBox("Selezionare il file dei convertitori", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
                Return
            End If
            Dim convName As String = OpenFileDialog1.FileName
            If convName.EndsWith(".cnvc") Or convName.EndsWith(".CNVC") Then
                If Not Decrypt_File(convName) Then
                    Return
                End If
                convFile = convName
            End If
        ElseIf fileName.EndsWith(".cnvc") Or fileName.EndsWith(".CNVC") Then
            If Not Decrypt_File(fileName) Then
                Return
            End If
            defFile = fileName
        Else
            MsgBox("Formato file non supportato", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
            Return
        End If

        ' Both names pass through AddRootTagToXmlFile, and the import stops only when both results
        ' are blank. Rows are added without saving, so the form is marked modified.
        defFile = Common.AddRootTagToXmlFile(defFile)
        convFile = Common.AddRootTagToXmlFile(convFile)

        If defFile.Trim() = "" And convFile.Trim() = "" Then
            Return
        End If

        Import_Blue_Lists(defFile, convFile)
        DataGridModificato = True
    End Sub

    ' ===========================================
    ' Update a single field from BLUE file
    ' ===========================================
    Private Sub UpdateField_Click(ByVal sender As Object, ByVal e As EventArgs)
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = "File BLUE (*.defc;*.cnvc)|*.defc;*.cnvc"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.RestoreDirectory = True
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
            Return
        End If

        ' The menu item's text is the field Label, which DataGrid_Update_Row_Field passes to
        ' FieldList.Find.
        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim fileName As String = OpenFileDialog1.FileName
        If fileName.EndsWith(".defc") Or fileName.EndsWith(".DEFC") Or fileName.EndsWith(".cnvc") Or fileName.EndsWith(".CNVC") Then
            If Decrypt_File(fileName) Then
                Update_Field_From_File(fileName, item.Text)
                Return
            End If
        Else
            MsgBox("Formato file non supportato", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
        End If
    End Sub

    ' ===========================================
    ' Decrypt BLUE file
    ' ===========================================
    Private Function Decrypt_File(ByRef fileName As String) As Boolean
        ' fileName is ByRef: a successful decryption (result 0) changes it to the original path
        ' with ".xml" appended. A positive result is reported as an invalid file, a negative one
        ' as a decoding error, and both return False.
        If fileName.EndsWith(".xml") Or fileName.EndsWith(".XML") Then
            Return True
        End If

        Dim res As Integer = New Global.Crypto.Crypto(Common.TEMP_FOLDER).Decrypt(fileName)
        If res >= 0 Then
            If res = 0 Then
                fileName = fileName & ".xml"
                Return True
            End If
            MsgBox("File non valido", MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
            Return False
        End If

        MsgBox("Errore nella decodifica del file", MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
        Return False
    End Function

    Private Sub Import_Texts_From_Blue(ByVal fileName As String)
        ' An empty name from AddRootTagToXmlFile stops the import. Texts go straight into the
        ' language database table; the grid and the modified flag are not touched.
        Dim xmlFile As String = Common.AddRootTagToXmlFile(fileName)
        If xmlFile.Length = 0 Then
            Return
        End If

        Dim blueList As New max_Comm.tag_CONTROLLO_BLUE_List
        blueList.ImportFromXml(xmlFile, AddressOf Common.max_Lang.ImportConverterFromBlue)
        Common.max_Lang.PopulateDbTableFromBlueList(blueList)
    End Sub

    Private Sub Update_Field_From_File(ByVal fileName As String, ByVal fieldName As String)
        ' Marks the grid modified once the wrapped file is ready, even if no field ends up
        ' changing.
        Dim xmlFile As String = Common.AddRootTagToXmlFile(fileName)
        If xmlFile.Length = 0 Then
            Return
        End If

        Update_Field_From_Blue(xmlFile, fieldName)
        DataGridModificato = True
    End Sub

    ' ===========================================
    ' Import definitions and converters lists
    ' ===========================================
    Private Sub Import_Blue_Lists(ByVal defFile As String, ByVal convFile As String)
        ' The converter list is parsed first, so definitions can resolve their variable axes
        ' through it in Get_Table_Prop. Each list is saved and ConverterReader reopened before any
        ' of its entries is converted by Fill_Max_From_Blue.
        MsgBox("Importazione in corso", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)

        Dim convList As New max_Comm.tag_CONTROLLO_BLUE_List
        convList.ImportFromXml(convFile, AddressOf Common.max_Lang.ImportConverterFromBlue)
        Dim defList As New max_Comm.tag_CONTROLLO_BLUE_List
        defList.ImportFromXml(defFile, AddressOf Common.max_Lang.ImportConverterFromBlue)

        Dim nAdded As Integer = 0

        If defList.Count() > 0 Then
            defList.Save()
            Common.ConverterReader.Open()
            For Each obj_blue As max_Comm.tag_CONTROLLO_BLUE In defList.Items
                ' Definition entries get axis names resolved through both lists. Converter entries
                ' further down get Nothing and therefore empty axes.
                Dim tbl As TableProp = Get_Table_Prop(obj_blue, defList, convList)
                Dim obj_max As New tag_CONTROLLO_MAX(Common.lic.HasPowerLimits())
                Fill_Max_From_Blue(obj_max, obj_blue, tbl)
                If Not SearchInDataGrid_RowByFullParEquality(obj_max) Then
                    nAdded += 1
                    AddRow_To_DataGrid(obj_max)
                End If
            Next
        End If

        If convList.Count() > 0 Then
            convList.Save()
            Common.ConverterReader.Open()
            For Each obj_blue As max_Comm.tag_CONTROLLO_BLUE In convList.Items
                Dim obj_max As New tag_CONTROLLO_MAX(Common.lic.HasPowerLimits())
                Fill_Max_From_Blue(obj_max, obj_blue, Nothing)
                If Not SearchInDataGrid_RowByFullParEquality(obj_max) Then
                    nAdded += 1
                    AddRow_To_DataGrid(obj_max)
                End If
            Next
        End If

        ' The count covers only rows whose name was new; entries matching an existing row are
        ' skipped silently.
        If nAdded > 0 Then
            MsgBox("Importati " & nAdded & " nuovi elementi", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_TITLE)
        Else
            MsgBox("Nessun nuovo elemento importato", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_TITLE)
        End If
    End Sub

    ' ==========================================================================
    Private Function Get_Table_Prop(ByRef obj_blue As max_Comm.tag_CONTROLLO_BLUE, ByRef my_def As max_Comm.tag_CONTROLLO_BLUE_List, ByRef my_conv As max_Comm.tag_CONTROLLO_BLUE_List) As TableProp
        ' Only table parameters get values. For any other entry the TableProp is returned as
        ' created.
        Dim x As New TableProp
        ' Gestione tabelle
        If obj_blue.IsParTable Then
            Dim my_found As New max_Comm.tag_CONTROLLO_BLUE
            ' Header axes are looked up by IdGui in the definitions list, and each match
            ' contributes its Identificatore. Example: IdTableColHeader naming a definition whose
            ' Identificatore is "RPM" yields Values(0) = "RPM"; no match yields "".
            my_found = my_def.SearchIdGui(obj_blue.IdTableColHeader)
            ' Colonna testata
            If my_found IsNot Nothing Then
                x.Values(0) = my_found.Identificatore
            Else
                x.Values(0) = ""
            End If

            my_found = my_def.SearchIdGui(obj_blue.IdTableRowHeader)
            ' Riga testata
            If my_found IsNot Nothing Then
                x.Values(1) = my_found.Identificatore
            Else
                x.Values(1) = ""
            End If

            ' The variable axes and the dot axis are resolved in the converter list. When that
            ' list is empty, all three are set to "".
            If my_conv.Items.Count > 0 Then
                my_found = my_conv.SearchIdGui(obj_blue.IdTableColVar)
                ' Colonna variabile
                If my_found IsNot Nothing Then
                    x.Values(2) = my_found.Identificatore
                Else
                    x.Values(2) = ""
                End If
                my_found = my_conv.SearchIdGui(obj_blue.IdTableRowVar)
                ' Riga variabile
                If my_found IsNot Nothing Then
                    x.Values(3) = my_found.Identificatore
                Else
                    x.Values(3) = ""
                End If
                my_found = my_conv.SearchIdGui(obj_blue.IdTablePallino)
                ' Asse variabile pallino
                If my_found IsNot Nothing Then
                    x.Values(4) = my_found.Identificatore
                Else
                    x.Values(4) = ""
                End If
            Else
                x.Values(2) = ""
                x.Values(3) = ""
                x.Values(4) = ""
            End If
        End If

        Return x

    End Function

    ' ===========================================
    ' Update a field of existing rows from BLUE list
    ' ===========================================
    Private Sub Update_Field_From_Blue(ByVal xmlFile As String, ByVal fieldName As String)
        ' Entries not yet in the grid are added as full rows. For existing names only the chosen
        ' field is overwritten, and nUpdated counts the cells that actually changed.
        Dim blueList As New max_Comm.tag_CONTROLLO_BLUE_List
        blueList.ImportFromXml(xmlFile, AddressOf Common.max_Lang.ImportConverterFromBlue)

        Dim nAdded As Integer = 0
        Dim nUpdated As Integer = 0

        If blueList.Count() > 0 Then
            blueList.Save()
            Common.ConverterReader.Open()
            For Each obj_blue As max_Comm.tag_CONTROLLO_BLUE In blueList.Items
                Dim obj_max As New tag_CONTROLLO_MAX(Common.lic.HasPowerLimits())
                Fill_Max_From_Blue(obj_max, obj_blue, Nothing)
                If Not SearchInDataGrid_RowByFullParEquality(obj_max) Then
                    nAdded += 1
                    AddRow_To_DataGrid(obj_max)
                Else
                    Dim idx As Integer = Search_DataGridRow_By_NomeId(obj_max.NomeID)
                    If idx >= 0 Then
                        nUpdated += DataGrid_Update_Row_Field(obj_max, idx, fieldName)
                    End If
                End If
            Next
        End If

        If nAdded + nUpdated > 0 Then
            MsgBox("Aggiunti " & nAdded & " elementi, aggiornati " & nUpdated & " campi", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_TITLE)
        Else
            MsgBox("Nessuna modifica", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_TITLE)
        End If
    End Sub

    ' ===========================================
    ' Convert BLUE element to MAX element
    ' ===========================================
    Private Sub Fill_Max_From_Blue(ByRef obj_max As tag_CONTROLLO_MAX, ByRef obj_blue As max_Comm.tag_CONTROLLO_BLUE, ByRef tbl As TableProp)

        ' Copies positional BLUE text fields into named MAX fields. The add calls depend only on
        ' the source entry and the table axes given.
        obj_max.add("NOME_ANALISI", obj_blue.IdGui)
        obj_max.add("DESCRIZIONE", obj_blue.Identificatore)
        obj_max.add("CAN_ID", obj_blue.text(2))
        obj_max.add("TIPO", obj_blue.text(4))
        ' One BLUE type string supplies both PRECISIONE (its length) and SEGNO (its sign) through
        ' BlueVarType.
        Dim x As String = obj_blue.text(3)
        obj_max.add("PRECISIONE", max_Comm.BlueVarType.GetLen(x))
        obj_max.add("SEGNO", max_Comm.BlueVarType.GetSign(x))

        ' Only the exact text "R" gives operator 0; anything else, including an empty string,
        ' gives 1.
        If obj_blue.text(10) = "R" Then
            obj_max.add("TIPO_OPERATORE", CByte(0))
        Else
            obj_max.add("TIPO_OPERATORE", CByte(1))
        End If

        obj_max.add("MODO_LETTURA", CInt(max_Comm.BlueVarCtrl.Find(obj_blue.text(17), obj_blue.text(18))))
        obj_max.add("COMPONENTE", obj_blue.text(5))

        ' Example: exactly "FOAT" becomes "ATTUATORE" and then no longer starts with "FOAT".
        ' "FOAT1" keeps its text through the replacement and then becomes "ATTUATOREFOAT1". "1#2"
        ' becomes "102".
        Dim u As String = obj_blue.text(23)
        If u = "FOAT" Then
            u = "ATTUATORE"
        Else
            u = u.Replace("#"c, "0"c)
        End If
        If u.StartsWith("FOAT") Then u = "ATTUATORE" & u
        obj_max.add("U_DIMENS", u)
        obj_max.add("ADDR", obj_blue.text(7))
        obj_max.add("START_BIT", obj_blue.text(8))

        obj_max.add("VALORE_DEFAULT", obj_blue.text(19))
        obj_max.add("MOLTIPLICATORE", obj_blue.text(20))

        obj_max.add("LIMITE_MIN_STD", obj_blue.text(9))
        ' LIMITE_MAX_STD is always imported empty, while LIMITE_MIN_STD comes from text position
        ' 9.
        obj_max.add("LIMITE_MAX_STD", "")

        ' Add conversion function
        If obj_blue.text(11) = "FORMULA" Then
            ' The five coefficients at text positions 12 to 16 are parsed with String2Double, and
            ' ConverterReader turns them into a rational-function converter whose result is stored
            ' in NOTE.
            Dim conv_rat_para(4) As Double
            conv_rat_para(0) = CommonLibVB.Utils.String2Double(obj_blue.text(12))
            conv_rat_para(1) = CommonLibVB.Utils.String2Double(obj_blue.text(13))
            conv_rat_para(2) = CommonLibVB.Utils.String2Double(obj_blue.text(14))
            conv_rat_para(3) = CommonLibVB.Utils.String2Double(obj_blue.text(15))
            conv_rat_para(4) = CommonLibVB.Utils.String2Double(obj_blue.text(16))
            Dim my_rat_fun As String = Common.ConverterReader.ImportBlueRatFunc(conv_rat_para)
            obj_max.add("NOTE", my_rat_fun)

            ' Add UserSCALA conversion
        ElseIf obj_blue.text(11) = "UserSCALA" Then
            ' A UserSCALA conversion keeps its combo items, joined with ";", only for the two
            ' small or numeric table categories. Every other category gets an empty NOTE.
            Select Case obj_blue.GraficaCategoria
                Case "Tabella Piccola", "Tabella Numerica"
                    Dim my_usc_fun As String = Common.ConverterReader.ImportBlueVerbal(obj_blue.myBlueComboItemList, ";")
                    obj_max.add("NOTE", my_usc_fun)
                Case Else
                    obj_max.add("NOTE", "")
            End Select

            ' Add No Conversion
        Else
            obj_max.add("NOTE", "NOTEst. primiti=NOTEsummerschöre=unterschied=conversione=")
        End If

        ' Add Conversion Label
        If obj_blue.GraficaCategoria = "Tabella Curva" Then
            Dim x_lbl As String = obj_blue.text(21)
            Dim y_lbl As String = obj_blue.text(22)
            obj_max.add("X_USC", x_lbl & "NOTEs." & y_lbl)
        ElseIf obj_blue.GraficaCategoria = "Tabella" Then
            obj_max.add("X_USC", obj_blue.EditNumByte)
        Else
            obj_max.add("X_USC", "NOTEst. primiti=")
        End If

        ' Add table axes
        If tbl Is Nothing Then
            obj_max.add("ASSE_COL_HEADER", "")
            obj_max.add("ASSE_ROW_HEADER", "")
            obj_max.add("ASSE_VARIABILE_COL", "")
            obj_max.add("ASSE_VARIABILE_ROW", "")
            obj_max.add("ASSE_PALLINO", "")
        Else
            obj_max.add("ASSE_COL_HEADER", tbl.Values(0))
            obj_max.add("ASSE_ROW_HEADER", tbl.Values(1))
            obj_max.add("ASSE_VARIABILE_COL", tbl.Values(2))
            obj_max.add("ASSE_VARIABILE_ROW", tbl.Values(3))
            obj_max.add("ASSE_PALLINO", tbl.Values(4))
        End If

        obj_max.add("NOTE_TABELLA", "")

    End Sub

    ' ===========================================
    ' Show table values popup
    ' ===========================================
    Private Sub DataGridControllo_CellMouseEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridControllo.CellMouseEnter
        ' Ignores the header row and the grid's last row.
        If e.RowIndex = -1 Then
            Return
        End If
        If e.RowIndex = Me.DataGridControllo.RowCount - 1 Then
            Return
        End If

        With Me.DataGridControllo
            Select Case e.ColumnIndex
                ' Works only on columns 11 and 13 to 16, and only while the popup is not in edit
                ' mode. Rows that cannot be converted, or that are not tables, show nothing.
                Case 11, 13 To 16
                    If Not obj_EditTable.IsEdit Then
                        Dim par As tag_CONTROLLO_MAX
                        Try
                            par = ConfigManager_Ex.DataGridRow_To_MaxCtrl(.Rows(e.RowIndex))
                        Catch ex As Exception
                            Return
                        End Try

                        Try
                            If Not par.ObjG.IsTable Then
                                Return
                            End If
                        Catch ex As Exception
                            Return
                        End Try

                        Dim txt As String = ""
                        Select Case e.ColumnIndex
                            Case 11
                                txt = par.DefualtValue_ToFormText()
                            Case 13
                                txt = par.Limit_ToFormText(par.StringMin_Standard)
                            Case 14
                                txt = par.Limit_ToFormText(par.StringMax_Standard)
                            Case 15
                                txt = par.Limit_ToFormText(par.StringMin_Power)
                            Case 16
                                txt = par.Limit_ToFormText(par.StringMax_Power)
                        End Select

                        If txt = "" Then
                            Return
                        End If

                        ' The popup opens below the cell. Example: a cell rectangle with Y = 40
                        ' and height 22 gives Y = 40 + 44 + 10 = 94, which PointToScreen on the
                        ' form then converts to screen coordinates.
                        Dim rect As Rectangle = .GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)
                        Dim pt As New Point(rect.X, rect.Y + rect.Height * 2 + 10)
                        pt = Me.PointToScreen(pt)

                        obj_EditTable.ShowData(txt, pt, par.ObjG.NomeID, .Rows(e.RowIndex).Cells(e.ColumnIndex))
                    End If
            End Select
        End With
    End Sub

    Private Sub DataGridControllo_CellMouseLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridControllo.CellMouseLeave
        Select Case e.ColumnIndex
            Case 11, 13 To 16
                ' The popup stays open while its own edit mode is on, so leaving the cell does not
                ' close an edit in progress.
                If Not obj_EditTable.IsEdit Then
                    obj_EditTable.Nascondi()
                End If
        End Select
    End Sub

    ' ===========================================
    ' Grid rows comparer
    ' ===========================================
    Private Class RowComparer
        Implements System.Collections.IComparer

        ''' <summary>
        ''' sortDirection is +1 or -1 and multiplies every comparison result. sortColumns lists the
        ''' keys in priority order.
        ''' </summary>
        Private sortDirection As Integer
        Private sortColumns() As Integer

        Public Sub New(ByVal order As SortOrder, ByVal columns() As Integer)
            sortDirection = 1
            ' SortOrder.None keeps the ascending direction of +1.
            If order = SortOrder.Descending Then
                sortDirection = -1
            ElseIf order = SortOrder.Ascending Then
                sortDirection = 1
            End If
            sortColumns = columns
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Try
                Dim row1 As DataGridViewRow = CType(x, DataGridViewRow)
                Dim row2 As DataGridViewRow = CType(y, DataGridViewRow)
                Dim result As Integer = 0

                ' Keys are compared in order, and the first non-zero result decides. When either
                ' cell of a key is Nothing, that key counts as equal and the next key decides.
                For Each col As Integer In sortColumns
                    If row1.Cells(col).Value IsNot Nothing And row2.Cells(col).Value IsNot Nothing Then
                        ' Int32 cells, such as ADDR, compare by subtraction: 5 against 12 gives
                        ' -7, ascending, or 7 once the descending factor of -1 is applied. All
                        ' other cells compare their text with String.Compare, which is
                        ' culture-aware and case-sensitive.
                        Select Case row1.Cells(col).ValueType.Name
                            Case "Int32"
                                result = CInt(row1.Cells(col).Value - row2.Cells(col).Value)
                            Case Else
                                result = String.Compare(row1.Cells(col).Value.ToString(), row2.Cells(col).Value.ToString())
                        End Select
                    Else
                        result = 0
                    End If

                    If result <> 0 Then
                        Exit For
                    End If
                Next

                Compare = result * sortDirection
            Catch ex As Exception
                ' An exception during a comparison shows a message, and the function returns 0, so
                ' those two rows count as equal.
                MsgBox("Errore ordinamento: " & ex.Message)
            End Try
        End Function
    End Class

    ' ===========================================
    ' Fields that can be updated from BLUE files
    ' ===========================================
    Private Class FieldUpdateList
        ''' <summary>
        ''' Each entry ties a menu label to a grid column index and the matching tag_CONTROLLO_MAX
        ''' text slot. The indices must match DataGrid_SetUp_Columns and AddRow_To_DataGrid; for
        ''' example CONTROLLO is column 19, which AddRow_To_DataGrid also fills from COMPONENTE.
        ''' </summary>
        Public Items As List(Of UpdateField)

        Public Sub New()
            Items = New List(Of UpdateField)
            Items.Add(New UpdateField("UNITA", 2, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.UNITA))
            Items.Add(New UpdateField("ADDR", 3, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.OFFSET))
            Items.Add(New UpdateField("PRECISIONE", 10, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.FORMATO))
            Items.Add(New UpdateField("VALORE_DEFAULT", 11, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.DEFAULT_VALUE))
            Items.Add(New UpdateField("MOLTIPLICATORE", 12, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.SCALA))
            Items.Add(New UpdateField("LIMITE_MIN_STD", 13, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.MIN_STD))
            Items.Add(New UpdateField("LIMITE_MAX_STD", 14, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.MAX_STD))
            Items.Add(New UpdateField("X_UNIT", 17, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.X_UNIT))
            Items.Add(New UpdateField("Y_UNIT", 18, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.Y_UNIT))
            Items.Add(New UpdateField("CONTROLLO", 19, max_Comm.tag_CONTROLLO_MAX.CTRL_ID.COMPONENTE))
        End Sub

        ''' <summary>
        ''' Linear search by exact label. Returns Nothing when no entry matches.
        ''' </summary>
        Public Function Find(ByVal fieldName As String) As UpdateField
            For Each fld As UpdateField In Items
                If fld.Label = fieldName Then
                    Return fld
                End If
            Next
            Return Nothing
        End Function

        Public Class UpdateField
            Public Label As String
            Public GridColumn As Integer
            Public CtrlId As max_Comm.tag_CONTROLLO_MAX.CTRL_ID

            Public Sub New(ByVal fieldLabel As String, ByVal column As Integer, ByVal id As max_Comm.tag_CONTROLLO_MAX.CTRL_ID)
                Label = fieldLabel
                GridColumn = column
                CtrlId = id
            End Sub
        End Class
    End Class

End Class
