' Drives a form designer for tabbed panels. Form_Load builds a tab bar where each real tab owns a
' CustomPanel, plus an optional fixed panel and a set of floating windows. It then wires every
' panel to shared drag, mouse and selection handlers, so controls can be dropped from the variable
' lists, labels added, and items selected by rectangle. Menu handlers edit the selected tab's
' name, icon, order, user and gradient. Another path rebuilds every tab and control from three
' exported XML files, including dependency options for check and combo controls.
' SalvaConfigurazione writes everything back through ConfigManager.
Imports System.IO
Imports max_Comm.Common
Imports max_Comm
Imports max_Ex
Imports CommonLibVB

Public Partial Class Form_Design_Base

    ' A tab's panel is named this prefix and the tab's key, as ConfigManager_Ex names the pages it loads.
    Private ReadOnly PANEL_TAG_PREFIX As String = CS.PANELNAME
    ' The last tab of the bar, which adds a new tab when clicked: its key and its text are the one marker.
    Private Const CANCELLO_MARKER As String = "#"
    Private Const TABREMOVED_MARKER As String = CANCELLO_MARKER
    ' Text of a new tab, followed by "#" and its key; title of the floating window of an imported blue panel.
    Private Const TABTEMPLATE_LABEL As String = "Tab"
    Private Const CFG_BLUEFLOATING_NAME As String = "Blue panel"

    ''' <summary>
    ''' Chooses which group of controls ChangeFont restyles: labels, panel labels, other objects
    ''' including grids, or, with Tutto, all three.
    ''' </summary>
    Enum ChangeFontMode
        Etichette
        PanelLabel
        Oggetti
        Tutto
    End Enum

    ''' <summary>
    ''' Stays Nothing unless the form was built with show_fixed True, so every use of it is guarded
    ''' by a null check or a Try.
    ''' </summary>
    Dim FixedPanel As CustomPanel = Nothing
    ''' <summary>
    ''' Panel of the selected tab. ChangeTabbedItemClk sets it, and the key, mode and caption code
    ''' act on it.
    ''' </summary>
    Dim MainPanel As CustomPanel = Nothing
    ''' <summary>
    ''' Panel that was right-clicked last. It is set together with LastPos in PanelMouseUp and is
    ''' the target of the colour, gradient and paste menu items.
    ''' </summary>
    Dim curr_panel As CustomPanel = Nothing
    Dim LastPos As Point = New Point(0, 0)
    Dim VarListForm As Form_VarList
    Dim ParamListForm As Form_VarList
    Dim FloatForm As Form_FloatList
    Dim Evento As CalibraEvent
    Dim Depender As max_Depender
    Dim show_fixed As Boolean = False
    Dim FormTitleBase As String = ""

    ''' <summary>
    ''' WithEvents lets the Handles MaxBarMain clauses below receive item events. Assigning through
    ''' MaxBar1 moves those handlers to the new bar.
    ''' </summary>
    Private WithEvents MaxBarMain As MaxTabbedPanelBase

    Public Property MaxBar1 As MaxTabbedPanelBase
        Get
            Return MaxBarMain
        End Get
        Set(value As MaxTabbedPanelBase)
            MaxBarMain = value
        End Set
    End Property

    ''' <summary>
    ''' True while Ctrl is held. It is combined with alt_down to detect Ctrl+Alt+C and Ctrl+Alt+V on
    ''' key up.
    ''' </summary>
    Dim ctrl_down2 As Boolean = False

    ''' <summary>
    ''' UpdateSelectedControls sets it after a rectangle selection so the next PanelMouseUp keeps
    ''' the selection once. That handler then resets it.
    ''' </summary>
    Dim shift_down As Boolean = False
    Private alt_down As Boolean = False

    ''' <summary>
    ''' Margin added to every imported control position and kept at the left edge of the floating
    ''' window by AdjustFloatWindow.
    ''' </summary>
    Private pos_start As Point = New Point(5, 5)

    ''' <summary>
    ''' Paths of the three imported files. ApriFilePannelloBlue resolves them and
    ''' DoApriFilePannelloBlue reads them, so they must be set first.
    ''' </summary>
    Private VOM_BlueTemplateFileName As String
    Private VOM_BlueCfgPannFileName As String
    Private PicTemplateFileName As String


    ''' <summary>
    ''' The caption is two lines: the configuration name, then the selected tab's text followed by
    ''' the name of its panel's user.
    ''' </summary>
    Private Sub UpdateCaption()
        Me.Text = FormTitleBase & vbCrLf & MaxBar1.SelectedItem.Text & " (" & SysVarOper.FindText(MainPanel.Utente)
    End Sub
    ''' <summary>
    ''' Passes the Ctrl state to both panels so they can react to Ctrl while the mouse is used.
    ''' </summary>
    Private Sub FormDE_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.Control Then
            MainPanel.CtrlKeyPressed = True
            If Not FixedPanel Is Nothing Then FixedPanel.CtrlKeyPressed = True

            ctrl_down2 = True
        End If

        If e.Alt Then alt_down = True

    End Sub
    Private Sub FormDE_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp

        ' The shortcut is checked before the flags are cleared further down. Releasing C or V
        ' while Ctrl and Alt are still held therefore copies or pastes the properties of the
        ' current design control.
        If (alt_down And ctrl_down2) Then
            Select Case e.KeyCode

                Case System.Windows.Forms.Keys.C
                    If Not DesignCurrentControl Is Nothing Then
                        copy_prop.Copy(DesignCurrentControl)
                    End If
                Case System.Windows.Forms.Keys.V
                    If Not DesignCurrentControl Is Nothing Then
                        copy_prop.Paste(DesignCurrentControl)
                    End If
            End Select
        End If
        If e.Control Then

            MainPanel.CtrlKeyPressed = False
            If Not FixedPanel Is Nothing Then FixedPanel.CtrlKeyPressed = False

            ctrl_down2 = False

        End If

        If e.Alt Then alt_down = False

    End Sub
    ''' <summary>
    ''' Saves the window location first, then tears down the bar and the helper windows.
    ''' </summary>
    Private Sub Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        max_User.Save_FormLocation(Me)
        MaxBar1.RemoveAll()
        MaxBar1.Dispose()
        ParamListForm.ChiudiFinestra()
        VarListForm.ChiudiFinestra()
        obj_Form_ObjProp.Dispose()
        FloatForm.DeleteAllFormFloat()
        FloatForm.Dispose()

        ' Detaches the menu handlers added in Form_Load so the menus of obj_Form_Common no longer
        ' call into this form.
        RemoveEventHandler_FormSpecific()

        RemoveEventHandler_Common()

        MyBase.Dispose()

    End Sub

    Public Sub New(show_fixed As Boolean)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        Me.show_fixed = show_fixed
    End Sub

    ''' <summary>
    ''' The order matters. The fixed panel and bar are loaded before LoadLayout, which receives
    ''' them. Panels get their handlers after the tabs exist. Depender is created only once the
    ''' layout is placed. The variable lists search destinations last, when all panels and floating
    ''' windows exist.
    ''' </summary>
    Private Sub Form_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Per eliminare flickering
        set_style()

        ' Tooltips
        set_tooltips()

        Dim cfg_name As String = "Configurazione: " & ConfigManager.NomeConfig
        FormTitleBase = cfg_name
        Me.Text = FormTitleBase

        max_User.Load_FormArea(Me)
        CreateMenu_Gradient()
        CreateMenu_Utente()
        obj_Form_Common.MenuObj_Utente_Opzioni_Populate()
        AddEventHandler_FormSpecific()
        AddEventHandler_Common()

        FloatForm = New Form_FloatList(True)

        ' The instance is disposed at once. ObjPropToolStripMenuItem_Click then sees IsDisposed
        ' and creates a fresh one on first use.
        obj_Form_ObjProp = New Form_ObjProp
        obj_Form_ObjProp.Dispose()

        Populate_Conv_List()

        ' Set before any layout is loaded, so the loaders see the editing state.
        ConfigManager.IsEditing = True

        Populate_Ecu_Lists()

        Evento = New CalibraEvent(cmList, cdList)
        Evento.EnableWriteMessage = False


        If show_fixed = True Then
            FixedPanel = ConfigManager.LoadFixedPanel(MaxBar1)
        Else : FixedPanel = Nothing
        End If

        ConfigManager.LoadMaxBar(MaxBar1, MaxBar1.PanelContent, obj_Form_Common.ImageListStatus)
        ConfigManager.LoadWindows(FloatForm)

        ConfigManager.LoadLayout(cmList, MaxBar1.PanelContent, FixedPanel, FloatForm, Evento)


        ' An empty bar gets a first real tab plus the trailing "#" tab. A loaded bar only needs
        ' the "#" tab appended after its items.
        If MaxBar1.Items.Count = 0 Then
            CreateItem_Predefinito()
        Else
            CreatePanel_Predefinito()
        End If

        ReloadAllTabbedItem()
        InitFixedPanel()

        FloatForm.SetEditProp()
        MaxBar1.SelectFirst()

        ChangeTabbedItemClk(MaxBar1.SelectedKey)

        Depender = New max_Depender(cmList, MaxBar1.PanelContent, FixedPanel, FloatForm, Evento)

        Evento.Depender = Depender
        Depender.LoadAllDep()

        MaxBar1.PanelFixed.AutoScroll = True
        MaxBar1.PanelContent.AutoScroll = True

        ' These shared design fields let other windows reach this form's bar, panels and floating
        ' list.
        DesignCurrentBar = MaxBar1
        DesignCurrentMainPanel = MaxBar1.PanelContent
        If show_fixed = True Then
            DesignCurrentFixdPanel = FixedPanel
        Else : DesignCurrentFixdPanel = Nothing
        End If
        DesignCurrentFloatList = FloatForm

        ParamListForm = New Form_VarList(Form_VarList.ModeList.Parametro)
        ParamListForm.Show()

        ParamListForm.CercaDestinazioni(MaxBar1, FixedPanel, FloatForm)

        VarListForm = New Form_VarList(Form_VarList.ModeList.Variabile)
        VarListForm.Show()

        VarListForm.CercaDestinazioni(MaxBar1, FixedPanel, FloatForm)

    End Sub

    Private Sub set_style()
        ' UserPaint with both double-buffer styles makes the form paint off-screen, which avoids
        ' flicker when redrawing.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Private Sub set_tooltips()
        ' Delays are in milliseconds: 0.5 s before showing, 0.1 s between tips, and the tip closes
        ' after 5 s.
        ToolTipCtrl.InitialDelay = 500
        ToolTipCtrl.ReshowDelay = 100
        ToolTipCtrl.AutoPopDelay = 5000

        Me.ToolTipCtrl.SetToolTip(Me.chk_cursor, "Modalità cursore")
        Me.ToolTipCtrl.SetToolTip(Me.chbk_add_label, "Modalità aggiunta oggetti")
        Me.ToolTipCtrl.SetToolTip(Me.btn_font_etichette, "Cambia tipo carattere di tutte le etichette")
        Me.ToolTipCtrl.SetToolTip(Me.btn_font_pan_label, "Cambia tipo carattere di tutti i panel label")
        Me.ToolTipCtrl.SetToolTip(Me.btn_font_obj, "Cambia tipo carattere di tutti gli oggetti")
        Me.ToolTipCtrl.SetToolTip(Me.chk_dep, "Abilita/Disabilita Dipendenze")
    End Sub
    ''' <summary>
    ''' Resets the toolbar to plain selection. Unchecking chk_cursor also raises ChangeModeToLine
    ''' when it was checked.
    ''' </summary>
    Private Sub ChangeModeToCursor()
        chk_cursor.Checked = False

        chbk_add_label.Checked = False
        chbk_select_block.Checked = False


        ' When FixedPanel is Nothing, its assignments throw and the Catch swallows the exception.
        ' The MainPanel settings made before that point stay in place.
        Try

            MainPanel.DrawingMode = CustomPanel.DrawingModeList.SelectionRect
            MainPanel.AddingLabel = False
            FixedPanel.DrawingMode = CustomPanel.DrawingModeList.SelectionRect
            FixedPanel.AddingLabel = False

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A checked cursor button puts both panels into line drawing. Unchecking it returns them to
    ''' rectangle selection.
    ''' </summary>
    Private Sub ChangeModeToLine(sender As System.Object, e As System.EventArgs) Handles chk_cursor.CheckedChanged

        If (chk_cursor.Checked) Then

            MainPanel.DrawingMode = CustomPanel.DrawingModeList.Line
            If Not FixedPanel Is Nothing Then FixedPanel.DrawingMode = CustomPanel.DrawingModeList.Line

        Else
            MainPanel.DrawingMode = CustomPanel.DrawingModeList.SelectionRect
            If Not FixedPanel Is Nothing Then FixedPanel.DrawingMode = CustomPanel.DrawingModeList.SelectionRect


        End If
    End Sub

    Private Sub AggiungiDescrizione(sender As System.Object, e As System.EventArgs) Handles chbk_add_label.CheckedChanged

        If (chbk_add_label.Checked) Then
            ' Cliccando sul panel si devono aggiungere le etichette
            MainPanel.AddingLabel = True
            If Not FixedPanel Is Nothing Then FixedPanel.AddingLabel = True

        Else
            'Cliccando sui label non si fa nulla
            MainPanel.AddingLabel = False
            If Not FixedPanel Is Nothing Then FixedPanel.AddingLabel = False


        End If
    End Sub
    ''' <summary>
    ''' A checked box switches all dependencies off. An unchecked box reloads them. Either way the
    ''' design selection is cleared.
    ''' </summary>
    Private Sub ChangeMode(sender As System.Object, e As System.EventArgs) Handles chk_dep.CheckedChanged

        If (chk_dep.Checked) Then
            Depender.OffAllDep()
            FieldDesigner.ClearDesignSelection()
        Else
            Depender.LoadAllDep()
            FieldDesigner.ClearDesignSelection()

        End If
    End Sub

    ''' <summary>
    ''' Handles a drop from a variable list. The dragged name is read, then DraggingFromForm is
    ''' cleared so a later drop does not reuse it.
    ''' </summary>
    Private Sub PanelDragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        If Not Common.DraggingFromForm Is Nothing Then
            Dim varname As String = Common.DraggingFromForm.ItemUnderMouseDrag

            Dim f As Form_VarList = Nothing
            Common.DraggingFromForm = f
            If varname <> "" Then
                Dim cm2 As tag_CONTROLLO_MAX = cmList.SearchItem(varname)

                ' A component may appear only once per panel. A duplicate shows a warning and adds
                ' nothing.
                If Utils.ControlExists(sender, cm2.ObjG.NomeComponente) Then
                    MsgBox("Controllo già presente in questa bar!", MsgBoxStyle.Exclamation, PROGRAM_TITLE)
                    Exit Sub

                End If

                Dim cpanel As Control = CType(sender, Control)
                ' DragEventArgs coordinates are in screen space. They are converted to panel
                ' coordinates and then snapped.
                Dim p2 As Point = sender.PointToClient(New Point(e.X, e.Y))
                ' SnapCoord rounds each coordinate to the designer grid, so dropped controls align
                ' with existing ones.
                p2 = New Point(Common.SnapCoord(p2.X), Common.SnapCoord(p2.Y))
                Dim ge2 As New GraphicalControl(Evento, p2, True)
                ge2.EditMenu = obj_Form_Common.ContextMenuObj
                ge2.CONTROLLO_MAX = cm2
                ' ToControlloConEtichetta can return the control together with its label, and each
                ' one gets bounds and design handlers.
                Dim c2() As Control = ge2.ToControlloConEtichetta()
                For Each ctl As Control In c2
                    AddControlPlusCorrectBounds(cpanel, ctl)
                    FieldDesigner.AttachDesignHandlers(ctl)
                Next

            End If
        End If



    End Sub

    Private Sub PanelDragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Any drag over a panel is accepted as a move. PanelDragDrop then checks whether it
        ' carries a variable.
        e.Effect = DragDropEffects.Move
    End Sub


    Private Sub PanelMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        FieldDesigner.ClearDesignSelection()
    End Sub

    Private Sub PanelMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        DesignCurrentControl = Nothing
    End Sub

    ''' <summary>
    ''' Adds a panel label first when label mode is on, then returns to cursor mode. A right click
    ''' also opens the user menu.
    ''' </summary>
    Private Sub PanelMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim cpanel As CustomPanel = CType(sender, CustomPanel)

        If cpanel.AddingLabel Then
            Dim newGE As New GraphicalControl(Evento, e.Location, True)

            ' UtcNow.Ticks counts 100 ns units, so dividing by 1,000,000 gives tenths of a second.
            ' maxObjG derives the panel-label name from that number.
            Dim nome2 As New maxObjG(CStr(DateTime.UtcNow.Ticks \ 1000000), "", False, True)

            Dim objects() As Control = newGE.ToPanelLabel(nome2.NomePanelLabel)
            For Each nuovo As Control In objects
                AddControlPlusCorrectBounds(cpanel, nuovo)
                FieldDesigner.AttachDesignHandlers(nuovo)
            Next
        End If

        ChangeModeToCursor()

        ' Clears the selection on a plain click. After a rectangle selection it only consumes the
        ' flag that UpdateSelectedControls set.
        If shift_down = False Then
            cpanel.SelectedObjs.Clear()
            cpanel.Invalidate()
        Else
            shift_down = False
        End If

        ' Stores the panel and point before the menu opens, so the colour, gradient and paste
        ' items act on where the click happened.
        If e.Button = MouseButtons.Right Then
            ' Salvo la posizione del click
            curr_panel = CType(sender, CustomPanel)
            LastPos = e.Location
            PopulateGradient()
            obj_Form_Common.ContextMenuUser.Show(CType(sender, Control), e.Location)
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the panel's selection from the finished rectangle. Only valid non-label objects are
    ''' tested, and each hit brings its own label along.
    ''' </summary>
    Private Sub UpdateSelectedControls(cpanel As CustomPanel, rect As Rectangle, p As Point)

        shift_down = True

        Dim index_to_be_toggled As Integer = -1

        cpanel.SelectedObjs.Clear()

        For Each cc In cpanel.CControls

            Dim mg As New maxObjG(cc.Control.Name)
            If mg.IsValid = True And mg.IsEtichetta = False Then

                If cc.IntersectsWith(rect) = True Then

                    cpanel.SelectedObjs.Add(cc.Control)

                    Dim controlla_label As Control = Nothing
                    If Utils.FindControlByName(cc.Control.Parent, mg.NomeEtichetta, controlla_label) Then
                        cpanel.SelectedObjs.Add(controlla_label)
                    End If

                End If

            End If

        Next

        ' Index -1 is passed as the toggle index. SelectNearest then works from point p within
        ' cpanel.
        FieldDesigner.SelectNearest(cpanel, p, index_to_be_toggled)

    End Sub

    ''' <summary>
    ''' Same setup as InitPanelByName, applied to the fixed panel, including design handlers for the
    ''' controls already loaded on it.
    ''' </summary>
    Private Sub InitFixedPanel()

        If FixedPanel IsNot Nothing Then
            With FixedPanel
                ' Undocked, with GrowOnly autosize, the panel keeps at least the host size and
                ' grows to fit controls placed beyond it, so the host's AutoScroll can reach them.
                .Dock = DockStyle.None
                .Size = MaxBar1.PanelFixed.Size
                .AutoSize = True
                .AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
                .AllowDrop = True

                AddHandler .DragDrop, AddressOf PanelDragDrop
                AddHandler .DragOver, AddressOf PanelDragOver
                AddHandler .MouseClick, AddressOf PanelMouseClick
                AddHandler .MouseDown, AddressOf PanelMouseDown
                AddHandler .MouseUp, AddressOf PanelMouseUp
                AddHandler .RectSelectionEnd, AddressOf UpdateSelectedControls
                For Each c As Control In .Controls
                    FieldDesigner.AttachDesignHandlers(c)
                Next
            End With
        End If

    End Sub

    ''' <summary>
    ''' Creates the panel of one tab, named with the prefix and the key, and adds it to the bar's
    ''' content area. The utente value goes through CByte, so a value outside 0 to 255 raises an
    ''' overflow.
    ''' </summary>
    Private Sub CreatePanelByName(ByVal name As String, Optional utente As Integer = 0)
        Dim newPan As New CustomPanel
        newPan.Name = PANEL_TAG_PREFIX & name

        newPan.IsEditing = True
        newPan.BackColor = Drawing.Color.LightGray
        newPan.BackColor2 = Drawing.Color.White
        newPan.GradientMode = LinearGradientMode.Horizontal
        newPan.Utente = CByte(utente)

        newPan.BorderStyle = BorderStyle.None
        ' Docking to Fill is only the initial state. InitPanelByName undocks the panel and sizes
        ' it.
        newPan.Dock = DockStyle.Fill


        newPan.CurveMode = CornerCurveMode.None


        newPan.Visible = True
        newPan.BringToFront()

        MaxBar1.PanelContent.Controls.Add(newPan)

    End Sub

    ''' <summary>
    ''' Finds the tab's panel by name and prepares it for editing. Nothing happens when no panel
    ''' with that name exists.
    ''' </summary>
    Private Sub InitPanelByName(ByVal name As String)
        Dim panelname As String = PANEL_TAG_PREFIX & name
        Dim TestPanel As New CustomPanel
        If Utils.FindControlByName(MaxBar1.PanelContent, panelname, TestPanel) Then

            TestPanel.Dock = DockStyle.None
            TestPanel.Size = MaxBar1.PanelContent.Size
            TestPanel.AutoSize = True
            TestPanel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowOnly
            TestPanel.AllowDrop = True

            AddHandler TestPanel.DragDrop, AddressOf PanelDragDrop
            AddHandler TestPanel.DragOver, AddressOf PanelDragOver
            AddHandler TestPanel.MouseClick, AddressOf PanelMouseClick
            AddHandler TestPanel.MouseDown, AddressOf PanelMouseDown
            AddHandler TestPanel.MouseUp, AddressOf PanelMouseUp
            AddHandler TestPanel.RectSelectionEnd, AddressOf UpdateSelectedControls
            For Each c As Control In TestPanel.Controls
                FieldDesigner.AttachDesignHandlers(c)
            Next

        End If
    End Sub

    ''' <summary>
    ''' Wires every real tab's panel and skips the "#" tab, which has no panel.
    ''' </summary>
    Private Sub ReloadAllTabbedItem()

        For Each item As Object In MaxBar1.Items
            If item.Key <> CANCELLO_MARKER Then
                InitPanelByName(item.Key)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Disposing the found panel also removes it from PanelContent.
    ''' </summary>
    Private Sub RemovePanelByName(ByVal name As String)
        Dim panelname As String = PANEL_TAG_PREFIX & name


        Dim TestPanel As New Panel
        If Utils.FindControlByName(MaxBar1.PanelContent, panelname, TestPanel) Then
            TestPanel.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Any tab switch first returns to cursor mode. MainPanel, the front panel and the caption
    ''' change only when the tab's panel is a direct child of PanelContent.
    ''' </summary>
    Private Sub ChangeTabbedItemClk(key As String)

        ChangeModeToCursor()

        Dim panelname As String = PANEL_TAG_PREFIX & key


        If Utils.FindControlByName1level(MaxBar1.PanelContent, panelname, MainPanel) = True Then

            MainPanel.BringToFront()
            UpdateCaption()

        End If


    End Sub

    ''' <summary>
    ''' Appends the "#" tab, whose key and text are both the marker, with the unchecked image.
    ''' </summary>
    Private Sub CreatePanel_Predefinito()

        Dim npan As New MaxTabbedItem(CANCELLO_MARKER, TABREMOVED_MARKER, obj_Form_Common.ImageListStatus.Images("unchecked"), True, True)
        MaxBar1.Items.Add(npan, True)

    End Sub

    ''' <summary>
    ''' Keeps the "#" tab last. On an empty bar the new tab is added before "#" is appended.
    ''' Otherwise it is inserted before the last item, so [1, #] becomes [1, 2, #].
    ''' </summary>
    Private Sub CreatePanel_RadioButton(index As Integer, label As String)

        Dim npan As New MaxTabbedItem(CStr(index), label, obj_Form_Common.ImageListStatus.Images("checked"), True, True)
        npan.Immagine = Nothing

        If MaxBar1.Items.Count = 0 Then

            MaxBar1.Items.Add(npan, True)

            CreatePanel_Predefinito()

        Else

            MaxBar1.Items.Insert(MaxBar1.Items.Count - 1, npan)

        End If

    End Sub

    ''' <summary>
    ''' The new key is the largest numeric key plus one. The loop stops at Count - 2 to skip the "#"
    ''' tab. Keys 1 and 3 give 4 and the text "Tab#4". Val turns a non-numeric key into 0.
    ''' </summary>
    Private Sub CreateItem_Predefinito()

        Dim greater_key As Integer = 0

        For el = 0 To MaxBar1.Items.Count - 2

            Dim current_key As Integer = Val(MaxBar1.Items(el).Key)
            If current_key > greater_key Then greater_key = current_key

        Next

        Dim newkey As Integer = greater_key + 1
        CreatePanel_RadioButton(newkey, TABTEMPLATE_LABEL & "#" & newkey)

        CreatePanelByName(CStr(newkey))

        InitPanelByName(CStr(newkey))

    End Sub

    ''' <summary>
    ''' Used by the import. A key that already belongs to a real tab is skipped. The third argument
    ''' becomes the panel's Utente.
    ''' </summary>
    Private Sub CreateItemByKey_Predefinito(key As Integer, text As String, index As Integer)

        For k = 0 To MaxBar1.Items.Count - 2

            Dim current_key As Integer

            current_key = Val(MaxBar1.Items(k).Key)

            If current_key = key Then
                Exit Sub
            End If


        Next

        CreatePanel_RadioButton(key, text)

        CreatePanelByName(CStr(key), index)

        InitPanelByName(CStr(key))

    End Sub

    ''' <summary>
    ''' Disposes the panel of each real tab, then empties the bar, including the "#" tab.
    ''' </summary>
    Private Sub RemoveEmptyPanel_Predefinito()

        For k = 0 To MaxBar1.Items.Count - 2

            ' The key goes through Val and back through CStr, so "3" stays "3" while a non-numeric
            ' key maps to "0".
            Dim current_key As Integer = Val(MaxBar1.Items(k).Key)
            RemovePanelByName(CStr(current_key))

        Next

        MaxBar1.RemoveAll()
    End Sub

    ''' <summary>
    ''' Selecting the "#" tab is ignored here. OnTabbedItemClick handles it by adding a tab.
    ''' </summary>
    Private Sub OnTabbedItemChanged(item As MaxTabbedItem, e As EventArgs) Handles MaxBarMain.ItemChanged
        If item.Key <> CANCELLO_MARKER Then

            ChangeTabbedItemClk(MaxBar1.SelectedKey)

        End If
    End Sub

    ''' <summary>
    ''' Each radio button is named with its item key. Clicking "#" adds a tab and selects it, since
    ''' the new tab sits just before "#". Any other key simply becomes the selection.
    ''' </summary>
    Private Sub OnTabbedItemClick(sender As Object, e As EventArgs) Handles MaxBarMain.ItemClick
        Dim cmd As RadioButton = CType(sender, RadioButton)
        Select Case cmd.Name
            Case TABREMOVED_MARKER
                CreateItem_Predefinito()

                MaxBar1.SelectNextToLast()

                ChangeTabbedItemClk(MaxBar1.SelectedKey)

            Case Else
                MaxBar1.SelectedKey = cmd.Name

                ChangeTabbedItemClk(cmd.Name)

        End Select

    End Sub

    ''' <summary>
    ''' Right-clicking a real tab selects it, checks its user in the panel menu, then opens that
    ''' menu at the click point.
    ''' </summary>
    Private Sub OnTabbedItemMouseUp(sender As Object, e As MouseEventArgs) Handles MaxBarMain.ItemMouseUp

        Dim cmd As RadioButton = CType(sender, RadioButton)
        Select Case cmd.Name
            Case CANCELLO_MARKER
            Case Else

                If e.Button = MouseButtons.Right Then
                    MaxBar1.SelectedKey = cmd.Name
                    ChangeTabbedItemClk(cmd.Name)
                    PopulateUtente()
                    obj_Form_Common.ContextMenuPanel.Show(CType(sender, Control), e.Location)
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Attaches the user-menu items: background colour, second gradient colour and paste. The
    ''' form-closing code detaches the same set.
    ''' </summary>
    Private Sub AddEventHandler_FormSpecific()

        AddHandler obj_Form_Common.MenuUserItem1.Click, AddressOf BarColor1_Click
        AddHandler obj_Form_Common.MenuUserItem2.Click, AddressOf BarColor2_Click
        AddHandler obj_Form_Common.MenuUserItem4.Click, AddressOf BarPaste_Click
    End Sub

    ''' <summary>
    ''' Attaches the tab menu items: rename, icon, delete, move left, move right and remove icon.
    ''' </summary>
    Private Sub AddEventHandler_Common()

        AddHandler obj_Form_Common.MenuPanelItem1.Click, AddressOf TabRename_Click
        AddHandler obj_Form_Common.MenuPanelItem2.Click, AddressOf TabIcon_Click
        AddHandler obj_Form_Common.MenuPanelDelete.Click, AddressOf TabDelete_Click
        AddHandler obj_Form_Common.MenuPanelItem4.Click, AddressOf TabMoveLeft_Click
        AddHandler obj_Form_Common.MenuPanelItem5.Click, AddressOf TabMoveRight_Click
        AddHandler obj_Form_Common.MenuPanelItem3.Click, AddressOf TabRemoveIcon_Click

    End Sub

    Private Sub RemoveEventHandler_FormSpecific()

        RemoveHandler obj_Form_Common.MenuUserItem1.Click, AddressOf BarColor1_Click
        RemoveHandler obj_Form_Common.MenuUserItem2.Click, AddressOf BarColor2_Click
        RemoveHandler obj_Form_Common.MenuUserItem4.Click, AddressOf BarPaste_Click
    End Sub

    Private Sub RemoveEventHandler_Common()

        RemoveHandler obj_Form_Common.MenuPanelItem1.Click, AddressOf TabRename_Click
        RemoveHandler obj_Form_Common.MenuPanelItem2.Click, AddressOf TabIcon_Click
        RemoveHandler obj_Form_Common.MenuPanelDelete.Click, AddressOf TabDelete_Click
        RemoveHandler obj_Form_Common.MenuPanelItem4.Click, AddressOf TabMoveLeft_Click
        RemoveHandler obj_Form_Common.MenuPanelItem5.Click, AddressOf TabMoveRight_Click
        RemoveHandler obj_Form_Common.MenuPanelItem3.Click, AddressOf TabRemoveIcon_Click

    End Sub

    Private Sub TabRemoveIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Any answer except No removes the icon.
        If MsgBox("Rimuovere l'icona della scheda?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Rimuovi icona") <> MsgBoxResult.No Then
            MaxBar1.SelectedItem.Immagine = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Swaps the tab with its left neighbour and keeps it selected. Both tabs get the function-key
    ''' image of their new 1-based position. For example, index 2 moves to 1, which gets image 2,
    ''' and the tab now at 2 gets image 3.
    ''' </summary>
    Private Sub TabMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Not MaxBar1.SelectedIsFirst() Then
            Dim new_index As Integer = MaxBar1.SelectedIndex - 1
            MaxBar1.SwapItems(MaxBar1.SelectedIndex, new_index)
            MaxBar1.SelectedIndex = new_index
            MaxBar1.Items(new_index).Radio.BackgroundImage = ConfigManager_Ex.GetFuncKeyImage(new_index + 1)
            MaxBar1.Items(new_index + 1).Radio.BackgroundImage = ConfigManager_Ex.GetFuncKeyImage(new_index + 2)
        End If
    End Sub

    Private Sub TabMoveRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The limit is the item before "#", so a tab never moves past the marker. The right
        ' neighbour moves to new_index - 1 and gets the image for position new_index.
        If Not MaxBar1.SelectedIsNextToLast() Then
            Dim new_index As Integer = MaxBar1.SelectedIndex + 1
            MaxBar1.SwapItems(MaxBar1.SelectedIndex, new_index)
            MaxBar1.SelectedIndex = new_index
            MaxBar1.Items(new_index).Radio.BackgroundImage = ConfigManager_Ex.GetFuncKeyImage(new_index + 1)
            MaxBar1.Items(new_index - 1).Radio.BackgroundImage = ConfigManager_Ex.GetFuncKeyImage(new_index)
        End If
    End Sub

    Private Sub TabRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With MaxBar1.SelectedItem
            ' InputBox returns an empty string on Cancel, so both Cancel and an empty entry keep
            ' the old name.
            Dim nome As String = InputBox("Nome della scheda:", Application.ProductName, .Text)
            If nome <> "" Then
                .Text = nome
            End If
        End With
    End Sub

    ''' <summary>
    ''' The image list is cleared before each load and holds only the last chosen icon, under
    ''' "tab_icon". An unreadable file shows a message and leaves the tab unchanged.
    ''' </summary>
    Private Sub TabIcon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim ofd As New OpenFileDialog
        With ofd
            .FileName = ""
            .Filter = "Icone (*.ico)|*.ico"
        End With
        ofd.FilterIndex = 0

        If ofd.ShowDialog() = DialogResult.OK Then
            Try
                Dim ico As New System.Drawing.Icon(ofd.FileName)
                obj_Form_Common.ImageListLarge.Images.Clear()
                obj_Form_Common.ImageListLarge.Images.Add("tab_icon", ico)
                MaxBar1.SelectedItem.Immagine = obj_Form_Common.ImageListLarge.Images("tab_icon")
            Catch ex As Exception
                MsgBox("Impossibile caricare l'icona!", MsgBoxStyle.Information, PROGRAM_TITLE)
            End Try
        End If
    End Sub

    Private Sub TabDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        With MaxBar1.SelectedItem
            If MsgBox("Eliminare la scheda " & .Text & "?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Ok Then

                ' Another tab is selected before the delete. When this is the only real tab, a new
                ' one is created first, so the bar always keeps at least one real tab besides "#".
                ' Otherwise the neighbour to the right of the first tab, or to the left of any
                ' other, takes over.
                If MaxBar1.SelectedIsFirst() And MaxBar1.SelectedIsNextToLast() Then
                    CreateItem_Predefinito()
                    MaxBar1.SelectNextToLast()
                ElseIf MaxBar1.SelectedIsFirst() Then
                    MaxBar1.SelectNext()
                Else
                    MaxBar1.SelectPrevious()
                End If

                ' The key is saved because removing the item can change the bar's selection. It is
                ' restored and synced afterwards.
                Dim key As String = MaxBar1.SelectedKey
                RemovePanelByName(.Key)
                MaxBar1.Remove(.Key)
                MaxBar1.SelectedKey = key
                ChangeTabbedItemClk(key)

            End If
        End With
    End Sub

    Private Sub BarColor1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If curr_panel IsNot Nothing Then
            Dim cd As New ColorDialog With {
                .Color = curr_panel.BackColor
            }
            If cd.ShowDialog() = DialogResult.OK Then
                curr_panel.BackColor = cd.Color
                curr_panel.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the second gradient colour of the right-clicked panel.
    ''' </summary>
    Private Sub BarColor2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If curr_panel IsNot Nothing Then
            Dim cd As New ColorDialog With {
                .Color = curr_panel.BackColor
            }
            If cd.ShowDialog() = DialogResult.OK Then
                curr_panel.BackColor2 = cd.Color
                curr_panel.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Pastes the panel clipboard at the point of the last right click.
    ''' </summary>
    Private Sub BarPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If curr_panel IsNot Nothing Then
            PanelClipboard.PasteSelection(curr_panel, LastPos)
        End If
    End Sub

    ''' <summary>
    ''' One menu item per user name from SysVarOper.Text, all sharing Utente_Click.
    ''' </summary>
    Private Sub CreateMenu_Utente()
        Dim menu As New ToolStripDropDownMenu
        Dim nomi() As String = SysVarOper.Text

        For k = 0 To nomi.Length - 1
            Dim nome As String = nomi(k)
            Dim mi As New ToolStripMenuItem(nome, Nothing, AddressOf Utente_Click)
            menu.Items.Add(mi)
        Next

        obj_Form_Common.MenuPanelOptions.DropDown = menu
    End Sub

    ''' <summary>
    ''' Ticks the item whose text matches the user of the selected tab's panel and unticks all
    ''' others.
    ''' </summary>
    Private Sub PopulateUtente()
        Dim panelname As String = PANEL_TAG_PREFIX & MaxBar1.SelectedKey
        Dim cp As New CustomPanel

        If Utils.FindControlByName1level(MaxBar1.PanelContent, panelname, cp) Then
            Dim utente As String = SysVarOper.FindText(cp.Utente)
            Dim menu As ToolStripDropDownMenu = CType(obj_Form_Common.MenuPanelOptions.DropDown, ToolStripDropDownMenu)
            For k = 0 To menu.Items.Count - 1
                Dim mi As ToolStripMenuItem = CType(menu.Items(k), ToolStripMenuItem)
                mi.Checked = (mi.Text = utente)
            Next
        End If
    End Sub

    Private Sub Utente_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' ToString of a ToolStripMenuItem returns its text, which is mapped back to the user id.
        Dim id As Byte = SysVarOper.FindId(sender.ToString())
        Dim panelname As String = PANEL_TAG_PREFIX & MaxBar1.SelectedKey
        Dim cp As New CustomPanel

        If Utils.FindControlByName1level(MaxBar1.PanelContent, panelname, cp) Then
            cp.Utente = id
            UpdateCaption()
        End If
    End Sub

    ''' <summary>
    ''' Item order follows Enum.GetNames, which is ordered by value. The item index therefore equals
    ''' the LinearGradientMode value.
    ''' </summary>
    Private Sub CreateMenu_Gradient()
        Dim menu As New ToolStripDropDownMenu
        Dim nomi() As String = [Enum].GetNames(GetType(LinearGradientMode))

        For k = 0 To nomi.Length - 1
            Dim nome As String = nomi(k)
            Dim mi As New ToolStripMenuItem(nome, Nothing, AddressOf Gradient_Click)
            menu.Items.Add(mi)
        Next

        obj_Form_Common.MenuUserItem3.DropDown = menu
    End Sub

    Private Sub PopulateGradient()
        If curr_panel IsNot Nothing Then
            ' Relies on that order: Vertical, whose value is 1, ticks the second item.
            Dim sel As Integer = CInt(curr_panel.GradientMode)
            Dim menu As ToolStripDropDownMenu = CType(obj_Form_Common.MenuUserItem3.DropDown, ToolStripDropDownMenu)
            For k = 0 To menu.Items.Count - 1
                CType(menu.Items(k), ToolStripMenuItem).Checked = (k = sel)
            Next
        End If
    End Sub

    Private Sub Gradient_Click(ByVal sender As Object, ByVal e As EventArgs)
        If curr_panel IsNot Nothing Then
            ' Maps the clicked name back to its index in the same array and casts that index to
            ' the mode. An unknown name gives -1 and changes nothing.
            Dim idx As Integer = Array.IndexOf([Enum].GetNames(GetType(LinearGradientMode)), sender.ToString())
            If idx >= 0 Then
                curr_panel.GradientMode = CType(idx, LinearGradientMode)
                curr_panel.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the table, bar, fixed panel, layout and floating windows through ConfigManager, then
    ''' sets force_reload_current_config.
    ''' </summary>
    Private Sub SalvaConfigurazione(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Cursor = Cursors.WaitCursor

        ConfigManager.SaveTable(cmList)
        ConfigManager.SaveMaxBar(MaxBar1, MaxBar1.PanelContent)
        ConfigManager.SaveFixedPanel(FixedPanel)
        ConfigManager.SaveLayout(MaxBar1.PanelContent, FixedPanel, FloatForm)
        ConfigManager.SaveWindows(FloatForm)

        Me.Cursor = Cursors.Arrow

        force_reload_current_config = True
    End Sub

    Private Sub ObjListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ObjListToolStripMenuItem.Click
        FloatForm.Show()
        FloatForm.BringToFront()
    End Sub

    Private Sub VariablesListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles VariablesListToolStripMenuItem.Click
        ParamListForm.Show()
        ParamListForm.BringToFront()
    End Sub

    Private Sub FloatListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles FloatListToolStripMenuItem.Click
        VarListForm.Show()
        VarListForm.BringToFront()
    End Sub

    ''' <summary>
    ''' The window is recreated if it was disposed and restored if minimised or maximised. Its rows
    ''' are filled for the current control before it is shown.
    ''' </summary>
    Private Sub ObjPropToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ObjPropToolStripMenuItem.Click
        If obj_Form_ObjProp.IsDisposed Then
            obj_Form_ObjProp = New Form_ObjProp
        ElseIf obj_Form_ObjProp.WindowState <> FormWindowState.Normal Then
            obj_Form_ObjProp.WindowState = FormWindowState.Normal
        End If

        ObjectRows.ShowControlRows(Common.DesignCurrentControl)

        obj_Form_ObjProp.Show()
        obj_Form_ObjProp.Focus()
    End Sub

    ''' <summary>
    ''' Asks for a folder and builds three file names from the folder's own name. For a selected
    ''' folder D\Panel, the parent D plus a backslash is removed, leaving "Panel", so the first file
    ''' is D\Panel\Panel_File_Tabelle.xml.
    ''' </summary>
    Private Sub ApriFilePannelloBlue(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAsToolStripMenuItem.Click

        MsgBox("Selezionare la cartella contenente i file del pannello", MsgBoxStyle.Exclamation, PROGRAM_NAME)

        Dim bfd As New FolderBrowserDialog With {
            .ShowNewFolderButton = False
        }

        Dim res = bfd.ShowDialog
        If res <> DialogResult.OK Then
            Exit Sub
        End If

        Dim full_path As String = bfd.SelectedPath
        Dim dir As String = Path.GetDirectoryName(full_path)
        dir = full_path.Replace(dir & "\", "")

        VOM_BlueTemplateFileName = full_path & "\" & dir & "_File_Tabelle.xml"

        VOM_BlueCfgPannFileName = full_path & "\" & dir & "_Attributi_dei_Pannelli.xml"
        PicTemplateFileName = full_path & "\" & dir & "_Immagini.xml"

        ' When the plain file exists it is passed to Decripta_File, and a False result aborts.
        ' Otherwise the ".enc" name must exist or the import stops with a message. The other two
        ' files follow the same rule.
        If IO.File.Exists(VOM_BlueTemplateFileName) Then

            If Not Decripta_File(VOM_BlueTemplateFileName) Then
                Exit Sub
            End If

        Else

            VOM_BlueTemplateFileName &= ".enc"

            If Not IO.File.Exists(VOM_BlueTemplateFileName) Then
                MsgBox("Selezionare XML contenente file delle tabelle!", MsgBoxStyle.Exclamation, PROGRAM_NAME)
                Exit Sub
            End If

        End If

        If IO.File.Exists(VOM_BlueCfgPannFileName) Then

            If Not Decripta_File(VOM_BlueCfgPannFileName) Then
                Exit Sub
            End If

        Else

            VOM_BlueCfgPannFileName &= ".enc"

            If Not IO.File.Exists(VOM_BlueCfgPannFileName) Then
                MsgBox("Selezionare XML contenente Configurazione Scheda!", MsgBoxStyle.Exclamation, PROGRAM_NAME)
                Exit Sub
            End If

        End If

        If IO.File.Exists(PicTemplateFileName) Then

            If Not Decripta_File(PicTemplateFileName) Then
                Exit Sub
            End If

        Else

            PicTemplateFileName &= ".enc"

            If Not IO.File.Exists(PicTemplateFileName) Then
                MsgBox("Selezionare XML contenente Immagini!", MsgBoxStyle.Exclamation, PROGRAM_NAME)
                Exit Sub
            End If

        End If


        ' AddRootTagToXmlFile returns the path that is read from now on, so each field is replaced
        ' before DoApriFilePannelloBlue runs.
        VOM_BlueTemplateFileName = AddRootTagToXmlFile(VOM_BlueTemplateFileName)
        VOM_BlueCfgPannFileName = AddRootTagToXmlFile(VOM_BlueCfgPannFileName)
        PicTemplateFileName = AddRootTagToXmlFile(PicTemplateFileName)

        DoApriFilePannelloBlue()


    End Sub

    ''' <summary>
    ''' Rebuilds the designer from the three files. The existing tabs are dropped and recreated from
    ''' the file's tab list. Each position record then places a control on its tab or in a single
    ''' new floating window. Dependency options are attached, and finally dependencies are reloaded
    ''' and the window resized.
    ''' </summary>
    Private Sub DoApriFilePannelloBlue()

        Dim din_tabella As New tag_CONTROLLO_BLUE_List()

        din_tabella.ImportFromXml(VOM_BlueTemplateFileName, AddressOf max_Lang.ImportConverterFromBlue)

        Dim farf_tabella As New tag_CONTROLLO_BLUE_List()

        farf_tabella.ImportFromXml(VOM_BlueCfgPannFileName, AddressOf max_Lang.ImportConverterFromBlue)


        Dim dat_pann As New tag_BLUE_interfaccia(din_tabella, farf_tabella)

        ' Importare file conf pann. blue
        dat_pann.ImportFromXml(PicTemplateFileName, AddressOf max_Lang.ImportConverterPannelloTextsFromBlue)


        ' Create panels
        RemoveEmptyPanel_Predefinito()

        ' The tab id becomes the key, the name becomes the text, and the user becomes the panel's
        ' Utente.
        For Each tb As tag_BLUE_tab In dat_pann.Tab

            CreateItemByKey_Predefinito(tb.IdTab, tb.Nome, tb.Utente)

        Next


        FloatForm.DeleteAllFormFloat()
        FloatForm.AddNewFormFloat(True, CFG_BLUEFLOATING_NAME)

        ' Inserire controlli sul pannello
        For Each mby As tag_BLUE_pos In dat_pann.Pos

            Dim tab2obj As tag_CONTROLLO_BLUE

            ' Parameters are looked up in the first table and variables in the second.
            If mby.IsParametro Then
                tab2obj = din_tabella.SearchIdGui(mby.IdGui)
            Else
                tab2obj = farf_tabella.SearchIdGui(mby.IdGui)
            End If

            ' An unknown IdGui throws and ends the import. Tabs already rebuilt and controls
            ' already placed stay.
            If tab2obj Is Nothing Then Throw New Exception("ID non trovato:" & mby.IdGui)

            ' Positions are in grid cells of the record's tab. Cell (2, 3) with 40×20 cells gives
            ' point (80, 60).
            Dim cSize = dat_pann.TabCellsSize(mby.TabIndex)
            Dim p As Point = New Point(mby.Location.X * cSize.Width, mby.Location.Y * cSize.Height)
            Dim creato2 As String = ""


            If mby.IsBarra Then
                creato2 = CreateControlInFloatPanel(tab2obj.Identificatore, p)
            Else
                ' Only tabbed controls are compressed vertically. The Single result is converted
                ' back to Integer, so 60 becomes 54, and CreateControlInTabbedPanel later adds 5
                ' to give 59.
                p.Y = p.Y * 0.9F
                creato2 = CreateControlInTabbedPanel(tab2obj.Identificatore, mby.TabIndex, p)
            End If

            ' A Nothing returned by CreateControlInTabbedPanel also compares equal to "" in Visual
            ' Basic, so such records are skipped here.
            If creato2 <> "" Then

                Dim maxobj As New maxObjG(creato2)

                If maxobj.CanHaveDep Then

                    Dim do_option As DepOptions = GetDepOptions(din_tabella, farf_tabella, tab2obj)

                    ' The same DepOptions object is assigned to every non-label check box or combo
                    ' box that the search finds under the created name.
                    For Each ctrl_ As Control In TrovaControlliMax(MaxBar1.PanelContent, Nothing, FloatForm, creato2)

                        If Not maxobj.IsEtichetta Then
                            If maxobj.IsCheckBox Then

                                CType(ctrl_, ExtCheckBoxPlus).myDO = do_option

                            ElseIf maxobj.IsComboBox Then

                                CType(ctrl_, ExtComboBox).myDO = do_option
                            End If
                        End If

                    Next
                End If
            End If

        Next

        Depender.LoadAllDep()

        AdjustFloatWindow()

        MaxBar1.SelectFirst()

    End Sub

    ''' <summary>
    ''' Works on the first floating window only, the one created by the import.
    ''' </summary>
    Private Sub AdjustFloatWindow()

        Dim form_float = FloatForm.Windows(0)

        ' Calcola il posizionamento minimo

        Dim x_min As Integer = Integer.MaxValue
        ' With no controls, x_min stays Integer.MaxValue and xmax and ymax stay 0, so no shift
        ' happens and the window shrinks to margins.
        For Each cc As Control In form_float.objs.Controls
            Dim p As Point = cc.Location
            If p.X < x_min Then x_min = p.X
        Next

        ' Elimina il minimo in eccesso
        If x_min < pos_start.X Then
            ' Shifts everything right so the leftmost control sits at pos_start.X. A minimum X of
            ' 2 gives a shift of 3.
            x_min = -x_min + pos_start.X
            For Each cc As Control In form_float.objs.Controls
                cc.Left += x_min
            Next
        End If

        ' Calcola layout max x,y
        Dim xmax As Integer = 0
        Dim ymax As Integer = 0


        For Each cc As Control In form_float.objs.Controls

            Dim temp_e As Integer = cc.Location.X + cc.Size.Width

            If temp_e > xmax Then
                xmax = temp_e
            End If

            temp_e = cc.Location.Y + cc.Size.Height

            If temp_e > ymax Then
                ymax = temp_e
            End If

        Next

        ' Calcola location del panel interno
        Dim pX As Integer = (form_float.Width - form_float.objs.Width) / 2
        Dim pY As Integer = form_float.Height - form_float.objs.Height - pX * 2

        ' The window then becomes the content extent plus the margin and the borders, for example
        ' xmax + 5 + 10 wide.
        form_float.Size = New Size(xmax + pos_start.X + pX * 2, ymax + pos_start.Y + pY + pX * 2)

    End Sub

    ''' <summary>
    ''' Collects, without repeats, the identifiers of the parameters and variables listed as visible
    ''' by one combo item.
    ''' </summary>
    Private Function GetDepOptions_Combo(ByRef din_tabella As tag_CONTROLLO_BLUE_List, ByRef farf_tabella As tag_CONTROLLO_BLUE_List, ByRef tb_blueCombo As BlueComboItem) As List(Of String)

        Dim res As New List(Of String)

        For Each t In tb_blueCombo.IdParsVisibili

            Dim tmp = din_tabella.SearchIdGui(t)
            If Not tmp Is Nothing AndAlso res.IndexOf(tmp.Identificatore) < 0 Then
                res.Add(tmp.Identificatore)
            End If

        Next

        For Each v In tb_blueCombo.IdVarsVisibili
            Dim tmp = farf_tabella.SearchIdGui(v)
            If Not tmp Is Nothing AndAlso res.IndexOf(tmp.Identificatore) < 0 Then
                res.Add(tmp.Identificatore)
            End If

        Next

        Return res
    End Function

    ''' <summary>
    ''' The visibility lists are indexed 1 for the checked state and 0 for the unchecked state.
    ''' </summary>
    Private Function GetDepOptions_Check(ByRef din_tabella As tag_CONTROLLO_BLUE_List, ByRef farf_tabella As tag_CONTROLLO_BLUE_List, ByRef tb_blueCheck As BlueCheckItems, is_checked As Boolean) As List(Of String)

        Dim res As New List(Of String)


        Dim index As Integer = 0
        If is_checked Then index = 1

        For Each t In tb_blueCheck.IdParsVisibili(index)

            Dim tmp = din_tabella.SearchIdGui(t)
            If Not tmp Is Nothing AndAlso res.IndexOf(tmp.Identificatore) < 0 Then
                res.Add(tmp.Identificatore)
            End If

        Next

        For Each v In tb_blueCheck.IdVarsVisibili(index)
            Dim tmp = farf_tabella.SearchIdGui(v)
            If Not tmp Is Nothing AndAlso res.IndexOf(tmp.Identificatore) < 0 Then
                res.Add(tmp.Identificatore)
            End If

        Next

        Return res
    End Function


    ''' <summary>
    ''' lab1 gathers every identifier any option can show. Each option then gets its own list lab2
    ''' and a DepOption built from both lists. Without any such identifiers the result is disabled
    ''' and has no items.
    ''' </summary>
    Private Function GetDepOptions(ByRef din_tabella As tag_CONTROLLO_BLUE_List, ByRef farf_tabella As tag_CONTROLLO_BLUE_List, ByRef tb_blue As tag_CONTROLLO_BLUE) As DepOptions

        Dim main_dep As New DepOptions
        Dim lab1 As New List(Of String)
        Dim lab2 As New List(Of String)

        If tb_blue.IsParCombo Then

            lab1.Clear()

            For Each tb_blueCombo In tb_blue.myBlueComboItemList

                lab1.AddRange(GetDepOptions_Combo(din_tabella, farf_tabella, tb_blueCombo))

            Next


        ElseIf tb_blue.IsParCheck Then


            lab1.Clear()

            lab1.AddRange(GetDepOptions_Check(din_tabella, farf_tabella, tb_blue.myBlueCheckItems, True))

            lab1.AddRange(GetDepOptions_Check(din_tabella, farf_tabella, tb_blue.myBlueCheckItems, False))


        End If


        If lab1.Count = 0 Then

            main_dep.Enabled = False
            GetDepOptions = main_dep

            Exit Function
        End If


        If tb_blue.IsParCombo Then

            ' Per ogni item
            For Each tb_blueCombo In tb_blue.myBlueComboItemList

                Dim dep_opt As New DepOption(tb_blueCombo.TestoId)

                lab2 = GetDepOptions_Combo(din_tabella, farf_tabella, tb_blueCombo)

                CreaDependencyOption(lab1, lab2, dep_opt)
                ' Aggiungi lab1,2
                main_dep.Items.Add(dep_opt)

            Next

        ElseIf tb_blue.IsParCheck Then

            ' Two options, keyed "False" then "True" by CStr of the state.
            For k = 0 To 1

                Dim is_checked As Boolean = (k = 1)

                Dim dep_opt As New DepOption(CStr(is_checked))

                lab2 = GetDepOptions_Check(din_tabella, farf_tabella, tb_blue.myBlueCheckItems, is_checked)

                ' Aggiungi lab1,2

                CreaDependencyOption(lab1, lab2, dep_opt)
                main_dep.Items.Add(dep_opt)

            Next

        End If


        main_dep.Enabled = True

        GetDepOptions = main_dep


    End Function

    ''' <summary>
    ''' Controls named in lab1 but not in this option's lab2 get the Checked and Unchecked pair.
    ''' Every control in lab2 gets Indeterminate and Unchecked. With lab1 [A, B, C] and lab2 [B], A
    ''' and C get the first pair and B the second. Identifiers not found in cmList are skipped.
    ''' </summary>
    Private Sub CreaDependencyOption(ByRef lab1 As List(Of String), ByRef lab2 As List(Of String), ByRef dep_opt As DepOption)


        For Each lab1_item In lab1
            Dim j As Integer = lab2.IndexOf(lab1_item)
            If j < 0 Then

                ' Aggiungi control
                Dim cm As tag_CONTROLLO_MAX = cmList.SearchItem(lab1_item)
                If Not cm Is Nothing Then
                    dep_opt.Controlli.Add(New DepOptionControllo(cm.ObjG.NomeComponente, max_Ex.CheckState.Checked, max_Ex.CheckState.Unchecked))
                End If
            End If
        Next

        For Each lab2_item In lab2

            Dim cm As tag_CONTROLLO_MAX = cmList.SearchItem(lab2_item)
            If Not cm Is Nothing Then
                dep_opt.Controlli.Add(New DepOptionControllo(cm.ObjG.NomeComponente, max_Ex.CheckState.Indeterminate, max_Ex.CheckState.Unchecked))
            End If

        Next


    End Sub

    ''' <summary>
    ''' Returns "" for an empty id or an id missing from cmList, and Nothing when no panel named
    ''' "pan_" plus the tab index exists. Otherwise it returns the created control's name.
    ''' </summary>
    Private Function CreateControlInTabbedPanel(id_nome_control As String, index_tab As Integer, p As Point) As String

        If id_nome_control <> "" Then

            Dim cm2 As tag_CONTROLLO_MAX = cmList.SearchItem(id_nome_control)

            If cm2 Is Nothing Then
                Return ""
            End If

            ' Get Panel       

            Dim ctrlPanel As New CustomPanel
            If Not Utils.FindControlByName(MaxBar1.PanelContent, "pan_" & CStr(index_tab), ctrlPanel) Then
                Return Nothing
            Else
                ctrlPanel.BringToFront()
                ' Moves the point by the (5, 5) margin.
                p += CType(pos_start, Size)
            End If
            Return CreateCustomPanelControl(cm2, p, ctrlPanel)
        End If


        Return ""

    End Function

    Private Function CreateControlInFloatPanel(id_nome_control As String, p As Point) As String

        If id_nome_control <> "" Then

            Dim cm2 As tag_CONTROLLO_MAX = cmList.SearchItem(id_nome_control)

            If cm2 Is Nothing Then
                Return ""
            End If

            ' Always targets the first floating window's inner panel, with the same margin as the
            ' tabs.
            Dim ctrlPanel = FloatForm.Windows(0)

            p += CType(pos_start, Size)
            Return CreateCustomPanelControl(cm2, p, ctrlPanel.objs)
        End If


        Return ""

    End Function

    ''' <summary>
    ''' Ritorna il nome del controllo principale
    ''' </summary>
    ''' <param name="cm2"></param>
    ''' <param name="p"></param>
    ''' <returns></returns>
    Private Function CreateCustomPanelControl(ByRef cm2 As tag_CONTROLLO_MAX, p As Point, ByRef cp_ As CustomPanel) As String

        Dim auto_size As Boolean = False
        Dim r As Rectangle

        Dim gg As GraphicalControl

        If cm2.ObjG.IsTable Then

            ' A table spans the content width minus a left margin equal to p.X on each side. Its
            ' height is 19 per row plus two rows for headers, so 10 rows with headers are 228
            ' high.
            Dim New_Width As Integer = MaxBar1.PanelContent.Width - p.X * 2

            Dim RIA_HEIGHT As Integer = 19

            r.X = p.X
            r.Y = p.Y
            r.Width = New_Width

            Dim header_height_in_rows As Integer = 0
            If cm2.Table_ColsHeaderOn Then header_height_in_rows = 2

            r.Height = RIA_HEIGHT * (cm2.NumRighe + header_height_in_rows)

            gg = New GraphicalControl(Evento, r, True)

        Else
            gg = New GraphicalControl(Evento, p, True)
            ' Only non-table controls are auto-sized, because a table's rectangle was already
            ' computed.
            auto_size = True

        End If

        gg.EditMenu = obj_Form_Common.ContextMenuObj
        gg.CONTROLLO_MAX = cm2


        Dim c2() As Control = gg.ToControlloConEtichetta(Nothing, False, auto_size)

        ' Index 0 is the main control and index 1 its optional label. Either one is added only if
        ' present.
        For i2 = 0 To 1

            If Not c2(i2) Is Nothing Then
                AddControlPlusCorrectBounds(cp_, c2(i2))
                FieldDesigner.AttachDesignHandlers(c2(i2))
            End If

        Next

        If cm2.ObjG.IsTable = False Then
            If Not c2(1) Is Nothing Then
                Dim h_off As Double
                ' Centres the label vertically on the main control. Heights 24 and 14 put the
                ' label 5 below p.Y.
                h_off = (c2(0).Height - c2(1).Height) / 2
                c2(1).Location = New Point(c2(1).Location.X, p.Y + h_off)
            End If
        End If

        ' Lets pending window messages run, so the added controls are processed before the next
        ' one is placed.
        Application.DoEvents()

        ' The main control's name is returned, so the caller can rebuild its maxObjG and find its
        ' copies.
        Return c2(0).Name

    End Function


    ''' <summary>
    ''' Walks only the direct children of each tab panel. The fixed panel and the floating windows
    ''' keep their fonts. Layout is suspended while the fonts change.
    ''' </summary>
    Private Sub ChangeFont(font2 As Font, col As Color, cfm As ChangeFontMode)

        Me.SuspendLayout()

        For k = 0 To MaxBarMain.Items.Count - 1

            Dim panelName As String = PANEL_TAG_PREFIX & MaxBarMain.Items(k).Key
            Dim cp As CustomPanel = New CustomPanel()

            If Utils.FindControlByName1level(MaxBarMain.PanelContent, panelName, cp) Then

                For Each ctrl As Control In cp.Controls

                    Dim maxg As New maxObjG(ctrl.Name)
                    If maxg.IsValid Then
                        If maxg.IsEtichetta Then
                            If (cfm = ChangeFontMode.Etichette Or cfm = ChangeFontMode.Tutto) Then
                                ctrl.Font = font2
                                ctrl.ForeColor = col
                            End If

                        ElseIf (maxg.IsPanelLabel) Then
                            If (cfm = ChangeFontMode.PanelLabel Or cfm = ChangeFontMode.Tutto) Then
                                ctrl.Font = font2
                                ctrl.ForeColor = col
                            End If

                        ElseIf (maxg.IsTable = False) Then

                            If (cfm = ChangeFontMode.Oggetti Or cfm = ChangeFontMode.Tutto) Then
                                ctrl.Font = font2
                                ctrl.ForeColor = col
                            End If
                        ElseIf (cfm = ChangeFontMode.Oggetti Or cfm = ChangeFontMode.Tutto) Then
                            Dim cg As CustomGrid = CType(ctrl, CustomGrid)

                            Dim F As Font

                            F = cg.RowsHeaderFont
                            F = font2
                            cg.RowsHeaderFont = F
                            cg.RowsHeaderForeColor = col

                            F = cg.ColsHeaderFont
                            F = font2
                            cg.ColsHeaderFont = F
                            cg.ColsHeaderForeColor = col

                            F = cg.CellsFont
                            F = font2
                            cg.CellsFont = F
                            cg.CellsForeColor = col


                        End If
                    End If
                Next

            End If
        Next


        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Each font button opens a font dialog with colour and restyles one group of controls. Cancel
    ''' changes nothing.
    ''' </summary>
    Private Sub btn_font_etichette_Click(sender As Object, e As EventArgs) Handles btn_font_etichette.Click

        Dim d As New FontDialog With {
            .ShowColor = True
        }

        With d
            .FontMustExist = True
        End With

        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
            ChangeFont(d.Font, d.Color, ChangeFontMode.Etichette)
        End If
    End Sub

    Private Sub btn_font_pan_label_Click(sender As Object, e As EventArgs) Handles btn_font_pan_label.Click


        Dim d As New FontDialog With {
            .ShowColor = True
        }

        With d
            .FontMustExist = True
        End With

        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
            ChangeFont(d.Font, d.Color, ChangeFontMode.PanelLabel)
        End If
    End Sub

    Private Sub btn_font_obj_Click(sender As Object, e As EventArgs) Handles btn_font_obj.Click


        Dim d As New FontDialog With {
            .ShowColor = True
        }

        With d
            .FontMustExist = True
        End With

        If d.ShowDialog = Windows.Forms.DialogResult.OK Then
            ChangeFont(d.Font, d.Color, ChangeFontMode.Oggetti)
        End If
    End Sub
End Class
