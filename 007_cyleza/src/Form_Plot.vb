' Plots live values of selected variables against elapsed seconds in a ZedGraph chart, logs the
' samples to numbered temp files, and exports and reloads them as an Excel XML workbook. The
' constructor or ReturnOnline passes the variable list through UpdateVariabilidavedere, which
' filters it by license, builds one checkbox and one colour swatch per variable, and re-checks the
' last saved selection. StartAcquisition toggles between running and stopped. While running, an
' outside caller pushes values through UpdateCurve, which appends points and flushes a log file
' about once a minute. Stopping flushes once more and asks where to export. The exported workbook,
' or one chosen later, is redrawn by Load_Enh; variable selections can also be saved to and
' restored from checksummed .set files.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Imports max_Comm
Imports Yogesh.ExcelXml
Imports ZedGraph
Imports CommonLibVB.Utils
Imports CommonLibVB.constants

Public Class Form_Plot

    Private Const GraphLabel As String = "Graph"
    ''' <summary>
    ''' Name prefix of the value labels made by ValueLabels_Add; UpdateCurve finds a variable's
    ''' label by this prefix plus its id and ignores variables without one.
    ''' </summary>
    Private Const VarLabelText As String = "LABEL_VALUE_"
    ''' <summary>
    ''' Name prefix of each variable's colour swatch label; the swatch's BackColor is the palette
    ''' colour given to the variable and later to its curve.
    ''' </summary>
    Private Const VarLabelColor As String = "LABEL_COLOR_"
    ''' <summary>
    ''' Header written before each curve's block in a log file and recognised when the logs are
    ''' parsed back, so both sides must use the same text.
    ''' </summary>
    Private Const _curveStep As String = "CURVE STEP: "
    ''' <summary>
    ''' Series rebuilt either from the log files before export or from a workbook on load; both
    ''' paths clear it first.
    ''' </summary>
    Private _startEndSaved As List(Of RecordedSeries) = New List(Of RecordedSeries)
    ''' <summary>
    ''' Created once by Plot_aspect during the first InitializePlot, which runs from Load, so any
    ''' member that touches it needs the form to have loaded.
    ''' </summary>
    Dim Gr_MainGraph As ZedGraphControl
    ''' <summary>
    ''' Log files are written as this name followed by "_N.txt", where N counts from 0 in each run;
    ''' LogClear deletes every temp file whose name starts with this name.
    ''' </summary>
    Private _logFilename As String = "logXX.txt"
    Private _logFullFilename As String = Common.TEMP_FOLDER & _logFilename
    Private Const _left_padding As Integer = 5
    Private Const _top_padding As Integer = 10
    Private Const _div As Integer = 5
    ''' <summary>
    ''' Checkboxes start at this left offset, which leaves room for the small colour swatch placed
    ''' at _left_padding.
    ''' </summary>
    Private Const _space_for_scrollbar As Integer = 22
    ''' <summary>
    ''' Right edge of the widest checkbox plus padding, set by FillVarLabelsPanels; value labels are
    ''' placed just past it and the host panel width is restored to it.
    ''' </summary>
    Private _side_panel_width As Integer = 0
    Private _curveThickness As Double = 2

    Private Shared _axis_font As System.Drawing.Font = New Drawing.Font("Microsoft Sans Serif", 12.0!, FontStyle.Regular, GraphicsUnit.Point)
    Private Shared _background_color_1 As System.Drawing.Color = Color.Black
    Private Shared _background_color_2 As System.Drawing.Color = Color.Black
    ''' <summary>
    ''' One Fill instance is shared by the pane and its chart area, so changing it through either
    ''' affects both.
    ''' </summary>
    Private Shared _background_fill As ZedGraph.Fill = New ZedGraph.Fill(_background_color_1, _background_color_2, 45.0F)
    Shared _sto_simbolo As SymbolType = SymbolType.Circle

    ''' <summary>
    ''' Variables left after license filtering; Nothing while offline, in which case no checkboxes
    ''' are built.
    ''' </summary>
    Dim _VariabiliGrafico As List(Of max_Comm.tag_CONTROLLO_MAX)

    ''' <summary>
    ''' Set only by Chiudi; without it a user close just hides the form.
    ''' </summary>
    Dim _ExitPlot As Boolean = False

    ''' <summary>
    ''' True between the two StartAcquisition calls that start and stop a run.
    ''' </summary>
    Dim _Started As Boolean = False
    ''' <summary>
    ''' Time zero of the X axis: every point's X is the number of seconds since this moment.
    ''' </summary>
    Dim _tempo_start As DateTime = DateTime.Now
    Dim _tempo_last_caption As DateTime = DateTime.Now

    ''' <summary>
    ''' Holds one entry per curve, in CurveList order: the X of the last point already logged. Only
    ''' points with a larger X go into the next log file.
    ''' </summary>
    Dim _LastData As List(Of Double) = New List(Of Double)

    ''' <summary>
    ''' Number of log files written in the current run; file indices go from 0 to _logCount - 1, and
    ''' zero means nothing to export.
    ''' </summary>
    Dim _logCount As Integer = 0
    ''' <summary>
    ''' Used as a number of seconds: UpdateCurve flushes the logs when more than this much time has
    ''' passed since the last flush.
    ''' </summary>
    Const _maxSamplesForSelection As Integer = 60

    ''' <summary>
    ''' Capacity of each live curve's rolling list. Older points roll off, so a point reaches the
    ''' log only if a flush happens before 2000 newer points have arrived on that curve.
    ''' </summary>
    Private Const NUM_SAMPLES_PER_CURVE As Integer = 2000
    ''' <summary>
    ''' Snapshot of the checked checkboxes in panel order, rebuilt by clickCheck; the start/stop
    ''' code, the label helpers and the .set save all iterate it.
    ''' </summary>
    Dim _checkList As List(Of CheckBox) = New List(Of CheckBox)

    ''' <summary>
    ''' Set by the filename constructor so that InitializePlot opens that workbook instead of
    ''' waiting for a run.
    ''' </summary>
    Dim _LoadPreviousSavedCall As Boolean = False
    Dim _PreviousSavedFilename As String = ""

    ''' <summary>
    ''' Display records of the viewable variables, sorted by display text; only entries with
    ''' non-blank text are kept.
    ''' </summary>
    Dim _VarPViselist As List(Of PlotVar) = New List(Of PlotVar)
    ''' <summary>
    ''' Fixed palette of ten curve colours. Entry i is free while _var_selected_list(i) is True, so
    ''' at most ten variables can be checked at once.
    ''' </summary>
    Dim _var_selected_colors_list() As Color = {
                                            Color.Maroon, Color.OrangeRed, Color.Olive,
                                            Color.Red, Color.Green, Color.LightSeaGreen,
                                            Color.DeepSkyBlue, Color.Blue, Color.Indigo,
                                            Color.DeepPink
                                                  }
    ''' <summary>
    ''' Parallel to the palette: True means the colour at the same index is free.
    ''' </summary>
    Dim _var_selected_list(0 To _var_selected_colors_list.Length - 1) As Boolean
    ''' <summary>
    ''' Flipped by the side panel button and exposed through IsMainVarReadStopped; StartAcquisition
    ''' and Load reset it to False.
    ''' </summary>
    Dim _main_read_stopped As Boolean = False
    ''' <summary>
    ''' Mouse wheel scrolling of the variable list only happens while this is True, that is while
    ''' the pointer is over the host panel or one of its checkboxes.
    ''' </summary>
    Dim _MouseMove_inLabelArea As Boolean = False

    ''' <summary>
    ''' One curve's samples in parallel lists: x_list(i) and y_list(i) form one point, so both lists
    ''' must grow together.
    ''' </summary>
    Private Class RecordedSeries
        Public NomeId As String
        Public TxtLingua As String
        Public UnitaMisura As String
        Public FattoreMolt As Double
        Public x_list As List(Of Double) = New List(Of Double)
        Public y_list As List(Of Double) = New List(Of Double)
    End Class

    ''' <summary>
    ''' Describes one plottable variable: its id, display text, unit and scale factor; TxtCheckBox
    ''' turns these into the text shown to the user.
    ''' </summary>
    Public Class PlotVar
        Public NomeId As String
        Public TxtLingua As String
        Public UnitaMisura As String
        Public FattoreMolt As Double

        Public Sub New(nome_id As String, txt_lingua As String, unita_misura As String, fattore_molt As Double)
            NomeId = nome_id
            TxtLingua = txt_lingua
            UnitaMisura = unita_misura
            FattoreMolt = fattore_molt
        End Sub

        Public ReadOnly Property TxtCheckBox As String
            Get
                ' Example: text "P1", unit "bar", factor 0.1 gives "P1 [bar]   0.1"; the factor
                ' goes through CStr, so its decimal separator follows the current culture.
                Dim s As String = TxtLingua
                ' UnitaMisura must not be Nothing, since Trim is called on it directly.
                If UnitaMisura.Trim <> "" Then s &= " [" & UnitaMisura & "]"
                ' The factor is shown only when DoubleCompare reports it differs from 1.0, so an
                ' unscaled variable shows just its text and unit.
                If DoubleCompare(FattoreMolt, 1.0) <> 0 Then s &= "   " & CStr(FattoreMolt)
                Return s
            End Get
        End Property

        ''' <summary>
        ''' FillVarLabelsPanels never offers variables whose display text is blank or only spaces.
        ''' </summary>
        Public Function HasText() As Boolean
            Return (TxtLingua.Trim <> "")
        End Function

    End Class

    ''' <summary>
    ''' DO_ZOOM uses these values to pan the visible window by a tenth of its span; the span itself
    ''' never changes.
    ''' </summary>
    Private Enum ZoomDirection As Integer
        Up = 0
        Down = 1
        Left = 2
        Right = 3
    End Enum

    ''' <summary>
    ''' Starts offline with no variables: the side panel is collapsed and no checkboxes exist until
    ''' ReturnOnline supplies a list.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim listaVar As List(Of max_Comm.tag_CONTROLLO_MAX) = Nothing
        UpdateVariabilidavedere(listaVar)
        _LoadPreviousSavedCall = False

        _PreviousSavedFilename = ""
    End Sub

    ''' <summary>
    ''' Starts offline and remembers a workbook path; InitializePlot, run from Load, opens it.
    ''' </summary>
    Public Sub New(ByVal nome_file_xml As String)
        ' This call is required by the designer.
        InitializeComponent()
        Dim listaVar As List(Of max_Comm.tag_CONTROLLO_MAX) = Nothing
        UpdateVariabilidavedere(listaVar)
        _LoadPreviousSavedCall = True
        _PreviousSavedFilename = nome_file_xml
    End Sub

    ''' <summary>
    ''' The given list is only read; filtering builds a new list, so the caller's list is left
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByRef VariabiliGrafico As List(Of tag_CONTROLLO_MAX))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateVariabilidavedere(VariabiliGrafico)
        _LoadPreviousSavedCall = False
        _PreviousSavedFilename = ""
    End Sub

    ''' <summary>
    ''' Refreshes _checkList from the checkboxes and stores their names through Save_LastPlotVars;
    ''' FillVarLabelsPanels reads the same list back to pre-check boxes.
    ''' </summary>
    Private Sub save_Enh_variables()
        clickCheck()
        Dim li As List(Of String) = New List(Of String)
        For Each CheckVarBox As CheckBox In _checkList
            li.Add(CheckVarBox.Name)
        Next
        Common.max_User.Save_LastPlotVars(li)
    End Sub

    Private Sub CostruisciVarPViselist()
        _VarPViselist.Clear()
        If _VariabiliGrafico Is Nothing Then Exit Sub
        For Each iVar As tag_CONTROLLO_MAX In _VariabiliGrafico
            ' The display text is looked up by id in the language table, while unit and factor
            ' come from the variable descriptor.
            Dim record As PlotVar = New PlotVar(iVar.NomeID, Common.max_Lang.GetText_TableLabel(iVar.NomeID), iVar.Unit, iVar.Scala)
            If record.HasText() Then _VarPViselist.Add(record)
        Next
        ' Sorting by display text fixes the order of the checkboxes and therefore the order in
        ' which colours are handed out.
        _VarPViselist.Sort(AddressOf Sort_Compare)
    End Sub

    ''' <summary>
    ''' String.Compare here is culture-sensitive and case-sensitive; equal texts keep no guaranteed
    ''' relative order.
    ''' </summary>
    Public Function Sort_Compare(ByVal x As PlotVar, ByVal y As PlotVar) As Integer
        Return String.Compare(x.TxtLingua, y.TxtLingua)
    End Function

    ''' <summary>
    ''' Returns the unit of the variable with id a by linear search, or "" when the id is not among
    ''' the viewable variables.
    ''' </summary>
    Private Function CaratterizzaVar(ByVal a As String) As String
        For Each record As PlotVar In _VarPViselist
            If record.NomeId = a Then Return record.UnitaMisura
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Returns the variable's scale factor, or 1 when the id is unknown, so an unknown variable is
    ''' exported with a neutral factor.
    ''' </summary>
    Private Function CaratterizzaFatt(ByVal a As String) As Double
        For Each record As PlotVar In _VarPViselist
            If record.NomeId = a Then Return record.FattoreMolt
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Tells whether any palette colour is free; callers check this before PlotColor_in_use.
    ''' </summary>
    Private Function PlotColor_available() As Boolean
        For i As Integer = 0 To _var_selected_list.Length - 1
            If _var_selected_list(i) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Hands out the first free colour in palette order and marks it used. Returns an empty Color
    ''' when none is free, which is why Varlabel_CheckChanged checks availability first.
    ''' </summary>
    Private Function PlotColor_in_use() As Color
        For i As Integer = 0 To _var_selected_list.Length - 1
            If _var_selected_list(i) Then
                _var_selected_list(i) = False
                Return _var_selected_colors_list(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Frees the palette slot whose colour equals used_color; a colour outside the palette, such as
    ''' Transparent, frees nothing.
    ''' </summary>
    Private Sub PlotColor_release(ByVal used_color As Color)
        For i As Integer = 0 To _var_selected_colors_list.Length - 1
            If _var_selected_colors_list(i) = used_color Then
                _var_selected_list(i) = True
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Marks all ten colours free; it must run before checkboxes are re-created, because
    ''' pre-checking them allocates colours.
    ''' </summary>
    Private Sub PlotColor_reset()
        For i As Integer = 0 To _var_selected_list.Length - 1
            _var_selected_list(i) = True
        Next
    End Sub

    ''' <summary>
    ''' Stores the selection, stops a running acquisition (stopping also flushes the log and offers
    ''' the export), lets pending UI messages run through DoEvents, then hides the form.
    ''' </summary>
    Public Sub HideEnh()

        save_Enh_variables()

        If _Started Then
            StartAcquisition()
        End If

        System.Windows.Forms.Application.DoEvents()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The only path that really closes the form; every other user close is turned into Hide by the
    ''' FormClosing handler.
    ''' </summary>
    Public Sub Chiudi()
        _ExitPlot = True
        Me.Close()
    End Sub

    Private Sub Form_Plot_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Only user-started closes are cancelled; closes for other reasons, such as application
        ' exit, go through.
        If Not _ExitPlot AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Used when there is no variable list: the splitter is locked and the start and side buttons
    ''' are disabled.
    ''' </summary>
    Private Sub SidePanel_collapse()
        SplitContainer1.IsSplitterFixed = True
        SplitContainer1.Panel2Collapsed = True
        Button_add_label.Enabled = False
        Button_Side_panel_expand.Enabled = False
    End Sub

    Private Sub SidePanel_expand()
        SplitContainer1.IsSplitterFixed = False
        SplitContainer1.Panel2Collapsed = False
        Button_add_label.Enabled = True
        Button_Side_panel_expand.Enabled = False
    End Sub

    ''' <summary>
    ''' Keeps only variables whose Operatore passes the license check, replacing _VariabiliGrafico
    ''' with a new filtered list.
    ''' </summary>
    Private Sub FilterInPlotViewableVars()
        If _VariabiliGrafico Is Nothing Then Exit Sub
        Dim VariabiliGraficoFilterered As List(Of max_Comm.tag_CONTROLLO_MAX) = New List(Of max_Comm.tag_CONTROLLO_MAX)
        For Each iVar As tag_CONTROLLO_MAX In _VariabiliGrafico
            If Common.lic.IsControlloUtente(iVar.Operatore) Then VariabiliGraficoFilterered.Add(iVar)
        Next
        _VariabiliGrafico = VariabiliGraficoFilterered
    End Sub

    ''' <summary>
    ''' The order matters: filter, free every colour, build the sorted records, then rebuild the
    ''' checkboxes, which may pre-check boxes and take colours.
    ''' </summary>
    Private Sub UpdateVariabilidavedere(ByRef VariabiliGrafico As List(Of tag_CONTROLLO_MAX))
        _VariabiliGrafico = VariabiliGrafico
        FilterInPlotViewableVars()
        PlotColor_reset()
        CostruisciVarPViselist()
        FillVarLabelsPanels()
        ' The test is on the argument, not on the filtered list, so a non-null list that filters
        ' down to empty still expands the side panel.
        If VariabiliGrafico Is Nothing Then
            SidePanel_collapse()
            Exit Sub
        End If

        SidePanel_expand()

    End Sub

    ''' <summary>
    ''' Drops the variable list, which removes all checkboxes, and stops a running acquisition so
    ''' its data is flushed and offered for export.
    ''' </summary>
    Public Sub GoOffline()
        Dim listaVar As List(Of max_Comm.tag_CONTROLLO_MAX) = Nothing
        UpdateVariabilidavedere(listaVar)
        If Me._Started Then StartAcquisition()
    End Sub

    ''' <summary>
    ''' Rebuilds the checkboxes from the new list and resets the chart: old logs are deleted, curves
    ''' cleared and the default axis window restored.
    ''' </summary>
    Public Sub ReturnOnline(ByRef VariabiliGrafico As List(Of tag_CONTROLLO_MAX))
        UpdateVariabilidavedere(VariabiliGrafico)
        InitializePlot()
    End Sub

    ''' <summary>
    ''' The setter changes only the flag, without the UI changes StartAcquisition makes.
    ''' </summary>
    Public Property Started() As Boolean
        Get
            Return _Started
        End Get
        Set(value As Boolean)
            _Started = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the names of the checked variables, or an empty list when not running; while running
    ''' the checkboxes are locked, so this is the set being plotted.
    ''' </summary>
    Public Function ActiveVars() As List(Of String)
        Dim vars As List(Of String) = New List(Of String)
        If Started Then
            For Each ictr As Object In Panel_var_labels_host.Controls
                ' Controls are matched by type name because the host panel also holds Label
                ' swatches and value labels.
                If ictr.GetType.Name = "CheckBox" Then
                    Dim ick As CheckBox = CType(ictr, CheckBox)
                    If ick.Checked Then vars.Add(ick.Name)
                End If
            Next
        End If
        Return vars
    End Function

    ''' <summary>
    ''' Called from outside for each new value. It only acts for variables whose value label exists,
    ''' meaning they were checked when the current run started.
    ''' </summary>
    Public Sub UpdateCurve(ByVal nome_id As String, ByVal val As Double)

        Dim Label_old As New System.Windows.Forms.Label

        If FindControlByName1level(Panel_var_labels_host, VarLabelText & nome_id, Label_old) Then
            ' The raw value is shown in the label; the scale factor is not applied here or to the
            ' plotted point.
            Label_old.Text = CStr(val)

            Dim pane As GraphPane = Gr_MainGraph.GraphPane

            'Calcule time differential 
            Dim tDelta As TimeSpan = DateTime.Now.Subtract(_tempo_start)

            ' Curves are added with the variable id as their label, so the lookup by name finds
            ' the curve for nome_id.
            Dim curve As CurveItem = pane.CurveList.Item(nome_id)
            If curve Is Nothing Then Exit Sub

            Dim list As IPointListEdit = curve.Points

            ' Make sure the PointPairList is not empty
            If list Is Nothing Then Exit Sub

            ' Add new data point
            Dim xVal As Double = tDelta.TotalSeconds

            list.Add(xVal, val)

            ' Keep the X scale rolling, with the same width
            Dim xScale As Scale = pane.XAxis.Scale
            ' Rolls the X window forward at a fixed width. Example: window 0–30 and a point at
            ' 31.2 give a window from 1.2 to 31.2. Points inside the window leave it unchanged.
            If xVal > xScale.Max Then
                Dim period As Double = xScale.Max - xScale.Min
                xScale.Max = xVal
                xScale.Min = xScale.Max - period
            End If

            RefreshGraph()

            ' Example: a flush at 120 s and an update at 181 s give 61 s, which exceeds 60, so a
            ' new log file is written and the timer restarts.
            Dim sampled_tDelta As TimeSpan = DateTime.Now.Subtract(_tempo_last_caption)

            If sampled_tDelta.TotalSeconds > _maxSamplesForSelection Then
                LogMainVarsSamples()
                _tempo_last_caption = DateTime.Now
            End If
        End If

    End Sub

    ''' <summary>
    ''' Takes focus away from a checkbox as soon as it gets it, moving focus to Button_Zoom_null.
    ''' </summary>
    Private Sub Varlabel_DeactivateFocus(sender As Object, e As EventArgs)
        Button_Zoom_null.Focus()
    End Sub

    Private Sub FillVarLabelsPanels()

        ' Iterates over a copy, because disposing a control removes it from the panel's
        ' collection. Non-checkbox controls fail the cast and skip the handler removal, but they
        ' are still disposed below.
        For Each ictr As Control In New List(Of Control)(Panel_var_labels_host.Controls.Cast(Of Control)())
            Try
                Dim ick As CheckBox = CType(ictr, CheckBox)
                RemoveHandler ick.CheckedChanged, AddressOf Varlabel_CheckChanged
                RemoveHandler ick.GotFocus, AddressOf Varlabel_DeactivateFocus
                RemoveHandler ick.MouseWheel, AddressOf Panel_var_labels_host_MouseWheel

                RemoveHandler ick.MouseEnter, AddressOf handler_panel_var_labels_host_MouseEnter
                RemoveHandler ick.MouseLeave, AddressOf handler_panel_var_labels_host_MouseLeave

                ick.Dispose()
            Catch ex As Exception
                If ex.Message <> "Control is not a CheckBox" Then
                End If
            End Try
            ictr.Dispose()
        Next

        Dim row As Integer = 0
        Dim BOX_width As Integer = 0

        ' Names stored by save_Enh_variables during an earlier HideEnh; matching boxes are
        ' pre-checked below.
        Dim last_param_list As List(Of String) = Common.max_User.Load_LastPlotVars

        ' With an empty list both arrays have length zero, and the loops and AddRange below do
        ' nothing.
        Dim Var_BOX(_VarPViselist.Count - 1) As CheckBox
        Dim Var_LST(_VarPViselist.Count - 1) As System.Windows.Forms.Label
        Dim record As PlotVar
        For Each record In _VarPViselist

            Var_BOX(row) = New CheckBox
            Var_BOX(row).Font = New System.Drawing.Font("Microsoft Sans Serif", CSng("8"), FontStyle.Regular, GraphicsUnit.Point)
            Var_BOX(row).AutoSize = True
            Var_BOX(row).Text = record.TxtCheckBox
            Var_BOX(row).Name = record.NomeId
            Var_BOX(row).Visible = True
            Var_BOX(row).Left = _space_for_scrollbar
            ' Rows are stacked by checkbox height. Example: height 17 and row 2 give Top = 5 + 34
            ' + 5 = 44.
            Var_BOX(row).Top = CInt(_top_padding / 2 + ((Var_BOX(row).Height * row) + _div))

            AddHandler Var_BOX(row).CheckedChanged, AddressOf Varlabel_CheckChanged

            AddHandler Var_BOX(row).GotFocus, AddressOf Varlabel_DeactivateFocus
            AddHandler Var_BOX(row).MouseWheel, AddressOf Panel_var_labels_host_MouseWheel

            AddHandler Var_BOX(row).MouseEnter, AddressOf handler_panel_var_labels_host_MouseEnter
            AddHandler Var_BOX(row).MouseLeave, AddressOf handler_panel_var_labels_host_MouseLeave

            Var_LST(row) = New System.Windows.Forms.Label()
            Var_LST(row).Font = New System.Drawing.Font("Microsoft Sans Serif", CSng("8"), FontStyle.Bold, GraphicsUnit.Point)
            Var_LST(row).Name = VarLabelColor & record.NomeId
            Var_LST(row).AutoSize = False
            Var_LST(row).Visible = True
            Var_LST(row).TextAlign = System.Drawing.ContentAlignment.MiddleLeft

            Var_LST(row).BackColor = Panel_var_labels_host.BackColor

            row = row + 1
        Next

        ' Checkboxes and swatches are added before any box is checked, so the CheckedChanged
        ' handler can find the matching swatch by name.
        Panel_var_labels_host.Controls.AddRange(Var_BOX)
        Panel_var_labels_host.Controls.AddRange(Var_LST)

        For row = 0 To Var_BOX.Length - 1
            ' BOX_width ends as the right edge of the widest checkbox plus padding; it sizes the
            ' host panel and places the value labels.
            Dim iWidth As Integer = Var_BOX(row).Left + Var_BOX(row).Width + _left_padding
            If BOX_width < iWidth Then BOX_width = iWidth

            ' Setting Checked fires Varlabel_CheckChanged, which gives the swatch a palette colour
            ' and a border; if more than ten names were saved, the extra boxes are unchecked again
            ' with a message.
            If last_param_list.IndexOf(Var_BOX(row).Name) >= 0 Then  ' <-- se è stata salvata una selezione precedente, riportare quanto previsto
                Var_BOX(row).Checked = True
                Utils_SetVarLabelStatus(Var_LST(row), Var_BOX(row), False, False)
            Else
                ' Unchecked variables get a borderless swatch.
                Utils_SetVarLabelStatus(Var_LST(row), Var_BOX(row), False, True)
            End If
        Next

        ' The host panel is made tall enough to end half a top padding below the last checkbox;
        ' the enclosing panel scrolls when that is taller than it.
        If Var_BOX.Length > 0 Then Panel_var_labels_host.Height = CInt(Var_BOX(Var_BOX.Length - 1).Top + Var_BOX(Var_BOX.Length - 1).Height + _top_padding / 2)
        _side_panel_width = BOX_width

        Panel_var_labels_host.Width = BOX_width

        ' Sizes the right-hand pane to the checkbox column plus a 25 pixel margin.
        SplitContainer1.SplitterDistance = SplitContainer1.Width - BOX_width - 25

    End Sub

    ''' <summary>
    ''' Runs on every check change of a variable checkbox. Checking takes the next free palette
    ''' colour for the swatch; unchecking returns the swatch's colour to the pool and clears the
    ''' swatch.
    ''' </summary>
    Private Sub Varlabel_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Var_BOX As CheckBox = CType(sender, CheckBox)

        Dim Var_LST As New System.Windows.Forms.Label
        If FindControlByName1level(Panel_var_labels_host, VarLabelColor & Var_BOX.Name, Var_LST) Then

            If Var_BOX.Checked = True Then
                If PlotColor_available() = True Then
                    Var_LST.BackColor = PlotColor_in_use()
                    Var_LST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                    Exit Sub
                Else
                    MsgBox("Tutti i colori sono già in uso.", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
                    ' Unchecking here re-enters this handler on the unchecked path, which makes
                    ' the swatch transparent without a border.
                    Var_BOX.Checked = False
                    Exit Sub
                End If
            Else
                ' Releasing before the swatch turns transparent is what frees the slot; doing it
                ' afterwards would free nothing.
                PlotColor_release(Var_LST.BackColor)
            End If
            Var_LST.BackColor = Color.Transparent
            Var_LST.BorderStyle = System.Windows.Forms.BorderStyle.None
        End If

    End Sub

    ''' <summary>
    ''' Creates a live curve with the variable id as its label, which UpdateCurve uses to find it,
    ''' backed by a rolling list that keeps at most NUM_SAMPLES_PER_CURVE points.
    ''' </summary>
    Private Sub AddCurveNew(ByVal nome_id As String, ByVal BackColor As Color)

        Dim list1 As New RollingPointPairList(NUM_SAMPLES_PER_CURVE)

        ' This local hides the shared field of the same name, so live curves are drawn without
        ' point symbols.
        Dim _sto_simbolo As SymbolType = SymbolType.None
        With Gr_MainGraph.GraphPane.AddCurve(nome_id, list1, BackColor, _sto_simbolo)
            .Line.Width = CSng(_curveThickness)
        End With

    End Sub

    ''' <summary>
    ''' CurveList.IndexOf matches curves by label text and returns -1 when none matches.
    ''' </summary>
    Private Function CurveList_contains(ByVal a As String) As Boolean

        Return (Gr_MainGraph.GraphPane.CurveList.IndexOf(a) >= 0)

    End Function

    Private Function CurveList_index(ByVal a As String) As Integer

        Return (Gr_MainGraph.GraphPane.CurveList.IndexOf(a))

    End Function

    ''' <summary>
    ''' Removes the log files of any earlier run; any error while listing or deleting is ignored.
    ''' </summary>
    Private Sub LogClear()

        Try
            Dim LogFiles() As String
            LogFiles = System.IO.Directory.GetFiles(Common.TEMP_FOLDER)
            Dim file As String
            For Each file In LogFiles
                If System.IO.Path.GetFileName(file).StartsWith(_logFilename) Then
                    System.IO.File.Delete(file)
                End If
            Next

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Gives each curve a logged-up-to mark of 0. It must run after the curves are created, since
    ''' LogMainVarsSamples indexes this list by curve position.
    ''' </summary>
    Private Sub LogReset()
        _LastData.Clear()
        For Each scurve As CurveItem In Gr_MainGraph.GraphPane.CurveList
            _LastData.Add(0)
        Next

    End Sub

    ''' <summary>
    ''' Writes one log file with, for each curve in order, a header line followed by "x&lt;TAB&gt;y"
    ''' lines for the points newer than the last flush. It then advances the file counter; only IO
    ''' errors are caught.
    ''' </summary>
    Private Sub LogMainVarsSamples()
        Dim last_x As Double

        Try
            Dim log_line As String = ""

            Dim scurve As CurveItem
            For i As Integer = 0 To Gr_MainGraph.GraphPane.CurveList.Count - 1

                scurve = Gr_MainGraph.GraphPane.CurveList(i)
                log_line = log_line & _curveStep & scurve.Label.Text & vbCrLf

                For iPointIndex As Integer = 0 To scurve.Points.Count - 1
                    Dim point As PointPair = scurve.Points(iPointIndex)
                    last_x = point.X
                    ' Example: with a mark of 60.5 and points at 59.9, 60.5 and 61.0, only 61.0 is
                    ' written. The mark then becomes the X of the last point in the list.
                    If last_x > _LastData(i) Then
                        log_line = log_line & Double2String(last_x, 2) & vbTab & Double2String(point.Y, -1) & vbCrLf
                    End If
                Next

                _LastData(i) = last_x

            Next

            ' ASCII encoding is used here and when the files are read back, so both sides agree.
            System.IO.File.WriteAllText(_logFullFilename & String.Format("_{0}.txt", _logCount), log_line, System.Text.Encoding.ASCII)

            _logCount += 1
        Catch ex1 As System.IO.IOException
        End Try

    End Sub

    ''' <summary>
    ''' Builds an Excel XML workbook from the current run's log files and then shows it through
    ''' Load_Enh. It does nothing when no log file exists or the user cancels the save dialog.
    ''' </summary>
    Private Sub btn_create_enh_title()

        Dim iTitleTour As String
        Dim iTitleFile As String

        If _logCount = 0 Then
            Exit Sub
        End If

        CreateAndCheckDirectory(Common.GRAPH_FOLDER)
        Dim saveFileDialog_ As SaveFileDialog = New SaveFileDialog()
        With saveFileDialog_
            iTitleTour = Common.ConfigManager.NomeConfig & "_Graph " & DateTime.Now.ToString("dd-MM-yy") & ".xml"
            .FileName = iTitleTour
            .Filter = Common.XML_FILE_DIALOG_FILTER
            .FilterIndex = 0
            .InitialDirectory = Common.GRAPH_FOLDER
            If Not .ShowDialog() = DialogResult.OK Then
                Exit Sub
            End If

            iTitleFile = .FileName
            _startEndSaved.Clear()

            ' Only file 0 is scanned for headers, giving one series per curve in CurveList order;
            ' every later file repeats the same headers in the same order.
            Dim LogLines() As String = System.IO.File.ReadAllLines(_logFullFilename & String.Format("_{0}.txt", 0), System.Text.Encoding.ASCII)
            For Each log_line As String In LogLines
                If log_line.StartsWith(_curveStep) Then
                    Dim nome_var As String = log_line.Replace(_curveStep, "")
                    Dim se As RecordedSeries = New RecordedSeries
                    se.NomeId = nome_var
                    se.TxtLingua = Common.max_Lang.GetText_TableLabel(nome_var)
                    se.UnitaMisura = CaratterizzaVar(se.NomeId)
                    se.FattoreMolt = CaratterizzaFatt(se.NomeId)
                    _startEndSaved.Add(se)
                End If
            Next

            For j As Integer = 0 To _logCount - 1

                ' Starts at -1 so the first header line moves the index to series 0; each later
                ' header moves to the next series.
                Dim nome_var_id As Integer = -1

                LogLines = System.IO.File.ReadAllLines(_logFullFilename & String.Format("_{0}.txt", j), System.Text.Encoding.ASCII)
                For Each log_line As String In LogLines
                    If log_line.StartsWith(_curveStep) Then
                        nome_var_id += 1
                    Else
                        ' Data lines are "x<TAB>y" as written by LogMainVarsSamples, so data(0) is
                        ' the time and data(1) the value.
                        Dim data() As String = log_line.Split(CChar(vbTab))
                        Dim X As Double = String2Double(data(0))
                        Dim Y As Double = String2Double(data(1))

                        _startEndSaved(nome_var_id).x_list.Add(X)
                        _startEndSaved(nome_var_id).y_list.Add(Y)
                    End If
                Next
            Next

            Dim max_count As Integer = 0
            For Each record As RecordedSeries In _startEndSaved
                If record.x_list.Count > max_count Then max_count = record.x_list.Count
            Next
            ' Adds room for the three header rows plus one spare row above the longest series.
            max_count += 4

            Dim workbook_out As ExcelXmlWorkbook = New ExcelXmlWorkbook
            Dim worksheet_out As Worksheet = workbook_out(0)

            worksheet_out.Name = "CURVE"

            For i As Integer = 1 To max_count
                worksheet_out.AddRow()
            Next

            Dim row As Integer
            Dim cell_start As Cell
            Dim cell_stop As Cell

            ' Each series takes two columns: time in column 2*ic and value in 2*ic+1. Example:
            ' series 1 uses columns 2 and 3, with header rows 0 to 2 and data from row 3.
            For ic As Integer = 0 To _startEndSaved.Count - 1

                row = 0
                cell_start = worksheet_out(ic * 2, row)
                cell_stop = worksheet_out(ic * 2 + 1, row)
                ' Row 0: the display text, merged across the series' two columns.
                cell_start.Value = _startEndSaved.Item(ic).TxtLingua

                Dim aRange As Range = New Range(cell_start, cell_stop)
                aRange.Font.Bold = True
                aRange.Border.Sides = BorderSides.Top Or BorderSides.Right
                aRange.Alignment.Horizontal = Yogesh.ExcelXml.HorizontalAlignment.Center
                aRange.Merge()
                row += 1

                cell_start = worksheet_out(ic * 2, row)
                cell_stop = worksheet_out(ic * 2 + 1, row)
                ' Row 1: the factor, prefixed by "[", merged across both columns.
                cell_start.Value = "[" & CStr(_startEndSaved.Item(ic).FattoreMolt)
                aRange = New Range(cell_start, cell_stop)
                aRange.Font.Bold = True
                aRange.Border.Sides = BorderSides.Bottom Or BorderSides.Right
                aRange.Alignment.Horizontal = Yogesh.ExcelXml.HorizontalAlignment.Center
                aRange.Merge()
                row += 1

                cell_start = worksheet_out(ic * 2, row)
                cell_stop = worksheet_out(ic * 2 + 1, row)
                cell_start.Value = "TEMPO [sec]"
                cell_stop.Value = "VALORE"

                ' The unit is appended to the value header only when the series has one.
                If _startEndSaved.Item(ic).UnitaMisura <> "" Then
                    cell_stop.Value &= " [" & _startEndSaved.Item(ic).UnitaMisura & "]"
                End If

                cell_stop.Border.Sides = BorderSides.Right
                aRange = New Range(cell_start, cell_stop)
                aRange.Font.Bold = True
                aRange.Alignment.Horizontal = Yogesh.ExcelXml.HorizontalAlignment.Right

                row += 1

                For j As Integer = 0 To _startEndSaved.Item(ic).x_list.Count - 1
                    cell_start = worksheet_out(ic * 2, j + row)
                    cell_stop = worksheet_out(ic * 2 + 1, j + row)
                    cell_start.Value = _startEndSaved.Item(ic).x_list.Item(j)
                    cell_stop.Value = _startEndSaved.Item(ic).y_list.Item(j)
                    cell_start.Style.Interior.Color = Color.White
                    cell_stop.Style.Interior.Color = Color.White
                    cell_stop.Border.Sides = BorderSides.Right
                Next
            Next

            ' Freezes the three header rows so they stay visible while scrolling the data.
            worksheet_out.FreezeTopRows = 3

            ' FileMode.Create overwrites an existing file of the same name; the stream is closed
            ' even if Export throws.
            Dim workbook_out_output As System.IO.FileStream = New System.IO.FileStream(iTitleFile, IO.FileMode.Create)
            Try
                workbook_out.Export(workbook_out_output)
            Finally
                workbook_out_output.Close()
            End Try
            ' The export is opened right away as a static plot, replacing the live curves.
            Call Load_Enh(iTitleFile)

        End With

    End Sub

    Public Sub RedrawPlot()
        RefreshGraph()
    End Sub

    ''' <summary>
    ''' AxisChange recomputes any auto-scaled axis ranges, and Invalidate schedules a repaint; every
    ''' scale change in this form goes through here.
    ''' </summary>
    Private Sub RefreshGraph()
        Gr_MainGraph.AxisChange()
        Gr_MainGraph.Invalidate()
    End Sub

    ''' <summary>
    ''' Default empty view: Y from 0 to 10 and X from 0 to 30 seconds.
    ''' </summary>
    Private Sub NoPlot_Data()
        Dim yScale As Scale
        yScale = Gr_MainGraph.GraphPane.YAxis.Scale
        yScale.Min = 0
        Gr_MainGraph.GraphPane.YAxis.Scale.Max = 10
        Gr_MainGraph.GraphPane.XAxis.Scale.Min = 0
        Gr_MainGraph.GraphPane.XAxis.Scale.Max = 30
    End Sub

    ''' <summary>
    ''' Creates the chart control once, docks it to fill Panel_Grafico, and styles the pane dark
    ''' gray on black with no title, no legend and a hidden Y2 axis.
    ''' </summary>
    Private Sub Plot_aspect()

        Dim User_Background_color As Color = Color.DarkGray

        Gr_MainGraph = New ZedGraphControl
        Gr_MainGraph.Location = New System.Drawing.Point(0, 0)
        Gr_MainGraph.Size = New System.Drawing.Size(500, 250)
        With Gr_MainGraph
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .Dock = DockStyle.Fill
            .Margin = New Padding(0, 0, 0, 0)
            .TabIndex = 30
            .BackColor = Color.Black
        End With
        Panel_Grafico.BackColor = Color.Black
        Panel_Grafico.Controls.Add(Gr_MainGraph)

        Dim plt As New GraphPane()
        With plt
            .Title.Text = ""
            .Title.IsVisible = False

            'Titolo asse X (comune)
            .XAxis.Title.Text = "TEMPO [sec]"
            With .XAxis
                .IsVisible = True
                With .MajorGrid
                    .IsVisible = True
                End With
                .Color = User_Background_color
                .MajorGrid.Color = User_Background_color
                .MinorGrid.Color = User_Background_color
                .MajorTic.Color = User_Background_color
                .MinorTic.Color = User_Background_color
            End With

            .YAxis.Title.Text = ""
            .YAxis.IsVisible = True
            With .YAxis
                With .MajorGrid
                    .IsVisible = True
                End With
                .Color = User_Background_color
                .MajorGrid.Color = User_Background_color
                .MinorGrid.Color = User_Background_color
                .MajorTic.Color = User_Background_color
                .MinorTic.Color = User_Background_color
            End With

            .Y2Axis.Title.Text = ""
            With .Y2Axis
                .IsVisible = False
                With .MajorGrid
                    .IsVisible = True
                End With
                .Color = User_Background_color
                .MajorGrid.Color = User_Background_color
                .MinorGrid.Color = User_Background_color
                .MajorTic.Color = User_Background_color
                .MinorTic.Color = User_Background_color
            End With

            .YAxis.Scale.FontSpec.FontColor = User_Background_color
            .XAxis.Scale.FontSpec.FontColor = User_Background_color

            .Rect = New RectangleF(0, 0, Gr_MainGraph.Width, Gr_MainGraph.Height)

            .Border.IsVisible = False

            .Fill = _background_fill

            Dim _axis_font_tmp As System.Drawing.Font = _axis_font
            Dim _layout_f_font As System.Drawing.Font = _axis_font

            With .XAxis.Title
                .FontSpec.FontColor = User_Background_color
                .FontSpec.Family = _axis_font_tmp.FontFamily.Name
                .FontSpec.IsBold = _axis_font_tmp.Bold
                .FontSpec.IsItalic = _axis_font_tmp.Italic
                .FontSpec.IsUnderline = _axis_font_tmp.Underline
                .FontSpec.Size = _axis_font_tmp.Size
                .FontSpec.Border.IsVisible = False
            End With

            With .YAxis.Title
                .FontSpec.FontColor = User_Background_color
                .FontSpec.Family = _layout_f_font.FontFamily.Name
                .FontSpec.IsBold = _layout_f_font.Bold
                .FontSpec.IsItalic = _layout_f_font.Italic
                .FontSpec.IsUnderline = _layout_f_font.Underline
                .FontSpec.Size = _layout_f_font.Size
                .FontSpec.Border.IsVisible = False
            End With

            .Chart.Fill = _background_fill
            .Chart.Fill.SecondaryValueGradientColor = _background_color_1
            .Chart.Border.Color = User_Background_color

            ' Keeps font sizes fixed instead of scaling them with the pane size.
            .IsFontsScaled = False

        End With

        With plt.Legend
            .IsVisible = False
        End With

        Gr_MainGraph.GraphPane = plt

        ' Any mouse zoom on the chart unchecks the autoscale button, so a later update does not
        ' undo the manual zoom.
        AddHandler Gr_MainGraph.ZoomEvent, New ZedGraphControl.ZoomEventHandler(Sub(sender, oldState, newState)
                                                                                    ' dopo uno zoom manuale disabilitare autoscale
                                                                                    ZoomBeforeInvalidate()
                                                                                End Sub)

    End Sub

    ''' <summary>
    ''' Button_clear_view, which opens a saved workbook, is enabled only while stopped. Passing True
    ''' also disables export (Button_Zoom_in) and the curve dialog (Button_curve_invis) whatever the
    ''' run state.
    ''' </summary>
    Private Sub Panel_start_stop_rebuild(Optional disabled_controls As Boolean = False)
        With Button_clear_view
            .Enabled = (Not _Started)
        End With
        If disabled_controls Then
            Button_Zoom_in.Enabled = False
            Button_curve_invis.Enabled = False
            Exit Sub
        End If

        Button_Zoom_in.Enabled = (Not _Started)
        Button_curve_invis.Enabled = (Not _Started)
    End Sub

    Private Sub Form_Plot_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        ' Numeric keypad 8, 2, 4 and 6 pan the chart like their on-screen buttons and highlight
        ' that button yellow until the key is released.
        Select Case e.KeyCode
            Case Keys.NumPad8
                Button_zoom_x_piuP.BackColor = Color.Yellow
                Button_zoom_x_piuP.BringToFront()
                DO_ZOOM(ZoomDirection.Up)
            Case Keys.NumPad2
                Button_zoom_x.BackColor = Color.Yellow
                Button_zoom_x.BringToFront()
                DO_ZOOM(ZoomDirection.Down)
            Case Keys.NumPad4
                Button_zoom_x_menoP.BackColor = Color.Yellow
                Button_zoom_x_menoP.BringToFront()
                DO_ZOOM(ZoomDirection.Left)
            Case Keys.NumPad6
                Button_zoom_y_menoP.BackColor = Color.Yellow
                Button_zoom_y_menoP.BringToFront()
                DO_ZOOM(ZoomDirection.Right)
            Case Keys.NumPad3
            Case Keys.NumPad5
            Case Keys.NumPad7
            Case Keys.Space
        End Select
    End Sub

    Private Sub Form_Plot_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp

        Select Case e.KeyCode

            Case Keys.NumPad8
                Button_zoom_x_piuP.BackColor = Color.FromKnownColor(KnownColor.Control)
            Case Keys.NumPad2
                Button_zoom_x.BackColor = Color.FromKnownColor(KnownColor.Control)
            Case Keys.NumPad4
                Button_zoom_x_menoP.BackColor = Color.FromKnownColor(KnownColor.Control)
            Case Keys.NumPad6
                Button_zoom_y_menoP.BackColor = Color.FromKnownColor(KnownColor.Control)
            Case Keys.NumPad3
            Case Keys.NumPad5
            Case Keys.NumPad7
        End Select

    End Sub

    ''' <summary>
    ''' Clears the stop flag and shows the expand icon; used at load and at every start or stop.
    ''' </summary>
    Private Sub SideCurveStep_setIcon_expand()
        _main_read_stopped = False
        Button_Side_panel_expand.ImageKey = "application_side_expand.png"

    End Sub

    ''' <summary>
    ''' Each click flips _main_read_stopped; the icon shows expand while the flag is True and
    ''' contract while it is False.
    ''' </summary>
    Private Sub SideCurveStep_setIcon_collapse()
        If _main_read_stopped Then
            _main_read_stopped = False
            Button_Side_panel_expand.ImageKey = "application_side_contract.png"
        Else
            _main_read_stopped = True
            Button_Side_panel_expand.ImageKey = "application_side_expand.png"
        End If
    End Sub

    Private Sub Form_Plot_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        SideCurveStep_setIcon_expand()

        ' The caption and tooltips are set to key-like strings and shown as they are.
        Me.Text = "TEXT_VARIABLES_SCOPE"

        Dim tooltip_timeDelay As Integer = 500

        With Me.ToolTip1
            .InitialDelay = tooltip_timeDelay
            .ReshowDelay = 100
            .AutoPopDelay = 5000
            .SetToolTip(Button_clear_view, "tooltip_clear_view")
            .SetToolTip(Button_Zoom_in, "tooltip_fit_screen")
            .SetToolTip(Button_Refresh, "tooltip_start_refresh")
            .SetToolTip(Button_autoscale_on, "tooltip_autoscale_on")
            .SetToolTip(Button_Zoom_out, "tooltip_track_selection")
            .SetToolTip(Button_zoom_x_menoP, "tooltip_zoom_xy")
            .SetToolTip(Button_zoom_y_menoP, "tooltip_zoom_xy")
            .SetToolTip(Button_zoom_x_piuP, "tooltip_zoom_xy")
            .SetToolTip(Button_zoom_x, "tooltip_zoom_xy")
            .SetToolTip(Button_add_label, "tooltip_start")
        End With
        ToolTip1.SetToolTip(Button_curve_invis, "tooltip_expand_side")

        ToolTip1.SetToolTip(Button_Side_panel_expand, "tooltip_collapse_side")

        ' Runs after the tooltips are set; it builds the chart on first load and opens the
        ' workbook given to the constructor, if any.
        InitializePlot()

    End Sub

    ''' <summary>
    ''' Resets the chart to an empty default view: export and curve buttons disabled, old logs
    ''' deleted, chart created or cleared, default window set, then the pending workbook loaded if
    ''' one was given.
    ''' </summary>
    Private Sub InitializePlot()
        Panel_start_stop_rebuild(True)

        LogClear()

        If Gr_MainGraph IsNot Nothing Then
            clear_view()
        Else
            Plot_aspect()
        End If

        NoPlot_Data()

        RefreshGraph()

        If _LoadPreviousSavedCall Then
            Call Load_Enh(_PreviousSavedFilename)
        End If

    End Sub

    ''' <summary>
    ''' Removes all curves and every graph object, which includes the dashed time markers added by
    ''' Plot_CaptureXAxisTimesampleEnd.
    ''' </summary>
    Private Sub clear_view()

        Dim Rwndx As GraphPane = Gr_MainGraph.GraphPane
        ' rimuove grafici e linee verticali
        Rwndx.CurveList.Clear()
        Rwndx.GraphObjList.Clear()
        RefreshGraph()

    End Sub

    ''' <summary>
    ''' Refills _checkList with the checked checkboxes in panel order and reports whether any was
    ''' found; callers use the result to refuse a start or save with nothing selected.
    ''' </summary>
    Private Function clickCheck() As Boolean
        Dim found As Boolean = False
        _checkList.Clear()

        For Each ictr As Object In Panel_var_labels_host.Controls
            If ictr.GetType.Name = "CheckBox" Then
                Dim ick As CheckBox = CType(ictr, CheckBox)
                If ick.Checked Then
                    _checkList.Add(ick)
                    found = True
                End If
            End If
        Next
        Return found
    End Function

    ''' <summary>
    ''' Disables the checkboxes while a run is active, so the plotted set cannot change under the
    ''' curves and logs.
    ''' </summary>
    Private Sub VarCheckBoxes_lock(ByVal lock As Boolean)
        For Each ictr As Object In Panel_var_labels_host.Controls
            If ictr.GetType.Name = "CheckBox" Then
                ictr.Enabled = Not lock
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one value label per checked variable on the same row as its checkbox, to the right of
    ''' the checkbox column. Example: a width of 200 places labels at 205, 71 pixels wide, and
    ''' widens the panel to 280.
    ''' </summary>
    Private Sub ValueLabels_Add()

        Dim VarLstRecord As CheckBox
        Dim Var_LST As System.Windows.Forms.Label

        For Each VarLstRecord In _checkList

            Var_LST = New System.Windows.Forms.Label()
            With Var_LST
                .AutoSize = True
                .Visible = True
                .Text = VarLabelText
                .Name = VarLabelText & VarLstRecord.Name
                .Font = VarLstRecord.Font
                .ForeColor = Color.Black
                .BackColor = Panel_var_labels_host.BackColor
                .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                .TextAlign = System.Drawing.ContentAlignment.MiddleLeft
                ' Top + 2 with height - 4 centers the label on the checkbox row.
                .Top = VarLstRecord.Top + 2
                .Left = _side_panel_width + _left_padding
                .AutoSize = False
                .Width = CInt(_side_panel_width / 2 - 29)
                .Height = VarLstRecord.Height - 4
            End With
            Panel_var_labels_host.Controls.Add(Var_LST)

            Var_LST.BringToFront()
        Next

        Panel_var_labels_host.Width += Panel_var_labels_host.Width / 2 - 20

    End Sub

    ''' <summary>
    ''' Removes the value labels by name using _checkList. The checkboxes were locked during the
    ''' run, so the list still names the same variables, and the panel goes back to the checkbox
    ''' column width.
    ''' </summary>
    Private Sub ValueLabels_Remove()

        Dim Var_LST As New System.Windows.Forms.Label
        For Each VarLstRecord As CheckBox In _checkList
            If FindControlByName1level(Panel_var_labels_host, VarLabelText & VarLstRecord.Name, Var_LST) Then
                Panel_var_labels_host.Controls.Remove(Var_LST)
                Var_LST.Dispose()
            End If
        Next

        Panel_var_labels_host.Width = _side_panel_width

    End Sub

    ''' <summary>
    ''' True turns the swatch into a wide row label showing the checkbox text in white over its
    ''' colour, placed in front so it covers the checkbox. False shrinks it back to a small square
    ''' at the left; example: a 17 pixel box gives a 9 by 9 swatch, 3 pixels down.
    ''' </summary>
    Private Sub Utils_SetVarLabelStatus(ByRef Var_LST As System.Windows.Forms.Label, ByRef Var_BOX As CheckBox, ByVal newstate As Boolean, hide_label As Boolean)

        If newstate Then
            Var_LST.Text = Var_BOX.Text
            Var_LST.Width = 1000
            Var_LST.Height = Var_BOX.Height + 2
            Var_LST.Top = Var_BOX.Top - 1
            Var_LST.BorderStyle = System.Windows.Forms.BorderStyle.None
            Var_LST.ForeColor = Color.White
            Var_LST.BringToFront()
            Exit Sub
        Else
            Var_LST.Text = ""
            Var_LST.Width = Var_BOX.Height - 8
            Var_LST.Height = Var_LST.Width
            Var_LST.Left = _left_padding
            Var_LST.Top = Var_BOX.Top + 3
            If hide_label Then
                Var_LST.BorderStyle = System.Windows.Forms.BorderStyle.None
            Else
                Var_LST.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            End If
        End If
        ' Only the compact form reaches here, making any text the same colour as the panel
        ' background.
        Var_LST.ForeColor = Panel_var_labels_host.BackColor
    End Sub

    ''' <summary>
    ''' Turns each checked variable's swatch into a row label and creates its curve in the swatch
    ''' colour, so each curve matches its swatch. The panel is hidden during the changes and shown
    ''' again at the end.
    ''' </summary>
    Private Sub VarLabelsPanels_Show()

        Panel_variables.Visible = False
        Dim Var_LST As New System.Windows.Forms.Label

        For Each VarLstRecord As CheckBox In _checkList
            If FindControlByName1level(Panel_var_labels_host, VarLabelColor & VarLstRecord.Name, Var_LST) Then
                Utils_SetVarLabelStatus(Var_LST, VarLstRecord, True, False)
                AddCurveNew(VarLstRecord.Name, Var_LST.BackColor)
            End If
        Next

        Panel_variables.Visible = True

    End Sub

    ''' <summary>
    ''' Shrinks the swatches of the plotted variables back to bordered squares when a run stops.
    ''' </summary>
    Private Sub VarLabelsPanels_Hide()

        Dim Var_LST As New System.Windows.Forms.Label

        For Each VarLstRecord As CheckBox In _checkList
            If FindControlByName1level(Panel_var_labels_host, VarLabelColor & VarLstRecord.Name, Var_LST) Then
                Utils_SetVarLabelStatus(Var_LST, VarLstRecord, False, False)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Opens a workbook in the layout written by btn_create_enh_title and draws each column pair as
    ''' a static curve with a floating legend. A file that cannot be imported shows a message and
    ''' leaves the chart unchanged.
    ''' </summary>
    Private Sub Load_Enh(ByVal iTitleFile As String)

        Dim workbook_in As ExcelXmlWorkbook = ExcelXmlWorkbook.Import(iTitleFile)
        If workbook_in Is Nothing Then
            MsgBox("Impossibile aprire il file.", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            Exit Sub
        End If

        Button_Zoom_in.Enabled = False

        Text = "TEXT_SINGLE_PLOT " & System.IO.Path.GetFileName(iTitleFile)

        Dim Rwndx As Worksheet = workbook_in("CURVE")

        _startEndSaved.Clear()

        Dim row_var_name As Row = Rwndx(0)
        Dim row_var_min As Row = Rwndx(1)
        Dim row_var_max As Row = Rwndx(2)
        Dim row_var_fatt As Row = Rwndx(3)

        Dim max_rows As Integer = 0
        ' Counts the non-empty cells in row 2 from column 0. Example: cells 0 to 5 filled and 6
        ' empty give max_rows = 5.
        Dim temp_row_int As Integer = 0
        While row_var_max(temp_row_int).IsEmpty = False
            temp_row_int += 1
        End While
        max_rows = temp_row_int - 1

        If max_rows >= 0 Then
            temp_row_int = max_rows

            ' Works from the last column back to the first, so deleting a column does not shift
            ' the columns still to be checked.
            While temp_row_int >= 0
                If row_var_fatt(temp_row_int).IsEmpty Then
                    Rwndx.DeleteColumn(temp_row_int)
                End If
                temp_row_int -= 1
            End While

            Dim value_string As String = ""
            Dim col_indx As Integer = 0

            While row_var_name(col_indx).IsEmpty = False

                Dim record As RecordedSeries = New RecordedSeries
                value_string = CStr(row_var_name(col_indx).Value)
                record.NomeId = value_string
                record.TxtLingua = value_string

                value_string = CStr(row_var_min(col_indx).Value)
                If value_string.StartsWith(_curveStep) Then
                    value_string = value_string.Remove(0, 2)
                Else
                    value_string = _curveStep & "0"
                End If
                record.FattoreMolt = String2Double(value_string)

                value_string = CStr(row_var_max(col_indx + 1).Value)
                If value_string.StartsWith("( ") Then
                    value_string = value_string.Remove(0, 3)
                    value_string = value_string.TrimEnd(CChar(")"))
                Else
                    value_string = ""
                End If
                record.UnitaMisura = value_string

                _startEndSaved.Add(record)

                ' Each series takes two columns, so the next series' name is two columns to the
                ' right.
                col_indx += 2
            End While

            Dim maxX As Double = 0
            Dim x As Double
            Dim y As Double

            For ic As Integer = 0 To _startEndSaved.Count - 1
                ' Data starts at row 3, after the three header rows, and reads down each time
                ' column until its first empty cell.
                Dim inner_cell As Integer = 3
                While Rwndx(ic * 2, inner_cell).IsEmpty = False
                    x = String2Double(CStr(Rwndx(ic * 2, inner_cell).Value))
                    y = String2Double(CStr(Rwndx(ic * 2 + 1, inner_cell).Value))

                    _startEndSaved.Item(ic).x_list.Add(x)
                    _startEndSaved.Item(ic).y_list.Add(y)

                    ' The largest time across all series becomes the right end of the X axis, so
                    ' every series fits the view.
                    If maxX < x Then maxX = x
                    inner_cell += 1
                End While
            Next

            clear_view()

            Dim Symbol As ZedGraph.SymbolType = SymbolType.None
            Dim pane As GraphPane = Gr_MainGraph.GraphPane

            Dim aCurve As PlotVar

            For ic As Integer = 0 To _startEndSaved.Count - 1
                Dim serie As RecordedSeries = _startEndSaved(ic)
                aCurve = New PlotVar(serie.NomeId, serie.NomeId, serie.UnitaMisura, serie.FattoreMolt)

                Dim list2 As New PointPairList()
                list2.Add(serie.x_list.ToArray, serie.y_list.ToArray)
                ' The palette index follows the series position, so series i uses colour i.
                pane.AddCurve(aCurve.TxtCheckBox, list2, _var_selected_colors_list(ic), Symbol).Line.Width = CSng(_curveThickness)
            Next

            pane.Legend.IsVisible = True
            pane.Legend.Position = LegendPos.Float
            pane.Legend.Location = New ZedGraph.Location(0.95F, 0.05F, CoordType.PaneFraction, AlignH.Right, AlignV.Top)
            pane.Legend.FontSpec.Size = 12.0F
            pane.Legend.FontSpec.FontColor = Color.DarkGray
            pane.Legend.Fill = New ZedGraph.Fill(Color.FromArgb(10, 10, 10))
            pane.Legend.Border.Color = Color.FromArgb(30, 30, 30)
            pane.Legend.IsHStack = False
            pane.XAxis.Scale.Min = 0
            pane.XAxis.Scale.Max = maxX
            ' Y is auto-scaled once by the refresh below and then fixed, so later pans and zooms
            ' are not undone.
            pane.YAxis.Scale.MinAuto = True
            pane.YAxis.Scale.MaxAuto = True
            ' MUST Call this to update the graph
            RefreshGraph()

            pane.YAxis.Scale.MinAuto = False
            pane.YAxis.Scale.MaxAuto = False

            ' The curve selection dialog is offered only when the file held at least one series.
            Button_curve_invis.Enabled = (Gr_MainGraph.GraphPane.CurveList.Count > 0)
        End If

    End Sub

    Private Sub ZoomBeforeInvalidate()

        ' Unchecking fires Button_autoscale_on_CheckedChanged, which turns off Y auto-scaling and
        ' redraws.
        Button_autoscale_on.Checked = False

    End Sub

    ''' <summary>
    ''' Pans the view by a tenth of its current span without changing the span. Example: X from 0 to
    ''' 30 with Left gives 3 to 33. The spans are rounded to Integer first, so a span below 0.5
    ''' moves nothing.
    ''' </summary>
    Private Sub DO_ZOOM(ByVal ZDir As ZoomDirection)
        Dim Rwndx As GraphPane = Gr_MainGraph.GraphPane
        Dim i As Integer = Gr_MainGraph.GraphPane.CurveList.Count
        If i = 0 Then Exit Sub

        ' Auto-scaling is turned off first so the next axis update keeps the shifted Y range.
        Button_autoscale_on.Checked = False

        Dim frame_w As Integer = CInt(Rwndx.XAxis.Scale.Max - Rwndx.XAxis.Scale.Min)
        Dim frame_h As Integer = CInt(Rwndx.YAxis.Scale.Max - Rwndx.YAxis.Scale.Min)
        Dim marginX As Double = frame_w / 10
        Dim marginY As Double = frame_h / 10

        Select Case ZDir
            Case ZoomDirection.Up
                Rwndx.YAxis.Scale.Min -= marginY
                Rwndx.YAxis.Scale.Max -= marginY
            Case ZoomDirection.Down
                Rwndx.YAxis.Scale.Min += marginY
                Rwndx.YAxis.Scale.Max += marginY
            Case ZoomDirection.Left
                Rwndx.XAxis.Scale.Min += marginX
                Rwndx.XAxis.Scale.Max += marginX
            Case ZoomDirection.Right
                Rwndx.XAxis.Scale.Min -= marginX
                Rwndx.XAxis.Scale.Max -= marginX
        End Select

        ' MUST Call this to update the graph
        RefreshGraph()

    End Sub

    ''' <summary>
    ''' Adds a dashed vertical marker at the current elapsed time, clipped to the chart area,
    ''' running from below the Y minimum to above the Y maximum.
    ''' </summary>
    Private Sub Plot_CaptureXAxisTimesampleEnd()

        ' Calcule time differential 
        Dim tDelta As TimeSpan = DateTime.Now.Subtract(_tempo_start)
        Dim xVal As Double

        Dim start_y As Double

        Dim stop_y As Double

        xVal = tDelta.TotalSeconds

        Dim pane As GraphPane = Gr_MainGraph.GraphPane

        ' Stretches past the range whatever the sign. Example: Min -4 gives -6 and Min 2 gives 1;
        ' Max 10 gives 15 and Max -3 gives -1.5.
        start_y = (pane.YAxis.Scale.Min * 1.5)
        If pane.YAxis.Scale.Min > 0 Then start_y = (pane.YAxis.Scale.Min * 0.5)

        stop_y = (pane.YAxis.Scale.Max * 1.5)
        If pane.YAxis.Scale.Max < 0 Then stop_y = (pane.YAxis.Scale.Max * 0.5)

        Dim myMark As LineObj = New LineObj(Color.DimGray, (xVal), start_y, (xVal), stop_y)

        myMark.IsClippedToChartRect = True
        myMark.IsVisible = True
        myMark.Line.Style = DashStyle.Dash
        myMark.Line.Width = 2

        pane.GraphObjList.Add(myMark)

    End Sub

    ''' <summary>
    ''' Toggles acquisition. Stopping removes the value labels, restores the swatches, unlocks the
    ''' checkboxes, writes a final log file and offers the export. Starting needs at least one
    ''' checked variable, builds the curves and labels, resets time and logs, and opens an X window
    ''' of 0 to 30 seconds.
    ''' </summary>
    Public Sub StartAcquisition()
        Dim LocalRefresh As Boolean = Button_Zoom_null.Focus()

        SideCurveStep_setIcon_expand()

        If _Started Then
            Button_add_label.Enabled = False
            _Started = False
            ValueLabels_Remove()
            VarLabelsPanels_Hide()
            VarCheckBoxes_lock(False)
            Panel_start_stop_rebuild(False)
            ' The final flush catches points added since the last timed flush, so the export holds
            ' the whole run.
            LogMainVarsSamples()
            ' The export reads the log files, so it must come after the final flush.
            btn_create_enh_title()
            Button_add_label.ImageKey = "windows_window.png"
            Button_add_label.Text = "VARIABLES"
            ToolTip1.SetToolTip(Button_add_label, "tooltip_start")
            Button_add_label.Enabled = True
            Button_Side_panel_expand.Enabled = False
        Else
            Me.Button_add_label.Enabled = False

            If Not clickCheck() Then
                MsgBox("Attenzione: non ci sono variabili attive per il grafico.", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
                Me.Button_add_label.Enabled = True
                Exit Sub
            End If

            Text = "Grafico Variabili"

            ' Curves from the previous run, or from a loaded file, are removed before new ones are
            ' added.
            clear_view()
            Gr_MainGraph.GraphPane.Legend.IsVisible = False
            VarLabelsPanels_Show()
            ValueLabels_Add()
            VarCheckBoxes_lock(True)

            _tempo_start = DateTime.Now
            _tempo_last_caption = DateTime.Now
            _logCount = 0

            ' The previous run's log files are deleted and the marks reset only after the curves
            ' exist, so _LastData has exactly one entry per new curve.
            LogClear()
            LogReset()

            Gr_MainGraph.GraphPane.XAxis.Scale.Min = 0
            Gr_MainGraph.GraphPane.XAxis.Scale.Max = 30

            ' Set last, after all the run state is ready; UpdateCurve already works once value
            ' labels and curves exist.
            _Started = True

            Panel_start_stop_rebuild(False)

            Button_add_label.ImageKey = "bullet_start_toggle.png"
            Button_add_label.Text = "RUNNING"
            ToolTip1.SetToolTip(Button_add_label, "")

            Button_add_label.Enabled = True
            Button_Side_panel_expand.Enabled = True
        End If

    End Sub

    Public ReadOnly Property IsMainVarReadStopped As Boolean
        Get
            Return _main_read_stopped
        End Get
    End Property

    Private Sub Button_Side_panel_expand_Click(sender As Object, e As EventArgs) Handles Button_Side_panel_expand.Click
        SideCurveStep_setIcon_collapse()

    End Sub

    Private Sub Button_add_label_Click(sender As Object, e As EventArgs) Handles Button_add_label.Click
        StartAcquisition()
    End Sub

    ''' <summary>
    ''' Handles Button_clear_view and opens a workbook chosen from the graph folder through
    ''' Load_Enh.
    ''' </summary>
    Private Sub Button_Open_plc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_clear_view.Click
        Dim LocalRefresh As Boolean = Button_Zoom_null.Focus()
        CreateAndCheckDirectory(Common.GRAPH_FOLDER)

        Dim openFileDialog_ As OpenFileDialog = New OpenFileDialog()
        With openFileDialog_
            .FileName = ""
            .Filter = Common.XML_FILE_DIALOG_FILTER
            .FilterIndex = 0
            .InitialDirectory = Common.GRAPH_FOLDER
            If .ShowDialog() = DialogResult.OK Then
                Call Load_Enh(.FileName)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Handles Button_Zoom_in and exports the log files of the last run; with no log files it does
    ''' nothing.
    ''' </summary>
    Private Sub Button1_save_Enh_click(sender As Object, e As EventArgs) Handles Button_Zoom_in.Click
        Button_Zoom_null.Focus()

        btn_create_enh_title()

    End Sub

    ''' <summary>
    ''' Fits both axes to the data once, then fixes X. Y stays auto-scaled only while the autoscale
    ''' button is checked.
    ''' </summary>
    Private Sub Button_refresh_Click(sender As Object, e As EventArgs) Handles Button_Refresh.Click
        Dim LocalRefresh As Boolean = Button_Zoom_null.Focus()

        Dim Rwndx As GraphPane = Gr_MainGraph.GraphPane
        Dim i As Integer = Gr_MainGraph.GraphPane.CurveList.Count
        If i = 0 Then Exit Sub

        Rwndx.XAxis.Scale.MinAuto = True
        Rwndx.XAxis.Scale.MaxAuto = True
        Rwndx.YAxis.Scale.MinAuto = True
        Rwndx.YAxis.Scale.MaxAuto = True

        ' MUST Call this to update the graph
        RefreshGraph()

        Rwndx.XAxis.Scale.MinAuto = False
        Rwndx.XAxis.Scale.MaxAuto = False

        If Button_autoscale_on.Checked Then Exit Sub

        Rwndx.YAxis.Scale.MinAuto = False
        Rwndx.YAxis.Scale.MaxAuto = False

    End Sub

    Private Sub Button_autoscale_on_CheckedChanged(sender As Object, e As EventArgs) Handles Button_autoscale_on.CheckedChanged
        Dim LocalRefresh As Boolean = Button_Zoom_null.Focus()

        Dim Rwndx As GraphPane = Gr_MainGraph.GraphPane

        ' Checked makes Y follow the data on every refresh; unchecked keeps the current Y range.
        If Button_autoscale_on.Checked Then
            Rwndx.YAxis.Scale.MinAuto = True
            Rwndx.YAxis.Scale.MaxAuto = True
            Button_autoscale_on.ImageKey = "page_save.png"
        Else
            Rwndx.YAxis.Scale.MinAuto = False
            Rwndx.YAxis.Scale.MaxAuto = False
            Button_autoscale_on.ImageKey = "page_save_toggle.png"
        End If

        ' MUST Call this to update the graph
        RefreshGraph()

    End Sub

    Private Sub Button_Zoom_out_Click(sender As Object, e As EventArgs) Handles Button_Zoom_out.Click
        Dim LocalRefresh As Boolean = Button_Zoom_null.Focus()

        Dim Rwndx As GraphPane = Gr_MainGraph.GraphPane
        If Gr_MainGraph.GraphPane.CurveList.Count <> 0 Then
            ' Steps back through the chart's saved zoom states; with no curves nothing happens.
            Gr_MainGraph.ZoomOut(Rwndx)
        End If

    End Sub

    Private Sub Button_curve_invis_Click(sender As Object, e As EventArgs) Handles Button_curve_invis.Click
        Dim LocalRefresh As Boolean = Button_Zoom_null.Focus()

        Dim Rwndx As GraphPane = Gr_MainGraph.GraphPane

        Dim Curve_List As ZedGraph.CurveList = Rwndx.CurveList

        ' The dialog is given the pane's curve list to work on.
        Dim wndx As New Form_SelectTrack(Curve_List)
        Rwndx.CurveList = Curve_List

        ' show the form
        wndx.ShowDialog(CType(Me, IWin32Window))

    End Sub

    ''' <summary>
    ''' On-screen pan buttons, each moving the view by a tenth of its span through DO_ZOOM.
    ''' </summary>
    Private Sub Button_zoom_x_menoP_Click(sender As Object, e As EventArgs) Handles Button_zoom_x_menoP.Click
        Button_Zoom_null.Focus()
        DO_ZOOM(ZoomDirection.Left)

    End Sub

    Private Sub Button_zoom_y_menoP_Click(sender As Object, e As EventArgs) Handles Button_zoom_y_menoP.Click
        Button_Zoom_null.Focus()
        DO_ZOOM(ZoomDirection.Right)

    End Sub

    Private Sub Button_zoom_x_Click(sender As Object, e As EventArgs) Handles Button_zoom_x.Click
        Button_Zoom_null.Focus()
        DO_ZOOM(ZoomDirection.Down)
    End Sub

    Private Sub Button_zoom_x_piuP_Click(sender As Object, e As EventArgs) Handles Button_zoom_x_piuP.Click
        Button_Zoom_null.Focus()
        DO_ZOOM(ZoomDirection.Up)
    End Sub

    ''' <summary>
    ''' Bringing a focused pan button to the front keeps it visible over the neighbouring buttons.
    ''' </summary>
    Private Sub Button_zoom_x_menoP_GotFocus(sender As Object, e As EventArgs) Handles Button_zoom_x_menoP.GotFocus
        CType(sender, Button).BringToFront()
    End Sub
    Private Sub Button_zoom_x_piuP_GotFocus(sender As Object, e As EventArgs) Handles Button_zoom_x_piuP.GotFocus
        CType(sender, Button).BringToFront()
    End Sub
    Private Sub Button_zoom_x_GotFocus(sender As Object, e As EventArgs) Handles Button_zoom_x.GotFocus
        CType(sender, Button).BringToFront()
    End Sub
    Private Sub Button_zoom_y_menoP_GotFocus(sender As Object, e As EventArgs) Handles Button_zoom_y_menoP.GotFocus
        CType(sender, Button).BringToFront()
    End Sub

    ''' <summary>
    ''' Handles Button_Acquisition_start and restores a variable selection from a .set file written
    ''' by Button_Save_enh_click. The file must split into exactly three parts (timestamp, names,
    ''' checksum), and its checksum must match, before any checkbox changes.
    ''' </summary>
    Private Sub Button1_select_file_open(sender As Object, e As EventArgs) Handles Button_Acquisition_start.Click
        Dim LocalRefresh As Boolean = Button_Zoom_null.Focus()
        CreateAndCheckDirectory(Common.GRAPH_FOLDER)

        Dim openFileDialog_ As OpenFileDialog = New OpenFileDialog()
        With openFileDialog_
            .FileName = ""
            .Filter = Common.SET_FILE_DIALOG_FILTER
            .FilterIndex = 0
            .InitialDirectory = Common.GRAPH_FOLDER
            If Not .ShowDialog() = DialogResult.OK Then
                Exit Sub
            End If

            Dim set_file As String = ""
            Try
                set_file = System.IO.File.ReadAllText(.FileName)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
                Exit Sub
            End Try

            Dim separators As String() = {_sep_rec_before_csum}
            Dim separators_var As String() = {_sep_add_var}

            Dim main_toks As String() = set_file.Split(separators, StringSplitOptions.RemoveEmptyEntries)

            If main_toks.Length <> 3 Then
                MsgBox("File non di configurazione valido.", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
                Exit Sub
            End If

            ' Rebuilds the exact text that was hashed when the file was saved: the timestamp, the
            ' separator, then the names each followed by _sep_add_var.
            set_file = main_toks(0) & _sep_rec_before_csum & main_toks(1)

            ' Hashing works on the upper-cased text plus _encrypt_default, the same way as when
            ' saving, so a changed name or timestamp gives a different checksum.
            Dim CheckSum As String = CommonLibVB.MD5Helper.GenerateHashCodeHEX(set_file.ToUpper & _encrypt_default)
            If main_toks(2) <> CheckSum Then
                MsgBox("Errore: file di configurazione alterato rispetto all'originale!", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_NAME)
                Exit Sub
            End If

            Dim var_list As String() = main_toks(1).Split(separators_var, StringSplitOptions.RemoveEmptyEntries)
            ' un set senza variabili significa un reset delle variabili
            Select_SET_vars()

            For Each rec As String In var_list
                For Each ictr As Object In Panel_var_labels_host.Controls
                    If ictr.GetType.Name = "CheckBox" Then
                        With CType(ictr, CheckBox)
                            ' Checking a box takes a colour through Varlabel_CheckChanged; past
                            ' ten names the extra boxes are refused with a message.
                            If .Name = rec And .Checked = False Then
                                .Checked = True
                                Exit For
                            End If
                        End With
                    End If
                Next
            Next

        End With

    End Sub

    ''' <summary>
    ''' Unchecks every checked variable; each uncheck returns its colour to the pool through the
    ''' CheckedChanged handler.
    ''' </summary>
    Private Sub Select_SET_vars()
        For Each ictr As Object In Panel_var_labels_host.Controls
            If ictr.GetType.Name = "CheckBox" Then
                Dim ick As CheckBox = CType(ictr, CheckBox)
                If ick.Checked Then ick.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handles Button_Acquisition_stop and saves the current selection as a .set file. Example:
    ''' timestamp T and names A and B give T S A V B V S H, where S and V are the separators and H
    ''' is the hash of the upper-cased text before the second S.
    ''' </summary>
    Private Sub Button_Save_enh_click(sender As Object, e As EventArgs) Handles Button_Acquisition_stop.Click
        Dim LocalRefresh As Boolean = Button_Zoom_null.Focus()

        ' An empty selection is refused, so a saved file always holds at least one name.
        If Not clickCheck() Then
            MsgBox("Attenzione: non ci sono variabili attive per il grafico.", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
            Exit Sub
        End If

        CreateAndCheckDirectory(Common.GRAPH_FOLDER)

        Dim saveFileDialog_ As SaveFileDialog = New SaveFileDialog()
        With saveFileDialog_
            Dim SETTitle As String = Common.ConfigManager.NomeConfig & "_test " & DateTime.Now.ToString("dd-MM-yy") & ".set"
            .FileName = SETTitle
            .Filter = Common.SET_FILE_DIALOG_FILTER
            .FilterIndex = 0
            .InitialDirectory = Common.GRAPH_FOLDER
            If Not .ShowDialog() = DialogResult.OK Then
                Exit Sub
            End If

            Dim SETfile As String = .FileName

            Dim set_file_to_save As String = CStr(DateTime.Now) & _sep_rec_before_csum
            For Each li As CheckBox In _checkList
                set_file_to_save &= li.Name & _sep_add_var
            Next
            Dim CheckSum As String = CommonLibVB.MD5Helper.GenerateHashCodeHEX(set_file_to_save.ToUpper & _encrypt_default)
            set_file_to_save &= _sep_rec_before_csum & CheckSum

            Try
                System.IO.File.WriteAllText(SETfile, set_file_to_save)
            Catch ex As Exception
                MsgBox(ex.ToString, MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_NAME)
            End Try

        End With
    End Sub

    ''' <summary>
    ''' Scrolls the variable list by the wheel delta, but only while the pointer is over it and the
    ''' list is taller than its viewport. AutoScrollPosition reads back negative and is set with
    ''' positive values. Example: scrolled 100 pixels, one notch up (+120) gives 50, one notch down
    ''' gives 150.
    ''' </summary>
    Private Sub ResizeScrollbar(Delta As Integer)
        If _MouseMove_inLabelArea Then

            Dim viscontrols_label_height As Integer = Panel_var_labels_host.Height
            Dim enclosing_panel_height As Integer = Panel_variables.Height

            If viscontrols_label_height < enclosing_panel_height Then
                Exit Sub
            End If

            Dim bottom_value As Point = Panel_variables.AutoScrollPosition

            If Delta > 0 Then
                bottom_value.Y = CInt((0 - bottom_value.Y - 50 * Delta / 120))
            Else
                bottom_value.Y = CInt((0 - bottom_value.Y + 50 * (0 - Delta) / 120))
            End If
            Panel_variables.AutoScrollPosition = bottom_value
        End If
    End Sub

    ''' <summary>
    ''' Attached to every variable checkbox so the wheel still scrolls while the pointer is over a
    ''' checkbox.
    ''' </summary>
    Private Sub Panel_var_labels_host_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ResizeScrollbar(e.Delta)

    End Sub

    Private Sub Form_Plot_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel

        ResizeScrollbar(e.Delta)

    End Sub

    ''' <summary>
    ''' The checkboxes set the flag too: the panel reports MouseLeave when the pointer moves onto
    ''' one of its children, and this keeps wheel scrolling active there.
    ''' </summary>
    Private Sub handler_panel_var_labels_host_MouseEnter(sender As System.Object, e As System.EventArgs)
        _MouseMove_inLabelArea = True
    End Sub

    Private Sub handler_panel_var_labels_host_MouseLeave(sender As System.Object, e As System.EventArgs)
        _MouseMove_inLabelArea = False
    End Sub

    Private Sub handler_Panel_var_labels_MouseEnter(sender As System.Object, e As System.EventArgs) Handles Panel_var_labels_host.MouseEnter
        _MouseMove_inLabelArea = True
    End Sub

    Private Sub handler_Panel_var_labels_MouseLeave(sender As System.Object, e As System.EventArgs) Handles Panel_var_labels_host.MouseLeave
        _MouseMove_inLabelArea = False
    End Sub

End Class
