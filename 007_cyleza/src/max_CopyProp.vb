' Copies appearance settings from one remembered control onto other controls of a compatible kind.
' Copy keeps a reference to a source control whose name maxObjG accepts as valid. Paste asks
' CanPaste whether the target matches that source, then calls SetProp. SetProp picks a per-type
' routine from the target's maxObjG type id. Each routine casts the stored source to the target's
' type and assigns a chosen set of style properties. Copy must run before Paste. The values are
' read from the source at paste time, so changes made to the source after Copy are what gets
' pasted.
Imports max_Comm

Public Class max_CopyProp
    ''' <summary>
    ''' Source control remembered by Copy and read by every SetProp_ routine; stays Nothing until a
    ''' valid control has been copied, and then is only replaced, never cleared.
    ''' </summary>
    Private CopyControl As Control = Nothing

    ''' <summary>
    ''' Decides compatibility from names alone: both controls' names are parsed by maxObjG and
    ''' compared. With nothing copied yet, the answer is always False.
    ''' </summary>
    Public Function CanPaste(ByRef c As Control) As Boolean
        If Me.CopyControl Is Nothing Then Return False

        Dim MPcur As New maxObjG(c.Name)
        Dim MPdest As New maxObjG(Me.CopyControl.Name)

        ' The two label families are tested before the type comparison, so two controls that are
        ' both IsEtichetta, or both IsPanelLabel, pass even when their TipoComponente values
        ' differ.
        If MPcur.IsEtichetta And MPdest.IsEtichetta Then Return True

        If MPcur.IsPanelLabel And MPdest.IsPanelLabel Then Return True

        ' For any other pair, only an exact TipoComponente match allows pasting; the target may
        ' also be the copied control itself.
        If MPcur.TipoComponente <> MPdest.TipoComponente Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Controls whose name maxObjG does not mark as valid are ignored, and the previously copied
    ''' source is kept.
    ''' </summary>
    Public Sub Copy(ByRef c As Control)
        Dim MPc As New maxObjG(c.Name)
        If Not MPc.IsValid Then Return

        ' Holds the control object itself rather than a snapshot of its properties.
        Me.CopyControl = c
    End Sub
    ''' <summary>
    ''' A paste onto an incompatible target, or one made before any Copy, returns silently without
    ''' changing anything.
    ''' </summary>
    Public Sub Paste(ByRef c As Control)
        If Not Me.CanPaste(c) Then Return

        Me.SetProp(c)
    End Sub
    ''' <summary>
    ''' Public and unguarded: it does not call CanPaste, so callers must make sure a compatible
    ''' source is already in CopyControl, or the cast or property reads in the chosen routine can
    ''' throw.
    ''' </summary>
    Public Sub SetProp(ByRef c As Control)
        Dim MPc As New maxObjG(c.Name)

        ' IsPanelLabel is tested first, so a name that satisfies both label tests goes to
        ' SetProp_MaxLabel; both label routines copy the same five properties.
        If MPc.IsPanelLabel Then
            SetProp_MaxLabel(c)

        ElseIf MPc.IsEtichetta Then
            SetProp_MaxLabelPlus(c)

        Else
            ' The target's type id, taken from its name, selects the routine; the routine then
            ' casts CopyControl to that same type, so a source of another class fails at that
            ' cast.
            Select Case MPc.TipoComponenteId
                Case IdControl.TABLE : SetProp_CustomGrid(c)
                Case IdControl.VMETER : SetProp_MaxMetersV(c)
                Case IdControl.THERMO : SetProp_MaxMetersThermo(c)
                Case IdControl.LEFTMETER : SetProp_MaxMetersLeft(c)
                ' Both the UPDOWN and NUMBER ids are handled as a NumericUpDown.
                Case IdControl.UPDOWN, IdControl.NUMBER : SetProp_System_Windows_Forms_NumericUpDown(c)
                Case IdControl.LABEL : SetProp_System_Windows_Forms_Label(c)
                Case IdControl.BAR : SetProp_System_Windows_Forms_ProgressBar(c)
                Case IdControl.VBAR : SetProp_ProgressBarVertical(c)
                Case IdControl.EXTBAR : SetProp_ProgressBarEx(c)
                Case IdControl.TACHO : SetProp_AquaGauge(c)
                Case IdControl.LED : SetProp_MaxLed(c)
                Case IdControl.GRAPH : SetProp_TrendMeter(c)
                Case IdControl.COMBO : SetProp_WeifenLuo_WinFormsUI_ExtComboBox(c)
                Case IdControl.CHECK : SetProp_WeifenLuo_WinFormsUI_ExtCheckBoxPlus(c)
                Case IdControl.PUSHBUTTON : SetProp_WeifenLuo_WinFormsUI_CustomPushButton(c)
                Case IdControl.CMDBUTTON : SetProp_System_Windows_Forms_Button(c)
                Case IdControl.TEXT : SetProp_CustomTextBox(c)
                Case IdControl.RESET : SetProp_CustomResetButton(c)
                ' Any type id without a routine raises an error that names the target control.
                Case Else : Throw New Exception("SetProperty : unsupported type " & c.Name)
            End Select
        End If

    End Sub


    ''' <summary>
    ''' This is the only routine that guards its cast: if the source cannot be converted to
    ''' MaxLabelPlus, it returns with the target left unchanged.
    ''' </summary>
    Private Sub SetProp_MaxLabelPlus(ByRef c As CommonLib.MaxLabelPlus)
        Dim cc As CommonLib.MaxLabelPlus
        Try
            cc = Me.CopyControl
        Catch ex As Exception
            Return
        End Try

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor
        c.TextDrawMode = cc.TextDrawMode

        c.MiddleGrow = cc.MiddleGrow
    End Sub
    ''' <summary>
    ''' Copies the same properties as SetProp_MaxLabelPlus, but a failed cast here propagates to the
    ''' caller.
    ''' </summary>
    Private Sub SetProp_MaxLabel(ByRef c As CommonLib.MaxLabelPlus)
        Dim cc As CommonLib.MaxLabelPlus = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor

        c.TextDrawMode = cc.TextDrawMode

        c.MiddleGrow = cc.MiddleGrow
    End Sub

    ''' <summary>
    ''' Copies dot, header, cell, touch-highlight and grid-line styling plus EditableHeaders; no
    ''' cell values are assigned here.
    ''' </summary>
    Private Sub SetProp_CustomGrid(ByRef c As CustomGrid)
        Dim cc As CustomGrid = Me.CopyControl

        c.DotWidth = cc.DotWidth

        c.DotColorSecondary = cc.DotColorSecondary
        ' Copies DotColor entries 0 through 9, ten in all, so both grids must accept those
        ' indices.
        For i As Int32 = 0 To 9
            c.DotColor(i) = cc.DotColor(i)
        Next
        c.DotGradientMode = cc.DotGradientMode
        c.DotBorderWidth = cc.DotBorderWidth
        c.DotBorderColor = cc.DotBorderColor

        c.RowsHeaderForeColor = cc.RowsHeaderForeColor
        c.RowsHeaderBackColor = cc.RowsHeaderBackColor
        c.ColsHeaderForeColor = cc.ColsHeaderForeColor
        c.ColsHeaderBackColor = cc.ColsHeaderBackColor
        c.ColsHeaderFont = cc.ColsHeaderFont
        c.RowsHeaderFont = cc.RowsHeaderFont

        c.CellTouchedColor = cc.CellTouchedColor
        c.CellTouchedTimeout = cc.CellTouchedTimeout
        c.CellTouchedEnabled = cc.CellTouchedEnabled

        c.CellsForeColor = cc.CellsForeColor
        c.CellsBackColor = cc.CellsBackColor
        c.CellsBackColorAlt = cc.CellsBackColorAlt
        c.CellsFont = cc.CellsFont
        ' The Sfumato settings are copied as a group: enable flag, colour and the min/max gradient
        ' bounds.
        c.CellsSfumatoEnabled = cc.CellsSfumatoEnabled
        c.CellsSfumatoColor = cc.CellsSfumatoColor
        c.CellsSfumatoMinGrad = cc.CellsSfumatoMinGrad
        c.CellsSfumatoMaxGrad = cc.CellsSfumatoMaxGrad

        c.GridColor = cc.GridColor

        c.EditableHeaders = cc.EditableHeaders

    End Sub
    ''' <summary>
    ''' Copies font, colours, description text, angles and bar geometry, then the over-threshold
    ''' background settings.
    ''' </summary>
    Private Sub SetProp_MaxMetersV(ByRef c As CommonLib.MaxMetersV)
        Dim cc As CommonLib.MaxMetersV = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor

        c.TextColor = cc.TextColor
        c.BackColor = cc.BackColor
        c.ArrowColor = cc.ArrowColor

        c.TextDescription = cc.TextDescription
        c.StartAngle = cc.StartAngle
        c.StopAngle = cc.StopAngle

        c.ArrowAngleSpan = cc.ArrowAngleSpan
        c.BarHeight = cc.BarHeight
        c.BarInnerMargin = cc.BarInnerMargin
        c.BarOuterMargin = cc.BarOuterMargin
        c.BorderWidth = cc.BorderWidth
        c.Decimals = cc.Decimals
        c.NumBars = cc.NumBars
        c.NumSubBars = cc.NumSubBars

        ' These three threshold settings are copied only for this meter type;
        ' SetProp_MaxMetersThermo and SetProp_MaxMetersLeft copy none of them.
        c.BackColor_OverTh = cc.BackColor_OverTh

        c.EnableChangeBackColor = cc.EnableChangeBackColor
        c.ThChangeBackColor = cc.ThChangeBackColor

    End Sub
    ''' <summary>
    ''' Copies the same set as SetProp_MaxMetersV up to NumSubBars, without the over-threshold
    ''' background properties.
    ''' </summary>
    Private Sub SetProp_MaxMetersThermo(ByRef c As CommonLib.MaxMetersThermo)
        Dim cc As CommonLib.MaxMetersThermo = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor

        c.TextColor = cc.TextColor
        c.BackColor = cc.BackColor
        c.ArrowColor = cc.ArrowColor

        c.TextDescription = cc.TextDescription
        c.StartAngle = cc.StartAngle
        c.StopAngle = cc.StopAngle

        c.ArrowAngleSpan = cc.ArrowAngleSpan
        c.BarHeight = cc.BarHeight
        c.BarInnerMargin = cc.BarInnerMargin
        c.BarOuterMargin = cc.BarOuterMargin
        c.BorderWidth = cc.BorderWidth
        c.Decimals = cc.Decimals
        c.NumBars = cc.NumBars
        c.NumSubBars = cc.NumSubBars
    End Sub
    ''' <summary>
    ''' Unlike the other meter routines, this one copies neither BackColor nor TextDescription, and
    ''' it adds DividerArrowBase.
    ''' </summary>
    Private Sub SetProp_MaxMetersLeft(ByRef c As CommonLib.MaxMetersLeft)
        Dim cc As CommonLib.MaxMetersLeft = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor

        c.TextColor = cc.TextColor
        c.ArrowColor = cc.ArrowColor
        c.StartAngle = cc.StartAngle
        c.StopAngle = cc.StopAngle

        c.ArrowAngleSpan = cc.ArrowAngleSpan
        c.BarHeight = cc.BarHeight
        c.BarInnerMargin = cc.BarInnerMargin
        c.BarOuterMargin = cc.BarOuterMargin
        c.BorderWidth = cc.BorderWidth
        c.Decimals = cc.Decimals
        c.NumBars = cc.NumBars
        c.NumSubBars = cc.NumSubBars

        c.DividerArrowBase = cc.DividerArrowBase
    End Sub


    ''' <summary>
    ''' Copies text styling and the placement of the spin buttons; Value and range settings are not
    ''' copied.
    ''' </summary>
    Private Sub SetProp_System_Windows_Forms_NumericUpDown(ByRef c As System.Windows.Forms.NumericUpDown)
        Dim cc As System.Windows.Forms.NumericUpDown = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor
        c.TextAlign = cc.TextAlign

        c.UpDownAlign = cc.UpDownAlign
        c.BorderStyle = cc.BorderStyle

    End Sub
    Private Sub SetProp_System_Windows_Forms_Label(ByRef c As System.Windows.Forms.Label)
        Dim cc As System.Windows.Forms.Label = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor
        c.BorderStyle = cc.BorderStyle
        c.TextAlign = cc.TextAlign
    End Sub

    Private Sub SetProp_System_Windows_Forms_ProgressBar(ByRef c As System.Windows.Forms.ProgressBar)
        Dim cc As System.Windows.Forms.ProgressBar = Me.CopyControl
    End Sub
    ''' <summary>
    ''' Only the fill colour and style are transferred.
    ''' </summary>
    Private Sub SetProp_ProgressBarVertical(ByRef c As CommonLib.ProgressBarVertical)
        Dim cc As CommonLib.ProgressBarVertical = Me.CopyControl

        c.Color = cc.Color
        c.Style = cc.Style
    End Sub
    ''' <summary>
    ''' Copies caption, edge, layout, dash, flood and colour settings, including the negative colour
    ''' and ValueTh, which together decide how the bar is painted.
    ''' </summary>
    Private Sub SetProp_ProgressBarEx(ByRef c As CommonLib.ProgressBarEx)
        Dim cc As CommonLib.ProgressBarEx = Me.CopyControl

        c.CaptionColor = cc.CaptionColor
        c.CaptionShadowColor = cc.CaptionShadowColor

        c.Font = cc.Font

        c.Edge = cc.Edge
        c.EdgeColor = cc.EdgeColor
        c.EdgeLightColor = cc.EdgeLightColor
        c.EdgeWidth = cc.EdgeWidth

        c.Orientation = cc.Orientation
        c.Invert = cc.Invert
        c.BarOffset = cc.BarOffset
        c.DashSpace = cc.DashSpace
        c.DashWidth = cc.DashWidth

        c.FloodPercentage = cc.FloodPercentage
        c.FloodStyle = cc.FloodStyle

        c.MainColor = cc.MainColor
        c.MainColorNegative = cc.MainColorNegative
        c.ValueTh = cc.ValueTh

        c.SecondColor = cc.SecondColor
        c.ProgressBackColor = cc.ProgressBackColor

        c.ProgressBarStyle = cc.ProgressBarStyle
    End Sub
    ''' <summary>
    ''' Only the on and off colours are copied; the LED's state is not.
    ''' </summary>
    Private Sub SetProp_MaxLed(ByRef c As CommonLib.MaxLed)
        Dim cc As CommonLib.MaxLed = Me.CopyControl

        c.ColorOff = cc.ColorOff
        c.ColorOn = cc.ColorOn
    End Sub
    ''' <summary>
    ''' Copies font, text and dial colours, and the number of divisions and sub-divisions on the
    ''' scale.
    ''' </summary>
    Private Sub SetProp_AquaGauge(ByRef c As CommonLib.AquaGauge)
        Dim cc As CommonLib.AquaGauge = Me.CopyControl

        c.Font = cc.Font

        c.ForeColor = cc.ForeColor
        c.DialColor = cc.DialColor

        c.NoOfDivisions = cc.NoOfDivisions
        c.NoOfSubDivisions = cc.NoOfSubDivisions
    End Sub
    Private Sub SetProp_TrendMeter(ByRef c As ZedGraph.ZedGraphControl)
        Dim cc As ZedGraph.ZedGraphControl = Me.CopyControl
    End Sub
    Private Sub SetProp_WeifenLuo_WinFormsUI_ExtComboBox(ByRef c As max_Ex.ExtComboBox)
        Dim cc As max_Ex.ExtComboBox = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor
        c.FlatStyle = cc.FlatStyle
    End Sub
    Private Sub SetProp_WeifenLuo_WinFormsUI_ExtCheckBoxPlus(ByRef c As max_Ex.ExtCheckBoxPlus)
        Dim cc As max_Ex.ExtCheckBoxPlus = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor
        c.CheckAlign = cc.CheckAlign
    End Sub
    ''' <summary>
    ''' Fore and back colours are copied separately for the UP and DOWN states of the button.
    ''' </summary>
    Private Sub SetProp_WeifenLuo_WinFormsUI_CustomPushButton(ByRef c As max_Ex.CustomPushButton)
        Dim cc As max_Ex.CustomPushButton = Me.CopyControl

        c.Font = cc.Font
        c.ForeColorUP = cc.ForeColorUP
        c.ForeColorDOWN = cc.ForeColorDOWN

        c.BackColorUP = cc.BackColorUP
        c.BackColorDOWN = cc.BackColorDOWN

        c.TextAlign = cc.TextAlign
    End Sub
    Private Sub SetProp_System_Windows_Forms_Button(ByRef c As System.Windows.Forms.Button)
        Dim cc As System.Windows.Forms.Button = Me.CopyControl

        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor

        c.TextAlign = cc.TextAlign
    End Sub

    ''' <summary>
    ''' Copies the same four text-style properties as SetProp_System_Windows_Forms_Button.
    ''' </summary>
    Private Sub SetProp_CustomResetButton(ByRef c As max_Ex.CustomResetButton)
        Dim cc As max_Ex.CustomResetButton = Me.CopyControl
        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor
        c.TextAlign = cc.TextAlign
    End Sub
    ''' <summary>
    ''' Besides the font, colours and alignment, the border style is also copied.
    ''' </summary>
    Private Sub SetProp_CustomTextBox(ByRef c As max_Ex.CustomTextBox)
        Dim cc As max_Ex.CustomTextBox = Me.CopyControl
        c.Font = cc.Font
        c.ForeColor = cc.ForeColor
        c.BackColor = cc.BackColor
        c.TextAlign = cc.TextAlign
        c.BorderStyle = cc.BorderStyle
    End Sub

End Class
