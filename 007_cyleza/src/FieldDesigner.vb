' Provides design-time editing of fields on a CustomPanel: selecting a control, surrounding it
' with grey handles, and dragging those handles to resize or move it with grid snapping and dashed
' blue guide lines. Field_MouseDown is the entry point; it sets DesignCurrentControl, finds the
' companion label or linked component, calls CreateHandles and, on a right click, prepares and
' shows the object context menu. A handle's MouseDown stores the press point and the
' handle-to-control offset in module fields, its MouseMove reads them through SnapHandle or
' SnapMove before moving the control, its label and the handles, and MouseUp clears the drag flag.
' All state lives in module-level fields, so one selection and one drag are tracked at a time.
Imports System.Math
Imports System.Drawing.Drawing2D
Imports max_Ex
Imports CommonLibVB

Friend Module FieldDesigner
  ''' <summary>
  ''' Paired calls on it run on every handle press and release, so each drag begins with
  ''' BlankFromObjUnderMouse and ends with RestoreFromObjUnderMouse on the same panel.
  ''' </summary>
  Private panelColorSaver As New PanelColors
  ''' <summary>
  ''' Set by a left press on a handle and cleared on its release; the MouseMove handlers do nothing
  ''' while their flag is False, so moving the mouse over a handle without pressing only changes the
  ''' cursor.
  ''' </summary>
  Private isStretching As Boolean = False
  Private isMoving As Boolean = False
  ''' <summary>
  ''' The handle under the current press; the MouseDown handlers take the offsets and the first
  ''' guide lines from it.
  ''' </summary>
  Private dragHandle As Control
  ''' <summary>
  ''' Press point in the handle's own client coordinates, which is the same space as e.Location in
  ''' the later MouseMove events, so their difference is the drag distance.
  ''' </summary>
  Private mouseDownPoint As Point
  Private canvasGraphics As Graphics
  Private canvasBitmap As Bitmap
  ''' <summary>
  ''' DesignCurrentControl.Left/Top minus the handle's Left/Top at press time; snapping is done on
  ''' handle position plus this offset and then subtracted back.
  ''' </summary>
  Private handleOffsetX As Integer
  Private handleOffsetY As Integer
  ''' <summary>
  ''' Control position minus label position, taken when the field is selected, so the label keeps
  ''' the same relative place after every resize or move.
  ''' </summary>
  Private labelOffsetX As Integer
  Private labelOffsetY As Integer
  ''' <summary>
  ''' Slots 0 to 7 follow the FramePoint order and hold resize handles; slot 8 holds the move
  ''' handle. A slot is filled only if CreateHandles made that handle.
  ''' </summary>
  Private frameHandles(8) As PictureBox '0...7 punti della cornice di selezione; 8 pictureBox di spostamento
  Private Const HandleSize As Integer = 6
  ''' <summary>
  ''' The move handle sits at the control's top-left plus this offset, so a move-handle position
  ''' minus the offset gives the control position.
  ''' </summary>
  Private moveHandleOffset As New Point(20, -10)
  ''' <summary>
  ''' Eight frame points of the linked component (target) and of the field being moved (source),
  ''' filled by GetFramePoints and compared by the Nearest functions.
  ''' </summary>
  Private targetFrame(7) As Point
  Private sourceFrame(7) As Point
  ''' <summary>
  ''' Set only when the selected field is an IsEtichetta object whose NomeComponente matches a
  ''' sibling; SnapToLinked aligns against its bounds.
  ''' </summary>
  Private linkedComponent As Control = Nothing
  ''' <summary>
  ''' Holds the crossing point of the last guide lines drawn, so the erase routines can paint over
  ''' exactly those lines with the panel background.
  ''' </summary>
  Private lastGuidePoint As Point

  ''' <summary>
  ''' Order matches the indexes used by GetFramePoints, PositionHandles and the handle names
  ''' PictureBoxStretch0 to 7, clockwise from the top-left corner.
  ''' </summary>
  Private Enum FramePoint
    TopLeft
    Top
    TopRight
    Right
    BottomRight
    Bottom
    BottomLeft
    Left
  End Enum
  ''' <summary>
  ''' Values 0, 1 and 2 are passed as the Byte mode of SnapHandle and SnapMove: Vertical (0) changes
  ''' only Y, Horizontal (1) only X, Both (2) both.
  ''' </summary>
  Private Enum SnapAxis As Byte
    Vertical
    Horizontal
    Both
  End Enum

  ''' <summary>
  ''' A non-label checkbox gets only MouseDown, hooked through ExtCheckBoxPlus's own event, and
  ''' returns before the GotFocus caret handler is added; every other control gets both handlers.
  ''' </summary>
  Public Sub AttachDesignHandlers(ByRef ctrl As Control)
    Dim objInfo As New max_Comm.maxObjG(ctrl.Name)
    Dim isLabel As Boolean = objInfo.IsEtichetta
    If Not isLabel AndAlso objInfo.IsCheckBox Then
      AddHandler CType(ctrl, ExtCheckBoxPlus).MouseDown, AddressOf Field_MouseDown
      Exit Sub
    End If
    AddHandler ctrl.MouseDown, AddressOf Field_MouseDown
    AddHandler ctrl.GotFocus, AddressOf ShowBlockCaret
  End Sub
  ''' <summary>
  ''' Returns (0,0) until CreateHandles has created the move handle.
  ''' </summary>
  Public Function MoveHandleLocation() As Point
    Dim moveHandle As PictureBox = frameHandles(8)
    Dim result As Point
    If moveHandle Is Nothing Then
      result = New Point(0, 0)
    Else
      result = moveHandle.Location
    End If
    Return result
  End Function


  ''' <summary>
  ''' With index -1, picks the selected object whose midpoint is nearest to clickPoint, skipping
  ''' caption labels. It then selects that object through Field_MouseDown as a left click, so no context menu
  ''' opens. When every selected object is a caption label, nothing is selected.
  ''' </summary>
  Public Sub SelectNearest(ByRef panel As CustomPanel, ByVal clickPoint As Point, Optional ByVal index As Integer = -1)
    Dim i As Integer
    Dim minDistance As Integer
    Dim distance As Integer
    Dim item As CControl

    If panel.SelectedObjs.Count > 0 Then
      panel.Invalidate()
      If index = -1 Then
        minDistance = Integer.MaxValue
        For i = 0 To panel.SelectedObjs.Count - 1
          item = New CControl(panel.SelectedObjs(i))
          If New max_Comm.maxObjG(item.Control.Name).IsEtichetta Then GoTo Continua
          distance = Utils.Distanza(item.MidPoint, clickPoint)
          If distance < minDistance Then
            minDistance = distance
            index = i
          End If
Continua: Next
      End If
      ' A caller-supplied index skips the search and is used as it is; with -1 and no eligible
      ' object the index stays -1 and nothing is selected.
      If index >= 0 Then Field_MouseDown(panel.SelectedObjs(index), New MouseEventArgs(MouseButtons.Left, 1, clickPoint.X, clickPoint.Y, 0))
    End If
  End Sub
  ''' <summary>
  ''' Selects the clicked control for design: works out its companion label or linked component,
  ''' redraws the handles, optionally shows the context menu and finally lists the control's rows.
  ''' </summary>
  Public Sub Field_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim ctrl As Control
    Dim panel As CustomPanel
    Dim isSelected As Boolean
    Dim objInfo As max_Comm.maxObjG

    ctrl = CType(sender, Control)
    objInfo = New max_Comm.maxObjG(ctrl.Name)
    panel = ctrl.Parent

    ' Clicking a control outside the current multi-selection drops that selection; clicking one
    ' inside keeps it, which later makes CreateHandles draw only the move handle.
    isSelected = panel.IsSelectedObj(ctrl.Name)
    If Not isSelected Then
      panel.SelectedObjs.Clear()
      panel.Invalidate()
    End If

    DesignCurrentControl = ctrl
    ' Three kinds of object: an IsEtichetta object remembers the component it belongs to, a panel
    ' label acts as its own label with zero offset, and any other field looks up its label by
    ' NomeEtichetta and stores the offset to it.
    If objInfo.IsEtichetta Then
      DesignCurrentControl_Label = Nothing
      With ctrl
        ' FindControlByName fills linkedComponent on success; on failure it is reset so
        ' SnapToLinked is not used with a stale component.
        If Utils.FindControlByName(.Parent, objInfo.NomeComponente, linkedComponent) Then
        Else
          linkedComponent = Nothing
        End If
      End With
    ElseIf objInfo.IsPanelLabel Then
      ' With the control as its own label and offsets of 0, the label-follow code in the MouseMove
      ' handlers sets the control to its own position.
      DesignCurrentControl_Label = DesignCurrentControl
      linkedComponent = Nothing
      labelOffsetX = 0
      labelOffsetY = 0
    Else
      linkedComponent = Nothing
      With ctrl
        If Utils.FindControlByName(.Parent, objInfo.NomeEtichetta, DesignCurrentControl_Label) Then
          labelOffsetX = DesignCurrentControl.Left - DesignCurrentControl_Label.Left
          labelOffsetY = DesignCurrentControl.Top - DesignCurrentControl_Label.Top
        Else
          DesignCurrentControl_Label = Nothing
        End If
      End With
    End If
    DesignCurrentControl.BringToFront()
    If DesignCurrentControl_Label IsNot Nothing Then
      ' A control docked to Fill covers the whole parent, so its label is left behind it instead
      ' of being raised on top.
      If DesignCurrentControl.Dock = DockStyle.Fill Then
      Else
        DesignCurrentControl_Label.BringToFront()
      End If
    End If

    ' multiSelect is True only when the click landed on an already selected object, because an
    ' unselected click cleared the list above.
    CreateHandles(DesignCurrentControl, panel.SelectedObjs.Count > 0)
    ' Menu items are enabled according to the kind of object before the menu opens at the click
    ' point in field coordinates. A right click on an invalid object exits before ObjectRows.ShowControlRows; a left
    ' click always reaches it.
    If e.Button = MouseButtons.Right Then
      If objInfo.IsValid Then
        If objInfo.IsEtichetta Then
          obj_Form_Common.MenuObjOptions.Enabled = False
          obj_Form_Common.MenuObjDependencies.Enabled = False
          obj_Form_Common.MenuObjLinkLabels.Enabled = True
        Else
          If objInfo.IsPanelLabel Then
            obj_Form_Common.MenuObjOptions.Enabled = True
            obj_Form_Common.MenuObjDependencies.Enabled = False
            obj_Form_Common.MenuObjLinkLabels.Enabled = False
          Else
            If objInfo.CanHaveDep Then
              obj_Form_Common.MenuObjOptions.Enabled = True
              If objInfo.IsComboBox Then
                With CType(DesignCurrentControl, ExtComboBox)
                  obj_Form_Common.MenuObjDependencies.Enabled = .myDO.Enabled
                End With
              ElseIf objInfo.IsCheckBox Then
                With CType(DesignCurrentControl, ExtCheckBoxPlus)
                  obj_Form_Common.MenuObjDependencies.Enabled = .myDO.Enabled
                End With
              Else
                obj_Form_Common.MenuObjDependencies.Enabled = False
              End If

              obj_Form_Common.MenuObjLinkLabels.Enabled = True
            Else
              obj_Form_Common.MenuObjOptions.Enabled = True
              obj_Form_Common.MenuObjDependencies.Enabled = False
              obj_Form_Common.MenuObjLinkLabels.Enabled = True
            End If
          End If
        End If
        obj_Form_Common.MenuObj_Utente_Opzioni_Refresh()
        ' Paste is enabled only when copy_prop reports that the copied properties fit the current
        ' control.
        obj_Form_Common.MenuObjPaste.Enabled = copy_prop.CanPaste(DesignCurrentControl)
        obj_Form_Common.ContextMenuObj.Show(DesignCurrentControl, e.Location)
      Else
        Exit Sub
      End If
    End If

    ObjectRows.ShowControlRows(DesignCurrentControl)
  End Sub
  ''' <summary>
  ''' Replaces the focused control's caret with a solid 5 by 5 black block built from a bitmap, so
  ''' the design-time focus is visible.
  ''' </summary>
  Private Sub ShowBlockCaret(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim ctrl As Control
    ctrl = CType(sender, Control)
    Dim caretBitmap As Bitmap
    caretBitmap = New Bitmap(5, 5)
    Dim gr As Graphics = Graphics.FromImage(caretBitmap)
    gr.Clear(Color.Black)
    ' The bitmap handle passed to CreateCaret is the caret's shape; the Graphics object is
    ' released only after the caret is shown.
    CreateCaret(ctrl.Handle, caretBitmap.GetHbitmap(), 5, 5)
    ShowCaret(ctrl.Handle)
    gr.Dispose()
  End Sub
  ''' <summary>
  ''' IsEtichetta objects and invalid names are left alone; a panel label is disposed by itself, any
  ''' other field together with its label, and both cases then drop the handles and rows.
  ''' </summary>
  Public Sub DeleteCurrentField()
    Dim objInfo As max_Comm.maxObjG
    If DesignCurrentControl Is Nothing Then Exit Sub
    objInfo = New max_Comm.maxObjG(DesignCurrentControl.Name)
    If objInfo.IsValid Then
      If objInfo.IsEtichetta Then
      Else
        If objInfo.IsPanelLabel Then
          DesignCurrentControl.Dispose()
          ClearDesignSelection()
          Exit Sub
        Else
          If DesignCurrentControl_Label IsNot Nothing Then DesignCurrentControl_Label.Dispose()
          DesignCurrentControl.Dispose()
          ClearDesignSelection()
          Exit Sub
        End If
      End If
    End If
  End Sub
  ''' <summary>
  ''' Removes the old handles first, then builds new ones for ctrl; invalid objects get no handles
  ''' at all.
  ''' </summary>
  Private Sub CreateHandles(ByRef ctrl As Control, Optional ByVal multiSelect As Boolean = False)
    DisposeHandles()
    Dim objInfo As New max_Comm.maxObjG(ctrl.Name)
    If objInfo.IsValid Then

      ' IsEtichetta objects, panel labels and multi-selections get only the move handle, never
      ' resize handles.
      If objInfo.IsEtichetta Or objInfo.IsPanelLabel Or multiSelect Then
      Else
        Dim stretchAllowed As Boolean = objInfo.IsStretchAllowed
        For i As Integer = 0 To 7
          Dim skip As Boolean = False
          ' When IsStretchAllowed is False only handles 3 and 7, the right and left middle points,
          ' are built, so such a field can still change width but not height.
          If Not stretchAllowed AndAlso Not (i = 3 Or i = 7) Then 'i due punti di mezzo
            skip = True
          End If
          If Not skip Then
            frameHandles(i) = New PictureBox
            With frameHandles(i)
              .Size = New Size(HandleSize, HandleSize)
              .BackColor = Color.DarkGray
              .Enabled = True
              .Visible = True
              .Top = 0
              .Left = 0
              .Name = "PictureBoxStretch" & i
              ctrl.Parent.Controls.Add(frameHandles(i))
              AddHandler frameHandles(i).MouseMove, AddressOf StretchHandle_MouseMove
              AddHandler frameHandles(i).MouseDown, AddressOf StretchHandle_MouseDown
              AddHandler frameHandles(i).MouseUp, AddressOf StretchHandle_MouseUp
            End With
          End If
        Next
      End If

      frameHandles(8) = New PictureBox
      With frameHandles(8)
        .Size = New Size(15, 15)
        .BackColor = Color.DarkGray
        .Enabled = True
        ' The move handle is hidden for docked controls, since their position is set by docking.
        .Visible = ctrl.Dock = DockStyle.None
        .Top = 0
        .Left = 0
        .Name = "PictureBoxStretch" & 8
        .Image = obj_Form_Common.ImageListMisc.Images(0)
      End With
      ctrl.Parent.Controls.Add(frameHandles(8))

      AddHandler frameHandles(8).MouseMove, AddressOf MoveHandle_MouseMove
      AddHandler frameHandles(8).MouseDown, AddressOf MoveHandle_MouseDown
      AddHandler frameHandles(8).MouseUp, AddressOf MoveHandle_MouseUp
      PositionHandles(ctrl.Bounds)
    End If
  End Sub
  ''' <summary>
  ''' Places each existing handle outside rect. Example with HandleSize 6 and rect (100,50,80,40):
  ''' handle 0 at (94,44), 1 at (138,44), 2 at (180,44), 3 at (180,67), 4 at (180,90), 5 at
  ''' (138,90), 6 at (94,90), 7 at (94,67) and the move handle at (120,40).
  ''' </summary>
  Private Sub PositionHandles(ByRef rect As Rectangle)
    For i As Integer = 0 To 8
      If frameHandles(i) Is Nothing Then Continue For
      Select Case i
        Case 0
          frameHandles(i).Location = New Point(rect.X - HandleSize, rect.Y - HandleSize)
        Case 1
          ' rect.Width / 2 is a Double, so CInt rounds; 100 + 40 - 1.5 = 138.5 becomes 138 under
          ' banker's rounding.
          frameHandles(i).Location = New Point(CInt(rect.X + rect.Width / 2 - 1.5), rect.Y - HandleSize)
        Case 2
          frameHandles(i).Location = New Point((rect.X + rect.Width), rect.Y - HandleSize)
        Case 3
          frameHandles(i).Location = New Point(rect.X + rect.Width, CInt(rect.Y + rect.Height / 2 - CInt(HandleSize / 2)))
        Case 4
          frameHandles(i).Location = New Point(rect.X + rect.Width, (rect.Y + rect.Height))
        Case 5
          frameHandles(i).Location = New Point(CInt(rect.X + rect.Width / 2 - 1.5), rect.Y + rect.Height)
        Case 6
          frameHandles(i).Location = New Point(rect.X - HandleSize, rect.Y + rect.Height)
        Case 7
          frameHandles(i).Location = New Point(rect.X - HandleSize, CInt(rect.Y + rect.Height / 2 - CInt(HandleSize / 2)))
        Case 8
          frameHandles(i).Location = rect.Location + moveHandleOffset
      End Select
      frameHandles(i).BringToFront()
    Next
  End Sub
  ''' <summary>
  ''' Shifts all nine handles by offset and raises them; it reads every slot without checking for
  ''' Nothing.
  ''' </summary>
  Private Sub OffsetHandles(ByVal offset As Point)
    For i As Integer = 0 To 8
      frameHandles(i).Location += offset
      frameHandles(i).BringToFront()
    Next
  End Sub
  ''' <summary>
  ''' Disposes each created handle; the array slots keep their references.
  ''' </summary>
  Private Sub DisposeHandles()
    For i As Integer = 0 To 8
      If frameHandles(i) Is Nothing Then Continue For
      frameHandles(i).Dispose()
    Next
  End Sub
  Public Sub ClearDesignSelection()
    DisposeHandles()
    ObjectRows.ClearRows()
  End Sub

  ''' <summary>
  ''' A left press starts a resize: it marks the drag, stores the press point and offset, and draws
  ''' the first guide lines. Any other button exits before any state is stored.
  ''' </summary>
  Private Sub StretchHandle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim button As Integer
    Dim handle As Control
    Dim panel As CustomPanel

    button = e.Button
    Select Case button
      Case MouseButtons.Left
        handle = CType(sender, Control)
        With handle
          .BringToFront()
          isStretching = True
          dragHandle = handle
          panel = handle.Parent
          ' The panel's state under the mouse is saved here and restored by StretchHandle_MouseUp.
          panelColorSaver.BlankFromObjUnderMouse(panel)
          .Parent = panel
        End With
      Case Else
        Exit Sub
    End Select
    mouseDownPoint = e.Location
    Try
      ' Exceptions from the offset and guide steps, such as no current control, are caught and
      ' ignored, leaving the drag flag set.
      handleOffsetX = DesignCurrentControl.Left - dragHandle.Left
      handleOffsetY = DesignCurrentControl.Top - dragHandle.Top
      DrawStretchGuides(dragHandle)
    Catch ex As Exception
    End Try
  End Sub
  ''' <summary>
  ''' Sets the resize cursor for each handle, then, during a drag, snaps the handle to the mouse and
  ''' derives the control's new bounds from the handle's position.
  ''' </summary>
  Private Sub StretchHandle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim stretchAllowed As Boolean 'TRUE=stretch allowed
    Dim stretched As Boolean 'true=stretch attuato
    Dim handle As Control = CType(sender, Control)
    Select Case handle.Name
      Case "PictureBoxStretch0" 'Nord/Ovest
        handle.Cursor = Cursors.SizeNWSE
      Case "PictureBoxStretch1" 'Nord
        handle.Cursor = Cursors.SizeNS
      Case "PictureBoxStretch2" 'Nord/Est
        handle.Cursor = Cursors.SizeNESW
      Case "PictureBoxStretch3" 'Est
        handle.Cursor = Cursors.SizeWE
      Case "PictureBoxStretch4" 'Sud/Est
        handle.Cursor = Cursors.SizeNWSE
      Case "PictureBoxStretch5" 'Sud
        handle.Cursor = Cursors.SizeNS
      Case "PictureBoxStretch6" 'Sud/Ovest
        handle.Cursor = Cursors.SizeNESW
      Case "PictureBoxStretch7" 'Ovest
        handle.Cursor = Cursors.SizeWE
    End Select
    ' The cursor is set first, so hovering without a press still shows the right arrow shape.
    If isStretching = False Then Exit Sub
    If DesignCurrentControl Is Nothing Then Exit Sub

    ' Handles 3 and 7 below skip this check, matching CreateHandles, which always builds them.
    stretchAllowed = New max_Comm.maxObjG(DesignCurrentControl.Name).IsStretchAllowed
    stretched = False
    Select Case handle.Name
      Case "PictureBoxStretch0"
        If stretchAllowed = False Then Exit Sub
        stretched = SnapHandle(handle, e.Location, SnapAxis.Both)
        If stretched = False Then Exit Sub
        With DesignCurrentControl
          ' Handle 0 sits HandleSize above and left of the control. Example: Left 100, handle
          ' moved to Left 90: width changes by -(90 - 100 + 6) = +4 and Left becomes 96, so the
          ' right edge stays where it was.
          .Width -= handle.Left - DesignCurrentControl.Left + HandleSize
          DesignCurrentControl.Left = handle.Left + HandleSize
          .Height -= handle.Top - DesignCurrentControl.Top + HandleSize
          DesignCurrentControl.Top = handle.Top + HandleSize
        End With
      Case "PictureBoxStretch1"
        If Not stretchAllowed Then Exit Sub
        stretched = SnapHandle(handle, e.Location, SnapAxis.Vertical)
        If stretched = False Then Exit Sub
        With DesignCurrentControl
          .Height -= (handle.Top - DesignCurrentControl.Top + HandleSize)
          DesignCurrentControl.Top = handle.Top + HandleSize
        End With
      Case "PictureBoxStretch2"
        If Not stretchAllowed Then Exit Sub
        stretched = SnapHandle(handle, e.Location, SnapAxis.Both)
        If stretched = False Then Exit Sub
        ' Handles on the right or bottom edge sit just past the control, so the new width or
        ' height is the handle position minus the control's Left or Top.
        DesignCurrentControl.Width = handle.Left - DesignCurrentControl.Left
        With DesignCurrentControl
          .Height -= (handle.Top - DesignCurrentControl.Top + HandleSize)
          DesignCurrentControl.Top = handle.Top + HandleSize
        End With
      Case "PictureBoxStretch3"
        stretched = SnapHandle(handle, e.Location, SnapAxis.Horizontal)
        If stretched = False Then Exit Sub
        DesignCurrentControl.Width = handle.Left - DesignCurrentControl.Left
      Case "PictureBoxStretch4"
        If Not stretchAllowed Then Exit Sub
        stretched = SnapHandle(handle, e.Location, SnapAxis.Both)
        If stretched = False Then Exit Sub
        DesignCurrentControl.Width = handle.Left - DesignCurrentControl.Left
        DesignCurrentControl.Height = handle.Top - DesignCurrentControl.Top
      Case "PictureBoxStretch5"
        If Not stretchAllowed Then Exit Sub
        stretched = SnapHandle(handle, e.Location, SnapAxis.Vertical)
        If stretched = False Then Exit Sub
        DesignCurrentControl.Height = handle.Top - DesignCurrentControl.Top
      Case "PictureBoxStretch6"
        If Not stretchAllowed Then Exit Sub
        stretched = SnapHandle(handle, e.Location, SnapAxis.Both)
        If stretched = False Then Exit Sub
        With DesignCurrentControl
          .Width -= handle.Left - DesignCurrentControl.Left + HandleSize
          DesignCurrentControl.Left = handle.Left + HandleSize
          DesignCurrentControl.Height = handle.Top - DesignCurrentControl.Top
        End With
      Case "PictureBoxStretch7"
        stretched = SnapHandle(handle, e.Location, SnapAxis.Horizontal)
        If stretched Then
          With DesignCurrentControl
            .Width -= handle.Left - DesignCurrentControl.Left + HandleSize
            DesignCurrentControl.Left = handle.Left + HandleSize
          End With
        End If
    End Select
    ' False means the snapped handle did not change position, so nothing is moved or redrawn.
    If stretched = False Then Exit Sub
    ' Keeps the label at the offset recorded at selection time; resizing from the left or top
    ' moves the label with the control.
    If DesignCurrentControl_Label IsNot Nothing Then
      DesignCurrentControl_Label.Left = DesignCurrentControl.Left - labelOffsetX
      DesignCurrentControl_Label.Top = DesignCurrentControl.Top - labelOffsetY
    End If
    DesignCurrentControl.Refresh()
    PositionHandles(DesignCurrentControl.Bounds)
    ' The old guides are erased using lastGuidePoint before new ones are drawn at the handle's new
    ' place, which overwrites lastGuidePoint.
    EraseStretchGuides(handle)
    DrawStretchGuides(handle)
  End Sub
  ''' <summary>
  ''' Ends the resize and restores the panel state saved by StretchHandle_MouseDown.
  ''' </summary>
  Private Sub StretchHandle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim handle As Control
    Dim panel As CustomPanel
    handle = CType(sender, Control)
    With handle
      .Capture = False
      isStretching = False
      panel = handle.Parent
      panelColorSaver.RestoreFromObjUnderMouse(panel)
      .Parent = panel
    End With
  End Sub

  ''' <summary>
  ''' Same steps as StretchHandle_MouseDown but sets isMoving; handleOffsetX/Y become the control
  ''' position minus the move handle position, which is -moveHandleOffset.
  ''' </summary>
  Private Sub MoveHandle_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim button As Integer
    Dim handle As Control
    Dim panel As CustomPanel
    button = e.Button
    Select Case button
      Case MouseButtons.Left
        handle = CType(sender, Control)
        With handle
          .BringToFront()
          isMoving = True
          dragHandle = handle
          panel = handle.Parent
          panelColorSaver.BlankFromObjUnderMouse(panel)
          .Parent = panel
        End With
      Case Else
        Exit Sub
    End Select
    mouseDownPoint = e.Location
    Try
      handleOffsetX = DesignCurrentControl.Left - dragHandle.Left
      handleOffsetY = DesignCurrentControl.Top - dragHandle.Top
      DrawStretchGuides(dragHandle)
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' Moves the selection: a multi-selection is shifted by the snapped delta; an IsEtichetta object
  ''' is also pulled toward its linked component; any other field is moved with its label following.
  ''' </summary>
  Private Sub MoveHandle_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim newLocation As Point
    Dim oldLocation As Point
    Dim panel As CustomPanel
    With CType(sender, Control)
      .Cursor = Cursors.SizeAll
      If isMoving = False Then Exit Sub 'esce se il mouse non è down
      newLocation = .Location
      oldLocation = newLocation
      ' SnapMove updates newLocation in place and returns False when the snapped position equals
      ' the current one, so small mouse moves inside one grid step do nothing.
      If SnapMove(newLocation, e.Location, SnapAxis.Both) = False Then Exit Sub

      panel = CType(sender.Parent, CustomPanel)
      ' With a multi-selection, only the move handle and the selected objects move, by the
      ' difference between new and old handle positions, and DesignCurrentControl is not moved
      ' directly.
      If panel.SelectedObjs.Count > 0 Then
        .Location = newLocation
        panel.MoveSelectedObjs(newLocation - oldLocation)
        panel.Invalidate()
        Exit Sub
      End If
      Try
        ' Converts the handle position to the control position, lets SnapToLinked adjust it, then
        ' places the handle back relative to the result so both stay aligned.
        If New max_Comm.maxObjG(DesignCurrentControl.Name).IsEtichetta Then
          Dim snapped As Point = SnapToLinked(newLocation - moveHandleOffset)
          DesignCurrentControl.Location = snapped
          .Location = snapped + moveHandleOffset
        Else
          .Location = newLocation
          DesignCurrentControl.Location = newLocation - moveHandleOffset
          If DesignCurrentControl_Label IsNot Nothing Then
            DesignCurrentControl_Label.BringToFront()
            DesignCurrentControl_Label.Left = DesignCurrentControl.Left - labelOffsetX
            DesignCurrentControl_Label.Top = DesignCurrentControl.Top - labelOffsetY
          End If
        End If
        DesignCurrentControl.Refresh()
        PositionHandles(DesignCurrentControl.Bounds)
      Catch ex As Exception

      End Try
    End With

  End Sub
  ''' <summary>
  ''' Ends the move and restores the panel state saved by MoveHandle_MouseDown.
  ''' </summary>
  Private Sub MoveHandle_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Dim handle As Control
    Dim panel As CustomPanel
    handle = CType(sender, Control)
    With handle
      .Capture = False
      isMoving = False
      panel = handle.Parent
      panelColorSaver.RestoreFromObjUnderMouse(panel)
      .Parent = panel
    End With
  End Sub
  ''' <summary>
  ''' Fills points in FramePoint order: corners and edge midpoints of rect. Width / 2 and Height / 2
  ''' are Doubles converted on assignment.
  ''' </summary>
  Private Sub GetFramePoints(ByVal rect As Rectangle, ByRef points() As Point) 'salva su un array i punti incornicianti
    points(0) = New Point(rect.Left, rect.Top)
    points(1) = New Point(rect.Left + rect.Width / 2, rect.Top)
    points(2) = New Point(rect.Left + rect.Width, rect.Top)
    points(3) = New Point(rect.Left + rect.Width, rect.Top + rect.Height / 2)
    points(4) = New Point(rect.Left + rect.Width, rect.Top + rect.Height)
    points(5) = New Point(rect.Left + rect.Width / 2, rect.Top + rect.Height)
    points(6) = New Point(rect.Left, rect.Top + rect.Height)
    points(7) = New Point(rect.Left, rect.Top + rect.Height / 2)
  End Sub
  ''' <summary>
  ''' Compares all 64 pairs of target and source frame points and returns the smallest
  ''' Utils.Distanza value, with the ByRef arguments set to the pair that gave it. Ties keep the
  ''' first pair found.
  ''' </summary>
  Private Function NearestPoints(ByRef target As FramePoint, ByRef source As FramePoint) As Integer
    Dim best As Integer = Integer.MaxValue
    Dim i As Integer
    Dim j As Integer
    Dim dist As Integer
    For i = 0 To 7
      For j = 0 To 7
        dist = Utils.Distanza(targetFrame(i), sourceFrame(j))
        If dist < best Then
          best = dist
          target = CType(i, FramePoint)
          source = CType(j, FramePoint)
        End If
      Next
    Next
    Return best
  End Function
  ''' <summary>
  ''' Like NearestPoints but measures only the horizontal gap between points; NearestY does the same
  ''' with the vertical gap.
  ''' </summary>
  Private Function NearestX(ByRef target As FramePoint, ByRef source As FramePoint) As Integer
    Dim best As Integer = Integer.MaxValue
    Dim i As Integer
    Dim j As Integer
    Dim dist As Integer
    For i = 0 To 7
      For j = 0 To 7
        dist = Abs(targetFrame(i).X - sourceFrame(j).X)
        If dist < best Then
          best = dist
          target = CType(i, FramePoint)
          source = CType(j, FramePoint)
        End If
      Next
    Next
    Return best
  End Function
  Private Function NearestY(ByRef target As FramePoint, ByRef source As FramePoint) As Integer
    Dim best As Integer = Integer.MaxValue
    Dim i As Integer
    Dim j As Integer
    Dim dist As Integer
    For i = 0 To 7
      For j = 0 To 7
        dist = Abs(targetFrame(i).Y - sourceFrame(j).Y)
        If dist < best Then
          best = dist
          target = CType(i, FramePoint)
          source = CType(j, FramePoint)
        End If
      Next
    Next
    Return best
  End Function
  ''' <summary>
  ''' Redraws the last guide lines in the panel's background color, spanning the full panel width
  ''' and height.
  ''' </summary>
  Private Sub EraseGuides(ByVal panel As CustomPanel)
    Dim erasePen As New Pen(panel.BackColor, 1)
    With lastGuidePoint
      panel.CreateGraphics.DrawLine(erasePen, .X, 0, .X, panel.Height)
      panel.CreateGraphics.DrawLine(erasePen, 0, .Y, panel.Width, .Y)
    End With
  End Sub
  ''' <summary>
  ''' Draws dashed blue guides through pt over the whole target; Horizontal gives the line at pt.Y,
  ''' Vertical the line at pt.X, Both gives both.
  ''' </summary>
  Private Sub DrawGuides(ByVal target As Control, ByVal pt As Point, ByVal axis As SnapAxis)

    Dim guidePen As New Pen(Color.Blue, 1)

    guidePen.DashCap = DashCap.Flat

    guidePen.DashStyle = DashStyle.Dash
    Select Case axis
      Case SnapAxis.Horizontal
        target.CreateGraphics.DrawLine(guidePen, 0, pt.Y, target.Width, pt.Y)
      Case SnapAxis.Vertical
        target.CreateGraphics.DrawLine(guidePen, pt.X, 0, pt.X, target.Height)
      Case SnapAxis.Both
        target.CreateGraphics.DrawLine(guidePen, pt.X, 0, pt.X, target.Height)
        target.CreateGraphics.DrawLine(guidePen, 0, pt.Y, target.Width, pt.Y)
    End Select

    lastGuidePoint = New Point(pt.X, pt.Y)
  End Sub
  ''' <summary>
  ''' Snaps a proposed location of the selected IsEtichetta object to linkedComponent when a frame
  ''' point comes within 20 units of one of the component's points, trying a full point match, then
  ''' X only, then Y only; otherwise location is returned unchanged.
  ''' </summary>
  Private Function SnapToLinked(ByVal location As Point) As Point
    Dim result As Point
    Dim threshold As Integer = 20
    Dim margin As Integer = 2
    Dim target As FramePoint
    Dim source As FramePoint
    Dim x As Integer
    Dim y As Integer
    Dim rect As Rectangle
    EraseGuides(DesignCurrentControl.Parent)

    ' Both rectangles are inflated by margin, so matched points leave a gap of twice the margin
    ' between the real edges.
    rect = linkedComponent.Bounds
    rect.Inflate(margin, margin)
    GetFramePoints(rect, targetFrame)
    rect = DesignCurrentControl.Bounds
    rect.Location = location
    rect.Inflate(margin, margin)
    GetFramePoints(rect, sourceFrame)
    If (NearestPoints(target, source) < threshold) Then
      ' Moves the source frame so that its matched point lies on the target point. Example:
      ' component (100,100,50,20) gives TopLeft (98,98); a 30 by 15 label at (60,95) inflates to
      ' (58,93) with TopRight (92,93); x = 98 - (92 - 58) = 64 and y = 98, so the result is
      ' (66,100) and the label ends 4 units left of the component.
      x = targetFrame(target).X - (sourceFrame(source).X - rect.X)
      y = targetFrame(target).Y - (sourceFrame(source).Y - rect.Y)
      result = New Point(x + margin, y + margin)
      DrawGuides(DesignCurrentControl.Parent, targetFrame(target), SnapAxis.Both)
      Return result
    End If

    ' Only X comes from the proposed location here, Y stays the control's current Top, so the X
    ' match is tried without moving vertically.
    rect = DesignCurrentControl.Bounds
    rect.X = location.X
    rect.Inflate(margin, margin)
    GetFramePoints(rect, sourceFrame)
    If (NearestX(target, source) < threshold) Then
      x = targetFrame(target).X - (sourceFrame(source).X - rect.X)
      result = New Point(x + margin, location.Y)
      DrawGuides(DesignCurrentControl.Parent, targetFrame(target), SnapAxis.Vertical)
      Return result
    End If

    ' The Y-only check keeps the current Left and takes only the proposed Y.
    rect = DesignCurrentControl.Bounds
    rect.Y = location.Y
    rect.Inflate(margin, margin)
    GetFramePoints(rect, sourceFrame)
    If (NearestY(target, source) < threshold) Then
      y = targetFrame(target).Y - (sourceFrame(source).Y - rect.Y)

      result = New Point(location.X, y + margin)
      DrawGuides(DesignCurrentControl.Parent, targetFrame(target), SnapAxis.Horizontal)
      Return result
    End If
    ' The guides erased at the start stay erased when no point is near enough.
    Return location
  End Function
  ''' <summary>
  ''' Turns the mouse position into a snapped location for the move handle. The handle is moved by
  ''' the mouse offset from the press point, then the control's top-left (handle plus stored offset)
  ''' is snapped with Common.SnapPoint and the offset is removed again.
  ''' </summary>
  Private Function SnapMove(ByRef location As Point, ByRef mousePoint As Point, ByVal mode As Byte) As Boolean
    Dim snapped As Point

    Dim delta As Point
    Dim moved As Point
    Dim changed As Boolean = False

    snapped = location
    ' Both e.Location values are in the handle's client space, so this difference is the drag
    ' distance since the press.
    delta = mousePoint - Common.SnapPoint(mouseDownPoint)
    moved = snapped + delta
    snapped = moved

    ' Snapping the control position instead of the handle position keeps the control itself on the
    ' grid while the handle stays 20 right and 10 above it.
    snapped = Common.SnapPoint(snapped + New Point(handleOffsetX, handleOffsetY)) - New Point(handleOffsetX, handleOffsetY)

    ' Mode 2 updates both coordinates, mode 1 only X, mode 0 only Y; the result reports whether
    ' any updated coordinate changed.
    Select Case mode
      Case 2
        If location.X <> snapped.X Then changed = True
        If location.Y <> snapped.Y Then changed = True
        location = snapped
      Case 1
        If location.X <> snapped.X Then changed = True
        location.X = snapped.X
      Case 0
        If location.Y <> snapped.Y Then changed = True
        location.Y = snapped.Y
    End Select
    Return changed

  End Function
  ''' <summary>
  ''' Resize counterpart of SnapMove: moves the handle by the mouse delta, snaps the shifted
  ''' coordinate with Common.SnapCoord and writes back only the axes allowed by mode.
  ''' </summary>
  Private Function SnapHandle(ByRef handle As Control, ByRef mousePoint As Point, ByVal mode As Byte) As Boolean
    Dim newLeft As Integer
    Dim newTop As Integer
    Dim dx As Integer
    Dim dy As Integer
    Dim snapLeft As Integer
    Dim changed As Boolean = False
    newLeft = handle.Left
    newTop = handle.Top
    ' dx and dy are the mouse offset from the press point, both in handle client coordinates.
    dx = mousePoint.X - mouseDownPoint.X
    dy = mousePoint.Y - mouseDownPoint.Y
    newLeft += dx
    newTop += dy
    snapLeft = newLeft
    Dim snapTop As Integer = newTop
    ' Adds the offset taken at the press, so the value snapped is where the control's top-left was
    ' relative to the handle at that time.
    snapLeft += handleOffsetX
    snapTop += handleOffsetY

    snapLeft = Common.SnapCoord(snapLeft)
    Dim snappedTop As Integer = Common.SnapCoord(snapTop)

    newLeft = snapLeft - handleOffsetX
    newTop = snappedTop - handleOffsetY

    Select Case mode
      Case 2
        If handle.Left <> newLeft Then changed = True
        If handle.Top <> newTop Then changed = True
        handle.Left = newLeft
        handle.Top = newTop
      Case 1
        If handle.Left <> newLeft Then changed = True
        handle.Left = newLeft
      Case 0
        If handle.Top <> newTop Then changed = True
        handle.Top = newTop
    End Select
    ' False tells StretchHandle_MouseMove to skip resizing and redrawing.
    Return changed
  End Function
  ''' <summary>
  ''' Paints over the guides drawn by DrawStretchGuides for the same handle, using the same line set
  ''' per handle name and lastGuidePoint.
  ''' </summary>
  Private Sub EraseStretchGuides(ByRef handle As Control)
    Dim panel As CustomPanel = handle.Parent 'il panel nel quale si trova l'oggetto (in Design, è un form)
    Dim erasePen As Pen
    erasePen = New Pen(panel.BackColor, 1)
    With lastGuidePoint
      Dim x As Integer = .X
      Dim y As Integer = .Y
      Select Case handle.Name
        Case "PictureBoxStretch0"
          panel.CreateGraphics.DrawLine(erasePen, x, 0, x, panel.Height)
          panel.CreateGraphics.DrawLine(erasePen, 0, y, panel.Width, y)
        Case "PictureBoxStretch1"
          panel.CreateGraphics.DrawLine(erasePen, 0, y, panel.Width, y)
        Case "PictureBoxStretch2"
          panel.CreateGraphics.DrawLine(erasePen, x, 0, x, panel.Height)
          panel.CreateGraphics.DrawLine(erasePen, 0, y, panel.Width, y)
        Case "PictureBoxStretch3"
          panel.CreateGraphics.DrawLine(erasePen, x, 0, x, panel.Height)
        Case "PictureBoxStretch4"
          panel.CreateGraphics.DrawLine(erasePen, x, 0, x, panel.Height)
          panel.CreateGraphics.DrawLine(erasePen, 0, y, panel.Width, y)
        Case "PictureBoxStretch5"
          panel.CreateGraphics.DrawLine(erasePen, 0, y, panel.Width, y)
        Case "PictureBoxStretch6"
          panel.CreateGraphics.DrawLine(erasePen, x, 0, x, panel.Height)
          panel.CreateGraphics.DrawLine(erasePen, 0, y, panel.Width, y)
        Case "PictureBoxStretch7"
          panel.CreateGraphics.DrawLine(erasePen, x, 0, x, panel.Height)
      End Select
    End With
  End Sub
  ''' <summary>
  ''' Draws dashed guides along the control edges that the handle moves: a top handle marks the top
  ''' edge just below it, a bottom or right handle marks the edge one unit before it.
  ''' </summary>
  Private Sub DrawStretchGuides(ByRef handle As Control)
    Dim guidePen As New Pen(Color.Blue, 1)
    ' -1 stays for an axis that this handle does not draw, so lastGuidePoint holds -1 there and
    ' the matching erase draws no line on that axis.
    Dim x As Integer = -1
    Dim y As Integer = -1
    guidePen.DashCap = DashCap.Flat
    guidePen.DashStyle = DashStyle.Dash
    Dim panel As CustomPanel = CType(handle.Parent, CustomPanel)
    Select Case handle.Name
      Case "PictureBoxStretch0"
        x = handle.Left + handle.Width
        y = handle.Top + handle.Height
        panel.CreateGraphics.DrawLine(guidePen, x, 0, x, panel.Height)
        panel.CreateGraphics.DrawLine(guidePen, 0, y, panel.Width, y)
      Case "PictureBoxStretch1"
        y = handle.Top + handle.Height
        panel.CreateGraphics.DrawLine(guidePen, 0, y, panel.Width, y)
      Case "PictureBoxStretch2"
        x = handle.Left - 1
        y = handle.Top + handle.Height
        panel.CreateGraphics.DrawLine(guidePen, x, 0, x, panel.Height)
        panel.CreateGraphics.DrawLine(guidePen, 0, y, panel.Width, y)
      Case "PictureBoxStretch3"
        x = handle.Left - 1
        panel.CreateGraphics.DrawLine(guidePen, x, 0, x, panel.Height)
      Case "PictureBoxStretch4"
        x = handle.Left - 1
        y = handle.Top - 1
        panel.CreateGraphics.DrawLine(guidePen, x, 0, x, panel.Height)
        panel.CreateGraphics.DrawLine(guidePen, 0, y, panel.Width, y)
      Case "PictureBoxStretch5"
        y = handle.Top - 1
        panel.CreateGraphics.DrawLine(guidePen, 0, y, panel.Width, y)
      Case "PictureBoxStretch6"
        x = handle.Left + handle.Width
        y = handle.Top - 1
        panel.CreateGraphics.DrawLine(guidePen, x, 0, x, panel.Height)
        panel.CreateGraphics.DrawLine(guidePen, 0, y, panel.Width, y)
      Case "PictureBoxStretch7"
        x = handle.Left + handle.Width
        panel.CreateGraphics.DrawLine(guidePen, x, 0, x, panel.Height)
    End Select
    ' Saved so EraseStretchGuides can remove these lines on the next move.
    lastGuidePoint = New Point(x, y)
  End Sub
End Module
