' Builds the Windows Forms control for one configured field described by CONTROLLO_MAX, plus its
' caption label, and chooses the control class from the field's component type text. Each public
' To... method calls a factory that places and sizes the control from the stored X, Y, Width and
' Height. It then hands the control to a type-specific initialiser, which copies bounds and
' formats from the field and styling from an optional layout DataRow, using fixed defaults when
' the row is Nothing. An editing flag fixed at construction switches most initialisers between a
' design preview (raw text ids, placeholder data, the EditMenu context menu) and a live control
' (translated text, help messages, event handlers bound to the CalibraEvent object). The shared
' LayoutRowItemGet... helpers read a row column named after a FieldsSectionLayout member, convert
' its text, and return a fixed fallback whenever reading or conversion throws.
Imports System.ComponentModel
Imports max_Comm
Imports max_Ex
Public Class GraphicalControl

    ' Pieces of the help text of a field: "Values from <min> to <max>.", the default value, the unit in brackets.
    Private Const _HELP_MSG_START As String = "Values"
    Private Const _HELP_MSG_SIMPLE As String = "Values"
    Private Const _HELP_MSG_SINGLE_START As String = ":"
    Private Const _HELP_MSG_SINGLE_TABLE_START As String = vbCrLf & "- "
    Private Const _HELP_MSG_SINGLE_TABLE_LBL_TO_VAL As String = " from "
    Private Const _HELP_MSG_SINGLE_TABLE_VAL_TO_VAL As String = " to "
    Private Const _HELP_MSG_SINGLE_END As String = "."
    ''' <summary>
    ''' The _VALOR_ pieces produce the same " from " and " to " text as the table pieces;
    ''' LabelInizializza uses these, while GetHelpMessage uses the _SINGLE_TABLE_ ones.
    ''' </summary>
    Private Const _HELP_MSG_VALOR_MIN_INIZIALE As String = " from "
    Private Const _HELP_MSG_VALOR_MAX_DIV As String = " to "
    Private Const _HELP_MSG_SEPARATORE_SPAZIO_SINISTRO As String = " "
    Private Const _HELP_MSG_FINE_RIGA As String = vbCrLf
    Private Const _HELP_MSG_VALORE_DEFAULT_PRECEDE As String = "Default value"
    Private Const _HELP_MSG_VALORE_DEFAULT_SEP As String = ": "
    Private Const _HELP_MSG_SINGOLE_MISURA_START As String = " ["
    Private Const _HELP_MSG_SINGOLE_MISURA_END As String = "]"
    ' Text id of a new panel label.
    Private Const _HELP_MSG_DEFALTVALUE As String = "PANEL_LABEL"
    'Font di default della Label (PDO)
    Shared _DefaultLabelFont As New Font("Microsoft Sans Serif", 8, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Also the value LayoutRowItemGetColor (two-argument form) returns when conversion throws, so
    ''' an unreadable colour column comes out black.
    ''' </summary>
    Shared _DefaultLabelForeColor As Color = Color.Black
    'Font di default della Label (Grafico)
    Shared _DefaultLabelFontGr As New ZedGraph.FontSpec("Microsoft Sans Serif", 8, Color.Black, False, False, False)
    ''' <summary>
    ''' Despite its name, this colour is applied to no label: it is the start colour of the default
    ''' chart gradient below and the SecondaryValueGradientColor that GrafTempInizializza sets when
    ''' there is no row.
    ''' </summary>
    Shared _DefaultLabelForeColorGr As Color = Color.White
    Shared _DefaultBackColorGr As Color = Color.LightGray
    ''' <summary>
    ''' One Fill instance shared by every graph built without a layout row, because
    ''' GrafTempInizializza assigns this object itself to each chart rather than a copy; changing it
    ''' through one pane changes it for all of them.
    ''' </summary>
    Shared _DefaultBackGradientGr As New ZedGraph.Fill(_DefaultLabelForeColorGr, _DefaultBackColorGr, 45.0)
    Shared _DefaultLineColorGr As Color = Color.Blue
    ''' <summary>
    ''' Curve symbol for graphs built without a row, and the value LayoutRowItemGetZedSymbol returns
    ''' when the stored text does not convert.
    ''' </summary>
    Shared _DefaultSymbolTypeGr As ZedGraph.SymbolType = ZedGraph.SymbolType.Circle

    'default plus
    Private Const _DEFAULT_WIDTH As Integer = 200
    Private Const _DEFAULT_HEIGHT As Integer = 50
    'flags
    Private _use_default_size As Boolean 'Serve al costruttore, quando cera il check su lunghezza automatica
    ''' <summary>
    ''' Set by the constructor and never changed here. True selects the design-preview branch of the
    ''' initialisers; False selects the live branch with translations, help text and event handlers.
    ''' </summary>
    Private _m_IsEditing As Boolean = False

    ''' <summary>
    ''' Position and size of the control to build. The rectangle and row constructors fix them. With
    ''' the point constructor, Width_ and Height_ start at 0 and Obj_SetSize overwrites them on
    ''' every build.
    ''' </summary>
    Private X_ As Integer
    Private Y_ As Integer
    Private Width_ As Integer
    Private Height_ As Integer
    ''' <summary>
    ''' Description of the field to render: type, bounds, format, unit, table headers and converter.
    ''' Every To... method except ToPanelLabel dereferences it, so it has to be assigned through
    ''' CONTROLLO_MAX before a build.
    ''' </summary>
    Private _m_CONTROLLO_MAX As tag_CONTROLLO_MAX = Nothing
    ''' <summary>
    ''' Indica se all'oggetto va aggiunto o meno (nella forma) un controllo di tipo Label
    ''' </summary>
    Private _add_label_for_this_control As Boolean = True
    ''' <summary>
    ''' Copied into a control's ContextMenuStrip only in editing mode and only while that control is
    ''' built, so it must be assigned before ToControllo or ToControlloConEtichetta for the preview
    ''' to carry it.
    ''' </summary>
    Private _m_EditMenu As ContextMenuStrip = Nothing
    ''' <summary>
    ''' Target of every AddHandler in the initialisers. Live builds bind it for most control types,
    ''' and the combo box and check box bind it in editing mode too, so it must be set before those
    ''' are built.
    ''' </summary>
    Private m_MyEvents As CalibraEvent
    ''' <summary>
    ''' Leading words of the composed help texts, initialised from the constants; nothing in this
    ''' class changes them afterwards.
    ''' </summary>
    Private _msg_valore_default As String = _HELP_MSG_VALORE_DEFAULT_PRECEDE
    Private _msg_semplice As String = _HELP_MSG_SIMPLE
    Private _msg_inizio As String = _HELP_MSG_START

    ''' <summary>
    ''' Plain accessors over the stored geometry. Writing X or Y before a build moves the next
    ''' control created. Width and Height can be overwritten by Obj_SetSize when default sizing is
    ''' on, so after a build they report the size actually used.
    ''' </summary>
    Public Property X() As Integer
        Get
            Return X_
        End Get
        Set(ByVal Value As Integer)
            X_ = Value
        End Set
    End Property

    Public Property Y() As Integer
        Get
            Return Y_
        End Get
        Set(ByVal Value As Integer)
            Y_ = Value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return Width_
        End Get
        Set(ByVal Value As Integer)
            Width_ = Value
        End Set
    End Property

    Public Property Height() As Integer
        Get
            Return Height_
        End Get
        Set(ByVal Value As Integer)
            Height_ = Value
        End Set
    End Property

    Property EditMenu As ContextMenuStrip
        Get
            Return _m_EditMenu
        End Get
        Set(ByVal Value As ContextMenuStrip)
            _m_EditMenu = Value
        End Set
    End Property

    Property CONTROLLO_MAX As tag_CONTROLLO_MAX
        Set(value As tag_CONTROLLO_MAX)
            _m_CONTROLLO_MAX = value
        End Set
        Get
            Return _m_CONTROLLO_MAX
        End Get
    End Property

    ''' <summary>
    ''' Point constructor: only the position is known. The size starts at 0, and _use_default_size
    ''' makes Obj_SetSize pick the per-type or class default size on each build.
    ''' </summary>
    Public Sub New(ByRef my_events As CalibraEvent, p As Point, is_editing As Boolean)
        X_ = p.X
        Y_ = p.Y
        Width_ = 0
        Height_ = 0
        _use_default_size = True
        _m_IsEditing = is_editing
        m_MyEvents = my_events
    End Sub

    ''' <summary>
    ''' Rectangle constructor: position and size come from the rectangle and are applied unchanged.
    ''' A zero width or height stays zero because default sizing is off.
    ''' </summary>
    Public Sub New(ByRef my_events As CalibraEvent, rect As Rectangle, is_editing As Boolean)
        X_ = rect.Left
        Y_ = rect.Top
        Width_ = rect.Width
        Height_ = rect.Height
        _use_default_size = False
        _m_IsEditing = is_editing
        m_MyEvents = my_events
    End Sub

    ''' <summary>
    ''' Layout-row constructor. It reads the X, Y, WIDTH and HEIGHT columns through
    ''' LayoutRowItemGetInt, so a missing or non-numeric column gives 0 rather than an error. That 0
    ''' is applied as is, because default sizing is off.
    ''' </summary>
    Public Sub New(ByRef my_events As CalibraEvent, ByRef r As DataRow, is_editing As Boolean)
        X_ = LayoutRowItemGetInt(r, FieldsSectionLayout.X)
        Y_ = LayoutRowItemGetInt(r, FieldsSectionLayout.Y)
        Width_ = LayoutRowItemGetInt(r, FieldsSectionLayout.WIDTH)
        Height_ = LayoutRowItemGetInt(r, FieldsSectionLayout.HEIGHT)
        _use_default_size = False
        _m_IsEditing = is_editing
        m_MyEvents = my_events
    End Sub

    ''' <summary>
    ''' Crea i controlli contenenti le etichette di tutti gli oggetti, in questo caso il tipo di etichetta cambia
    ''' </summary>
    ''' <param name="nascondi_controllo">Indica se nascondere il controllo associato all'etichetta</param>
    ''' <param name="force_left_label">forza l'allineamento dell'etichetta a sinistra (valido per i controlli integrati)</param>
    Public Function ToControlloConEtichetta(Optional ByRef row As DataRow = Nothing, Optional nascondi_controllo As Boolean = False, Optional force_left_label As Boolean = False) As Control()
        ' Returns a two-slot array: slot 0 holds the field's control, and slot 1 holds its caption
        ' label, or Nothing when the control type shows its own text.
        Dim _m_control = CONTROLLO_MAX

        If _m_control Is Nothing Then
            Throw New Exception("Oggetto null ")
        End If

        Dim my_ctl(1) As Control
        ' This call must come before the flag test below, because New_ControllORI resets and sets
        ' _add_label_for_this_control for the chosen type. Passing Not nascondi_controllo makes a
        ' hidden table non-licensed. An unmatched component type returns Nothing, and the next
        ' line then raises a NullReferenceException.
        Dim obj_max As Control = New_ControllORI(row, Not nascondi_controllo)
        obj_max.Visible = True
        obj_max.Name = CONTROLLO_MAX.ObjG.NomeComponente
        my_ctl(0) = obj_max

        If (Me._add_label_for_this_control) Then
            ' The label is built against the control's final location. With no layout row,
            ' LabelInizializza lifts it above the control by its own height plus 4 pixels.
            Dim lbl As Control = New_Label(row, obj_max.Location)
            lbl.Visible = True
            lbl.Name = CONTROLLO_MAX.ObjG.NomeEtichetta
            my_ctl(1) = lbl
            'posiziona l'etichetta 
            If force_left_label Then
                ' Centres the label vertically on the control and puts it 180 pixels to the left.
                ' Example: a control 50 high and a label 20 high give delta 15, so the label top
                ' is the control top plus 15.
                Dim delta As Double = (my_ctl(0).Height - my_ctl(1).Height) / 2
                lbl.Location = New Point(obj_max.Location.X - 180, CInt(obj_max.Location.Y + delta))
            Else
                ' A control docked to Fill is repositioned by its container's layout. Its caption
                ' is therefore put above the stored location, at the label height plus 10 pixels,
                ' instead of keeping the position chosen by LabelInizializza.
                If obj_max.Dock = DockStyle.Fill Then   'evita problemi al layout
                    lbl.Location = New Point(obj_max.Location.X, obj_max.Location.Y - my_ctl(1).Height - 10)
                End If
            End If

        Else
            ' Set explicitly, so callers can test slot 1 for Nothing to learn that no label was
            ' made.
            my_ctl(1) = Nothing
        End If

        'se hanno richiesto di nascondere il controllo
        If nascondi_controllo Then
            ' Hiding moves each existing control 10000 pixels down instead of clearing Visible.
            ' Both stay in the returned array and are added like visible ones, just far outside
            ' any normal view.
            Dim c As Integer = 0
            While c <= 1
                If my_ctl(c) IsNot Nothing Then
                    my_ctl(c).Top += 10000
                End If
                c += 1
            End While
        End If
        Return my_ctl
    End Function

    Public Function ToControllo(Optional ByRef row As DataRow = Nothing) As Control    'restituisce un control, senza aggiungere controlli aggiuntivi
        ' Same build as ToControlloConEtichetta but without a caption. New_ControllORI still
        ' updates the label flag, and it is ignored here. Throws when no field description has
        ' been assigned.
        If CONTROLLO_MAX Is Nothing Then
            Throw New Exception("Oggetto null ")
        End If

        Dim obj_max As Control
        obj_max = New_ControllORI(row)
        obj_max.Visible = True
        obj_max.Name = CONTROLLO_MAX.ObjG.NomeComponente
        Return obj_max
    End Function

    ''' <summary>
    ''' Builds a free-standing panel caption that needs no field description. The text id comes from
    ''' the row, or PANEL_LABEL without one, and without a row the position is the stored X and Y.
    ''' The one-element array has the same shape callers get from ToControlloConEtichetta.
    ''' </summary>
    Public Function ToPanelLabel(nome As String, Optional ByRef row As DataRow = Nothing) As Control()

        Dim my_ctl(0) As Control
        Dim obj_max As Control
        obj_max = New_LabelPanel(row, New Point(Me.X, Me.Y))
        obj_max.Visible = True
        obj_max.Name = nome
        my_ctl(0) = obj_max
        Return my_ctl
    End Function

    ''' <summary>
    ''' Caption of a field control; LabelInizializza fills its text, help message, style and
    ''' position from the field and the row.
    ''' </summary>
    Private Function New_Label(ByRef a As DataRow, b As Point) As Control
        Dim MiaLabel As New CommonLib.MaxLabelPlus
        LabelInizializza(a, MiaLabel, b)
        Return MiaLabel
    End Function

    ''' <summary>
    ''' Panel caption; LabelPInizializza reads the PANEL_LBL_ columns instead of the LBL_ ones used
    ''' for field captions.
    ''' </summary>
    Private Function New_LabelPanel(ByRef a As DataRow, b As Point) As Control
        Dim MiaLabel As New CommonLib.MaxLabelPlus
        LabelPInizializza(a, MiaLabel, b)
        Return MiaLabel
    End Function

    ''' <summary>
    ''' Factory keyed on the field's component type text. Each case compares it with the text
    ''' SysVarCtrl returns for an IdControl value, and the first match wins. It creates the control,
    ''' places and sizes it with AbilitaControlloORI (the two numbers are default width and height,
    ''' 0 meaning the class default), then styles it. The optional flag reaches only the table.
    ''' </summary>
    Private Function New_ControllORI(ByRef a As DataRow, Optional b As Boolean = True) As Control
        ' Reset on every call, so a flag cleared by an earlier check box or button build does not
        ' suppress the caption of the next control.
        _add_label_for_this_control = True
        Select Case CONTROLLO_MAX.ObjG.TipoComponente
            Case SysVarCtrl.FindText(IdControl.TABLE)
                Dim MioGrafico3D = New CustomGrid(lic, max_Lang, max_User, Me.CONTROLLO_MAX)
                AbilitaControlloORI(MioGrafico3D, 400, 0)
                Gr3DInizializza(a, MioGrafico3D, b)
                Return MioGrafico3D
            Case SysVarCtrl.FindText(IdControl.VMETER)
                'Crea una istanza del controllo verticale
                Dim trv As New CommonLib.MaxMetersV
                AbilitaControlloORI(trv, 400, 0)
                MBarVInizializza(a, trv)
                Return trv
            Case SysVarCtrl.FindText(IdControl.THERMO)
                Dim trev As New CommonLib.MaxMetersThermo
                AbilitaControlloORI(trev, 200, 0)
                MBarTermoInizializza(a, trev)
                Return trev
            Case SysVarCtrl.FindText(IdControl.LEFTMETER)
                Dim trev As New CommonLib.MaxMetersLeft
                AbilitaControlloORI(trev, 100, 0)
                MBarLInizializza(a, trev)
                Return trev
            ' NUMBER and UPDOWN fields build the same NumericUpDown, with the same default width
            ' of 100 and the same initialiser.
            Case SysVarCtrl.FindText(IdControl.NUMBER)
                Dim edit_box2 As New NumericUpDown
                AbilitaControlloORI(edit_box2, 100, 0)
                EdtInizializza(a, edit_box2)
                Return edit_box2
            Case SysVarCtrl.FindText(IdControl.UPDOWN)
                Dim edit_box22 As New NumericUpDown
                AbilitaControlloORI(edit_box22, 100, 0)
                EdtInizializza(a, edit_box22)
                Return edit_box22
            ' A plain Label that shows the lower bound as text; with default sizing it is 82 by
            ' 24.
            Case SysVarCtrl.FindText(IdControl.LABEL)
                Dim edit_box3 As New Label
                AbilitaControlloORI(edit_box3, 82, 24)
                LblInizializza(a, edit_box3)
                Return edit_box3
            Case SysVarCtrl.FindText(IdControl.BAR)
                Dim my_PBAR As New ProgressBar
                ' Both sizes 0: under default sizing the bar gets the class default of 200 by 50.
                AbilitaControlloORI(my_PBAR, 0, 0)
                PBarInizializza(a, my_PBAR)
                Return my_PBAR
            Case SysVarCtrl.FindText(IdControl.VBAR)
                Dim my_PBAR As New CommonLib.ProgressBarVertical
                AbilitaControlloORI(my_PBAR, 50, 200)
                PBarVInizializza(a, my_PBAR)
                Return my_PBAR

            Case SysVarCtrl.FindText(IdControl.EXTBAR)
                Dim my_PBAR As New CommonLib.ProgressBarEx
                AbilitaControlloORI(my_PBAR, 50, 200)
                PBarVExInizializza(a, my_PBAR)
                Return my_PBAR

            Case SysVarCtrl.FindText(IdControl.TACHO)
                Dim my_PBAR As New CommonLib.AquaGauge
                AbilitaControlloORI(my_PBAR, 200, 200)
                AquaGaugeInizializza(a, my_PBAR)
                Return my_PBAR
            Case SysVarCtrl.FindText(IdControl.LED)
                Dim my_PBAR As New CommonLib.MaxLed
                AbilitaControlloORI(my_PBAR, 50, 50)
                MaxLedInizializza(a, my_PBAR)
                Return my_PBAR
            Case SysVarCtrl.FindText(IdControl.GRAPH)
                Dim my_graf As New ZedGraph.ZedGraphControl()
                AbilitaControlloORI(my_graf, 400, 200)
                GrafTempInizializza(a, my_graf)
                Return my_graf
            Case SysVarCtrl.FindText(IdControl.COMBO)
                Dim cmb As New ExtComboBox
                AbilitaControlloORI(cmb, 100, 0)
                CmbInizializza(a, cmb)
                Return cmb
            Case SysVarCtrl.FindText(IdControl.CHECK)
                Dim MyCHK As New ExtCheckBoxPlus
                AbilitaControlloORI(MyCHK, 0, 0)
                ChkInizializza(a, MyCHK)
                ' Cleared after initialisation because the check box already shows the translated
                ' field name, so ToControlloConEtichetta makes no separate caption for it.
                _add_label_for_this_control = False
                Return MyCHK
            Case SysVarCtrl.FindText(IdControl.PUSHBUTTON)
                Dim my_bt As New max_Ex.CustomPushButton
                AbilitaControlloORI(my_bt, 0, 0)
                PBTInizializza(a, my_bt)
                Return my_bt
            Case SysVarCtrl.FindText(IdControl.CMDBUTTON)
                Dim my_bt As New Button
                AbilitaControlloORI(my_bt, 0, 0)
                BtnInizializza(a, my_bt)
                _add_label_for_this_control = False
                Return my_bt
            Case SysVarCtrl.FindText(IdControl.TEXT)
                Dim myTXTbox As New CustomTextBox
                AbilitaControlloORI(myTXTbox, 0, 0)
                txtEDTInizializza(a, myTXTbox)
                Return myTXTbox
            Case SysVarCtrl.FindText(IdControl.RESET)
                Dim my_bt As New max_Ex.CustomResetButton()
                AbilitaControlloORI(my_bt, 0, 0)
                ResetExInizializza(a, my_bt)
                _add_label_for_this_control = False
                Return my_bt
            ' These two type strings are compared literally, not through SysVarCtrl, and each
            ' raises an exception whose message contains the field's type text.
            Case "tag_PLMovez.Z_INTEGER_3P2_EUCH"
                Throw New Exception("L'oggetto " + CONTROLLO_MAX.ObjG.TipoComponente + " non è stato trovato ed è stato sostituito dal controllo testuale")
            Case "tag_PLMovez.Z_INTEGER_3P2_DINT"
                Throw New Exception("L'oggetto " + CONTROLLO_MAX.ObjG.TipoComponente + " non è stato trovato ed è stato sostituito dal controllo testuale")
        End Select
        ' Reached for any type text no case matches; both public builders then fail on the Nothing
        ' result.
        Return Nothing
    End Function

    ''' <summary>
    ''' Applies the stored position, then the size. Because Obj_SetSize can rewrite Width_ and
    ''' Height_, anything reading Width or Height afterwards sees the size that was actually given
    ''' to the control.
    ''' </summary>
    Private Sub AbilitaControlloORI(ByRef c As Control, Optional lng As Integer = 0, Optional hgt As Integer = 0)
        Obj_SetLocation(c)
        Obj_SetSize(c, lng, hgt)
    End Sub

    Private Sub Obj_SetLocation(ByRef c As Control)
        c.Location = New Point(X_, Y_)
    End Sub

    ''' <summary>
    ''' With default sizing, each dimension takes the type's value when it is positive, else the
    ''' class default of 200 wide or 50 high. Examples: LABEL 82,24 gives 82 by 24; VMETER 400,0
    ''' gives 400 by 50; BAR 0,0 gives 200 by 50. Without default sizing the stored size is applied
    ''' unchanged.
    ''' </summary>
    Private Sub Obj_SetSize(ByRef c As Control, Optional lng As Integer = 0, Optional hgt As Integer = 0)
        If _use_default_size Then
            If lng > 0 Then
                Width_ = lng
            Else
                Width_ = _DEFAULT_WIDTH
            End If
            If hgt > 0 Then
                Height_ = hgt
            Else
                Height_ = _DEFAULT_HEIGHT
            End If
        End If
        c.Size = New Size(Width_, Height_)
    End Sub

    ''' <summary>
    ''' Inizializza il valore della label di un controllo, in base a valori Min e Max impostati, oppure a valori definiti dall'utente.
    ''' </summary>
    Private Function GetHelpMessage() As String
        ' A field or enabled header flagged multi-min or multi-max has no single range to show, so
        ' each such case returns an empty string and the caller adds no limits. The row-header
        ' tests run only when the field itself is not multi; the column-header tests always run.
        If CONTROLLO_MAX.IsMultiMin Then
            Return ""
        ElseIf CONTROLLO_MAX.IsMultiMax Then
            Return ""
        ElseIf CONTROLLO_MAX.Table_RowsHeaderOn Then
            If CONTROLLO_MAX.Table_RowsHeader.IsMultiMin Then
                Return ""
            ElseIf CONTROLLO_MAX.Table_RowsHeader.IsMultiMax Then
                Return ""
            End If
        End If
        If CONTROLLO_MAX.Table_ColsHeaderOn Then
            If CONTROLLO_MAX.Table_ColsHeader.IsMultiMin Then
                Return ""
            ElseIf CONTROLLO_MAX.Table_ColsHeader.IsMultiMax Then
                Return ""
            End If
        End If

        Dim uscita = ""
        ' Formato is inserted right after the placeholder index, so it must be empty or start with
        ' ':' or ','. Example: Formato ':0.00' with BoundsMin 0 builds "{0:0.00}" and yields
        ' "0.00".
        Dim min_val = String.Format("{0" + CONTROLLO_MAX.Formato + "}", CONTROLLO_MAX.BoundsMin)
        Dim max_val = String.Format("{0" + CONTROLLO_MAX.Formato + "}", CONTROLLO_MAX.BoundsMax)
        ' Table form: "Values:", then one line per part, each starting with a line break and "- ".
        ' Plain form: for bounds 0 and 10 with Formato ':0.00' the result is "Values from 0.00 to
        ' 10.00.".
        If CONTROLLO_MAX.Table_RowsHeaderOn Or CONTROLLO_MAX.Table_ColsHeaderOn Then
            uscita = _msg_inizio + _HELP_MSG_SINGLE_START
            uscita += _HELP_MSG_SINGLE_TABLE_START + max_Lang.GetText_TableLabel(CONTROLLO_MAX.ObjG.NomeID) + _HELP_MSG_SINGLE_TABLE_LBL_TO_VAL + min_val + _HELP_MSG_SINGLE_TABLE_VAL_TO_VAL + max_val + _HELP_MSG_SINGLE_END
        Else
            uscita = _msg_semplice + _HELP_MSG_SINGLE_TABLE_LBL_TO_VAL + min_val + _HELP_MSG_SINGLE_TABLE_VAL_TO_VAL + max_val + _HELP_MSG_SINGLE_END
        End If
        ' Each enabled header appends its own line after the field's line, using that header's own
        ' format, bounds and translated label, e.g. a line break, then "- <row label> from 1 to
        ' 8.".
        If CONTROLLO_MAX.Table_RowsHeaderOn Then
            min_val = String.Format("{0" + CONTROLLO_MAX.Table_RowsHeader.Formato + "}", CONTROLLO_MAX.Table_RowsHeader.BoundsMin)
            max_val = String.Format("{0" + CONTROLLO_MAX.Table_RowsHeader.Formato + "}", CONTROLLO_MAX.Table_RowsHeader.BoundsMax)
            uscita += _HELP_MSG_SINGLE_TABLE_START + max_Lang.GetText_TableLabel(CONTROLLO_MAX.Table_RowsHeader.ObjG.NomeID) + _HELP_MSG_SINGLE_TABLE_LBL_TO_VAL + min_val + _HELP_MSG_SINGLE_TABLE_VAL_TO_VAL + max_val + _HELP_MSG_SINGLE_END
        End If
        If CONTROLLO_MAX.Table_ColsHeaderOn Then
            min_val = String.Format("{0" + CONTROLLO_MAX.Table_ColsHeader.Formato + "}", CONTROLLO_MAX.Table_ColsHeader.BoundsMin)
            max_val = String.Format("{0" + CONTROLLO_MAX.Table_ColsHeader.Formato + "}", CONTROLLO_MAX.Table_ColsHeader.BoundsMax)
            uscita += _HELP_MSG_SINGLE_TABLE_START + max_Lang.GetText_TableLabel(CONTROLLO_MAX.Table_ColsHeader.ObjG.NomeID) + _HELP_MSG_SINGLE_TABLE_LBL_TO_VAL + min_val + _HELP_MSG_SINGLE_TABLE_VAL_TO_VAL + max_val + _HELP_MSG_SINGLE_END
        End If
        Return uscita

    End Function

    ''' <summary>
    ''' Builds the caption of a field control. In live mode it first composes the hover help: the
    ''' translated comment, followed by the range and default value for up/down and table fields.
    ''' Style comes from the LBL_ columns of the row or fixed defaults. Position comes from LBL_X
    ''' and LBL_Y, or just above p when there is no row.
    ''' </summary>
    Private Sub LabelInizializza(ByRef a As DataRow, ByRef b As CommonLib.MaxLabelPlus, p As Point)
        Dim testo_commento As String = ""

        If Not _m_IsEditing Then
            Dim TMPtestoLabel = max_Lang.GetText_TableLabel_Commento(CONTROLLO_MAX.ObjG.NomeID)
            testo_commento = TMPtestoLabel
            Select Case CONTROLLO_MAX.ObjG.TipoComponenteId
                ' UPDOWN and Table fields get: comment, a space, "Values from <min> to <max>.", a
                ' line break, then "Default value: <default>". Example: comment "Pressure", bounds
                ' 0 and 10, Formato ':0.0' and a default that String2Double reads as 5 give
                ' "Pressure Values from 0.0 to 10.0." and "Default value: 5.0".
                Case IdControl.UPDOWN, IdControl.Table
                    Dim val_min As String = String.Format("{0" + CONTROLLO_MAX.Formato + "}", CONTROLLO_MAX.BoundsMin)
                    Dim val_max As String = String.Format("{0" + CONTROLLO_MAX.Formato + "}", CONTROLLO_MAX.BoundsMax)
                    Dim et As String = _msg_semplice + _HELP_MSG_VALOR_MIN_INIZIALE + val_min + _HELP_MSG_VALOR_MAX_DIV + val_max + _HELP_MSG_SINGLE_END
                    ' A non-blank comment is trimmed and followed by one space; an empty comment
                    ' leaves the text starting directly with the range.
                    If testo_commento.Trim <> "" Then
                        testo_commento = testo_commento.Trim + _HELP_MSG_SEPARATORE_SPAZIO_SINISTRO
                    End If
                    testo_commento += et + _HELP_MSG_FINE_RIGA
                    'di default inserisce il valore di default
                    testo_commento += _msg_valore_default + _HELP_MSG_VALORE_DEFAULT_SEP + String.Format("{0" + CONTROLLO_MAX.Formato + "}", CommonLibVB.Utils.String2Double(CONTROLLO_MAX.DefaultValue))
                ' Uses the table range text from GetHelpMessage; an empty result leaves the
                ' comment unchanged.
                Case IdControl.TABLE
                    Dim str_limits As String = Me.GetHelpMessage
                    If str_limits <> "" Then
                        If testo_commento.Trim = "" Then
                            testo_commento = str_limits
                        Else
                            testo_commento = testo_commento.Trim + _HELP_MSG_SEPARATORE_SPAZIO_SINISTRO + str_limits
                        End If
                    End If
            End Select
        End If
        b.Text = ""
        b.AutoSize = False
        If Not a Is Nothing Then
            b.Font = LayoutRowItemGetFont(a, FieldsSectionLayout.LBL_FONT)
            b.ForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.LBL_FORECOLOR)
            b.BackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.LBL_BACKCOLOR)
            b.TextDrawMode = LayoutRowItemGetTextDirection(a, FieldsSectionLayout.LBL_TEXTDIR)
        Else
            b.Font = _DefaultLabelFont
            b.ForeColor = Color.Navy
            b.BackColor = Color.Transparent
            b.TextDrawMode = CommonLib.MaxLabelPlus.DrawMode.Normal
        End If
        b.Visible = True
        b.MiddleGrow = False
        b.AutoDimensioni = True
        ' The untranslated id is set first, so the editing preview shows it. In live mode it is
        ' replaced after positioning by the translated label plus the unit in brackets.
        b.LabelText = CONTROLLO_MAX.ObjG.NomeID
        Dim pl, pt As Integer
        pl = 0
        pt = 0
        If Not a Is Nothing Then
            pl = Val(LayoutRowItemGetInt(a, FieldsSectionLayout.LBL_X))
            pt = Val(LayoutRowItemGetInt(a, FieldsSectionLayout.LBL_Y))
            b.MiddleGrow = LayoutRowItemGetBool(a, FieldsSectionLayout.LBL_MIDDLEGROW, True)
        Else
            ' Without a row, the label sits 4 pixels above p and its current height is taken into
            ' account. Example: p at (100, 200) with a 20-pixel label gives (100, 176).
            pl = p.X
            pt = p.Y - b.Height - 4
            b.MiddleGrow = False
        End If
        b.Location = New Point(pl, pt)
        If Not _m_IsEditing Then
            b.HelpMessage = testo_commento
            ' Example: translated text "Speed" with unit "rpm" gives "Speed [rpm]"; an empty unit
            ' adds nothing.
            b.LabelText = max_Lang.GetText_TableLabel(CONTROLLO_MAX.ObjG.NomeID)
            If CONTROLLO_MAX.Unit <> "" Then
                b.LabelText += _HELP_MSG_SINGOLE_MISURA_START + CONTROLLO_MAX.Unit + _HELP_MSG_SINGOLE_MISURA_END
            End If
        End If
    End Sub

    ''' <summary>
    ''' Styles a panel caption from the PANEL_LBL_ columns. The position comes from the row's X and
    ''' Y columns, or is exactly p without a row, with no offset, unlike the field caption. The text
    ''' id is read or defaulted first and, in live mode, then replaced by its translation, with the
    ''' id's comment as help.
    ''' </summary>
    Private Sub LabelPInizializza(ByRef a As DataRow, ByRef b As CommonLib.MaxLabelPlus, p As Point)
        With b
            .Text = ""
            .AutoSize = False
            If Not a Is Nothing Then
                b.Font = LayoutRowItemGetFont(a, FieldsSectionLayout.PANEL_LBL_FONT)
                b.ForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.PANEL_LBL_FORECOLOR)
                b.BackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.PANEL_LBL_BACKCOLOR)
                b.TextDrawMode = LayoutRowItemGetTextDirection(a, FieldsSectionLayout.PANEL_LBL_TEXTDIR)
            Else
                b.Font = _DefaultLabelFont
                b.ForeColor = Color.Navy
                b.BackColor = Color.Transparent
                b.TextDrawMode = CommonLib.MaxLabelPlus.DrawMode.Normal
            End If
            .Visible = True
            .MiddleGrow = False
            .AutoDimensioni = True
            Dim pl, pt As Integer
            pl = 0
            pt = 0
            If Not a Is Nothing Then
                .LabelText = LayoutRowItemGet(a, FieldsSectionLayout.PANEL_LBL_LABELTEXT)
                pl = Val(LayoutRowItemGetInt(a, FieldsSectionLayout.X))
                pt = Val(LayoutRowItemGetInt(a, FieldsSectionLayout.Y))
                .MiddleGrow = LayoutRowItemGetBool(a, FieldsSectionLayout.PANEL_LBL_MIDDLEGROW, True)
            Else
                .LabelText = _HELP_MSG_DEFALTVALUE
                pl = p.X
                pt = p.Y
                .MiddleGrow = False
            End If
            .Location = New Point(pl, pt)
            ' The id is captured before translation, because the help lookup below must use the id
            ' and not the translated text.
            Dim t = .LabelText
            If Not _m_IsEditing Then
                .LabelText = max_Lang.GetText_MainText(t)
                .HelpMessage = max_Lang.GetText_MainText_Commento(t)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Configures the table grid. Dimensions, header switches and variable names always come from
    ''' the field; colours, fonts and modes come from the TABLE_ columns or fixed defaults. Editing
    ''' mode fills placeholder headers and cells. Live mode applies formats, grid event handlers and
    ''' value limits, and passes AllowEvents through as IsLicensed.
    ''' </summary>
    Private Sub Gr3DInizializza(ByRef a As DataRow, ByRef b As CustomGrid, Optional AllowEvents As Boolean = True)
        b.ShowCellToolTips = False 'default property.. on/OFF
        b.GridNumRows = CONTROLLO_MAX.NumRighe
        b.GridNumCols = CONTROLLO_MAX.NumColonne
        b.ColsHeaderOn = CONTROLLO_MAX.Table_ColsHeaderOn
        b.RowsHeaderOn = CONTROLLO_MAX.Table_RowsHeaderOn
        b.DotEnabled = CONTROLLO_MAX.Table_DotOn
        b.DotColorOn = CONTROLLO_MAX.Table_DotColorOn

        b.RowVarName = CONTROLLO_MAX.Table_RowVarNomeID
        b.ColVarName = CONTROLLO_MAX.Table_ColVarNomeID

        b.RowParName = CONTROLLO_MAX.Table_RowsHeaderNomeID
        b.ColParName = CONTROLLO_MAX.Table_ColsHeaderNomeID
        b.DotColorVarName = CONTROLLO_MAX.Table_DotColorVarNomeID
        b.DotValue = 0

        ' Header default values are copied only when the header object exists; the cell defaults
        ' are always copied.
        If Not CONTROLLO_MAX.Table_ColsHeader Is Nothing Then
            b.DefaultColHeaderValues = CONTROLLO_MAX.Table_ColsHeader.DefualtValue_ToStringArray
        End If
        If Not CONTROLLO_MAX.Table_RowsHeader Is Nothing Then
            b.DefaultRowHeaderValues = CONTROLLO_MAX.Table_RowsHeader.DefualtValue_ToStringArray
        End If
        b.DefaultMatrixValues = CONTROLLO_MAX.DefualtValue_ToStringArray

        If Not a Is Nothing Then
            ' The three-argument colour overload returns its last argument when the column is
            ' empty, so the grid and each dot level keep the listed fallback instead of the
            ' generic black.
            b.GridColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_GRIDCOLOR, Color.Beige)
            b.DotWidth = LayoutRowItemGetInt(a, FieldsSectionLayout.TABLE_DOTWIDTH)
            b.DotColorSecondary = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLORSECONDARY, Color.SandyBrown)
            b.DotColor(CustomGrid.DotLevel.Alto) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR0, Color.WhiteSmoke)
            b.DotColor(CustomGrid.DotLevel.Alto_L) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR1, Color.WhiteSmoke)
            b.DotColor(CustomGrid.DotLevel.Medio_H) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR2, Color.WhiteSmoke)
            b.DotColor(CustomGrid.DotLevel.Medio) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR3, Color.WhiteSmoke)
            b.DotColor(CustomGrid.DotLevel.Medio_L) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR4, Color.WhiteSmoke)
            b.DotColor(CustomGrid.DotLevel.Basso_H) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR5, Color.Red)
            b.DotColor(CustomGrid.DotLevel.Basso) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR6, Color.Yellow)
            b.DotColor(CustomGrid.DotLevel.Basso_L) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR7, Color.Lime)
            b.DotColor(CustomGrid.DotLevel.ND) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR8, Color.Magenta)
            b.DotColor(CustomGrid.DotLevel.Medio_Alto) = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTCOLOR9, Color.WhiteSmoke)

            b.DotGradientMode = LayoutRowItemGetTableDotGrad(a, FieldsSectionLayout.TABLE_DOTGRADIENTMODE)
            b.DotBorderWidth = LayoutRowItemGetInt(a, FieldsSectionLayout.TABLE_DOTBORDERWIDTH)
            b.DotBorderColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_DOTBORDERCOLOR)
            b.RowsHeaderForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_ROWSHEADERFORECOLOR)
            b.RowsHeaderBackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_ROWSHEADERBACKCOLOR)

            b.ColsHeaderForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_COLSHEADERFORECOLOR)
            b.ColsHeaderBackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_COLSHEADERBACKCOLOR)
            b.ColsHeaderFont = LayoutRowItemGetFont(a, FieldsSectionLayout.TABLE_COLSHEADERFONT)
            b.RowsHeaderFont = LayoutRowItemGetFont(a, FieldsSectionLayout.TABLE_ROWSHEADERFONT)

            b.CellTouchedColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_CELLTOUCHEDCOLOR)
            ' The column holds a number; any non-zero value turns the timeout on.
            b.CellTouchedTimeout = LayoutRowItemGetInt(a, FieldsSectionLayout.TABLE_CELLTOUCHEDTIMEOUT) <> 0
            b.CellTouchedEnabled = LayoutRowItemGetBool(a, FieldsSectionLayout.TABLE_CELLTOUCHEDENABLED, True)
            b.CellsForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_CELLSFORECOLOR)
            b.CellsBackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_CELLSBACKCOLOR)
            b.CellsBackColorAlt = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_CELLSBACKCOLORALT)
            b.CellsFont = LayoutRowItemGetFont(a, FieldsSectionLayout.TABLE_CELLSFONT)
            b.CellsSfumatoEnabled = LayoutRowItemGetBool(a, FieldsSectionLayout.TABLE_CELLSSFUMATOENABLED, True)
            b.CellsSfumatoColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TABLE_CELLSSFUMATOCOLOR)
            b.CellsSfumatoMinGrad = LayoutRowItemGetInt(a, FieldsSectionLayout.TABLE_CELLSSFUMATOMINGRAD)
            b.CellsSfumatoMaxGrad = LayoutRowItemGetInt(a, FieldsSectionLayout.TABLE_CELLSSFUMATOMAXGRAD)
            b.AutoSetupMode = LayoutRowItemGetGridAutoSetupMode(a, FieldsSectionLayout.TABLE_AUTOSETUPMODE)
            b.PointsCollectionMode = LayoutRowItemGetGridPointsCollectionMode(a, FieldsSectionLayout.TABLE_POINTSCOLLECTIONMODE)
            b.EditableHeaders = LayoutRowItemGetEditableHeadersMode(a, FieldsSectionLayout.TABLE_EDITABLEHEADERS)
        Else
            ' The grid and dot colours here equal the fallbacks passed in the row branch, so a
            ' grid without a row looks like one whose TABLE_ colour columns are empty.
            b.GridColor = Color.Beige
            b.DotWidth = 20
            b.DotColorSecondary = Color.SandyBrown
            b.DotColor(CustomGrid.DotLevel.Alto) = Color.WhiteSmoke
            b.DotColor(CustomGrid.DotLevel.Alto_L) = Color.WhiteSmoke
            b.DotColor(CustomGrid.DotLevel.Medio_H) = Color.WhiteSmoke
            b.DotColor(CustomGrid.DotLevel.Medio) = Color.WhiteSmoke
            b.DotColor(CustomGrid.DotLevel.Medio_L) = Color.WhiteSmoke
            b.DotColor(CustomGrid.DotLevel.Basso_H) = Color.Red
            b.DotColor(CustomGrid.DotLevel.Basso) = Color.Yellow
            b.DotColor(CustomGrid.DotLevel.Basso_L) = Color.Lime
            b.DotColor(CustomGrid.DotLevel.ND) = Color.Magenta
            b.DotColor(CustomGrid.DotLevel.Medio_Alto) = Color.WhiteSmoke

            b.DotGradientMode = LinearGradientMode.Horizontal
            b.DotBorderWidth = 1
            b.DotBorderColor = Color.RoyalBlue
            b.RowsHeaderForeColor = Color.Black
            b.RowsHeaderBackColor = Color.Silver

            b.ColsHeaderForeColor = Color.Black
            b.ColsHeaderBackColor = Color.Gray

            b.ColsHeaderFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            b.RowsHeaderFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            b.CellTouchedColor = Color.LightSteelBlue

            b.CellTouchedTimeout = True
            b.CellTouchedEnabled = True
            b.CellsForeColor = Color.Black
            b.CellsBackColor = Color.White
            b.CellsBackColorAlt = Color.WhiteSmoke
            b.CellsFont = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
            b.CellsSfumatoEnabled = True
            b.CellsSfumatoColor = Color.Peru
            b.CellsSfumatoMinGrad = 0
            b.CellsSfumatoMaxGrad = 40
            b.AutoSetupMode = GridAutoSetupMode.None
            b.PointsCollectionMode = GridPointsCollectionMode.BothAutoGenButton
            b.EditableHeaders = CustomGrid.EditableHeadersMode.AlwaysEditable
        End If
        ' Preview: headers read RH1 to RHn and CH1 to CHn, cells get numeric placeholder text, and
        ' the first cell is selected. No grid events are attached in this branch.
        If _m_IsEditing Then
            b.IsEditing = True
            b.IsLicensed = True
            If b.RowsHeaderOn Then
                For ii = 0 To b.GridNumRows - 1
                    b.RowsHeaderValues(ii) = "RH" + CStr(ii + 1)
                Next
            End If
            If b.ColsHeaderOn Then
                For ii = 0 To b.GridNumCols - 1
                    b.ColsHeaderValues(ii) = "CH" + CStr(ii + 1)
                Next
            End If
            Dim mat(b.GridNumRows - 1, b.GridNumCols - 1) As String
            For rRow As Integer = 0 To b.GridNumRows - 1
                For cCol As Integer = 0 To b.GridNumCols - 1
                    mat(rRow, cCol) = CStr(rRow * b.GridNumRows + cCol)
                Next
            Next
            b.BuildMatrix(mat, False)
            b.SelectFirstMatrixCell()
        Else
            ' Live grid: IsLicensed follows AllowEvents, which ToControlloConEtichetta sets to
            ' False when it hides the controls.
            b.IsEditing = False
            b.IsLicensed = AllowEvents
            b.CellsFormat = CONTROLLO_MAX.Formato   'formato di default
            ' Header formats are read only when the header is switched on, the same condition
            ' under which the later titles and limits use the header objects.
            If (CONTROLLO_MAX.Table_ColsHeaderOn) Then
                b.ColsHeaderFormat = CONTROLLO_MAX.Table_ColsHeader.Formato 'solo se è definita una testata
            End If
            If (CONTROLLO_MAX.Table_RowsHeaderOn) Then
                b.RowsHeaderFormat = CONTROLLO_MAX.Table_RowsHeader.Formato 'solo se è definita una testata
            End If


            ' All six grid change events are routed to m_MyEvents, so it must be set before a live
            ' table is built.
            AddHandler b.MatrixContentChanged, AddressOf m_MyEvents.Table_MatrixContentChanged
            AddHandler b.CellContentChanged, AddressOf m_MyEvents.Table_CellContentChanged
            AddHandler b.HeaderColContentChanged, AddressOf m_MyEvents.Table_HeaderColContentChanged
            AddHandler b.HeaderRowContentChanged, AddressOf m_MyEvents.Table_HeaderRowContentChanged
            AddHandler b.AllGridChanged, AddressOf m_MyEvents.Table_AllGridChanged
            AddHandler b.RowContentChanged, AddressOf m_MyEvents.Table_RowContentChanged
        End If

        ' Header titles show the raw id in editing mode. In live mode they show the translated
        ' label, followed by the unit in brackets when the header has one.
        If b.RowsHeaderOn Then
            If _m_IsEditing Then
                b.RowsHeaderTitle = CONTROLLO_MAX.Table_RowsHeaderNomeID
            Else
                b.RowsHeaderTitle = max_Lang.GetText_TableLabel(CONTROLLO_MAX.Table_RowsHeaderNomeID)
                If CONTROLLO_MAX.Table_RowsHeader.Unit <> "" Then
                    b.RowsHeaderTitle += _HELP_MSG_SINGOLE_MISURA_START + CONTROLLO_MAX.Table_RowsHeader.Unit + _HELP_MSG_SINGOLE_MISURA_END
                End If
            End If
        End If
        If b.ColsHeaderOn Then
            If _m_IsEditing Then
                b.ColsHeaderTitle = CONTROLLO_MAX.Table_ColsHeaderNomeID
            Else
                b.ColsHeaderTitle = max_Lang.GetText_TableLabel(CONTROLLO_MAX.Table_ColsHeaderNomeID)
                If CONTROLLO_MAX.Table_ColsHeader.Unit <> "" Then
                    b.ColsHeaderTitle += _HELP_MSG_SINGOLE_MISURA_START + CONTROLLO_MAX.Table_ColsHeader.Unit + _HELP_MSG_SINGOLE_MISURA_END
                End If
            End If
        End If

        ' Value limits are set only for live grids, and header limits only for headers that are
        ' on. They use TableMin and TableMax, not the BoundsMin and BoundsMax shown in the help
        ' text.
        If Not _m_IsEditing Then
            If b.ColsHeaderOn Then
                b.HeaderColBounds = New CustomGrid.Limits(CONTROLLO_MAX.Table_ColsHeader.TableMin, CONTROLLO_MAX.Table_ColsHeader.TableMax)
            End If
            If b.RowsHeaderOn Then
                b.HeaderRowBounds = New CustomGrid.Limits(CONTROLLO_MAX.Table_RowsHeader.TableMin, CONTROLLO_MAX.Table_RowsHeader.TableMax)
            End If
            b.CellBuonds = New CustomGrid.Limits(CONTROLLO_MAX.TableMin, CONTROLLO_MAX.TableMax)
        End If
    End Sub

    ''' <summary>
    ''' Vertical meter: the unit text is cleared, format and bounds come from the field, and the
    ''' value starts at the lower bound. Dial geometry and colours come from the VMETER_ columns or
    ''' the defaults below, including the background-change threshold.
    ''' </summary>
    Private Sub MBarVInizializza(ByRef r As DataRow, ByRef ob As CommonLib.MaxMetersV)
        With ob
            Dim testo_commento As String = ""
            ob.TextUnit = testo_commento
            ob.Formato = CONTROLLO_MAX.Formato
            ob.Max = CONTROLLO_MAX.BoundsMax
            ob.Min = CONTROLLO_MAX.BoundsMin
            ' Value is copied from Min only after both bounds are set, so the meter starts at the
            ' field's lower bound.
            ob.Value = ob.Min
            If Not r Is Nothing Then
                ob.Font = LayoutRowItemGetFont(r, FieldsSectionLayout.VMETER_FONT)
                ob.ForeColor = LayoutRowItemGetColor(r, FieldsSectionLayout.VMETER_FORECOLOR)
                ob.TextColor = LayoutRowItemGetColor(r, FieldsSectionLayout.VMETER_TEXTCOLOR)
                ob.BackColor = LayoutRowItemGetColor(r, FieldsSectionLayout.VMETER_BACKCOLOR)
                ob.ArrowColor = LayoutRowItemGetColor(r, FieldsSectionLayout.VMETER_ARROWCOLOR)
                ob.TextDescription = LayoutRowItemGet(r, FieldsSectionLayout.VMETER_TEXTDESCRIPTION)
                ob.StartAngle = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_STARTANGLE)
                ob.StopAngle = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_STOPANGLE)
                ob.ArrowAngleSpan = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_ARROWANGLESPAN)
                ob.BarHeight = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_BARHEIGHT)
                ob.BarInnerMargin = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_BARINNERMARGIN)
                ob.BarOuterMargin = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_BAROUTERMARGIN)
                ob.BorderWidth = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_BORDERWIDTH)
                ob.Decimals = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_DECIMALS)
                ob.NumBars = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_NUMBARS)
                ob.NumSubBars = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_NUMSUBBARS)

                ob.BackColor_OverTh = LayoutRowItemGetColor(r, FieldsSectionLayout.VMETER_BACKCOLOROVERTH)
                ob.EnableChangeBackColor = LayoutRowItemGetBool(r, FieldsSectionLayout.VMETER_ENABLECHANGEBACKCOLOR, True)
                ob.ThChangeBackColor = LayoutRowItemGetInt(r, FieldsSectionLayout.VMETER_THCHANGEBACKCOLOR)
            Else
                ob.Font = New Font("Tahoma", 11, FontStyle.Regular, GraphicsUnit.Point)
                ob.ForeColor = Color.Black
                ob.TextColor = Color.Maroon
                ob.BackColor = Color.Transparent
                ob.ArrowColor = Color.DarkRed
                ob.TextDescription = ""
                ob.StartAngle = 160
                ob.StopAngle = 20
                ob.ArrowAngleSpan = 100
                ob.BarHeight = 5
                ob.BarInnerMargin = 5
                ob.BarOuterMargin = 2
                ob.BorderWidth = 0
                ob.Decimals = 2
                ob.NumBars = 5
                ob.NumSubBars = 4
                ob.BackColor_OverTh = Color.White
                ob.EnableChangeBackColor = False
                ob.ThChangeBackColor = 1.4

            End If

        End With
    End Sub

    ''' <summary>
    ''' Thermometer version of the same setup. It reads THERMO_ columns and has no
    ''' background-threshold settings.
    ''' </summary>
    Private Sub MBarTermoInizializza(ByRef ar As DataRow, ByRef obja As CommonLib.MaxMetersThermo)
        With obja
            Dim testo_commento As String = ""
            obja.TextUnit = testo_commento
            obja.Formato = CONTROLLO_MAX.Formato
            obja.Max = CONTROLLO_MAX.BoundsMax
            obja.Min = CONTROLLO_MAX.BoundsMin
            obja.Value = obja.Min
            If Not ar Is Nothing Then
                obja.Font = LayoutRowItemGetFont(ar, FieldsSectionLayout.THERMO_FONT)
                obja.ForeColor = LayoutRowItemGetColor(ar, FieldsSectionLayout.THERMO_FORECOLOR)
                obja.TextColor = LayoutRowItemGetColor(ar, FieldsSectionLayout.THERMO_TEXTCOLOR)
                obja.BackColor = LayoutRowItemGetColor(ar, FieldsSectionLayout.THERMO_BACKCOLOR)
                obja.ArrowColor = LayoutRowItemGetColor(ar, FieldsSectionLayout.THERMO_ARROWCOLOR)
                obja.TextDescription = LayoutRowItemGet(ar, FieldsSectionLayout.THERMO_TEXTDESCRIPTION)
                obja.StartAngle = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_STARTANGLE)
                obja.StopAngle = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_STOPANGLE)
                obja.ArrowAngleSpan = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_ARROWANGLESPAN)
                obja.BarHeight = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_BARHEIGHT)
                obja.BarInnerMargin = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_BARINNERMARGIN)
                obja.BarOuterMargin = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_BAROUTERMARGIN)
                obja.BorderWidth = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_BORDERWIDTH)
                obja.Decimals = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_DECIMALS)
                obja.NumBars = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_NUMBARS)
                obja.NumSubBars = LayoutRowItemGetInt(ar, FieldsSectionLayout.THERMO_NUMSUBBARS)
            Else
                obja.Font = New Font("Book Antiqua", 8, FontStyle.Regular, GraphicsUnit.Point)
                obja.ForeColor = Color.Black
                obja.TextColor = Color.Gray
                obja.BackColor = Color.DimGray
                obja.ArrowColor = Color.Black
                obja.TextDescription = ""
                obja.StartAngle = 270
                obja.StopAngle = 0
                obja.ArrowAngleSpan = 20
                obja.BarHeight = 5
                obja.BarInnerMargin = 4
                obja.BarOuterMargin = 12
                obja.BorderWidth = 6
                obja.Decimals = 2
                obja.NumBars = 11
                obja.NumSubBars = 4
            End If
        End With
    End Sub

    ''' <summary>
    ''' Left meter version: unlike the other meters it sets a fixed unit text, and it reads its
    ''' divider as a double from the LEFTMETER_ columns.
    ''' </summary>
    Private Sub MBarLInizializza(ByRef a As DataRow, ByRef oa As CommonLib.MaxMetersLeft)
        With oa
            Dim testo_commento As String = "part of torque (Nm)"
            oa.TextUnit = testo_commento
            oa.Formato = CONTROLLO_MAX.Formato
            oa.Max = CONTROLLO_MAX.BoundsMax
            oa.Min = CONTROLLO_MAX.BoundsMin
            oa.Value = oa.Min

            If Not a Is Nothing Then
                oa.Font = LayoutRowItemGetFont(a, FieldsSectionLayout.LEFTMETER_FONT)
                oa.ForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.LEFTMETER_FORECOLOR)
                oa.TextColor = LayoutRowItemGetColor(a, FieldsSectionLayout.LEFTMETER_TEXTCOLOR)
                oa.ArrowColor = LayoutRowItemGetColor(a, FieldsSectionLayout.LEFTMETER_ARROWCOLOR)
                oa.StartAngle = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_STARTANGLE)
                oa.StopAngle = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_STOPANGLE)
                oa.ArrowAngleSpan = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_ARROWANGLESPAN)
                oa.BarHeight = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_BARHEIGHT)
                oa.BarInnerMargin = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_BARINNERMARGIN)
                oa.BarOuterMargin = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_BAROUTERMARGIN)
                oa.BorderWidth = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_BORDERWIDTH)
                oa.Decimals = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_DECIMALS)
                oa.NumBars = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_NUMBARS)
                oa.NumSubBars = LayoutRowItemGetInt(a, FieldsSectionLayout.LEFTMETER_NUMSUBBARS)
                ' LayoutRowItemGetDouble accepts "1,4" as well as "1.4".
                oa.DividerArrowBase = LayoutRowItemGetDouble(a, FieldsSectionLayout.LEFTMETER_DIVIDERARROWBASE)
            Else
                oa.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
                oa.ForeColor = Color.Black
                oa.TextColor = Color.Navy
                oa.ArrowColor = Color.Black
                oa.StartAngle = 250
                oa.StopAngle = 110
                oa.ArrowAngleSpan = 10
                oa.BarHeight = 5
                oa.BarInnerMargin = 4
                oa.BarOuterMargin = 5
                oa.BorderWidth = 3
                oa.Decimals = 2
                oa.NumBars = 4
                oa.NumSubBars = 4
                oa.DividerArrowBase = 1.4
            End If

        End With

    End Sub

    ''' <summary>
    ''' Numeric editor for NUMBER and UPDOWN fields. NumericUpDown moves the other bound when a new
    ''' bound would cross it, so any BoundsMin up to BoundsMax ends as given. Value starts at
    ''' Minimum, which is always in range. The number of decimals follows the field's format and the
    ''' step follows its increment.
    ''' </summary>
    Private Sub EdtInizializza(ByRef c As DataRow, ByRef d As NumericUpDown)
        With d
            .Maximum = CONTROLLO_MAX.BoundsMax
            .Minimum = CONTROLLO_MAX.BoundsMin
            .Value = .Minimum
            If Not c Is Nothing Then
                .Font = LayoutRowItemGetFont(c, FieldsSectionLayout.UPDOWN_FONT)
                .ForeColor = LayoutRowItemGetColor(c, FieldsSectionLayout.UPDOWN_FORECOLOR)
                .BackColor = LayoutRowItemGetColor(c, FieldsSectionLayout.UPDOWN_BACKCOLOR)
                .TextAlign = LayoutRowItemGetAlign(c, FieldsSectionLayout.UPDOWN_TEXTALIGN)
                .UpDownAlign = LayoutRowItemGetAlign(c, FieldsSectionLayout.UPDOWN_UPDOWNALIGN)
                .BorderStyle = LayoutRowItemGetBorderStyle(c, FieldsSectionLayout.UPDOWN_BORDERSTYLE)
            Else
                .Font = New Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point)
                .ForeColor = Color.Black
                .BackColor = Color.FromKnownColor(KnownColor.Window)
                .TextAlign = HorizontalAlignment.Left
                .UpDownAlign = LeftRightAlignment.Right
                .BorderStyle = BorderStyle.Fixed3D
            End If
            .DecimalPlaces = CommonLibVB.Utils.Format2DecPlaces(CONTROLLO_MAX.Formato)
            ' Incremento is converted to a number by String2Double and then to the Decimal that
            ' NumericUpDown.Increment takes.
            .Increment = CDec(CommonLibVB.Utils.String2Double(CONTROLLO_MAX.Incremento))
            ' Live editors report value changes. Editing previews instead get the designer menu in
            ' place of the default context menu.
            If Not _m_IsEditing Then
                AddHandler .ValueChanged, AddressOf m_MyEvents.UpDown_ValueChanged
            End If
            If _m_IsEditing Then
                .ContextMenu = Nothing
                .ContextMenuStrip = EditMenu
            End If
        End With
    End Sub

    Private Sub LblInizializza(ByRef c As DataRow, ByRef b As Label) 'inizializza  label che simulano il funzionamento dei edit box
        With b
            ' The label starts by showing the field's lower bound as text.
            .Text = CONTROLLO_MAX.BoundsMin
            If Not c Is Nothing Then
                .Font = LayoutRowItemGetFont(c, FieldsSectionLayout.LABEL_FONT)
                .ForeColor = LayoutRowItemGetColor(c, FieldsSectionLayout.LABEL_FORECOLOR)
                .BackColor = LayoutRowItemGetColor(c, FieldsSectionLayout.LABEL_BACKCOLOR)
                .BorderStyle = LayoutRowItemGetBorderStyle(c, FieldsSectionLayout.LABEL_BORDERSTYLE)
                .TextAlign = LayoutRowItemGetContentAlignment(c, FieldsSectionLayout.LABEL_TEXTALIGN)
            Else
                .Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
                .ForeColor = Color.Black
                .BackColor = Color.FromKnownColor(KnownColor.Window)
                .BorderStyle = BorderStyle.Fixed3D
                .TextAlign = ContentAlignment.MiddleLeft
            End If
        End With
    End Sub

    ''' <summary>
    ''' Read-only text display. When the field's converter is in VERBAL mode, the box is loaded with
    ''' the verbal entries (translated in live mode, raw ids in editing mode) and the first entry is
    ''' selected. Editing previews get the designer menu.
    ''' </summary>
    Private Sub txtEDTInizializza(ByRef c As DataRow, ByRef Mybx As CustomTextBox)
        With Mybx
            Mybx.ReadOnly = True
            If Not c Is Nothing Then
                Mybx.Font = LayoutRowItemGetFont(c, FieldsSectionLayout.TEXTBOX_FONT)
                Mybx.ForeColor = LayoutRowItemGetColor(c, FieldsSectionLayout.TEXTBOX_FORECOLOR)
                Mybx.BackColor = LayoutRowItemGetColor(c, FieldsSectionLayout.TEXTBOX_BACKCOLOR)
                Mybx.TextAlign = LayoutRowItemGetHAlignment(c, FieldsSectionLayout.TEXTBOX_TEXTALIGN)
                Mybx.BorderStyle = LayoutRowItemGetBorderStyle(c, FieldsSectionLayout.TEXTBOX_BORDERSTYLE)
            Else
                Mybx.Font = New Font("Microsoft Sans Serif", 11, FontStyle.Regular, GraphicsUnit.Point)
                Mybx.ForeColor = Color.Black
                Mybx.BackColor = Color.FromKnownColor(KnownColor.Window)
                Mybx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
                Mybx.BorderStyle = BorderStyle.Fixed3D
            End If
            Dim c_ = CONTROLLO_MAX.Converter
            ' In other converter modes the item list is left untouched.
            If c_.CurrentMode = ConverterMode.VERBAL Then
                Mybx.ClearItems()
                If Not _m_IsEditing Then
                    For Each r In c_.VerbalTextIds
                        Mybx.AddItem(max_Lang.GetText_ComboItem(r))
                    Next
                Else
                    For Each r In c_.VerbalTextIds
                        Mybx.AddItem(r)
                    Next

                End If
                Mybx.SelectItem(0)
            End If
            If _m_IsEditing Then
                Mybx.ContextMenuStrip = EditMenu
            End If
        End With
    End Sub

    ''' <summary>
    ''' Standard progress bar: only bounds and the starting value are set, and the row is not read.
    ''' ProgressBar rejects a negative Minimum or Maximum with ArgumentOutOfRangeException, so a
    ''' field with a negative bound fails here.
    ''' </summary>
    Private Sub PBarInizializza(ByRef a As DataRow, ByRef b As ProgressBar)
        With b
            .Maximum = CONTROLLO_MAX.BoundsMax
            .Minimum = CONTROLLO_MAX.BoundsMin
            .Value = .Minimum
        End With
    End Sub

    ''' <summary>
    ''' Vertical bar: bounds and starting value as above; colour and style come from the VBAR_
    ''' columns, or red and SIMPLE_BAR without a row.
    ''' </summary>
    Private Sub PBarVInizializza(ByRef a As DataRow, ByRef b As CommonLib.ProgressBarVertical)
        With b
            .Maximum = CONTROLLO_MAX.BoundsMax
            .Minimum = CONTROLLO_MAX.BoundsMin
            .Value = .Minimum
            If Not a Is Nothing Then
                .Color = LayoutRowItemGetColor(a, FieldsSectionLayout.VBAR_COLOR)
                .Style = LayoutRowItemGetVBarStyle(a, FieldsSectionLayout.VBAR_STYLE)
            Else
                .Color = Color.Red
                .Style = CommonLib.ProgressBarVertical.Styles.SIMPLE_BAR
            End If
        End With
    End Sub

    Private Sub PBarVExInizializza(ByRef a As DataRow, ByRef b As CommonLib.ProgressBarEx)
        With b
            .Maximum = CONTROLLO_MAX.BoundsMax
            .Minimum = CONTROLLO_MAX.BoundsMin
            ' In editing mode the bar is drawn full at the maximum; a live bar starts empty at the
            ' minimum.
            If _m_IsEditing Then
                .Value = .Maximum
            Else
                .Value = .Minimum
            End If
            ' The caption is the starting value followed by the unit. Example: Value 0 and unit
            ' "bar" give "0 bar"; a blank unit gives just "0".
            .Caption = CStr(.Value)
            If CONTROLLO_MAX.Unit.Trim <> "" Then
                .Caption += " " + CONTROLLO_MAX.Unit
            End If
            .CaptionMode = CommonLib.ProgressBarEx.ProgressCaptionMode.ValueCaption

            If Not a Is Nothing Then
                .CaptionColor = LayoutRowItemGetColor(a, FieldsSectionLayout.EXTBAR_CAPTIONCOLOR)
                .CaptionShadowColor = LayoutRowItemGetColor(a, FieldsSectionLayout.EXTBAR_CAPTIONSHADOWCOLOR)
                .Font = LayoutRowItemGetFont(a, FieldsSectionLayout.EXTBAR_FONT)
                .Edge = LayoutRowItemGetExtBarEdge(a, FieldsSectionLayout.EXTBAR_EDGE)
                .EdgeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.EXTBAR_EDGECOLOR)
                .EdgeLightColor = LayoutRowItemGetColor(a, FieldsSectionLayout.EXTBAR_EDGELIGHTCOLOR)
                .EdgeWidth = LayoutRowItemGetInt(a, FieldsSectionLayout.EXTBAR_EDGEWIDTH)
                .Orientation = LayoutRowItemGetExtBarOrientation(a, FieldsSectionLayout.EXTBAR_ORIENTATION)
                .Invert = LayoutRowItemGetBool(a, FieldsSectionLayout.EXTBAR_INVERT, True)
                .BarOffset = LayoutRowItemGetInt(a, FieldsSectionLayout.EXTBAR_BAROFFSET)
                .DashSpace = LayoutRowItemGetInt(a, FieldsSectionLayout.EXTBAR_DASHSPACE)
                .DashWidth = LayoutRowItemGetInt(a, FieldsSectionLayout.EXTBAR_DASHWIDTH)
                .FloodPercentage = LayoutRowItemGetDouble(a, FieldsSectionLayout.EXTBAR_FLOODPERC)
                .FloodStyle = LayoutRowItemGetExtBarFloodStyle(a, FieldsSectionLayout.EXTBAR_FLOODSTYLE)
                .MainColor = LayoutRowItemGetColor(a, FieldsSectionLayout.EXTBAR_BARMAINCOLOR)
                .MainColorNegative = LayoutRowItemGetColor(a, FieldsSectionLayout.EXTBAR_BARMAINCOLORNEGATIVE)
                .ValueTh = LayoutRowItemGetInt(a, FieldsSectionLayout.EXTBAR_VALUETH)
                .SecondColor = LayoutRowItemGetColor(a, FieldsSectionLayout.EXTBAR_BAR2NDCOLOR)
                .ProgressBackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.EXTBAR_PROGRESSBACKCOLOR)
                .ProgressBarStyle = LayoutRowItemGetExtBarProgressBarStyle(a, FieldsSectionLayout.EXTBAR_PROGRESSBARSTYLE)

            Else
                .CaptionColor = Color.Black
                .CaptionShadowColor = Color.LightGray
                .Font = New Font("Book Antiqua", 12, FontStyle.Regular, GraphicsUnit.Point)
                .Edge = CommonLib.ProgressBarEx.ProgressBarEdge.Raised
                .EdgeColor = Color.Gray
                .EdgeLightColor = Color.LightGray
                .EdgeWidth = 5
                .Orientation = CommonLib.ProgressBarEx.ProgressBarDirection.Top_Bottom
                .Invert = True
                .BarOffset = 3
                .DashSpace = 3
                .DashWidth = 20
                .FloodPercentage = 0.2
                .FloodStyle = CommonLib.ProgressBarEx.ProgressFloodStyle.Indipendent
                .MainColor = Color.Chartreuse
                .MainColorNegative = Color.Red
                .ValueTh = 0
                .SecondColor = Color.White
                .ProgressBackColor = Color.GhostWhite
                .ProgressBarStyle = CommonLib.ProgressBarEx.ProgressStyle.Solid
            End If
        End With
    End Sub

    ''' <summary>
    ''' The LED starts inactive, and only its two colours are styled; no event handler is attached
    ''' here.
    ''' </summary>
    Private Sub MaxLedInizializza(ByRef a As DataRow, ByRef b As CommonLib.MaxLed)
        With b
            .Active = False
            If Not a Is Nothing Then
                b.ColorOff = LayoutRowItemGetColor(a, FieldsSectionLayout.LED_COLOROFF)
                b.ColorOn = LayoutRowItemGetColor(a, FieldsSectionLayout.LED_COLORON)
            Else
                b.ColorOff = Color.Red
                b.ColorOn = Color.Green
            End If
        End With
    End Sub

    ''' <summary>
    ''' The gauge shows the unit as its dial text; both the value and the recommended mark start at
    ''' the lower bound.
    ''' </summary>
    Private Sub AquaGaugeInizializza(ByRef a As DataRow, ByRef b As CommonLib.AquaGauge)
        With b
            b.DialText = CONTROLLO_MAX.Unit
            b.MaxValue = CONTROLLO_MAX.BoundsMax
            b.MinValue = CONTROLLO_MAX.BoundsMin
            b.Value = b.MinValue
            b.RecommendedValue = b.MinValue
            If Not a Is Nothing Then
                b.Font = LayoutRowItemGetFont(a, FieldsSectionLayout.TACHO_FONT)
                b.ForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TACHO_FORECOLOR)
                b.DialColor = LayoutRowItemGetColor(a, FieldsSectionLayout.TACHO_DIALCOLOR)
                b.NoOfDivisions = LayoutRowItemGetInt(a, FieldsSectionLayout.TACHO_NOOFDIV)
                b.NoOfSubDivisions = LayoutRowItemGetInt(a, FieldsSectionLayout.TACHO_NOOFSUBDIV)
            Else
                b.Font = New Font("Book Antiqua", 12, FontStyle.Regular, GraphicsUnit.Point)
                b.ForeColor = Color.Black
                b.DialColor = Color.LavenderBlush
                b.NoOfDivisions = 11
                b.NoOfSubDivisions = 4
            End If
        End With
    End Sub

    ''' <summary>
    ''' Time graph: one curve named after the field over a rolling point buffer. The Y scale is
    ''' fixed to the field bounds, and X runs from 0 to the configured time span, or 30 without a
    ''' row. Editing fills a sample curve and disables mouse interaction. The pane is attached last
    ''' and its scales recomputed.
    ''' </summary>
    Private Sub GrafTempInizializza(ByRef a As DataRow, ByRef b As ZedGraph.ZedGraphControl)
        b.Margin = New Padding(4, 5, 4, 5)
        ' Scroll ranges are zeroed; the visible range is set by the axis scales below.
        b.ScrollGrace = 0
        b.ScrollMaxX = 0
        b.ScrollMaxY = 0
        b.ScrollMaxY2 = 0
        b.ScrollMinX = 0
        b.ScrollMinY = 0
        b.ScrollMinY2 = 0

        Dim myPane As New ZedGraph.GraphPane()

        ' The Y axis title is the field id, followed by " [" and the unit when the unit is not
        ' blank.
        Dim asse_y As String
        asse_y = CONTROLLO_MAX.NomeID
        If CONTROLLO_MAX.Unit.Trim <> "" Then
            asse_y += " [" + CONTROLLO_MAX.Unit
        End If

        myPane.Title.Text = ""
        myPane.Title.IsVisible = False
        myPane.XAxis.Title.Text = "s"
        myPane.XAxis.IsVisible = True
        myPane.XAxis.MajorGrid.IsVisible = True

        myPane.YAxis.Title.Text = asse_y
        myPane.YAxis.IsVisible = True
        myPane.YAxis.MajorGrid.IsVisible = True

        myPane.Y2Axis.Title.Text = ""
        myPane.Y2Axis.IsVisible = False
        myPane.YAxis.Scale.Max = (CONTROLLO_MAX.BoundsMax)
        myPane.YAxis.Scale.Min = CONTROLLO_MAX.BoundsMin
        myPane.XAxis.Scale.Min = 0

        ' The pane rectangle uses the size already given by AbilitaControlloORI, for example 400
        ' by 200 under default sizing.
        myPane.Rect = New RectangleF(0, 0, b.Width, b.Height)
        myPane.Border.IsVisible = False

        ' Holds at most 60 * 20 = 1200 points; once it is full, RollingPointPairList overwrites
        ' the oldest point.
        Dim list = New ZedGraph.RollingPointPairList(60 * 20)
        Dim myCurve As ZedGraph.LineItem

        If Not a Is Nothing Then
            ' GRAPH_TIMESPAN is read as a whole number of X units; a missing column gives 0.
            myPane.XAxis.Scale.Max = LayoutRowItemGetInt(a, FieldsSectionLayout.GRAPH_TIMESPAN)
            Dim c As Color = LayoutRowItemGetColor(a, FieldsSectionLayout.GRAPH_CURVECOLOR)
            Dim symb As ZedGraph.SymbolType = LayoutRowItemGetZedSymbol(a, FieldsSectionLayout.GRAPH_CURVESYMBOL)
            myCurve = myPane.AddCurve(CONTROLLO_MAX.NomeID, list, c, symb)
            ' Symbols are filled solid with the curve colour.
            myCurve.Symbol.Fill = New ZedGraph.Fill(c)

            Dim fnt As Font = LayoutRowItemGetFont(a, FieldsSectionLayout.GRAPH_XFONT)
            myPane.XAxis.Title.FontSpec.Family = fnt.FontFamily.Name
            myPane.XAxis.Title.FontSpec.IsBold = fnt.Bold
            myPane.XAxis.Title.FontSpec.IsItalic = fnt.Italic
            myPane.XAxis.Title.FontSpec.IsUnderline = fnt.Underline
            myPane.XAxis.Title.FontSpec.Size = fnt.Size

            Dim xac As Color = LayoutRowItemGetColor(a, FieldsSectionLayout.GRAPH_XCOLOR)
            myPane.XAxis.Title.FontSpec.FontColor = xac

            Dim fnty As Font = LayoutRowItemGetFont(a, FieldsSectionLayout.GRAPH_YFONT)
            myPane.YAxis.Title.FontSpec.Family = fnty.FontFamily.Name
            myPane.YAxis.Title.FontSpec.IsBold = fnty.Bold
            myPane.YAxis.Title.FontSpec.IsItalic = fnty.Italic
            myPane.YAxis.Title.FontSpec.IsUnderline = fnty.Underline
            myPane.YAxis.Title.FontSpec.Size = fnty.Size

            Dim xyac As Color = LayoutRowItemGetColor(a, FieldsSectionLayout.GRAPH_YCOLOR)
            myPane.YAxis.Title.FontSpec.FontColor = xyac

            Dim bkc1 As Color = LayoutRowItemGetColor(a, FieldsSectionLayout.GRAPH_FILLCOLOR1)
            Dim bkc2 As Color = LayoutRowItemGetColor(a, FieldsSectionLayout.GRAPH_FILLCOLOR2)
            ' The chart background is a 45-degree gradient between the two fill colours read from
            ' the row.
            myPane.Chart.Fill = New ZedGraph.Fill(bkc1, bkc2, 45.0)
            myPane.Chart.Fill.SecondaryValueGradientColor = bkc1

            b.BorderStyle = LayoutRowItemGetBorderStyle(a, FieldsSectionLayout.GRAPH_BORDERSTYLE)

            ' When the row docks the graph to Fill, ToControlloConEtichetta places its caption
            ' above the stored location.
            b.Dock = LayoutRowItemGetDock(a, FieldsSectionLayout.GRAPH_DOCK)

        Else
            myPane.XAxis.Scale.Max = 30
            Dim c As Color = _DefaultLineColorGr
            Dim symb As ZedGraph.SymbolType = _DefaultSymbolTypeGr
            myCurve = myPane.AddCurve(CONTROLLO_MAX.NomeID, list, c, symb)
            myCurve.Symbol.Fill = New ZedGraph.Fill(c)

            Dim fnt As Font = _DefaultLabelFont
            myPane.XAxis.Title.FontSpec.Family = fnt.FontFamily.Name
            myPane.XAxis.Title.FontSpec.IsBold = fnt.Bold
            myPane.XAxis.Title.FontSpec.IsItalic = fnt.Italic
            myPane.XAxis.Title.FontSpec.IsUnderline = fnt.Underline
            myPane.XAxis.Title.FontSpec.Size = fnt.Size
            Dim xac As Color = _DefaultLabelForeColor
            myPane.XAxis.Title.FontSpec.FontColor = xac

            Dim fnty As Font = _DefaultLabelFont
            myPane.YAxis.Title.FontSpec.Family = fnty.FontFamily.Name
            myPane.YAxis.Title.FontSpec.IsBold = fnty.Bold
            myPane.YAxis.Title.FontSpec.IsItalic = fnty.Italic
            myPane.YAxis.Title.FontSpec.IsUnderline = fnty.Underline
            myPane.YAxis.Title.FontSpec.Size = fnty.Size
            Dim xyac As Color = _DefaultLabelForeColor
            myPane.YAxis.Title.FontSpec.FontColor = xyac

            myPane.XAxis.Title.FontSpec.Border.IsVisible = False
            myPane.YAxis.Title.FontSpec.Border.IsVisible = False

            ' Assigns the shared default gradient object itself, not a new Fill.
            myPane.Chart.Fill = _DefaultBackGradientGr
            myPane.Chart.Fill.SecondaryValueGradientColor = _DefaultLabelForeColorGr

            b.BorderStyle = BorderStyle.FixedSingle
            b.Dock = DockStyle.None
        End If

        If _m_IsEditing Then
            list = myCurve.Points
            ' Preview curve with one point per X unit from 0 to the X maximum: y = amp_y * sin(2πs
            ' / amp) + amp_y. Example: X from 0 to 30 gives amp 15, so two full periods; Y from 0
            ' to 100 gives amp_y 50, so values swing between 0 and 100.
            Dim amp As Single = (myPane.XAxis.Scale.Max - myPane.XAxis.Scale.Min) / 2
            Dim amp_y As Single = (myPane.YAxis.Scale.Max - myPane.YAxis.Scale.Min) / 2
            For s As Double = 0 To myPane.XAxis.Scale.Max Step 1
                Dim y_val As Single = amp_y * Math.Sin(2 * Math.PI * s / amp) + amp_y
                list.Add(s, y_val)
            Next


            ' Zoom, pan and selection are disabled, so mouse actions in the designer leave the
            ' preview scales as set.
            b.IsEnableSelection = False
            b.IsEnableWheelZoom = False
            b.IsEnableZoom = False
            b.IsEnableHPan = False
            b.IsEnableVPan = False

            b.ContextMenuStrip = EditMenu


        End If


        ' The pane is attached only after its curve and scales are complete. AxisChange then
        ' recomputes the axis layout and Invalidate repaints the control.
        b.GraphPane = myPane

        b.AxisChange()
        b.Invalidate()

    End Sub

    ''' <summary>
    ''' Drop-down list of fixed choices. Style and the myDO dependency settings come from COMBO_
    ''' columns or defaults. For a VERBAL converter the items are the verbal ids, translated in live
    ''' mode. Selection and key events are bound to m_MyEvents in both modes.
    ''' </summary>
    Private Sub CmbInizializza(ByRef a As DataRow, ByRef b As ExtComboBox)

        With b
            b.DropDownStyle = ComboBoxStyle.DropDownList
            If Not a Is Nothing Then
                b.Font = LayoutRowItemGetFont(a, FieldsSectionLayout.COMBO_FONT)
                b.ForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.COMBO_FORECOLOR)
                b.BackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.COMBO_BACKCOLOR)
                b.FlatStyle = LayoutRowItemGetFlatStyle(a, FieldsSectionLayout.COMBO_FLATSTYLE)

                b.myDO.Enabled = LayoutRowItemGetBool(a, FieldsSectionLayout.COMBO_DEP_ENABLED, False)
                b.myDO.Priority = LayoutRowItemGetPriority(a, FieldsSectionLayout.COMBO_DEP_PRIORITY)
                b.myDO.ItemsFromText(LayoutRowItemGet(a, FieldsSectionLayout.COMBO_DEP_LIST))

            Else
                b.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
                b.ForeColor = Color.Black
                b.BackColor = Color.FromKnownColor(KnownColor.Window)
                b.FlatStyle = FlatStyle.Standard
                b.myDO.Enabled = False
                b.myDO.Priority = PriorityEnum.Middle
            End If
            Dim c_ = CONTROLLO_MAX.Converter 'riempie i valori possibili nella cmbox
            If c_.CurrentMode = ConverterMode.VERBAL Then
                b.Items.Clear()
                If _m_IsEditing Then
                    For Each r In c_.VerbalTextIds
                        b.Items.Add(r)
                    Next
                Else
                    For Each r In c_.VerbalTextIds
                        b.Items.Add(max_Lang.GetText_ComboItem(r))
                    Next
                End If
                ' Setting SelectedIndex to 0 throws ArgumentOutOfRangeException if the verbal list
                ' is empty.
                b.SelectedIndex = 0
            End If
            ' Handlers are attached after the initial selection, so that selection triggers no
            ' SelectedIndexChanged callback.
            AddHandler b.SelectedIndexChanged, AddressOf m_MyEvents.Combo_SelectedIndexChanged
            AddHandler b.KeyDown, AddressOf m_MyEvents.Combo_KeyDown
        End With
    End Sub

    ''' <summary>
    ''' Two-state push button. Without a VERBAL converter both states show the field id. With one,
    ''' exactly two verbal entries are required, and their X values read with Val must be 0 and 1 in
    ''' either order: 0 sets the up text, 1 the down text. Example: X values ("1", "0") with ids
    ''' (idA, idB) give down idA and up idB.
    ''' </summary>
    Private Sub PBTInizializza(ByRef a As DataRow, ByRef b As CustomPushButton) 'pushbutton speciale
        With b
            If Not a Is Nothing Then
                b.Font = LayoutRowItemGetFont(a, FieldsSectionLayout.PUSHBUTTON_FONT)
                b.ForeColorUP = LayoutRowItemGetColor(a, FieldsSectionLayout.PUSHBUTTON_FORECOLORUP)
                b.ForeColorDOWN = LayoutRowItemGetColor(a, FieldsSectionLayout.PUSHBUTTON_FORECOLORDOWN)
                b.BackColorUP = LayoutRowItemGetColor(a, FieldsSectionLayout.PUSHBUTTON_BACKCOLORUP)
                b.BackColorDOWN = LayoutRowItemGetColor(a, FieldsSectionLayout.PUSHBUTTON_BACKCOLORDOWN)
                b.TextAlign = LayoutRowItemGetContentAlignment(a, FieldsSectionLayout.PUSHBUTTON_TEXTALIGN)
            Else
                b.Font = New Font("Tahoma", 11, FontStyle.Regular, GraphicsUnit.Point)
                b.ForeColorUP = Color.Black
                b.ForeColorDOWN = Color.Black
                b.BackColorUP = Color.FromKnownColor(KnownColor.Window)
                b.BackColorDOWN = Color.FromKnownColor(KnownColor.Window)
                b.TextAlign = ContentAlignment.MiddleCenter
            End If
            Dim c_ = CONTROLLO_MAX.Converter
            ' A missing converter is treated like a non-verbal one.
            If (c_ Is Nothing OrElse c_.CurrentMode <> ConverterMode.VERBAL) Then
                b.TextUP = CONTROLLO_MAX.ObjG.NomeID
                b.TextDOWN = CONTROLLO_MAX.ObjG.NomeID
            ElseIf c_.CurrentMode = ConverterMode.VERBAL Then
                ' Any count other than two raises an exception; equal X values raise one next, and
                ' any value other than 0 or 1 raises one after that.
                If c_.VerbalX.Length <> 2 Then
                    Throw New Exception("Il numero di valori utilizzati è maggiore di 2")
                End If
                If Val(c_.VerbalX(0)) = Val(c_.VerbalX(1)) Then
                    Throw New Exception("Si stanno utilizzando valori duplicati")
                ElseIf Val(c_.VerbalX(0)) = 0 Then
                    b.TextUP = c_.VerbalTextIds(0)
                ElseIf Val(c_.VerbalX(0)) = 1 Then
                    b.TextDOWN = c_.VerbalTextIds(0)
                Else
                    Throw New Exception("Assegnazione del PushButton non corretta")
                End If
                If Val(c_.VerbalX(1)) = 0 Then
                    b.TextUP = c_.VerbalTextIds(1)
                ElseIf Val(c_.VerbalX(1)) = 1 Then
                    b.TextDOWN = c_.VerbalTextIds(1)
                Else
                    Throw New Exception("Assegnazione del PushButton non corretta")
                End If
            End If
            If Not _m_IsEditing Then
                ' Both texts go through the combo-item translation in live mode, including the
                ' field id used when there is no VERBAL converter. Only live buttons report
                ' CheckedChanged.
                b.TextUP = max_Lang.GetText_ComboItem(b.TextUP)
                b.TextDOWN = max_Lang.GetText_ComboItem(b.TextDOWN)

                AddHandler b.CheckedChanged, AddressOf m_MyEvents.PushButton_CheckedChanged
            End If
        End With
    End Sub

    ''' <summary>
    ''' Plain command button: the caption is the field id in editing mode and the translated label
    ''' in live mode; only live buttons report clicks.
    ''' </summary>
    Private Sub BtnInizializza(ByRef a As DataRow, ByRef b As Button)
        With b
            If Not a Is Nothing Then
                b.Font = LayoutRowItemGetFont(a, FieldsSectionLayout.CMDBUTTON_FONT)
                b.ForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.CMDBUTTON_FORECOLOR)
                b.BackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.CMDBUTTON_BACKCOLOR)
                b.TextAlign = LayoutRowItemGetContentAlignment(a, FieldsSectionLayout.CMDBUTTON_TEXTALIGN)
            Else
                b.Font = New Font("Tahoma", 11, FontStyle.Regular, GraphicsUnit.Point)
                b.ForeColor = Color.Black
                b.BackColor = Color.FromKnownColor(KnownColor.Window)
                b.TextAlign = ContentAlignment.MiddleCenter
            End If
            If _m_IsEditing Then
                b.Text = CONTROLLO_MAX.ObjG.NomeID
            Else
                b.Text = max_Lang.GetText_TableLabel(CONTROLLO_MAX.ObjG.NomeID)
            End If

            If Not _m_IsEditing Then
                AddHandler b.Click, AddressOf m_MyEvents.CmdButton_Click
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reset button: NormalValue is the field default converted to Integer. The reset value and
    ''' delay come from the row, or 1 and 1000 without one. Live buttons report both the click and
    ''' the end of the reset delay.
    ''' </summary>
    Private Sub ResetExInizializza(ByRef a As DataRow, ByRef b As CustomResetButton)
        With b
            ' DefaultValue is converted to Integer by Visual Basic's implicit conversion when
            ' assigned here.
            Dim vdef As Integer = CONTROLLO_MAX.DefaultValue
            .NormalValue = vdef
            If Not a Is Nothing Then
                .Font = LayoutRowItemGetFont(a, FieldsSectionLayout.RESET_FONT)
                .ForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.RESET_FORECOLOR)
                .BackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.RESET_BACKCOLOR)
                .TextAlign = LayoutRowItemGetContentAlignment(a, FieldsSectionLayout.RESET_TEXTALIGN)
                .ResetDelay = LayoutRowItemGetInt(a, FieldsSectionLayout.RESET_DELAY)
                .ResetValue = LayoutRowItemGetInt(a, FieldsSectionLayout.RESET_VALUE)
            Else
                .Font = New Font("Arial", 11, FontStyle.Regular, GraphicsUnit.Point)
                .ForeColor = Color.Black
                .BackColor = Color.FromKnownColor(KnownColor.Window)
                .TextAlign = ContentAlignment.MiddleCenter
                .ResetDelay = 1000
                .ResetValue = 1
            End If
            If _m_IsEditing Then
                .Text = CONTROLLO_MAX.ObjG.NomeID
            Else
                .Text = max_Lang.GetText_TableLabel(CONTROLLO_MAX.ObjG.NomeID)
            End If

            If Not _m_IsEditing Then
                AddHandler .Click, AddressOf m_MyEvents.Reset_Click
                AddHandler .ResetDelayElapsed, AddressOf m_MyEvents.Reset_ResetDelayElapsed
            End If
        End With
    End Sub

    ''' <summary>
    ''' Check box that carries its own caption, so no separate label is made. Style and the myDO
    ''' dependency settings come from CHECK_ columns or defaults. The help message is set only in
    ''' live mode.
    ''' </summary>
    Private Sub ChkInizializza(ByRef a As DataRow, ByRef b As ExtCheckBoxPlus)
        With b
            b.AutoSize = True
            If _m_IsEditing Then
                b.Text = CONTROLLO_MAX.ObjG.NomeID
            Else
                b.Text = max_Lang.GetText_TableLabel(CONTROLLO_MAX.ObjG.NomeID)
            End If
            If Not a Is Nothing Then
                b.Font = LayoutRowItemGetFont(a, FieldsSectionLayout.CHECK_FONT)
                b.ForeColor = LayoutRowItemGetColor(a, FieldsSectionLayout.CHECK_FORECOLOR)
                b.BackColor = LayoutRowItemGetColor(a, FieldsSectionLayout.CHECK_BACKCOLOR)
                b.CheckAlign = LayoutRowItemGetContentAlignment(a, FieldsSectionLayout.CHECK_CHECKALIGN)
                'attiva gli hooking events

                b.myDO.Enabled = LayoutRowItemGetBool(a, FieldsSectionLayout.CHECK_DEP_ENABLED, False)
                b.myDO.Priority = LayoutRowItemGetPriority(a, FieldsSectionLayout.CHECK_DEP_PRIORITY)
                b.myDO.ItemsFromText(LayoutRowItemGet(a, FieldsSectionLayout.CHECK_DEP_LIST))
            Else
                b.Font = New Font("Microsoft Sans Serif", 10, FontStyle.Regular, GraphicsUnit.Point)
                b.ForeColor = Color.Black
                b.BackColor = Color.FromKnownColor(KnownColor.Transparent)
                b.CheckAlign = ContentAlignment.MiddleLeft
                'attiva gli hooking events
                b.myDO.Enabled = False
                b.myDO.Priority = PriorityEnum.Middle
            End If
            ' CheckedChanged is bound in editing mode as well, unlike most other controls here.
            AddHandler b.CheckedChanged, AddressOf m_MyEvents.Check_CheckedChanged
            If Not _m_IsEditing Then
                b.HelpMessage = max_Lang.GetText_TableLabel_Commento(CONTROLLO_MAX.ObjG.NomeID)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Colour with a caller-chosen fallback: an empty column returns c at once, since
    ''' ColorConverter would turn empty text into Color.Empty. A non-empty value goes through the
    ''' two-argument overload, which falls back to black itself when conversion fails.
    ''' </summary>
    Private Function LayoutRowItemGetColor(ByRef a As DataRow, b As FieldsSectionLayout, c As Color) As Color
        Dim rit As Color

        If LayoutRowItemGet(a, b) <> "" Then
            Try
                rit = LayoutRowItemGetColor(a, b)
            Catch ex As Exception
                rit = c
            End Try
        Else
            rit = c
        End If

        Return rit
    End Function

    ''' <summary>
    ''' The column name is the enum member's name; for example, FieldsSectionLayout.X reads column
    ''' "X". Any exception while reading or converting (no row, no such column, a value that cannot
    ''' become text) returns an empty string, so every typed helper below starts from text.
    ''' </summary>
    Shared Function LayoutRowItemGet(ByRef r As DataRow, id As FieldsSectionLayout) As String
        Dim s As String = id.ToString
        Try
            Return r(s)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Val reads the leading number, and the result is rounded into an Integer: "" gives 0, "12px"
    ''' gives 12, "12.7" gives 13.
    ''' </summary>
    Shared Function LayoutRowItemGetInt(ByRef r As DataRow, id As FieldsSectionLayout) As Integer
        Return Val(LayoutRowItemGet(r, id))
    End Function

    ''' <summary>
    ''' Commas become dots first because Val only accepts "." as a decimal separator: "1,5" gives
    ''' 1.5, whereas Val("1,5") alone gives 1.
    ''' </summary>
    Shared Function LayoutRowItemGetDouble(ByRef r As DataRow, id As FieldsSectionLayout) As Double
        Return Val(LayoutRowItemGet(r, id).Replace(",", "."))
    End Function

    ''' <summary>
    ''' CBool accepts "True" and "False" as well as numbers, where 0 is False and anything else
    ''' True. Empty or other text raises an exception, and default_value is returned.
    ''' </summary>
    Shared Function LayoutRowItemGetBool(ByRef r As DataRow, id As FieldsSectionLayout, Optional default_value As Boolean = True) As Boolean
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CBool(s)
        Catch ex As Exception
            Return default_value
        End Try
    End Function

    ''' <summary>
    ''' This and the following helpers share one pattern: the TypeDescriptor converter for the
    ''' target type parses the column text, and any exception returns a fixed fallback for that
    ''' type.
    ''' </summary>
    Shared Function LayoutRowItemGetTextDirection(ByRef r As DataRow, id As FieldsSectionLayout) As CommonLib.MaxLabelPlus.DrawMode
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(CommonLib.MaxLabelPlus.DrawMode)).ConvertFromString(s), CommonLib.MaxLabelPlus.DrawMode)
        Catch ex As Exception
            Return CommonLib.MaxLabelPlus.DrawMode.Normal
        End Try
    End Function

    ''' <summary>
    ''' The fallback Middle is the same priority CmbInizializza and ChkInizializza use without a
    ''' row.
    ''' </summary>
    Shared Function LayoutRowItemGetPriority(ByRef r As DataRow, id As FieldsSectionLayout) As PriorityEnum
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(PriorityEnum)).ConvertFromString(s), PriorityEnum)
        Catch ex As Exception
            Return PriorityEnum.Middle
        End Try
    End Function

    ''' <summary>
    ''' On an exception this returns the single shared _DefaultLabelFont object, so controls built
    ''' from the fallback share one Font and none of them may dispose it.
    ''' </summary>
    Shared Function LayoutRowItemGetFont(ByRef r As DataRow, id As FieldsSectionLayout) As Font
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(Font)).ConvertFromString(s), Font)
        Catch ex As Exception
            Return _DefaultLabelFont
        End Try
    End Function

    Shared Function LayoutRowItemGetZedSymbol(ByRef r As DataRow, id As FieldsSectionLayout) As ZedGraph.SymbolType
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(ZedGraph.SymbolType)).ConvertFromString(s), ZedGraph.SymbolType)
        Catch ex As Exception
            Return _DefaultSymbolTypeGr
        End Try
    End Function

    Shared Function LayoutRowItemGetColor(ByRef r As DataRow, id As FieldsSectionLayout) As Color
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(Color)).ConvertFromString(s), Color)
        Catch ex As Exception
            Return _DefaultLabelForeColor
        End Try
    End Function

    ''' <summary>
    ''' The fallbacks of this helper and the two grid-mode helpers below equal the values
    ''' Gr3DInizializza uses when there is no row.
    ''' </summary>
    Shared Function LayoutRowItemGetEditableHeadersMode(ByRef r As DataRow, id As FieldsSectionLayout) As CustomGrid.EditableHeadersMode
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(CustomGrid.EditableHeadersMode)).ConvertFromString(s), CustomGrid.EditableHeadersMode)
        Catch ex As Exception
            Return CustomGrid.EditableHeadersMode.AlwaysEditable
        End Try
    End Function

    Shared Function LayoutRowItemGetGridAutoSetupMode(ByRef r As DataRow, id As FieldsSectionLayout) As GridAutoSetupMode
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(GridAutoSetupMode)).ConvertFromString(s), GridAutoSetupMode)
        Catch ex As Exception
            Return GridAutoSetupMode.None
        End Try
    End Function

    Shared Function LayoutRowItemGetGridPointsCollectionMode(ByRef r As DataRow, id As FieldsSectionLayout) As GridPointsCollectionMode
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(GridPointsCollectionMode)).ConvertFromString(s), GridPointsCollectionMode)
        Catch ex As Exception
            Return GridPointsCollectionMode.BothAutoGenButton
        End Try
    End Function

    ''' <summary>
    ''' Parses text such as "10, 20" using the current culture's list separator; an exception gives
    ''' (0, 0).
    ''' </summary>
    Shared Function LayoutRowItemGetPoint(ByRef r As DataRow, id As FieldsSectionLayout) As Point
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(Point)).ConvertFromString(s), Point)
        Catch ex As Exception
            Return New Point(0, 0)
        End Try
    End Function

    ''' <summary>
    ''' The parsed value goes through CInt and back to the enum by implicit conversion; the
    ''' alignment and border helpers below follow the same pattern.
    ''' </summary>
    Shared Function LayoutRowItemGetFlatStyle(ByRef r As DataRow, id As FieldsSectionLayout) As FlatStyle
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CInt(CType(TypeDescriptor.GetConverter(GetType(FlatStyle)).ConvertFromString(s), FlatStyle))
        Catch ex As Exception
            Return FlatStyle.Standard
        End Try
    End Function

    Shared Function LayoutRowItemGetContentAlignment(ByRef r As DataRow, id As FieldsSectionLayout) As ContentAlignment
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CInt(CType(TypeDescriptor.GetConverter(GetType(ContentAlignment)).ConvertFromString(s), ContentAlignment))
        Catch ex As Exception
            Return ContentAlignment.MiddleLeft
        End Try
    End Function

    Shared Function LayoutRowItemGetHAlignment(ByRef r As DataRow, id As FieldsSectionLayout) As HorizontalAlignment
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CInt(CType(TypeDescriptor.GetConverter(GetType(HorizontalAlignment)).ConvertFromString(s), HorizontalAlignment))
        Catch ex As Exception
            Return HorizontalAlignment.Left
        End Try
    End Function

    Shared Function LayoutRowItemGetAlign(ByRef r As DataRow, id As FieldsSectionLayout) As LeftRightAlignment
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CInt(CType(TypeDescriptor.GetConverter(GetType(LeftRightAlignment)).ConvertFromString(s), LeftRightAlignment))
        Catch ex As Exception
            Return LeftRightAlignment.Left
        End Try
    End Function

    Shared Function LayoutRowItemGetBorderStyle(ByRef r As DataRow, id As FieldsSectionLayout) As BorderStyle
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CInt(CType(TypeDescriptor.GetConverter(GetType(BorderStyle)).ConvertFromString(s), BorderStyle))
        Catch ex As Exception
            Return BorderStyle.Fixed3D
        End Try
    End Function

    ''' <summary>
    ''' On an exception it returns 0, which is also the numeric value of DockStyle.None.
    ''' </summary>
    Shared Function LayoutRowItemGetDock(ByRef r As DataRow, id As FieldsSectionLayout) As DockStyle
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(CType(TypeDescriptor.GetConverter(GetType(System.Windows.Forms.DockStyle)).ConvertFromString(s), BorderStyle), DockStyle)
        Catch ex As Exception
            Return CInt(BorderStyle.None)
        End Try
    End Function

    Shared Function LayoutRowItemGetVBarStyle(ByRef r As DataRow, id As FieldsSectionLayout) As CommonLib.ProgressBarVertical.Styles
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(CommonLib.ProgressBarVertical.Styles)).ConvertFromString(s), CommonLib.ProgressBarVertical.Styles)
        Catch ex As Exception
            Return CommonLib.ProgressBarVertical.Styles.SIMPLE_BAR
        End Try
    End Function

    ''' <summary>
    ''' The fallbacks of the four ProgressBarEx helpers equal the values PBarVExInizializza uses
    ''' without a row, so an unreadable column looks like a missing row for that one property.
    ''' </summary>
    Shared Function LayoutRowItemGetExtBarEdge(ByRef r As DataRow, id As FieldsSectionLayout) As CommonLib.ProgressBarEx.ProgressBarEdge
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(CommonLib.ProgressBarEx.ProgressBarEdge)).ConvertFromString(s), CommonLib.ProgressBarEx.ProgressBarEdge)
        Catch ex As Exception
            Return CommonLib.ProgressBarEx.ProgressBarEdge.Raised
        End Try
    End Function

    Shared Function LayoutRowItemGetExtBarOrientation(ByRef r As DataRow, id As FieldsSectionLayout) As CommonLib.ProgressBarEx.ProgressBarDirection
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(CommonLib.ProgressBarEx.ProgressBarDirection)).ConvertFromString(s), CommonLib.ProgressBarEx.ProgressBarDirection)
        Catch ex As Exception
            Return CommonLib.ProgressBarEx.ProgressBarDirection.Top_Bottom
        End Try
    End Function

    Shared Function LayoutRowItemGetExtBarFloodStyle(ByRef r As DataRow, id As FieldsSectionLayout) As CommonLib.ProgressBarEx.ProgressFloodStyle
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(CommonLib.ProgressBarEx.ProgressFloodStyle)).ConvertFromString(s), CommonLib.ProgressBarEx.ProgressFloodStyle)
        Catch ex As Exception
            Return CommonLib.ProgressBarEx.ProgressFloodStyle.Indipendent
        End Try
    End Function

    Shared Function LayoutRowItemGetExtBarProgressBarStyle(ByRef r As DataRow, id As FieldsSectionLayout) As CommonLib.ProgressBarEx.ProgressStyle
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(CommonLib.ProgressBarEx.ProgressStyle)).ConvertFromString(s), CommonLib.ProgressBarEx.ProgressStyle)
        Catch ex As Exception
            Return CommonLib.ProgressBarEx.ProgressStyle.Solid
        End Try
    End Function

    ''' <summary>
    ''' The fallback Horizontal is the same dot gradient mode the grid uses when there is no row.
    ''' </summary>
    Shared Function LayoutRowItemGetTableDotGrad(ByRef r As DataRow, id As FieldsSectionLayout) As LinearGradientMode
        Dim s As String = LayoutRowItemGet(r, id)
        Try
            Return CType(TypeDescriptor.GetConverter(GetType(LinearGradientMode)).ConvertFromString(s), LinearGradientMode)
        Catch ex As Exception
            Return LinearGradientMode.Horizontal
        End Try
    End Function


End Class
