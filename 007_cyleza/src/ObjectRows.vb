Imports max_Comm
Imports max_Ex
Imports System.Windows.Forms
Imports CommonLib
Imports ZedGraph
Imports CommonLibVB


''' <summary>
''' Fills the object-property panel's grid with rows describing the selected floating window or
''' dashboard control, and empties it on request. ShowFormRows and ShowControlRows follow the same
''' path: leave if the panel is disposed, skip if the name equals objSelected, store the new name,
''' set the panel's PropMode, switch the grid to its custom Item list, clear it, add rows, then
''' refresh once. Window rows all share the fourth Add argument cb.djw(57751), and control rows all
''' share cb.djw(57947). ClearRows resets objSelected so that the next call for the same name
''' rebuilds. Common.obj_Form_ObjProp must be assigned before any of these runs, because each one
''' reads IsDisposed on it first.
''' </summary>
Module ObjectRows
    ''' <summary>
    ''' Name of the object whose rows are in the grid. A call for the same name returns early, so
    ''' the grid is rebuilt only when the selection changes or after ClearRows empties this. Forms and
    ''' controls share this one value, keyed by name alone.
    ''' </summary>
    Dim objSelected As String = ""

    ''' <summary>
    ''' Forgets the selection and empties the grid. The name is reset even when the panel is already
    ''' disposed, so the next selection always rebuilds.
    ''' </summary>
    Public Sub ClearRows()
        ' After this reset, any control name other than the empty string differs from objSelected
        ' and passes the guard in ShowControlRows. A control whose Name is empty would still match
        ' and be skipped, if maxObjG accepted it as valid.
        objSelected = ""

        ' Reading IsDisposed needs the panel object to exist, so Common.obj_Form_ObjProp must not
        ' be Nothing here. A disposed but assigned panel just skips the grid work.
        If Common.obj_Form_ObjProp.IsDisposed = False Then
            ' Only the rows go. ShowCustomProperties and PropMode keep whatever the last Show call
            ' set, so the grid stays in custom-list mode with an empty list.
            Common.obj_Form_ObjProp.DesignerPreview.Item.Clear()
            ' Redraws the emptied list, the same way each Show method ends with one Refresh after
            ' its rows are in.
            Common.obj_Form_ObjProp.DesignerPreview.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shows the rows of a floating window. A window whose name lacks the required prefix is
    ''' ignored and leaves the current rows and selection untouched.
    ''' </summary>
    Public Sub ShowFormRows(ByRef frm As Form_Float)
        ' With the panel gone there is nothing to fill. Resetting the name makes the first call
        ' after the panel is recreated rebuild the grid.
        If Common.obj_Form_ObjProp.IsDisposed Then
            ' The frm argument is not read in this branch, so the call ends here without touching
            ' the window at all.
            objSelected = ""
        Else
            ' String.StartsWith with a single string argument compares case-sensitively under the
            ' current culture, so a name that differs from the prefix only in letter case is
            ' ignored.
            If frm.Name.StartsWith(cb.djw(57701)) Then
                ' Because windows and controls share objSelected, selecting window W, then control
                ' C, then W again rebuilds W's rows. Clicking W twice in a row rebuilds only once.
                If (objSelected <> frm.Name) Then
                    objSelected = frm.Name
                    ' Set on every rebuild so the panel's mode matches the kind of object whose
                    ' rows follow. ShowControlRows sets the Control value at the same point.
                    Common.obj_Form_ObjProp.PropMode = Form_ObjProp.PropModeList.Form
                    ' The grid is fetched from the panel on each rebuild rather than kept in a
                    ' field, so a recreated panel is picked up by the next call.
                    Dim pg As PropertyGridEx.PropertyGridEx = Common.obj_Form_ObjProp.DesignerPreview
                    ' Makes the grid list the custom Item collection instead of the properties of
                    ' a selected object.
                    pg.ShowCustomProperties = True
                    ' Cleared before adding so that no row from the previous selection survives.
                    pg.Item.Clear()


                    ' The third argument marks a row read-only. The name here and the identifier
                    ' rows in ShowControlRows cannot be edited, and every other row can.
                    pg.Item.Add(cb.djw(57756), frm.Name, True, cb.djw(57751), frm.Name, True)
                    ' Point and Size are structures, so the Location and Size rows hold the values
                    ' from this moment. Moving or resizing the window later does not change them
                    ' until the grid is rebuilt.
                    pg.Item.Add(cb.djw(57743), frm.Location, False, cb.djw(57751), cb.djw(57734), True)
                    ' Location, Size and the three flag rows below pass a non-empty fifth
                    ' argument, while the Text and PanelBackColor rows pass an empty one.
                    pg.Item.Add(cb.djw(57766), frm.Size, False, cb.djw(57751), cb.djw(57821), True)
                    ' An empty window title still adds this row, with an empty value. It never
                    ' removes the row.
                    pg.Item.Add(cb.djw(57793), frm.Text, False, cb.djw(57751), "", True)
                    pg.Item.Add(cb.djw(57852), frm.PanelBackColor, False, cb.djw(57751), "", True)
                    ' SizableBorder, FormOnTop and MoveOnMousePass all pass cb.djw(57827) as the
                    ' fifth argument, unlike Location and Size, which each have their own.
                    pg.Item.Add(cb.djw(57837), frm.SizableBorder, False, cb.djw(57751), cb.djw(57827), True)
                    pg.Item.Add(cb.djw(57913), frm.FormOnTop, False, cb.djw(57751), cb.djw(57827), True)
                    ' A window gets eight rows in all, and the name row at the top is the only
                    ' read-only one.
                    pg.Item.Add(cb.djw(57907), frm.MoveOnMousePass, False, cb.djw(57751), cb.djw(57827), True)

                    ' One refresh after all rows are in, rather than one per row.
                    pg.Refresh()

                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Shows the rows of a dashboard control. Its name must parse into a valid maxObjG, otherwise
    ''' nothing changes. Common rows come first, then the rows for its kind.
    ''' </summary>
    Public Sub ShowControlRows(ByRef obj As Control)

        ' Same reset as in ShowFormRows when the panel is disposed.
        If Common.obj_Form_ObjProp.IsDisposed Then
            ' As in ShowFormRows, obj is not read on this path, and no maxObjG is built.
            objSelected = ""
        Else
            ' The name is parsed on every call, including calls that the guard below then skips.
            ' Every identifier row comes from the parsed parts, not from the control's own
            ' properties.
            Dim m As New maxObjG(obj.Name)
            If m.IsValid Then
                ' From here objSelected already holds the new name and the grid is empty. If a
                ' cast below throws, a later call for the same control returns at this test with
                ' the grid partly filled until ClearRows resets the name.
                If (objSelected <> obj.Name) Then
                    ' The name is stored before any cast is tried, which is what lets a failed
                    ' cast leave a partly filled grid behind the guard.
                    objSelected = obj.Name
                    ' Both label branches and every component kind are shown in Control mode. Only
                    ' ShowFormRows uses the Form mode.
                    Common.obj_Form_ObjProp.PropMode = Form_ObjProp.PropModeList.Control
                    Dim pg As PropertyGridEx.PropertyGridEx = Common.obj_Form_ObjProp.DesignerPreview
                    pg.ShowCustomProperties = True
                    pg.Item.Clear()

                    ' NomeID is both this row's value and the key looked up in cmList next, so the
                    ' ID row and the offset row describe the same entry.
                    pg.Item.Add(cb.djw(57891), m.NomeID, True, cb.djw(57947), m.NomeID, True)

                    ' The offset row appears only when the control is found in cmList. A missing
                    ' entry just omits that row.
                    Dim c As tag_CONTROLLO_MAX = Common.cmList.SearchItem(m.NomeID)

                    If c IsNot Nothing Then
                        ' Offset goes through ToString, so the row holds its text rather than the
                        ' Offset value itself. It is read-only like the other identifier rows.
                        pg.Item.Add(cb.djw(57939), c.Offset.ToString(), True, cb.djw(57947), c.Offset.ToString(), True)
                    End If

                    ' A panel label shows its own name in place of the component and label names.
                    If m.IsPanelLabel Then
                        ' A panel label's identifier block is NomeID, the optional offset and
                        ' NomePanelLabel. Other controls get NomeID, the optional offset,
                        ' NomeComponente and NomeEtichetta.
                        pg.Item.Add(cb.djw(57928), m.NomePanelLabel, True, cb.djw(57947), m.NomePanelLabel, True)
                    Else
                        ' NomeComponente names a part of the parsed name, while the kind rows
                        ' below are chosen by TipoComponente. The two values come separately from
                        ' maxObjG.
                        pg.Item.Add(cb.djw(57976), m.NomeComponente, True, cb.djw(57947), m.NomeComponente, True)
                        pg.Item.Add(cb.djw(57960), m.NomeEtichetta, True, cb.djw(57947), m.NomeEtichetta, True)
                    End If

                    ' Every valid control gets these two editable rows, Location and Size, after
                    ' the identifiers and before the rows for its kind. Like the window rows, they
                    ' hold copies of the structure values.
                    pg.Item.Add(cb.djw(58009), obj.Location, False, cb.djw(57947), cb.djw(58000), True)
                    pg.Item.Add(cb.djw(58032), obj.Size, False, cb.djw(57947), cb.djw(58031), True)

                    ' IsEtichetta is tested before IsPanelLabel, so a name flagged as both gets
                    ' the shorter label set without LabelText.
                    If m.IsEtichetta Then

                        ' Implicit narrowing throws InvalidCastException if the control is not a
                        ' MaxLabelPlus. The same holds for every typed assignment from obj below.
                        Dim e As MaxLabelPlus = obj

                        ' The plain label set has five rows. The panel-label branch repeats them
                        ' in the same order and adds a sixth.
                        pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                        pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                        pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                        pg.Item.Add(cb.djw(58106), e.TextDrawMode, False, cb.djw(57947), "", True)
                        pg.Item.Add(cb.djw(58089), e.MiddleGrow, False, cb.djw(57947), "", True)
                    ElseIf m.IsPanelLabel Then

                        ' This cast carries the same requirement as the label branch above: the
                        ' control must be a MaxLabelPlus, or a type derived from it.
                        Dim e As MaxLabelPlus = obj

                        pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                        pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                        pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                        pg.Item.Add(cb.djw(58106), e.TextDrawMode, False, cb.djw(57947), "", True)
                        pg.Item.Add(cb.djw(58089), e.MiddleGrow, False, cb.djw(57947), "", True)
                        ' LabelText is the only row that separates the panel-label set from the
                        ' plain label set.
                        pg.Item.Add(cb.djw(58082), e.LabelText, False, cb.djw(57947), "", True)
                    Else
                        ' Matched as strings against TipoComponente. A kind with no Case, or with
                        ' an empty Case, gets only the common rows above.
                        Select Case m.TipoComponente

                            ' Select Case runs the first Case whose value equals TipoComponente.
                            ' If two cb.djw calls below gave the same text, the later Case would
                            ' never run.
                            Case cb.djw(58132)

                                ' The grid kind gets the longest set, 36 rows. Unlike every other
                                ' kind here, it has no shared Font, ForeColor or BackColor row.
                                Dim e As CustomGrid = obj

                                pg.Item.Add(cb.djw(58267), e.DotWidth, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58258), e.DotColorSecondary, False, cb.djw(57947), "", True)
                                ' Ten palette rows, indices 0 to 9, so DotColor must accept each
                                ' of them.
                                pg.Item.Add(cb.djw(58300), e.DotColor(0), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58288), e.DotColor(1), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58276), e.DotColor(2), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58328), e.DotColor(3), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58316), e.DotColor(4), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58304), e.DotColor(5), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58356), e.DotColor(6), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58344), e.DotColor(7), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58396), e.DotColor(8), False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58384), e.DotColor(9), False, cb.djw(57947), "", True)
                                ' Each row holds the value read at this point, so a later change
                                ' made on the grid control itself does not show here until the
                                ' next rebuild.
                                pg.Item.Add(cb.djw(58372), e.DotGradientMode, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58420), e.DotBorderWidth, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58405), e.DotBorderColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58458), e.RowsHeaderForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58438), e.RowsHeaderBackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58482), e.ColsHeaderForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58526), e.ColsHeaderBackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58506), e.ColsHeaderFont, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58555), e.RowsHeaderFont, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58536), e.CellTouchedColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58587), e.CellTouchedTimeout, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58564), e.CellTouchedEnabled, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58609), e.CellsForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58598), e.CellsBackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58647), e.CellsBackColorAlt, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58625), e.CellsFont, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58683), e.GridColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58669), e.CellsSfumatoEnabled, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58713), e.CellsSfumatoColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58699), e.CellsSfumatoMinGrad, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58743), e.CellsSfumatoMaxGrad, False, cb.djw(57947), "", True)
                                ' AutoSetupMode, PointsCollectionMode and EditableHeaders close
                                ' the grid set, after the cell and header rows.
                                pg.Item.Add(cb.djw(58723), e.AutoSetupMode, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58769), e.PointsCollectionMode, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58812), e.EditableHeaders, False, cb.djw(57947), "", True)
                            Case cb.djw(58130)

                                ' The combo box and the check box also expose their myDO Enabled
                                ' and Priority settings.
                                Dim e As ExtComboBox = obj

                                ' The combo box set has six rows: Font, ForeColor, BackColor and
                                ' FlatStyle, then two values read through e.myDO.
                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58796), e.FlatStyle, False, cb.djw(57947), "", True)
                                ' e.myDO is dereferenced directly, so it must not be Nothing when
                                ' this kind is selected. Otherwise this line throws after the
                                ' earlier rows are in.
                                pg.Item.Add(cb.djw(58790), e.myDO.Enabled, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58842), e.myDO.Priority, False, cb.djw(57947), "", True)

                            Case cb.djw(58120)
                                ' The cast also accepts any subclass of NumericUpDown. TextAlign,
                                ' UpDownAlign and BorderStyle are read from it directly.
                                Dim e As NumericUpDown = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58825), e.TextAlign, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58819), e.UpDownAlign, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58871), e.BorderStyle, False, cb.djw(57947), "", True)

                            Case cb.djw(58113)

                                ' The thermo and left meters below repeat these rows. Thermo drops
                                ' the three back-colour threshold rows. Left also drops BackColor
                                ' and TextDescription and adds DividerArrowBase.
                                Dim e As MaxMetersV = obj

                                ' The vertical meter has 19 rows. Its first sixteen are the thermo
                                ' set in the same order, and the three threshold rows come last.
                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58859), e.TextColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58909), e.ArrowColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58902), e.TextDescription, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58886), e.StartAngle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58939), e.StopAngle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58925), e.ArrowAngleSpan, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58914), e.BarHeight, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58964), e.BarInnerMargin, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58949), e.BarOuterMargin, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59002), e.BorderWidth, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58990), e.Decimals, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58977), e.NumBars, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59033), e.NumSubBars, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59026), e.BackColor_OverTh, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59069), e.EnableChangeBackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59051), e.ThChangeBackColor, False, cb.djw(57947), "", True)

                            Case cb.djw(58174)
                                ' The thermo meter has sixteen rows, the same names in the same
                                ' order as the start of the vertical meter list.
                                Dim e As MaxMetersThermo = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58859), e.TextColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58909), e.ArrowColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58902), e.TextDescription, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58886), e.StartAngle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58939), e.StopAngle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58925), e.ArrowAngleSpan, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58914), e.BarHeight, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58964), e.BarInnerMargin, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58949), e.BarOuterMargin, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59002), e.BorderWidth, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58990), e.Decimals, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58977), e.NumBars, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59033), e.NumSubBars, False, cb.djw(57947), "", True)

                            Case cb.djw(58167)

                                ' The left meter has fifteen rows. DividerArrowBase is added last,
                                ' after the rows it shares with the other meters.
                                Dim e As MaxMetersLeft = obj


                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58859), e.TextColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58909), e.ArrowColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58886), e.StartAngle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58939), e.StopAngle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58925), e.ArrowAngleSpan, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58914), e.BarHeight, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58964), e.BarInnerMargin, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58949), e.BarOuterMargin, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59002), e.BorderWidth, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58990), e.Decimals, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58977), e.NumBars, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59033), e.NumSubBars, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59093), e.DividerArrowBase, False, cb.djw(57947), "", True)

                            Case cb.djw(58153)
                                ' Written with its full namespace. The cast accepts any control
                                ' derived from the Windows Forms Label as well as Label itself.
                                Dim e As System.Windows.Forms.Label = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58871), e.BorderStyle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58825), e.TextAlign, False, cb.djw(57947), "", True)

                            Case cb.djw(58151)
                                ' The check box has four rows of its own, then the same myDO
                                ' Enabled and Priority rows as the combo box, which need myDO to
                                ' be set.
                                Dim e As ExtCheckBoxPlus = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59076), e.CheckAlign, False, cb.djw(57947), "", True)

                                pg.Item.Add(cb.djw(58790), e.myDO.Enabled, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58842), e.myDO.Priority, False, cb.djw(57947), "", True)

                            Case cb.djw(58205)
                                ' The push button uses separate UP and DOWN fore and back colours
                                ' in place of single ForeColor and BackColor rows, so Font is its
                                ' only row shared with the other kinds.
                                Dim e As CustomPushButton = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59129), e.ForeColorUP, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59117), e.ForeColorDOWN, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59107), e.BackColorUP, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59159), e.BackColorDOWN, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58825), e.TextAlign, False, cb.djw(57947), "", True)

                            Case cb.djw(58198)
                                ' The plain button has four rows, the same four that open the
                                ' reset button set below.
                                Dim e As Button = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58825), e.TextAlign, False, cb.djw(57947), "", True)

                            Case cb.djw(58184)
                                ' ResetDelay and ResetValue follow the four rows that this set
                                ' shares with the plain button.
                                Dim e As CustomResetButton = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58825), e.TextAlign, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59141), e.ResetDelay, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59198), e.ResetValue, False, cb.djw(57947), "", True)

                            Case cb.djw(58182)
                                ' The text box set is the NumericUpDown set without UpDownAlign:
                                ' Font, ForeColor, BackColor, TextAlign and BorderStyle.
                                Dim e As CustomTextBox = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58048), e.BackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58825), e.TextAlign, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58871), e.BorderStyle, False, cb.djw(57947), "", True)

                            ' This Case has no statements. A match here ends the Select with only
                            ' the common rows, and it also keeps that text from reaching any later
                            ' Case.
                            Case cb.djw(58235)

                            Case cb.djw(58231)
                                ' Only two rows, Color and Style, and no Font row.
                                Dim e As ProgressBarVertical = obj

                                pg.Item.Add(cb.djw(59187), e.Color, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59177), e.Style, False, cb.djw(57947), "", True)

                            Case cb.djw(58226)

                                ' Font comes third here, after the two caption colours. In most
                                ' other kinds it opens the set.
                                Dim e As ProgressBarEx = obj

                                pg.Item.Add(cb.djw(59175), e.CaptionColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59226), e.CaptionShadowColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59207), e.Edge, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59202), e.EdgeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59252), e.EdgeLightColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59237), e.EdgeWidth, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59295), e.Orientation, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59283), e.Invert, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59272), e.BarOffset, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59266), e.DashSpace, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59316), e.DashWidth, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59310), e.FloodPercentage, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59358), e.FloodStyle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59347), e.MainColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59333), e.MainColorNegative, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59383), e.ValueTh, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59375), e.SecondColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59420), e.ProgressBackColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59406), e.ProgressBarStyle, False, cb.djw(57947), "", True)

                            Case cb.djw(58219)

                                ' Five rows: Font and ForeColor, then the dial colour and the two
                                ' division counts.
                                Dim e As AquaGauge = obj

                                pg.Item.Add(cb.djw(58067), e.Font, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(58062), e.ForeColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59449), e.DialColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59443), e.NoOfDivisions, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59425), e.NoOfSubDivisions, False, cb.djw(57947), "", True)

                            Case cb.djw(58209)

                                ' Most chart rows are read from the pane and its first curve. Only
                                ' BorderStyle and Dock at the end come from the ZedGraphControl
                                ' itself.
                                Dim zgc As ZedGraph.ZedGraphControl = obj
                                ' The pane is read once and reused, so every row below describes
                                ' the same GraphPane instance.
                                Dim MyPane As ZedGraph.GraphPane = zgc.GraphPane
                                ' Fonts are taken at the pane's current scale factor, so their
                                ' size depends on the pane size at the moment of selection.
                                Dim fontTitoloAsse As System.Drawing.Font = MyPane.XAxis.Title.FontSpec.GetFont(MyPane.CalcScaleFactor)
                                ' Both title fonts pass the same CalcScaleFactor result, so the X
                                ' and Y fonts are scaled alike for the current pane size.
                                Dim fontTitoloAsseY As System.Drawing.Font = MyPane.YAxis.Title.FontSpec.GetFont(MyPane.CalcScaleFactor)
                                ' Color is a structure, so these rows hold copies. Changing them
                                ' does not touch the axis titles by itself.
                                Dim fontColorX As System.Drawing.Color = MyPane.XAxis.Title.FontSpec.FontColor
                                Dim fontColorY As System.Drawing.Color = MyPane.YAxis.Title.FontSpec.FontColor
                                ' Only the X axis scale is read. The Y axis has title font and
                                ' colour rows but no scale row.
                                Dim Asse As ZedGraph.Scale = MyPane.XAxis.Scale
                                ' Needs at least one curve, and the first one must be a LineItem.
                                ' An empty CurveList or another item type throws here.
                                Dim RetayCurva As LineItem = MyPane.CurveList.Item(0)

                                ' Both fill rows are read from the chart area's Fill,
                                ' SecondaryValueGradientColor first and then Color.
                                pg.Item.Add(cb.djw(59472), MyPane.Chart.Fill.SecondaryValueGradientColor, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59456), MyPane.Chart.Fill.Color, False, cb.djw(57947), "", True)
                                ' These rows hold the Font objects that GetFont returned above,
                                ' not the axis titles' FontSpec objects.
                                pg.Item.Add(cb.djw(59504), fontTitoloAsse, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59498), fontTitoloAsseY, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59548), fontColorX, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59537), fontColorY, False, cb.djw(57947), "", True)
                                ' The X axis is shown as a span, not as its ends. For example, Min
                                ' 0 and Max 60 give a row value of 60.
                                pg.Item.Add(cb.djw(59530), Asse.Max - Asse.Min, False, cb.djw(57947), "", True)
                                ' Only the first curve is described. Any further curves in
                                ' CurveList get no rows.
                                pg.Item.Add(cb.djw(59576), RetayCurva.Color, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59565), RetayCurva.Symbol.Type, False, cb.djw(57947), "", True)
                                ' BorderStyle and Dock are read from the control after all the
                                ' pane rows, so they close the chart set.
                                pg.Item.Add(cb.djw(58871), zgc.BorderStyle, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59553), zgc.Dock, False, cb.djw(57947), "", True)

                            Case cb.djw(58271)

                                ' Two rows only: the colours for the on and off states.
                                Dim e As MaxLed = obj

                                pg.Item.Add(cb.djw(59612), e.ColorOn, False, cb.djw(57947), "", True)
                                pg.Item.Add(cb.djw(59604), e.ColorOff, False, cb.djw(57947), "", True)

                        End Select
                    End If

                    ' Refreshed once after every row for this control has been added.
                    pg.Refresh()

                    ' Drops only the local reference; the grid itself stays with the panel.
                    pg = Nothing

                End If
            End If

        End If


    End Sub

End Module
