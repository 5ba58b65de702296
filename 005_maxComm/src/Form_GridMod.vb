' Implements a pop-up editor that changes a CustomGrid: depending on its ShowMode it edits the
' selected cells or the whole row or column header, and it opens either at the mouse or next to
' the calling cell. Settings come either from an IGridModArgs object or from a tag_CONTROLLO_MAX
' table with language and user settings, and whichever is given decides where titles, units and
' spin-box limits are read. Load lays out the window from sizes that PresetDimWinSizes
' precomputes, then the Preset helpers fill labels, the points table and the spin box. Two
' checkboxes swap in other panels: a points table whose entries are linearly interpolated onto the
' header or the current cell line, and a coefficient/offset panel. Each action hands its result to
' the grid and then closes the form.
Imports CommonLibVB.Utils

Partial Public Class Form_GridMod

    ''' <summary>
    ''' Vertical gap in pixels between the stacked header textboxes and below the OK button, also
    ''' reserved around the dot-options group box when the window sizes are computed.
    ''' </summary>
    Private lMarginY As Integer = 6
    ''' <summary>
    ''' Outer window sizes for each layout. PresetDimWinSizes fills them from designer positions,
    ''' and the checkbox handlers switch the form back to them. lFormHeightColHeader gets its real
    ''' value only after Load has stacked the header textboxes.
    ''' </summary>
    Private lFormHeight As Integer
    Private lFormWidth As Integer
    Private lFormWidthColHeader As Integer
    Private lFormWidthPoints As Integer
    Private lFormWidthFunct2 As Integer
    Private lFormHeightColHeader As Integer
    Private lFormHeightPoints As Integer
    Private lFormHeightFunct2 As Integer
    ''' <summary>
    ''' Frame thickness and caption height, measured once in PresetDimWinSizes so that each layout
    ''' can be given as an outer form size.
    ''' </summary>
    Private lBorderWidth As Integer
    Private lTitleHeight As Integer
    ''' <summary>
    ''' Offset added to the pointer position when the form opens at the mouse.
    ''' </summary>
    Private lStartPosition As New Point(10, 10)

    ''' <summary>
    ''' Grid cell that opened the form; used only to anchor the window at that cell's bottom-right
    ''' corner when it does not open at the mouse.
    ''' </summary>
    Private caller_row As Integer
    Private caller_col As Integer

    Private MustOpenAtMousePos As Boolean = False

    ''' <summary>
    ''' Settings source: each constructor sets at most one of cmT and cmP. Methods test cmP first
    ''' and fall back to cmT.
    ''' </summary>
    Private grid As CustomGrid
    Private cmT As tag_CONTROLLO_MAX
    Private cmP As IGridModArgs

    ''' <summary>
    ''' Number of header textboxes Load creates (grid rows or columns); it stays 0 in Cell mode, so
    ''' the loops in FormClosing and ButtonOK_Click then do nothing.
    ''' </summary>
    Private NumRows As Integer = 0
    Private frmMode As ShowMode
    ''' <summary>
    ''' Currently chosen change-mode radio button; PresetNumericUpDown branches on its Name.
    ''' </summary>
    Private defaultMode As RadioButton ' indica lo stato del radiobtn di default
    Private defaultColWidth As Integer
    ''' <summary>
    ''' Index of the points-table row last chosen by click, cell entry or DataGridGo2TheRow; it is
    ''' -1 until one is chosen, and a click on a column header sets it to -1 again.
    ''' </summary>
    Private DataGridGo2Ind As Integer = -1

    Private lang As UserLanguageXls
    Private settings As UserSettings

    ''' <summary>
    ''' What the form edits: the selected cells, or the values of the row header or column header.
    ''' </summary>
    Public Enum ShowMode
        Cell
        HeaderRow
        HeaderCol
    End Enum

    ''' <summary>
    ''' Enabled only while points mode is on. It polls the grid's current header value into
    ''' TextBoxNewValueDot, so the add-point button is usable only while that value is not blank;
    ''' "---" marks the blank case.
    ''' </summary>
    Private Sub TimerCopyMulSel_Tick(sender As Object, e As EventArgs) Handles TimerCopyMulSel.Tick
        Dim curr_val As String = ""

        If grid.RowsHeaderOn Then
            curr_val = grid.CurrentRowVarValue
        ElseIf grid.ColsHeaderOn Then
            curr_val = grid.CurrentColVarValue
        End If

        If curr_val.Trim() <> "" Then
            Me.ButtonSetValueDotOrLine.Enabled = True
            Me.TextBoxNewValueDot.Text = curr_val
        Else
            Me.ButtonSetValueDotOrLine.Enabled = False
            Me.TextBoxNewValueDot.Text = "---"
        End If
    End Sub

    ''' <summary>
    ''' Escape closes the form whenever this event is raised.
    ''' </summary>
    Private Sub Form_GridMod_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select

        ' In points mode, Enter copies the header value shown in TextBoxNewValueDot, converted by
        ' String2Double, into column 0 of the points table, but only while DataGridGo2Ind holds a
        ' row index within the table.
        If CheckBoxPunteggiatura.Checked AndAlso e.KeyCode = Keys.Enter AndAlso DataGridGo2Ind >= 0 AndAlso DataGridGo2Ind <= Me.DataGridViewPoints.RowCount - 1 Then
            Me.DataGridViewPoints.Rows(DataGridGo2Ind - 1).Cells(0).Value = String2Double(Me.TextBoxNewValueDot.Text)
        End If
    End Sub

    Private Sub Form_GridMod_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

    End Sub

    ''' <summary>
    ''' Detaches the handlers that Load attached to the header textboxes, finding each one again by
    ''' its "txtReadOnly_" name, then gives focus back to the grid and raises the grid's window.
    ''' </summary>
    Private Sub Form_GridMod_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        For t As Integer = 0 To Me.NumRows - 1
            Dim ctrl As Control = Me.PanelTablePoints.Controls("txtReadOnly_" & t)
            RemoveHandler ctrl.TextChanged, AddressOf tb_TextChanged
            RemoveHandler ctrl.KeyDown, AddressOf tb_KeyDown
            RemoveHandler ctrl.GotFocus, AddressOf tb_GotFocus
        Next

        grid.Focus()
        grid.TopLevelControl.BringToFront()
    End Sub

    ''' <summary>
    ''' Constructor for callers that describe the table through IGridModArgs. Language, user
    ''' settings and cmT stay Nothing, so the default mode is the percent radio button and the
    ''' tooltips use the built-in English texts.
    ''' </summary>
    Public Sub New(ByRef c As CustomGrid, row As Integer, col As Integer, mode As ShowMode, ByRef params As IGridModArgs, Optional to_mouse_pos As Boolean = True)
        cmP = params
        Init(c, row, col, mode, Nothing, Nothing, Nothing, to_mouse_pos)
    End Sub

    ''' <summary>
    ''' Constructor for callers that have a tag_CONTROLLO_MAX table; titles and labels are then
    ''' looked up through user_lang, and CheckData must pass.
    ''' </summary>
    Public Sub New(ByRef c As CustomGrid, row As Integer, col As Integer, mode As ShowMode, ByRef user_lang As UserLanguageXls, ByRef user_settings As UserSettings, ByRef cm As tag_CONTROLLO_MAX, Optional to_mouse_pos As Boolean = True)
        cmP = Nothing
        Init(c, row, col, mode, user_lang, user_settings, cm, to_mouse_pos)
    End Sub

    ''' <summary>
    ''' Shared by both constructors. InitializeComponent must run first because the radio buttons it
    ''' creates are read below.
    ''' </summary>
    Private Sub Init(ByRef c As CustomGrid, row As Integer, col As Integer, mode As ShowMode, ByRef user_lang As UserLanguageXls, ByRef user_settings As UserSettings, ByRef cm As tag_CONTROLLO_MAX, to_mouse_pos As Boolean)
        InitializeComponent()

        'inizializza le variabili
        lang = user_lang
        settings = user_settings

        ' Without user settings the percent button becomes the default; otherwise the last saved
        ' change mode is restored, with Paste mapped to RadioButton1.
        If settings Is Nothing Then
            defaultMode = RadioButtonAddPerc
        Else
            Select Case settings.Load_GridChangeMode()
                Case UserSettings.GridChangeMode.Add
                    defaultMode = RadioButtonAdd
                Case UserSettings.GridChangeMode.AddPerc
                    defaultMode = RadioButtonAddPerc
                Case UserSettings.GridChangeMode.SetValue
                    defaultMode = RadioButtonSetValue
                Case UserSettings.GridChangeMode.Paste
                    defaultMode = RadioButton1
            End Select
        End If

        ' These fields must be set before defaultMode.Checked below. Checking a button can raise
        ' RadioButtons_CheckedChanged, which calls PresetNumericUpDown (reading grid, cmT, cmP and
        ' frmMode) and saves that same mode back to settings.
        grid = c
        cmT = cm
        caller_row = row
        caller_col = col
        frmMode = mode
        MustOpenAtMousePos = to_mouse_pos

        defaultMode.Checked = True
    End Sub

    ''' <summary>
    ''' Order matters here. PresetDimWinSizes must run before any size is applied. Me.Text must be
    ''' set before PresetLabelsNames and PresetDataGridView copy it. The AutoSetupMode switch comes
    ''' after the block that enables the checkboxes so that it can disable them again.
    ''' </summary>
    Private Sub Form_GridMod_Load(sender As Object, e As EventArgs) Handles Me.Load

        Me.PanelTablePoints.Visible = False
        Me.PanelTableInterp.Visible = False

        ' Both checkboxes start unchecked, so the plain edit panel is the one shown first.
        CheckBoxNoPerturb.Checked = False 'resetta il flag
        CheckBoxPunteggiatura.Checked = False
        PresetToolTipsEsitTexts()
        PresetDimWinSizes()

        ' Undo is offered only when the grid reports at least one change.
        ButtonStarterAddRow.Enabled = (grid.NumeroModifiche > 0)

        ' The dot options appear only when exactly one header is on and the grid has dots enabled.
        ' Otherwise the group box is hidden, and its height plus one margin is taken off the
        ' Cell-layout height that PresetDimWinSizes computed.
        If IsViewFunct2Modifiable() Then
            GroupBoxDotOptions.Visible = True
            CheckBoxNoPerturb.Enabled = True
            CheckBoxPunteggiatura.Enabled = True
            ButtonSetValueDotOrLine.Enabled = False
            LabelCenteredTableModify.Text = PresetTitlesText()
        Else
            GroupBoxDotOptions.Visible = False
            CheckBoxNoPerturb.Enabled = False
            CheckBoxPunteggiatura.Enabled = False
            ButtonSetValueDotOrLine.Enabled = False
            LabelCenteredTableModify.Text = ""
            lFormHeight -= (GroupBoxDotOptions.Height + lMarginY)
        End If

        ' With several cells selected there is no single current value, so a grey marker text is
        ' shown instead.
        If grid.MultiSelection Then
            Me.Label1.Text = "##multisel##"
            Me.Label1.ForeColor = Color.Gray
        Else
            Me.Label1.Text = grid.SelectedValue
            Me.Label1.ForeColor = Color.Black
        End If

        ' Header texts to copy into the textboxes; the array must hold at least NumRows entries
        ' for the chosen header.
        Dim values2set() As String

        'calcola le dimensioni della finestra
        Select Case frmMode
            Case ShowMode.Cell
                Me.Width = lFormWidth
                Me.Height = lFormHeight
                NumRows = 0
                values2set = Nothing
            Case ShowMode.HeaderRow
                Me.Width = lFormWidthColHeader
                NumRows = grid.GridNumRows
                values2set = grid.RowsHeaderValues
            Case ShowMode.HeaderCol
                Me.Width = lFormWidthColHeader
                NumRows = grid.GridNumCols
                values2set = grid.ColsHeaderValues
        End Select

        ' Header modes get one editable textbox per grid row or column, stacked from
        ' PanelLiveTablePoints.Top. Example: with textbox height 20, margin 6 and top 30, the
        ' boxes sit at 30, 56 and 82, and after three rows the OK button lands at 108.
        If frmMode <> ShowMode.Cell Then
            Me.PanelTablePoints.Visible = True

            'DI SEGUITO AGGIUNGE ED IMPOSTA LE PROPRIETA DELLE TEXTBOX PER LE RIGHE O COLONNE
            Static tbplusheight As Integer = 0

            For t As Integer = 0 To (Me.NumRows - 1)
                Dim newT As New System.Windows.Forms.TextBox

                newT.BackColor = Color.Beige
                ' Same font family as TextBoxNewValue, three points smaller and bold.
                newT.Font = New System.Drawing.Font(Me.TextBoxNewValue.Font.Name, Me.TextBoxNewValue.Font.Size - 3, System.Drawing.FontStyle.Bold)

                newT.Size = Me.TextBoxNewValue.Size
                newT.Top = t * (newT.Height + Me.lMarginY) + Me.PanelLiveTablePoints.Top
                newT.Left = Me.ButtonOK.Left
                ' FormClosing and ButtonOK_Click find this textbox again by this name.
                newT.Name = "txtReadOnly_" & t
                newT.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
                newT.Visible = True
                ' The text is filled before the handlers are attached, so filling it does not fire
                ' tb_TextChanged and OK stays disabled until the user edits a value.
                newT.Text = values2set(t)
                ' Consecutive tab indexes let Tab move through the textboxes in header order.
                newT.TabIndex = 500 + t
                'aggiorna la variabile della height
                tbplusheight = newT.Height

                Me.PanelTablePoints.Controls.Add(newT)
                AddHandler newT.TextChanged, AddressOf tb_TextChanged
                AddHandler newT.KeyDown, AddressOf tb_KeyDown
                AddHandler newT.GotFocus, AddressOf tb_GotFocus
            Next

            ' OK stays disabled until tb_TextChanged sees an edit.
            Me.ButtonOK.Enabled = False
            Me.ButtonOK.Top = (NumRows * (tbplusheight + Me.lMarginY)) + Me.PanelLiveTablePoints.Top
            ' Outer height is the OK button's bottom plus a margin, two borders and the caption,
            ' and never less than the Cell-layout height. It is stored so that unchecking a
            ' checkbox can restore this layout.
            Me.Height = Me.ButtonOK.Top + Me.ButtonOK.Height + Me.lMarginY + Me.lBorderWidth * 2 + Me.lTitleHeight
            If Me.Height < lFormHeight Then Me.Height = lFormHeight
            Me.lFormHeightColHeader = Me.Height
        End If

        ' At the mouse, the form opens at the pointer plus the 10,10 offset. Otherwise it opens at
        ' the bottom-right corner of the calling cell's display rectangle, converted from grid
        ' coordinates to screen coordinates.
        If Me.MustOpenAtMousePos Then
            Me.StartPosition = FormStartPosition.Manual
            Me.Location = System.Windows.Forms.Control.MousePosition + CType(Me.lStartPosition, Size)
        Else
            Dim rect As Rectangle = Me.grid.GetCellDisplayRectangle(caller_col, caller_row, True)
            Dim newX As Integer = rect.Location.X + rect.Width
            Dim newY As Integer = rect.Location.Y + rect.Height
            Me.Location = Me.grid.PointToScreen(New Point(newX, newY))
        End If

        ' CorrectFormLocationToEnsureFullVisibility is called here and again after every size
        ' change in the checkbox handlers.
        CorrectFormLocationToEnsureFullVisibility(Me)

        'carica il titolo della finestra
        Me.Text = PresetFormTitle()

        PresetLabelsNames()

        PresetDataGridView()

        PresetButtonsVisibility()

        'imposta le modalità disponibili per la generazione automatica dei punti
        Select Case grid.AutoSetupMode
            ' The grid's AutoSetupMode can withdraw either auto mode, whatever the dot-options
            ' block above enabled.
            Case GridAutoSetupMode.None
                CheckBoxPunteggiatura.Enabled = False
                CheckBoxNoPerturb.Enabled = False
            Case GridAutoSetupMode.OnlyPointsCollection
                CheckBoxNoPerturb.Enabled = False
            Case GridAutoSetupMode.OnlyGainOffset
                CheckBoxPunteggiatura.Enabled = False
        End Select

        TextBoxNewValue.Visible = False

        ' The spin box takes focus and its text is selected, so a typed number replaces the
        ' proposed value; PresetNumericUpDown runs in between to set its range and value.
        NumericUpDownFunct2Value.Focus()

        PresetNumericUpDown()

        NumericUpDownFunct2Value.Select(0, 100)

    End Sub

#Region "presets"

    ''' <summary>
    ''' Derives every layout size from designer positions. Frame thickness is half the width
    ''' difference between the form and its client area, and caption height is what remains of the
    ''' height difference. Example: a 316×539 form with a 300×500 client area gives border 8 and
    ''' caption 539−500−16 = 23. Each layout width is twice the panel's left offset plus the panel
    ''' width plus both borders, which gives equal side margins.
    ''' </summary>
    Private Sub PresetDimWinSizes()
        ' The header-textbox panel goes to the right of the edit panel with the same gap; the
        ' interpolation and target panels share the edit panel's left edge.
        Me.PanelTablePoints.Left = Me.PanelTableFunct2Modify.Left * 2 + Me.PanelTableFunct2Modify.Width
        Me.PanelTableInterp.Left = Me.PanelTableFunct2Modify.Left
        Me.PanelTargetTable.Left = Me.PanelTableFunct2Modify.Left

        Me.lBorderWidth = CInt((Me.Width - Me.ClientSize.Width) / 2)
        Me.lTitleHeight = Me.Height - Me.ClientSize.Height - Me.lBorderWidth * 2

        Me.lFormWidth = Me.PanelTableFunct2Modify.Left * 2 + Me.PanelTableFunct2Modify.Width + lBorderWidth * 2
        ' The Cell layout also reserves room for the dot-options group box with a margin above and
        ' below it; Load removes that share when the box is hidden.
        Me.lFormHeight = Me.PanelTableFunct2Modify.Top * 2 + Me.PanelTableFunct2Modify.Height + lBorderWidth * 2 + lTitleHeight + lMarginY + GroupBoxDotOptions.Height + lMarginY

        ' The header layout is wide enough for the edit panel and the textbox panel with three
        ' gaps; its height is left at 0 here and set later by Load.
        Me.lFormWidthColHeader = Me.PanelTableFunct2Modify.Left * 3 + Me.PanelTableFunct2Modify.Width + Me.PanelTablePoints.Width + lBorderWidth * 2
        Me.lFormHeightColHeader = 0

        Me.lFormWidthPoints = Me.PanelTableInterp.Left * 2 + Me.PanelTableInterp.Width + lBorderWidth * 2
        Me.lFormHeightPoints = Me.PanelTableInterp.Top * 2 + Me.PanelTableInterp.Height + lBorderWidth * 2 + lTitleHeight + lMarginY

        Me.lFormWidthFunct2 = Me.PanelTargetTable.Left * 2 + Me.PanelTargetTable.Width + lBorderWidth * 2
        Me.lFormHeightFunct2 = Me.PanelTargetTable.Top * 2 + Me.PanelTargetTable.Height + lBorderWidth * 2 + lTitleHeight + lMarginY
    End Sub

    ''' <summary>
    ''' Fills the target-panel labels. The right margin of LabelSelectedValue is measured before its
    ''' text changes and kept afterwards. Example: picture width 300 and a label at 200 with width
    ''' 80 give margin 20; if the label is 120 wide after the change, it moves to 160.
    ''' </summary>
    Private Sub PresetLabelsNames()
        Dim right_margin As Integer = Me.PictureBoxTargetTable.Width - Me.LabelSelectedValue.Left - Me.LabelSelectedValue.Width

        Me.LabelSelectedTitle.Text = PresetRowColName()
        ' Me.Text is the window title, which Load sets just before this call.
        Me.LabelSelectedValue.Text = Me.Text
        'ricalcola la posizione in base al nuovo testo
        Me.LabelSelectedValue.Left = Me.PictureBoxTargetTable.Width - right_margin - Me.LabelSelectedValue.Width
        ' Both range labels show the header unit. ButtonSetValueTarget_Click reads the coefficient
        ' from TextBoxRangeMinVal and the offset from TextBoxRangeMaxVal.
        Me.LabelRangeMaxVal.Text = PresetUnitTextTableHeader()
        Me.LabelRangeMinVal.Text = PresetUnitTextTableHeader() & " " & PresetUnitText()

        Me.ButtonSetValueTarget.Text = "Reset " & Me.LabelSelectedValue.Text
    End Sub

    Private Sub PresetToolTipsEsitTexts()
        Me.ToolTip.InitialDelay = 500
        Me.ToolTip.ReshowDelay = 100
        Me.ToolTip.AutoPopDelay = 5000
        ' Tooltips come from the language object when one was passed, otherwise from fixed English
        ' texts.
        If lang Is Nothing Then
            Me.ToolTip.SetToolTip(Me.ButtonSelectionNext, "Next without changes")
            Me.ToolTip.SetToolTip(Me.ButtonSelectionPrev, "Prev without changes")
            Me.ToolTip.SetToolTip(Me.ButtonResetAllPoints, "Delete ALL points")
            Me.ToolTip.SetToolTip(Me.ButtonStarterAddRow, "Undo")
        Else
            Me.ToolTip.SetToolTip(Me.ButtonSelectionNext, lang.GetText_MainText("nextNoChange"))
            Me.ToolTip.SetToolTip(Me.ButtonSelectionPrev, lang.GetText_MainText("prevNoChange"))
            Me.ToolTip.SetToolTip(Me.ButtonResetAllPoints, lang.GetText_MainText("DeleteAllPoints"))
            Me.ToolTip.SetToolTip(Me.ButtonStarterAddRow, lang.GetText_MainText("Undo"))
        End If
        Me.ToolTip.IsBalloon = True
        Me.ToolTip.UseAnimation = True
    End Sub

    ''' <summary>
    ''' Restituisce <b>False</b> se sia ROW che COL grid sono attivi, altrimenti lo stato della punteggiatura della griglia
    ''' </summary>
    ''' <returns>Booleano</returns>
    Private Function IsViewFunct2Modifiable() As Boolean
        ' With both headers on, or with dots disabled on the grid, the dot options are not
        ' offered.
        If grid.RowsHeaderOn And grid.ColsHeaderOn Then
            Return False
        Else
            Return grid.DotEnabled
        End If
    End Function

    Private Function CheckData(Optional ByVal no_msgbox As Boolean = False) As Boolean
        ' Only the cmT path needs this check, because the title and label lookups dereference both
        ' cmT and lang. cmT is tested first, so at most one warning box appears, and none when
        ' no_msgbox is set.
        If cmT Is Nothing Then
            If Not no_msgbox Then
                Dim ris As MsgBoxResult = MsgBox("*Table data is missing!*", MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
            End If
            Return False
        ElseIf lang Is Nothing Then
            If Not no_msgbox Then
                MsgBox("*Language file is missing!, see log file*", MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
            End If
            Return False
        Else
            Return True
        End If
    End Function

    Private Function PresetTitlesText() As String
        ' Title for the dot options: the variable name and unit of the single active header. With
        ' cmP the grid supplies the text ready-made. With cmT the translated NomeID of
        ' Table_RowVar or Table_ColVar gets " [unit]" appended when its unit is not empty.
        If grid.RowsHeaderOn And grid.ColsHeaderOn Then
            Return ""
        ElseIf grid.DotEnabled Then
            Dim title As String = ""

            If cmP IsNot Nothing Then
                If grid.RowsHeaderOn Then
                    title = grid.RowVarNameWithUnit
                ElseIf grid.ColsHeaderOn Then
                    title = grid.ColVarNameWithUnit
                End If
            Else
                If Not CheckData() Then Return ""

                Dim tbl As tag_CONTROLLO_MAX
                If grid.RowsHeaderOn Then
                    tbl = cmT.Table_RowVar
                ElseIf grid.ColsHeaderOn Then
                    tbl = cmT.Table_ColVar
                Else
                    Return ""
                End If

                title = lang.GetText_TableLabel(tbl.NomeID)
                If tbl.Unit <> "" Then title = title & " [" & tbl.Unit & "]"
            End If

            Return title
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Restituisce il nome dell'UNITA' di misura della variabile impostata nella tabella
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PresetUnitText() As String
        ' cmP's unit takes precedence; with neither cmP nor cmT the result is empty.
        If cmP Is Nothing Then
            If cmT IsNot Nothing Then
                If cmT.Unit <> "" Then
                    Return cmT.Unit
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Else
            Return cmP.Unit
        End If
    End Function

    ''' <summary>
    ''' Restituisce il nome dell'UNITA' di misura delle rows o delle columns all'interno della tabella
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PresetUnitTextTableHeader() As String
        ' Same precedence as PresetTitlesText, but it returns the unit of the header tables
        ' (Table_RowsHeader or Table_ColsHeader), or the grid's header unit on the cmP path.
        If grid.RowsHeaderOn And grid.ColsHeaderOn Then
            Return ""
        ElseIf grid.DotEnabled Then
            If cmP IsNot Nothing Then
                If grid.RowsHeaderOn Then
                    Return grid.RowsHeaderUnit
                ElseIf grid.ColsHeaderOn Then
                    Return grid.ColsHeaderUnit
                Else
                    Return ""
                End If
            Else
                If Not CheckData() Then Return ""

                Dim tbl As tag_CONTROLLO_MAX
                If grid.RowsHeaderOn Then
                    tbl = cmT.Table_RowsHeader
                ElseIf grid.ColsHeaderOn Then
                    tbl = cmT.Table_ColsHeader
                Else
                    Return ""
                End If

                If tbl.Unit <> "" Then
                    Return tbl.Unit
                Else
                    Return ""
                End If
            End If
        Else
            Return ""
        End If
    End Function

    Private Function PresetRowColName() As String
        ' Header title for the active header, used as the first points-table column and in the
        ' auto-gen button text. On the cmT path it is the translated name plus " [unit]"; on the
        ' cmP path it is the grid's title without a unit.
        If grid.RowsHeaderOn And grid.ColsHeaderOn Then
            Return ""
        ElseIf grid.DotEnabled Then
            Dim title As String = ""

            If cmP IsNot Nothing Then
                If grid.RowsHeaderOn Then
                    title = grid.RowsHeaderTitle
                ElseIf grid.ColsHeaderOn Then
                    title = grid.ColsHeaderTitle
                End If
            Else
                If Not CheckData() Then Return ""

                Dim tbl As tag_CONTROLLO_MAX
                If grid.RowsHeaderOn Then
                    tbl = cmT.Table_RowsHeader
                ElseIf grid.ColsHeaderOn Then
                    tbl = cmT.Table_ColsHeader
                Else
                    Return ""
                End If

                title = lang.GetText_TableLabel(tbl.NomeID)
                If tbl.Unit <> "" Then title = title & " [" & tbl.Unit & "]"
            End If

            Return title
        Else
            Return ""
        End If
    End Function

    Private Function PresetColorsButtons() As Color
        ' Back colour for the header auto-gen button: the active header's colour, or WhiteSmoke
        ' whenever dots are off or no single header is on.
        If grid.RowsHeaderOn And grid.ColsHeaderOn Then
            Return Color.WhiteSmoke
        ElseIf grid.DotEnabled Then
            If grid.RowsHeaderOn Then
                Return grid.RowsHeaderBackColor
            ElseIf grid.ColsHeaderOn Then
                Return grid.ColsHeaderBackColor
            Else
                Return Color.WhiteSmoke
            End If
        Else
            Return Color.WhiteSmoke
        End If
    End Function

    ''' <summary>
    ''' Imposta il titolo complessivo della finestra di modifica cella
    ''' </summary>
    ''' <remarks></remarks>
    Private Function PresetFormTitle() As String
        ' Window title: the cell variable's name with its unit in parentheses when it has one, so
        ' a name "Speed" with unit "km/h" gives "Speed (km/h)". On the cmT path it is empty when
        ' CheckData fails.
        Dim x As String = ""

        If cmP IsNot Nothing Then
            x = cmP.Name
            'aggiungi la UNITA' della cella
            If cmP.Unit <> "" Then x = x & " (" & cmP.Unit & ")"
        Else
            If Not CheckData() Then Return ""
            x = lang.GetText_TableLabel(cmT.NomeID)
            'aggiungi la UNITA' della cella
            If cmT.Unit <> "" Then x = x & " (" & cmT.Unit & ")"
        End If

        Return x
    End Function

    Private Sub PresetButtonsVisibility()
        Dim mode As GridPointsCollectionMode

        ' Without a grid both buttons are shown. This is re-run when points mode is turned on and
        ' whenever the points table gains or loses rows.
        If grid IsNot Nothing Then
            mode = grid.PointsCollectionMode
        Else
            mode = GridPointsCollectionMode.BothAutoGenButton
        End If

        Select Case mode
            Case GridPointsCollectionMode.BothAutoGenButton
                Me.ButtonAutoGenInterpPunti.Visible = True
                Me.ButtonSetValueDotOrLine2.Visible = True
            Case GridPointsCollectionMode.OnlyAutoGenHeaderButton
                Me.ButtonAutoGenInterpPunti.Visible = True
                Me.ButtonSetValueDotOrLine2.Visible = False
            Case GridPointsCollectionMode.OnlyAutoGenTableContentButton
                Me.ButtonAutoGenInterpPunti.Visible = False
                Me.ButtonSetValueDotOrLine2.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Normalises tab-separated text before putting it on the clipboard. Lines are split on CRLF
    ''' and cells on tabs, with empty pieces dropped in both cases; each cell is trimmed and written
    ''' followed by a tab, and each line ends with CRLF. Example: "1", tab, " 2", two CRLFs, "3"
    ''' becomes "1", tab, "2", tab, CRLF, "3", tab, CRLF. Consecutive tabs therefore collapse. If
    ''' nothing is left, the clipboard is cleared instead.
    ''' </summary>
    Public Shared Sub ExcelClipboardCopyTxt(ByVal txt As String)
        Dim sep() As String = {vbCrLf}
        Dim sep2() As String = {vbTab}
        Dim txts() As String = txt.Split(sep, StringSplitOptions.RemoveEmptyEntries)
        Dim txts2() As String
        Dim out_str As String = ""
        For t As Integer = 0 To txts.Length - 1
            txts2 = txts(t).Trim().Split(sep2, StringSplitOptions.RemoveEmptyEntries)
            For m As Integer = 0 To txts2.Length - 1
                Dim curr_cell As String = txts2(m)
                curr_cell = curr_cell.Trim()
                out_str &= curr_cell & vbTab
            Next
            out_str &= vbCrLf
        Next
        If out_str <> "" Then
            Clipboard.SetText(out_str)
        Else
            Clipboard.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Sets the spin box's range, decimal places, step and proposed value for the current
    ''' defaultMode and frmMode; it is called from Load and each time a radio button becomes
    ''' checked. cmP takes precedence, and with neither cmP nor cmT nothing changes. Assigning a
    ''' Value outside Minimum..Maximum throws, which the Try blocks below use to fall back.
    ''' </summary>
    Private Sub PresetNumericUpDown()

        If cmP IsNot Nothing Then
            'imposta max/min in base alla modalità selezionata
            Select Case defaultMode.Name
                ' Absolute mode: the limits are the group's own Min and Max, and the step is one
                ' hundredth of Max, so Max 250 gives a step of 2.5.
                Case RadioButtonAdd.Name
                    'salvo il valore attuale
                    Dim value As Decimal = Me.NumericUpDownFunct2Value.Value

                    Select Case frmMode
                        Case ShowMode.Cell
                            Me.NumericUpDownFunct2Value.Maximum = cmP.CellGroup.Max
                            Me.NumericUpDownFunct2Value.Minimum = cmP.CellGroup.Min
                            Me.NumericUpDownFunct2Value.DecimalPlaces = cmP.CellGroup.DecimalPlaces
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = Math.Abs(Me.NumericUpDownFunct2Value.Maximum / 100)
                        Case ShowMode.HeaderCol
                            Me.NumericUpDownFunct2Value.Maximum = cmP.HeaderColGroup.Max
                            Me.NumericUpDownFunct2Value.Minimum = cmP.HeaderColGroup.Min
                            Me.NumericUpDownFunct2Value.DecimalPlaces = cmP.HeaderColGroup.DecimalPlaces
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = Math.Abs(Me.NumericUpDownFunct2Value.Maximum / 100)
                        Case ShowMode.HeaderRow
                            Me.NumericUpDownFunct2Value.Maximum = cmP.HeaderRowGroup.Max
                            Me.NumericUpDownFunct2Value.Minimum = cmP.HeaderRowGroup.Min
                            Me.NumericUpDownFunct2Value.DecimalPlaces = cmP.HeaderRowGroup.DecimalPlaces
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = Math.Abs(Me.NumericUpDownFunct2Value.Maximum / 100)
                    End Select

                    ' A non-zero previous value is kept if it still fits the new range, otherwise
                    ' it is reset to 0. With no previous value, a single selected cell proposes
                    ' its own value. A value outside the range is clamped to the nearer limit, and
                    ' a non-numeric one leaves the spin box unchanged.
                    If value <> 0 Then

                        'ripristino il valore attuale se possibile
                        Try
                            Me.NumericUpDownFunct2Value.Value = value
                        Catch ex1 As Exception
                            'altrimenti ripristino 0
                            Me.NumericUpDownFunct2Value.Value = 0
                        End Try

                    Else
                        If grid.MultiSelection Then
                            Me.NumericUpDownFunct2Value.Value = 0
                        Else
                            Try
                                Me.NumericUpDownFunct2Value.Value = CDec(grid.SelectedValue)
                            Catch ex As Exception

                                If IsNumeric(grid.SelectedValue) AndAlso CDbl(grid.SelectedValue) > Me.NumericUpDownFunct2Value.Maximum Then
                                    Me.NumericUpDownFunct2Value.Value = Me.NumericUpDownFunct2Value.Maximum
                                ElseIf IsNumeric(grid.SelectedValue) AndAlso CDbl(grid.SelectedValue) < Me.NumericUpDownFunct2Value.Minimum Then
                                    Me.NumericUpDownFunct2Value.Value = Me.NumericUpDownFunct2Value.Minimum
                                End If

                            End Try

                        End If

                    End If

                ' Relative mode: the range is plus or minus the width of the allowed interval, so
                ' Min −20 and Max 80 give −100..100, with a step of 0.8 (Max/100).
                Case RadioButtonAddPerc.Name
                    Dim dmin, dmax As Decimal
                    dmin = 0
                    dmax = 0
                    'salvo il valore attuale
                    Dim value As Decimal = Me.NumericUpDownFunct2Value.Value

                    Select Case frmMode
                        Case ShowMode.Cell
                            dmax = cmP.CellGroup.Max
                            dmin = cmP.CellGroup.Min
                            Me.NumericUpDownFunct2Value.DecimalPlaces = cmP.CellGroup.DecimalPlaces
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = Math.Abs(dmax / 100)
                        Case ShowMode.HeaderCol
                            dmax = cmP.HeaderColGroup.Max
                            dmin = cmP.HeaderColGroup.Min
                            Me.NumericUpDownFunct2Value.DecimalPlaces = cmP.HeaderColGroup.DecimalPlaces
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = Math.Abs(dmax / 100)
                        Case ShowMode.HeaderRow
                            dmax = cmP.HeaderRowGroup.Max
                            dmin = cmP.HeaderRowGroup.Min
                            Me.NumericUpDownFunct2Value.DecimalPlaces = cmP.HeaderRowGroup.DecimalPlaces
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = Math.Abs(dmax / 100)
                    End Select

                    Dim delta As Decimal = Math.Abs(dmax - dmin)

                    Me.NumericUpDownFunct2Value.Maximum = delta
                    Me.NumericUpDownFunct2Value.Minimum = -delta

                    If value <> 0 Then

                        'ripristino il valore attuale se possibile
                        Try
                            Me.NumericUpDownFunct2Value.Value = value
                        Catch ex1 As Exception
                            'altrimenti ripristino 0
                            Me.NumericUpDownFunct2Value.Value = 0
                        End Try

                    Else
                        Me.NumericUpDownFunct2Value.Value = 0
                    End If

                ' Fixed percentage range −100..100 in whole steps of 5, starting at 0.
                Case RadioButtonSetValue.Name
                    Me.NumericUpDownFunct2Value.Maximum = 100
                    Me.NumericUpDownFunct2Value.Minimum = -100
                    Me.NumericUpDownFunct2Value.DecimalPlaces = 0
                    Me.NumericUpDownFunct2Value.Increment = 5
                    Me.NumericUpDownFunct2Value.Value = 0

                ' The paste mode takes no number, so the range collapses to 0; the CheckedChanged
                ' handler also disables the control.
                Case RadioButton1.Name
                    Me.NumericUpDownFunct2Value.Maximum = 0
                    Me.NumericUpDownFunct2Value.Minimum = 0
                    Me.NumericUpDownFunct2Value.DecimalPlaces = 0
                    Me.NumericUpDownFunct2Value.Increment = 1
                    Me.NumericUpDownFunct2Value.Value = 0

            End Select

        ElseIf cmT IsNot Nothing Then

            ' Same structure as the cmP path, but the limits come from the table's max and min
            ' arrays through FindMax and FindMin, the decimal places from the Formato string, and
            ' the step from Incremento.
            Select Case defaultMode.Name
                Case RadioButtonAdd.Name
                    Select Case frmMode
                        Case ShowMode.Cell
                            Me.NumericUpDownFunct2Value.Maximum = tag_CONTROLLO_MAX.FindMax(cmT.TableMax())
                            Me.NumericUpDownFunct2Value.Minimum = tag_CONTROLLO_MAX.FindMin(cmT.TableMin())
                            Me.NumericUpDownFunct2Value.DecimalPlaces = Format2DecPlaces(cmT.Formato)
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = String2Double(CStr(cmT.Incremento))
                        Case ShowMode.HeaderCol
                            Me.NumericUpDownFunct2Value.Maximum = tag_CONTROLLO_MAX.FindMax(cmT.Table_ColsHeader.TableMax())
                            Me.NumericUpDownFunct2Value.Minimum = tag_CONTROLLO_MAX.FindMin(cmT.Table_ColsHeader.TableMin())
                            Me.NumericUpDownFunct2Value.DecimalPlaces = Format2DecPlaces(cmT.Table_ColsHeader.Formato)
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = String2Double(CStr(cmT.Table_ColsHeader.Incremento))
                        Case ShowMode.HeaderRow
                            Me.NumericUpDownFunct2Value.Maximum = tag_CONTROLLO_MAX.FindMax(cmT.Table_RowsHeader.TableMax())
                            Me.NumericUpDownFunct2Value.Minimum = tag_CONTROLLO_MAX.FindMin(cmT.Table_RowsHeader.TableMin())
                            Me.NumericUpDownFunct2Value.DecimalPlaces = Format2DecPlaces(cmT.Table_RowsHeader.Formato)
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = String2Double(CStr(cmT.Table_RowsHeader.Incremento))
                    End Select

                    ' With several cells selected, the proposal is the lower limit instead of a
                    ' cell value.
                    If grid.MultiSelection Then
                        Me.NumericUpDownFunct2Value.Value = Me.NumericUpDownFunct2Value.Minimum
                    Else
                        'se una cella è selezionata, carica il valore corrente come valore proposto
                        Try
                            Me.NumericUpDownFunct2Value.Value = CDec(grid.SelectedValue)
                        Catch ex As Exception

                            If IsNumeric(grid.SelectedValue) AndAlso CDbl(grid.SelectedValue) > Me.NumericUpDownFunct2Value.Maximum Then
                                Me.NumericUpDownFunct2Value.Value = Me.NumericUpDownFunct2Value.Maximum
                            ElseIf IsNumeric(grid.SelectedValue) AndAlso CDbl(grid.SelectedValue) < Me.NumericUpDownFunct2Value.Minimum Then
                                Me.NumericUpDownFunct2Value.Value = Me.NumericUpDownFunct2Value.Minimum
                            End If
                        End Try

                    End If

                ' Relative mode on the table path: ±|max − min|, always starting at 0, because the
                ' previous value is not kept here.
                Case RadioButtonAddPerc.Name
                    Dim maxVal, minVal As Decimal
                    minVal = 0
                    maxVal = 0
                    Select Case frmMode
                        Case ShowMode.Cell
                            maxVal = tag_CONTROLLO_MAX.FindMax(cmT.TableMax())
                            minVal = tag_CONTROLLO_MAX.FindMin(cmT.TableMin())
                            Me.NumericUpDownFunct2Value.DecimalPlaces = Format2DecPlaces(cmT.Formato)
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = String2Double(CStr(cmT.Incremento))
                        Case ShowMode.HeaderCol
                            maxVal = tag_CONTROLLO_MAX.FindMax(cmT.Table_ColsHeader.TableMax())
                            minVal = tag_CONTROLLO_MAX.FindMin(cmT.Table_ColsHeader.TableMin())
                            Me.NumericUpDownFunct2Value.DecimalPlaces = Format2DecPlaces(cmT.Table_ColsHeader.Formato)
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = String2Double(CStr(cmT.Table_ColsHeader.Incremento))
                        Case ShowMode.HeaderRow
                            maxVal = tag_CONTROLLO_MAX.FindMax(cmT.Table_RowsHeader.TableMax())
                            minVal = tag_CONTROLLO_MAX.FindMin(cmT.Table_RowsHeader.TableMin())
                            Me.NumericUpDownFunct2Value.DecimalPlaces = Format2DecPlaces(cmT.Table_RowsHeader.Formato)
                            'imposto l'incremento
                            Me.NumericUpDownFunct2Value.Increment = String2Double(CStr(cmT.Table_RowsHeader.Incremento))
                    End Select

                    Dim delta As Decimal = Math.Abs(maxVal - minVal)

                    Me.NumericUpDownFunct2Value.Maximum = delta
                    Me.NumericUpDownFunct2Value.Minimum = -delta

                    Me.NumericUpDownFunct2Value.Value = 0

                Case RadioButtonSetValue.Name
                    Me.NumericUpDownFunct2Value.Maximum = 100
                    Me.NumericUpDownFunct2Value.Minimum = -100
                    Me.NumericUpDownFunct2Value.DecimalPlaces = 0
                    Me.NumericUpDownFunct2Value.Increment = 5
                    Me.NumericUpDownFunct2Value.Value = 0

                Case RadioButton1.Name
                    Me.NumericUpDownFunct2Value.Maximum = 0
                    Me.NumericUpDownFunct2Value.Minimum = 0
                    Me.NumericUpDownFunct2Value.DecimalPlaces = 0
                    Me.NumericUpDownFunct2Value.Increment = 1
                    Me.NumericUpDownFunct2Value.Value = 0

            End Select
        End If
    End Sub

#End Region

#Region "pulsanti"

    ''' <summary>
    ''' Applies the spin box text to the selected cells, using the change mode tied to whichever
    ''' radio button is checked; the paste option passes an empty operand. DialogResult is set to OK
    ''' before the grid is changed.
    ''' </summary>
    Private Sub ButtonStarter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStarter.Click
        Dim rv = CInt(MsgBoxResult.Ok)
        Me.DialogResult = rv

        Select Case True
            Case Me.RadioButtonAdd.Checked
                grid.ChangeSelectedValues(Me.NumericUpDownFunct2Value.Text, CustomGrid.GridCellChangeMode.SetTo, False, "", "")
            Case Me.RadioButtonAddPerc.Checked
                grid.ChangeSelectedValues(Me.NumericUpDownFunct2Value.Text, CustomGrid.GridCellChangeMode.Add, False, "", "")
            Case Me.RadioButtonSetValue.Checked
                grid.ChangeSelectedValues(Me.NumericUpDownFunct2Value.Text, CustomGrid.GridCellChangeMode.AddPerc, False, "", "")
            Case Me.RadioButton1.Checked
                grid.ChangeSelectedValues("", CustomGrid.GridCellChangeMode.Paste, False, "", "")
        End Select
        Me.Close()
    End Sub

    ''' <summary>
    ''' Undo goes through the grid's own history; the button is enabled only when Load found changes
    ''' to undo.
    ''' </summary>
    Private Sub ButtonStarterAddRow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStarterAddRow.Click
        Dim rv = CInt(MsgBoxResult.Ok)
        Me.DialogResult = rv
        grid.UndoValues()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The confirmation defaults to No (DefaultButton2), so a stray Enter does not reset the table.
    ''' </summary>
    Private Sub ButtonResetAllValues_Click(sender As Object, e As EventArgs) Handles ButtonResetAllValues.Click
        Dim ris As MsgBoxResult = MsgBox("All the table values will be restored to their default. Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Common.PROGRAM_NAME)
        If ris = MsgBoxResult.Yes Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            grid.RestoreDeafultValuesOnTheWholeTable()
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Collects the header textboxes in order and sends their texts as the new header values. An
    ''' entry whose textbox is not found stays Nothing.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim rv = CInt(MsgBoxResult.Ok)
        Me.DialogResult = rv

        Dim values2set(Me.NumRows - 1) As String

        For lt As Integer = 0 To (Me.NumRows - 1)
            Dim newL As New System.Windows.Forms.TextBox

            ' The new TextBox is only a placeholder; FindControlByName replaces it with the found
            ' control when it returns True.
            If FindControlByName(Me.PanelTablePoints, "txtReadOnly_" & lt, newL) Then values2set(lt) = newL.Text
        Next

        grid.ChangeHeaderValues(values2set, CustomGrid.CellType.None, True)

        Me.Close()
    End Sub

    ''' <summary>
    ''' Selecting everything on focus lets typing replace the whole value.
    ''' </summary>
    Private Sub tb_GotFocus(sender As Object, e As EventArgs)
        DirectCast(sender, TextBox).SelectAll()
    End Sub

    ''' <summary>
    ''' Controllo TASTO INVIO
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub tb_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Enter commits only after an edit has enabled OK.
        Select Case e.KeyCode
            Case Keys.Enter
                If Me.ButtonOK.Enabled Then
                    ButtonOK_Click(Me, EventArgs.Empty)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' se si modifica un textbox, abilita il button ok
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tb_TextChanged(sender As Object, e As EventArgs)
        ' Any edit in a header textbox enables OK; Load attaches this handler only after filling
        ' the texts.
        Me.ButtonOK.Enabled = True
    End Sub

    ''' <summary>
    ''' Enter in the spin box applies the value exactly as the Start button does.
    ''' </summary>
    Private Sub NumericUpDownFunct2Value_KeyDown(sender As Object, e As KeyEventArgs) Handles NumericUpDownFunct2Value.KeyDown
        If e.KeyCode = Keys.Enter Then
            ButtonStarter_Click(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Shared by the four radio buttons. Only the button that becomes checked does any work, so
    ''' each switch runs once. That button becomes defaultMode, is saved as the user's preferred
    ''' mode when settings exist, and the spin box is reconfigured for it.
    ''' </summary>
    Private Sub RadioButtons_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButtonAdd.CheckedChanged, RadioButtonAddPerc.CheckedChanged, RadioButtonSetValue.CheckedChanged, RadioButton1.CheckedChanged
        Dim radioBtn As RadioButton = CType(sender, RadioButton)
        Dim item As RadioButton = radioBtn
        If item.Checked Then

            defaultMode = item

            Select Case item.Name
                Case RadioButtonAdd.Name
                    If settings IsNot Nothing Then settings.Save_GridChangeMode(UserSettings.GridChangeMode.Add)
                    Me.NumericUpDownFunct2Value.Enabled = True
                Case RadioButtonAddPerc.Name
                    If settings IsNot Nothing Then settings.Save_GridChangeMode(UserSettings.GridChangeMode.AddPerc)
                    Me.NumericUpDownFunct2Value.Enabled = True
                Case RadioButtonSetValue.Name
                    If settings IsNot Nothing Then settings.Save_GridChangeMode(UserSettings.GridChangeMode.SetValue)
                    Me.NumericUpDownFunct2Value.Enabled = True
                Case RadioButton1.Name
                    If settings IsNot Nothing Then settings.Save_GridChangeMode(UserSettings.GridChangeMode.Paste)
                    Me.NumericUpDownFunct2Value.Enabled = False
            End Select

            PresetNumericUpDown()

            NumericUpDownFunct2Value.Select(0, 100)
        End If

    End Sub

    ''' <summary>
    ''' After a click on the percent button, focus goes to the Start button; after any other, it
    ''' goes to the spin box for typing. sender is late-bound here to read Name.
    ''' </summary>
    Private Sub RadioButtons_Click(sender As Object, e As EventArgs) Handles RadioButtonAdd.Click, RadioButtonAddPerc.Click, RadioButtonSetValue.Click, RadioButton1.Click
        If sender.Name = Me.RadioButtonAddPerc.Name Then
            Me.ButtonStarter.Focus()
        Else
            Me.NumericUpDownFunct2Value.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected cells to the clipboard as tab-separated rows and then closes. Each grid
    ''' row adds one line, and rows without selected cells give empty lines, which
    ''' ExcelClipboardCopyTxt drops.
    ''' </summary>
    Private Sub ButtonSelectionPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectionPrev.Click
        Dim out_str As String = ""
        Dim separators() As Char = {ControlChars.Tab, " "c}

        'copia negli appunti le celle selezionate
        For r As Integer = 0 To grid.RowCount - 1
            For c As Integer = 0 To grid.ColumnCount - 1
                If grid.Rows(r).Cells(c).Selected Then
                    out_str = out_str & grid.Rows(r).Cells(c).Value.ToString() & vbTab
                End If
            Next
            ' Removes the tab after the last selected cell of the row.
            If out_str.EndsWith(vbTab) Then
                out_str = out_str.Substring(0, out_str.Length - 1)
            End If
            out_str &= vbCrLf
        Next

        ExcelClipboardCopyTxt(out_str)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the whole table body, without the header row or column, to the clipboard and then
    ''' closes.
    ''' </summary>
    Private Sub ButtonSelectionNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSelectionNext.Click
        Dim out_str As String = ""
        ' A row header occupies the first column and a column header the first row, so each header
        ' that is on moves the start by one.
        Dim first_row As Integer = 0
        Dim first_col As Integer = 0

        'salta le intestazioni di riga e colonna
        If grid.RowsHeaderOn Then
            first_col += 1
        End If
        If grid.ColsHeaderOn Then
            first_row += 1
        End If

        For r As Integer = first_row To grid.RowCount - 1
            For c As Integer = first_col To grid.ColumnCount - 1
                ' Empty cells become "-", because ExcelClipboardCopyTxt drops empty entries and
                ' would otherwise shift the following cells left.
                If grid.Rows(r).Cells(c).Value.ToString() = "" Then
                    out_str &= "-"
                Else
                    out_str &= grid.Rows(r).Cells(c).Value.ToString()
                End If
                out_str &= vbTab
            Next
            out_str &= vbCrLf
        Next

        ExcelClipboardCopyTxt(out_str)
        Me.Close()
    End Sub

    ''' <summary>
    ''' After a confirmation that defaults to No, overwrites the table using the grid's PasteAll
    ''' mode.
    ''' </summary>
    Private Sub ButtonResetAllPoints_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonResetAllPoints.Click
        Dim ris As MsgBoxResult = MsgBox("You are going to overwrite all the table data. Continue?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Common.PROGRAM_NAME)
        If ris = MsgBoxResult.Yes Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            grid.ChangeSelectedValues("", CustomGrid.GridCellChangeMode.PasteAll, False, "", "")
            Me.Close()
        End If
    End Sub

#End Region

#Region "CheckBox"

    ''' <summary>
    ''' Replaces the edit panel with the target (coefficient/offset) panel and resizes the form to
    ''' its precomputed size. Unchecking restores the layout of the current ShowMode: with header
    ''' textboxes in header modes, without them in Cell mode.
    ''' </summary>
    Private Sub CheckBoxNoPerturb_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxNoPerturb.CheckedChanged

        If CheckBoxNoPerturb.Checked Then
            Me.GroupBoxDotOptions.Visible = False
            Me.PanelTablePoints.Visible = False
            Me.PanelTargetTable.Visible = True
            Me.PanelTableFunct2Modify.Visible = False
            Me.TextBoxRangeMaxVal.Focus()
            Me.Width = Me.lFormWidthFunct2
            Me.Height = Me.lFormHeightFunct2
        Else
            Me.GroupBoxDotOptions.Visible = True
            Me.PanelTargetTable.Visible = False
            Me.PanelTableFunct2Modify.Visible = True
            If Me.frmMode <> ShowMode.Cell Then
                Me.PanelTablePoints.Visible = True
                Me.Width = Me.lFormWidthColHeader
                Me.Height = Me.lFormHeightColHeader
            Else
                Me.PanelTablePoints.Visible = False
                Me.Width = Me.lFormWidth
                Me.Height = Me.lFormHeight
            End If
        End If

        CorrectFormLocationToEnsureFullVisibility(Me)
    End Sub

#End Region

#Region "funzioni Public"
    Public Property HelpInterpolaText As String = ""
#End Region

#Region "FINESTRA INTERPOLAZIONE MODALE"
    ''' <summary>
    ''' Switches to the points table: it hides the dot options and header textboxes, starts the
    ''' polling timer and sizes the form to the points layout. Unchecking stops the timer and
    ''' restores the layout of the current ShowMode.
    ''' </summary>
    Private Sub CheckBoxPunteggiatura_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxPunteggiatura.CheckedChanged

        If CheckBoxPunteggiatura.Checked Then
            Me.GroupBoxDotOptions.Visible = False
            Me.PanelTablePoints.Visible = False
            Me.PanelTableInterp.Visible = True
            Me.PanelTableFunct2Modify.Visible = False
            Me.TimerCopyMulSel.Enabled = True
            Me.DataGridViewPoints.Focus()
            Me.Width = Me.lFormWidthPoints
            Me.Height = Me.lFormHeightPoints
            PresetButtonsVisibility()
        Else
            Me.GroupBoxDotOptions.Visible = True
            Me.TimerCopyMulSel.Enabled = False
            Me.PanelTableInterp.Visible = False
            Me.PanelTableFunct2Modify.Visible = True
            If Me.frmMode <> ShowMode.Cell Then
                Me.PanelTablePoints.Visible = True
                Me.Width = Me.lFormWidthColHeader
                Me.Height = Me.lFormHeightColHeader
            Else
                Me.PanelTablePoints.Visible = False
                Me.Width = Me.lFormWidth
                Me.Height = Me.lFormHeight
            End If
        End If

        CorrectFormLocationToEnsureFullVisibility(Me)

    End Sub

    ''' <summary>
    ''' Adds a point: the current header value from TextBoxNewValueDot is X, and the cell value
    ''' typed into an InputBox shown to the right of the form is Y.
    ''' </summary>
    Private Sub ButtonSetValueDotOrLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetValueDotOrLine.Click
        Dim var_val As String = Me.TextBoxNewValueDot.Text

        'richiede il valore della funzione per il punto corrente
        Dim func_val As String = InputBox(Me.LabelCenteredTableModify.Text & " = " & var_val & vbCrLf & vbCrLf & Me.Text & ":", "Insert New Row", "", Me.Location.X + Me.Width, Me.Location.Y)

        ' An empty answer, including Cancel, adds nothing. Otherwise the selection then moves to
        ' index Rows.Count − 2, the same position GetPoints treats as the last data row.
        If func_val <> "" Then

            Dim row As New DataGridViewRow

            With row
                .CreateCells(Me.DataGridViewPoints)
                .Cells(0).Value = String2Double(var_val)
                .Cells(1).Value = String2Double(func_val)
            End With

            'aggiunge la riga alla tabella
            Me.DataGridViewPoints.Rows.Add(row)

            'e la rende la selezione corrente
            DataGridGo2TheRow(Me.DataGridViewPoints.Rows.Count - 2)

        End If
    End Sub

    ''' <summary>
    ''' Opens the interpolation help window modally.
    ''' </summary>
    Private Sub ButtonDoInterpola_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDoInterpola.Click
        Dim modaleForm As New Form_HelpInterpola
        modaleForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Comparison delegates for List.Sort: this one orders points by X ascending, and Distance2
    ''' orders them by Y.
    ''' </summary>
    Private Shared Function Distance(pFirst As PointF, pSecond As PointF) As Integer
        Return pFirst.X.CompareTo(pSecond.X)
    End Function
    Private Shared Function Distance2(pFirst As PointF, pSecond As PointF) As Integer
        Return pFirst.Y.CompareTo(pSecond.Y)
    End Function

    ''' <summary>
    ''' Reads the points table into a list. The loop stops at Rows.Count − 2, leaving out the last
    ''' row. A row counts only when both cells convert to numbers. A blank or non-numeric cell,
    ''' including the "?" placeholder from PresetDataGridView, or a cell with no value, whose Trim
    ''' throws, marks the row to be skipped.
    ''' </summary>
    Private Function GetPoints() As List(Of PointF)

        Dim okKey As Double = 0
        Dim okVal As Double = 0
        Dim i As Integer = 0
        Dim bRich As Boolean = False
        Dim s As String = ""

        Dim OutPt As New List(Of PointF)

        For i = 0 To Me.DataGridViewPoints.Rows.Count - 2
            bRich = False
            Try
                s = Me.DataGridViewPoints.Rows(i).Cells(0).Value
                If s.Trim = "" Then
                    bRich = True
                ElseIf IsNumeric(s) Then
                    okKey = String2Double(s)
                Else
                    bRich = True
                End If
            Catch ex As System.Exception
                bRich = True
            End Try
            Try
                s = Me.DataGridViewPoints.Rows(i).Cells(1).Value
                If s.Trim = "" Then
                    bRich = True
                ElseIf IsNumeric(s) Then
                    okVal = String2Double(s)
                Else
                    bRich = True
                End If
            Catch ex As System.Exception
                bRich = True
            End Try

            If Not bRich Then
                ' Both values are narrowed to Single for PointF.
                Dim Z As New PointF(CSng(okKey), CSng(okVal))
                OutPt.Add(Z)
            End If
        Next

        Return OutPt
    End Function

    ''' <summary>
    ''' Lists each point as "X Y" on its own line in a message box.
    ''' </summary>
    Private Sub PrintPoints(pPT As List(Of PointF))
        Dim s As String = ""

        For Each pPoint As PointF In pPT
            s &= pPoint.X & " " & pPoint.Y & vbCrLf
        Next
        MsgBox(s, MsgBoxStyle.Information, "List of Points")
    End Sub

    ''' <summary>
    ''' Joins each pair of neighbouring points into a segment, so n points give n − 1 segments and
    ''' fewer than two points give an empty list. The input must already be sorted so that the
    ''' segments cover consecutive ranges.
    ''' </summary>
    Private Function BuildSegments(ByVal p As List(Of PointF)) As List(Of LinearSegment)
        Dim ris As New List(Of LinearSegment)
        Dim i As Integer = 0
        Do While i < p.Count - 1
            Dim p1 As PointF = p(i)
            Dim p2 As PointF = p(i + 1)
            ris.Add(New LinearSegment(p1, p2))
            i += 1
        Loop
        Return ris
    End Function

    ''' <summary>
    ''' Inverse interpolation onto the header. The points are sorted by Y (cell value) and repeated
    ''' Y values are removed, so no segment has equal Y ends. Each value of the grid's current line
    ''' is then taken as Y, and its X is read from the segment chosen below. The resulting X values
    ''' replace the row header, or the column header when only that one is on.
    ''' </summary>
    Private Sub ButtonAutoGenInterpPunti_Click(sender As Object, e As EventArgs) Handles ButtonAutoGenInterpPunti.Click

        Dim InPt As List(Of PointF) = GetPoints()

        'ordina per ordinate
        InPt.Sort(AddressOf Distance2)

        'elimina eventuali stessi valori 
        Dim ind As Integer = 0
        ' After sorting, comparing neighbours removes every repeat, keeping the first; the index
        ' advances only when nothing was removed.
        Do While ind < InPt.Count - 1
            Dim pt1 As PointF = InPt(ind)
            Dim pt2 As PointF = InPt(ind + 1)
            If DoubleCompare(pt1.Y, pt2.Y) = 0 Then
                InPt.RemoveAt(ind + 1)
            Else
                ind += 1
            End If
        Loop

        ' A segment needs two distinct points.
        If InPt.Count < 2 Then
            MsgBox("At least 2 valid points are required", MsgBoxStyle.Exclamation, "Points")
            Exit Sub
        End If

        Dim lInt As List(Of LinearSegment) = BuildSegments(InPt)

        Dim OutPt As New List(Of PointF)

        'prende i valori delle celle della linea corrente
        Dim CLIN() As String = grid.CellsInLine()

        For Each cell_elem As String In CLIN
            ' Each cell value of the current line becomes a Y; its X starts at 0 and is filled in
            ' below.
            OutPt.Add(New PointF(0.0F, CSng(String2Double(cell_elem))))
        Next

        For i As Integer = 0 To OutPt.Count - 1
            Dim p As PointF = OutPt(i)
            Dim lim As Integer = 0
            Dim bfou As Boolean = False

            ' Chooses the first segment whose upper Y is above the value. Values below the first
            ' point use the first segment, and values at or above the last point use the last one,
            ' so both ends extrapolate linearly.
            While lim < lInt.Count And Not bfou
                If p.Y < lInt(lim).SecondCol Then
                    bfou = True
                Else
                    lim += 1
                End If
            End While
            If bfou = False Then
                lim = lInt.Count - 1
            End If
            ' The point is a structure, so it is changed as a copy and written back into the list.
            p.X = CSng(lInt(lim).ValueAtY(p.Y))
            OutPt(i) = p
        Next

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Dim VL(OutPt.Count - 1) As String
        For i As Integer = 0 To OutPt.Count - 1
            VL(i) = Double2String(OutPt(i).X, -1)
        Next

        If grid.RowsHeaderOn Then
            grid.ChangeHeaderValues(VL, CustomGrid.CellType.HeaderRowCell, True)
        ElseIf grid.ColsHeaderOn Then
            grid.ChangeHeaderValues(VL, CustomGrid.CellType.HeaderColCell, True)
        Else
            Throw New Exception("???m")
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Forward interpolation onto the cells. The points are sorted by X and repeated X values
    ''' removed, then each header value is taken as X and its Y is read from the first segment whose
    ''' upper X exceeds it, or from the last segment. Example: with points (0,0), (10,100) and
    ''' (20,150), X 5 gives 50, X 15 gives 100 + 50/10·5 = 125, and X 25 extrapolates on the last
    ''' segment to 175. The Y values go to ChangeMatrixValues in header order.
    ''' </summary>
    Private Sub ButtonSetValueDotOrLine2_Click(sender As Object, e As EventArgs) Handles ButtonSetValueDotOrLine2.Click
        Dim InPt As List(Of PointF) = GetPoints()

        'ordina per ascisse
        InPt.Sort(AddressOf Distance)

        'elimina eventuali stessi valori 
        Dim ind As Integer = 0
        Do While ind < InPt.Count - 1
            Dim pt1 As PointF = InPt(ind)
            Dim pt2 As PointF = InPt(ind + 1)
            If DoubleCompare(pt1.X, pt2.X) = 0 Then
                InPt.RemoveAt(ind + 1)
            Else
                ind += 1
            End If
        Loop

        If InPt.Count < 2 Then
            MsgBox("At least 2 valid points are required", MsgBoxStyle.Exclamation, "Points")
            Exit Sub
        End If

        Dim lInt As List(Of LinearSegment) = BuildSegments(InPt)

        Dim OutPt As New List(Of PointF)

        'indica i punti dell'asse delle X (comune a tutte le tabelle)
        If grid.RowsHeaderOn Then
            ' Header values become the X positions; the row header is used when both headers are
            ' on.
            For Each xx_val As String In grid.RowsHeaderValues
                OutPt.Add(New PointF(CSng(String2Double(xx_val)), 0))
            Next
        ElseIf grid.ColsHeaderOn Then
            For Each xx_val As String In grid.ColsHeaderValues
                OutPt.Add(New PointF(CSng(String2Double(xx_val)), 0))
            Next
        Else
            Throw New Exception("Neither rows nor columns header is on")
        End If

        For i As Integer = 0 To OutPt.Count - 1
            Dim p As PointF = OutPt(i)
            Dim lim As Integer = 0
            Dim bfou As Boolean = False

            While lim < lInt.Count And Not bfou
                If p.X < lInt(lim).SecondRow Then
                    bfou = True
                Else
                    lim += 1
                End If
            End While
            If bfou = False Then
                lim = lInt.Count - 1
            End If
            ' Y from the line through the chosen segment's two end points.
            p.Y = CSng(lInt(lim).ValueAtX(p.X))
            OutPt(i) = p
        Next

        Me.DialogResult = System.Windows.Forms.DialogResult.OK

        Dim VL(OutPt.Count - 1) As String
        For i As Integer = 0 To OutPt.Count - 1
            VL(i) = Double2String(OutPt(i).Y, -1)
        Next

        grid.ChangeMatrixValues(VL, False, True)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Whenever these controls receive focus, it is passed straight on to the points table.
    ''' </summary>
    Private Sub ButtonAutoGenInterpPunti_Enter(sender As Object, e As EventArgs) Handles ButtonAutoGenInterpPunti.Enter
        Me.DataGridViewPoints.Focus()
    End Sub

    Private Sub ButtonSetValueDotOrLine2_Enter(sender As Object, e As EventArgs) Handles ButtonSetValueDotOrLine2.Enter
        Me.DataGridViewPoints.Focus()
    End Sub

    Private Sub ButtonSetValueDotOrLine_Enter(sender As Object, e As EventArgs) Handles ButtonSetValueDotOrLine.Enter
        Me.DataGridViewPoints.Focus()
    End Sub

    Private Sub TextBoxNewValueDot_Enter(sender As Object, e As EventArgs) Handles TextBoxNewValueDot.Enter
        Me.DataGridViewPoints.Focus()
    End Sub

    ''' <summary>
    ''' Passed on only while the points panel is visible.
    ''' </summary>
    Private Sub CheckBoxPunteggiatura_Enter(sender As Object, e As EventArgs) Handles CheckBoxPunteggiatura.Enter
        If Me.PanelTableInterp.Visible Then Me.DataGridViewPoints.Focus()
    End Sub

#End Region

#Region "Funzioni LiveTableModificaPunteggiatura"

    ''' <summary>
    ''' Rebuilds the points table. It clears the rows and sets the column headers from the header
    ''' title and the form title. When points mode is enabled, it also adds one row per value of the
    ''' grid's current line, with "?" as X so that GetPoints skips the row until a header value is
    ''' entered.
    ''' </summary>
    Private Sub PresetDataGridView()
        Me.DataGridViewPoints.BringToFront()
        Me.DataGridViewPoints.Rows.Clear()

        Me.DataGridViewTextBoxColumn1.HeaderText = PresetRowColName()
        Me.DataGridViewTextBoxColumn2.HeaderText = Me.Text
        Me.DataGridViewButtonColumn1.HeaderText = ""

        ' Depends on CheckBoxPunteggiatura.Enabled as set by the dot-options block earlier in
        ' Load.
        If Not CheckBoxPunteggiatura.Enabled Then Exit Sub

        Me.ButtonAutoGenInterpPunti.Text = "Set " & Me.DataGridViewTextBoxColumn1.HeaderText
        Me.ButtonAutoGenInterpPunti.BackColor = PresetColorsButtons()
        Me.ButtonSetValueDotOrLine2.Text = "Set " & Me.DataGridViewTextBoxColumn2.HeaderText
        If grid.CellsSfumatoEnabled Then
            Me.ButtonSetValueDotOrLine2.BackColor = grid.CellsSfumatoColor
        Else
            Me.ButtonSetValueDotOrLine2.BackColor = grid.CellsBackColor
        End If

        'carica i valori della linea corrente come punti
        For Each cell_val As String In grid.CellsInLine()
            Dim row As New DataGridViewRow
            row.CreateCells(Me.DataGridViewPoints)
            row.Cells(0).Value = "?"
            If cmT IsNot Nothing Then
                ' With cmT the value is reformatted with Formato placed inside a composite format
                ' item, so Formato must be a valid format suffix; ":0.00", for example, turns
                ' 3.14159 into "3.14". Without cmT the grid text is kept as is.
                row.Cells(1).Value = String.Format("{0" & cmT.Formato & "}", String2Double(cell_val))
            Else
                row.Cells(1).Value = cell_val
            End If
            Me.DataGridViewPoints.Rows.Add(row)
        Next
    End Sub

    ''' <summary>
    ''' seleziona la riga specificata e la rende visibile
    ''' </summary>
    ''' <param name="index"></param>
    ''' <remarks></remarks>
    Private Sub DataGridGo2TheRow(ByVal index As Integer)

        ' Selects the row, makes its first cell current, scrolls it to the top only when it is off
        ' screen, focuses the table and records the index in DataGridGo2Ind. The index must refer
        ' to an existing row.
        Dim row As DataGridViewRow = Me.DataGridViewPoints.Rows(index)
        row.Selected = True
        Me.DataGridViewPoints.CurrentCell = Me.DataGridViewPoints(0, index)
        ' se la riga non è visualizzata, la porta in cima
        If Not Me.DataGridViewPoints.Rows(index).Displayed Then
            Me.DataGridViewPoints.FirstDisplayedScrollingRowIndex = index
        End If

        Me.DataGridViewPoints.Focus()

        'imposta questa come l'ultima riga scelta
        DataGridGo2Ind = index

    End Sub

    ''' <summary>
    ''' Column 2 holds the delete buttons. The last row cannot be deleted, any answer other than No
    ''' deletes, and a failed removal is ignored. A header click gives RowIndex −1, which is also
    ''' stored.
    ''' </summary>
    Private Sub DataGridViewPoints_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewPoints.CellClick
        DataGridGo2Ind = e.RowIndex

        'click sul pulsante DEL di una riga esistente
        If e.RowIndex >= 0 AndAlso e.ColumnIndex = 2 AndAlso e.RowIndex <> Me.DataGridViewPoints.RowCount - 1 Then

            If MsgBox("Delete the selected row?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Delete Row") <> MsgBoxResult.No Then
                Try
                    DataGridViewPoints.Rows.RemoveAt(e.RowIndex)
                Catch ex As System.Exception

                End Try
            End If

        End If

    End Sub

    Private Sub DataGridViewPoints_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridViewPoints.CellEnter
        DataGridGo2Ind = e.RowIndex
    End Sub

    Private Sub DataGridViewPoints_KeyDown(sender As Object, e As KeyEventArgs) Handles DataGridViewPoints.KeyDown

    End Sub

    ''' <summary>
    ''' Re-applies the button visibility whenever rows are added, and likewise when they are
    ''' removed.
    ''' </summary>
    Private Sub DataGridViewPoints_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DataGridViewPoints.RowsAdded
        PresetButtonsVisibility()
    End Sub

    Private Sub DataGridViewPoints_RowsRemoved(sender As Object, e As DataGridViewRowsRemovedEventArgs) Handles DataGridViewPoints.RowsRemoved
        PresetButtonsVisibility()
    End Sub

#End Region

    ''' <summary>
    ''' The link only turns points mode off; the CheckBoxPunteggiatura handler then restores the
    ''' previous panel.
    ''' </summary>
    Private Sub LinkLabelHelpInterpola_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelHelpInterpola.LinkClicked
        CheckBoxPunteggiatura.Checked = False 'resetta il flag
    End Sub

    ''' <summary>
    ''' The link only turns the target panel off, and its CheckedChanged handler restores the
    ''' previous layout.
    ''' </summary>
    Private Sub LinkLabelSelectAll_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabelSelectAll.LinkClicked
        CheckBoxNoPerturb.Checked = False
    End Sub

    ''' <summary>
    ''' Maps header values linearly onto the cells: for each header value y it writes x = (y −
    ''' offset) / coeff, with the coefficient taken from TextBoxRangeMinVal, the offset from
    ''' TextBoxRangeMaxVal, and blanks counting as 0. Example: coeff 4, offset 2 and header value 10
    ''' give 2.
    ''' </summary>
    Private Sub ButtonSetValueTarget_Click(sender As Object, e As EventArgs) Handles ButtonSetValueTarget.Click
        If Me.TextBoxRangeMinVal.Text.Trim() = "" Then Me.TextBoxRangeMinVal.Text = "0"
        If Me.TextBoxRangeMaxVal.Text.Trim() = "" Then Me.TextBoxRangeMaxVal.Text = "0"

        Dim coeff As Double = String2Double(Me.TextBoxRangeMinVal.Text)
        Dim offset As Double = String2Double(Me.TextBoxRangeMaxVal.Text)

        Dim OutPt As New List(Of PointF)

        If grid.RowsHeaderOn Then
            For Each yy_val As String In grid.RowsHeaderValues
                OutPt.Add(New PointF(0, CSng(String2Double(yy_val))))
            Next
        ElseIf grid.ColsHeaderOn Then
            For Each yy_val As String In grid.ColsHeaderValues
                OutPt.Add(New PointF(0, CSng(String2Double(yy_val))))
            Next
        Else
            Throw New Exception("Neither rows nor columns header is on")
        End If

        ' A zero coefficient only shows a warning and writes nothing; the form closes in either
        ' case.
        If DoubleCompare(coeff, 0) = 0 Then
            MsgBox("The coefficient cannot be zero", MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
        Else
            For i As Integer = 0 To OutPt.Count - 1
                Dim p As PointF = OutPt(i)
                p.X = CSng((p.Y - offset) / coeff)
                OutPt(i) = p
            Next

            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Dim VL(OutPt.Count - 1) As String
            For i As Integer = 0 To OutPt.Count - 1
                VL(i) = Double2String(OutPt(i).X, -1)
            Next

            grid.ChangeMatrixValues(VL, False, True)
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' Straight line through two points. FistRow and SecondRow give the lower and upper X, and
    ''' FistCol and SecondCol the lower and upper Y, whatever order the points were passed in.
    ''' </summary>
    Private Class LinearSegment
        Private y1 As Double
        Private y2 As Double
        Private x1 As Double
        Private x2 As Double

        Public ReadOnly Property FistRow As Double
            Get
                Return If(x1 < x2, x1, x2)
            End Get
        End Property
        Public ReadOnly Property SecondRow As Double
            Get
                Return If(x1 < x2, x2, x1)
            End Get
        End Property
        Public ReadOnly Property FistCol As Double
            Get
                Return If(y1 < y2, y1, y2)
            End Get
        End Property
        Public ReadOnly Property SecondCol As Double
            Get
                Return If(y1 < y2, y2, y1)
            End Get
        End Property

        Public Sub New(ByVal p1 As PointF, ByVal p2 As PointF)
            y1 = p1.Y
            y2 = p2.Y
            x1 = p1.X
            x2 = p2.X
        End Sub

        ''' <summary>
        ''' Y on the line at x, extrapolating beyond the end points; the two X values must differ.
        ''' Example: ends (10,100) and (20,150) at x 15 give 125.
        ''' </summary>
        Public Function ValueAtX(ByVal x As Double) As Double
            Return (y2 - y1) / (x2 - x1) * (x - x1) + y1
        End Function
        ''' <summary>
        ''' X on the line at y, the inverse of ValueAtX; the two Y values must differ.
        ''' </summary>
        Public Function ValueAtY(ByVal y As Double) As Double
            Return (x2 - x1) / (y2 - y1) * (y - y1) + x1
        End Function
    End Class

End Class
