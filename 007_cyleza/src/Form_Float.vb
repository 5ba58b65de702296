' Floating tool window built around a panel named objs, with two behaviours selected by EditMode.
' In design mode, clicking the window makes it the current design form. Items dragged from another
' form are dropped onto the panel as new controls aligned to the snap grid, and rectangle
' selection picks controls together with their labels and passes the nearest one to FieldDesigner.
' Outside design mode, the properties set the border, the top-most flag and cursor dodging, and
' the mouse-move handler makes the window jump away from the edge the pointer approaches, using
' eight anchor points that are rebuilt on every resize. A user close only hides the window, and
' ChiudiFinestra really closes it.
Imports CommonLibVB
Imports max_Comm
Imports max_Ex

Public Class Form_Float
    Inherits Form

    Public Sub New()
        MyBase.New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The setters of SizableBorder, FormOnTop and MoveOnMousePass read this flag when they run, so
    ''' it must be set before them; changing it afterwards does not reapply their effects.
    ''' </summary>
    Public Property EditMode As Boolean = False

    Public Property PanelBackColor As Color
        Get
            Return objs.BackColor
        End Get
        Set(value As Color)
            ' Invalidate makes the form repaint so the new panel colour shows at once.
            objs.BackColor = value
            Invalidate()
        End Set
    End Property
    Private _SizableBorder As Boolean = False
    Public Property SizableBorder As Boolean
        Get
            Return _SizableBorder
        End Get
        Set(value As Boolean)
            _SizableBorder = value
            ' In edit mode the border is always sizable so the designer can resize the window,
            ' whatever value is stored; the stored value applies only when the property is set
            ' outside edit mode.
            If EditMode Then
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
            Else
                If _SizableBorder Then
                    Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
                Else
                    Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
                End If
            End If
        End Set
    End Property
    Private _FormOnTop As Boolean = False
    Public Property FormOnTop As Boolean
        Get
            Return _FormOnTop
        End Get
        Set(value As Boolean)
            _FormOnTop = value
            ' In edit mode the window is never kept on top, but the requested value is still kept
            ' in _FormOnTop.
            If EditMode Then
                Me.TopMost = False
            Else
                Me.TopMost = _FormOnTop
            End If
        End Set
    End Property
    Private _MoveOnMousePass As Boolean = False
    Public Property MoveOnMousePass As Boolean
        Get
            Return _MoveOnMousePass
        End Get
        Set(value As Boolean)
            _MoveOnMousePass = value
            ' XSnap is the flag objs_MouseMove actually checks, so cursor dodging can only be
            ' switched on outside edit mode.
            If EditMode Then
                XSnap = False
            Else
                XSnap = _MoveOnMousePass
            End If
        End Set
    End Property
    Private XSnap As Boolean = False
    Protected Overrides Sub WndProc(ByRef m As Message)
        Select Case m.Msg
            Case &HA1
                If Me.EditMode Then
                    Common.DesignCurrentForm = Me
                    ObjectRows.ShowFormRows(Me)
                End If
            Case &HA3
        End Select
        ' The message is always passed to the base class, so the default window handling still
        ' runs after the design form has been selected.
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Runs from Load and turns on double-buffered user painting so the form repaints without
    ''' flicker.
    ''' </summary>
    Private Sub SetDrawProp()
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub
    Private WillClose As Boolean = False
    Private CalibraEv As CalibraEvent
    Private Sub Form_Float_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' A user close is turned into a hide so the same instance can be shown again; closes with
        ' any other reason, or after ChiudiFinestra has set WillClose, go through.
        If Not WillClose AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    Public Sub ChiudiFinestra()
        WillClose = True
        Me.Close()
    End Sub
    Private Sub Form_Float_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetDrawProp()
        ' The panel is given the edit state only once, at load time.
        objs.IsEditing = EditMode
    End Sub

    Private Sub Form_Float_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If Not EditMode Then Exit Sub
        If e.Control Then
            ' The Ctrl state is copied to the panel so it can tell when a selection is being
            ' extended; this only happens in edit mode.
            objs.CtrlKeyPressed = True
        End If
    End Sub

    Private Sub Form_Float_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        If Not EditMode Then Exit Sub
        If e.Control Then
            objs.CtrlKeyPressed = False
        End If
    End Sub

    Private Sub Form_Float_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If Not EditMode Then Exit Sub
        ' Clicks in the client area do the same as the message handled in WndProc: they make this
        ' the design form and show its rows.
        Common.DesignCurrentForm = Me
        ObjectRows.ShowFormRows(Me)
    End Sub
    Public Sub objs_SetEditProp()
        ' Only the controls already on the panel get design handlers; controls dropped later get
        ' them in objs_DragDrop.
        For Each ctrl As Control In objs.Controls
            FieldDesigner.AttachDesignHandlers(ctrl)
        Next
    End Sub
    Private selectedctrl As Boolean = False
    Private MoveCurs As Boolean = False
    Private DraggingCtrl As Boolean = False
    Private DragAggancio(7) As Point
    Private selectedCtrls As Boolean = False
    Private AllowSelection As Boolean = True
    Private cursorPos As Point = New Point(-1, -1)
    Private movingctrl As Boolean = False
    Public Sub Update_Obj_MouseMove_Handler()
        AddHandler objs.MouseMove, AddressOf Me.objs_MouseMove
        For Each ctrl As Control In objs.Controls
            AddHandler ctrl.MouseMove, AddressOf Me.objs_MouseMove
        Next
        ' Anchors use Width and Height as they are when this runs; the Resize handler keeps them
        ' at the current size.
        Form_Float_Resize(Me, EventArgs.Empty)
    End Sub
    Private Sub Form_Float_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' The anchors go clockwise from the top-left corner in form coordinates: even indices are
        ' corners and odd indices are edge midpoints. For a 200x100 form: 1=(100,0), 3=(200,50),
        ' 5=(100,100), 7=(0,50).
        DragAggancio(0) = New Point(0, 0)
        DragAggancio(1) = New Point(CInt(Width / 2), 0)
        DragAggancio(2) = New Point(0 + Width, 0)
        DragAggancio(3) = New Point(0 + Width, CInt(0 + Height / 2))
        DragAggancio(4) = New Point(0 + Width, 0 + Height)
        DragAggancio(5) = New Point(CInt(0 + Width / 2), 0 + Height)
        DragAggancio(6) = New Point(0, 0 + Height)
        DragAggancio(7) = New Point(0, CInt(0 + Height / 2))
    End Sub
    Private Sub objs_DragDrop(sender As Object, e As DragEventArgs) Handles objs.DragDrop
        If Not EditMode Then Exit Sub
        Dim csender As String
        If Common.DraggingFromForm Is Nothing Then Exit Sub
        csender = Common.DraggingFromForm.ItemUnderMouseDrag
        ' The pending drag source is cleared before any check, so each drag is handled at most
        ' once even when it is then rejected.
        Common.DraggingFromForm = Nothing
        If csender = "" Then Exit Sub
        Dim currentMaxObjG As tag_CONTROLLO_MAX = Common.cmList.SearchItem(csender)
        ' A control with the same component name already on the panel cancels the drop after the
        ' warning is shown.
        If Utils.ControlExists(sender, currentMaxObjG.ObjG.NomeComponente) Then
            MsgBox("Impossibile creare due controlli con lo stesso nome", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_TITLE)
            Exit Sub
        End If
        Dim sndr As Control = DirectCast(sender, Control)
        ' The screen coordinates are converted into panel coordinates before the snap is
        ' applied.
        Dim tlP As Point = sndr.PointToClient(New Point(e.X, e.Y))
        tlP = New Point(Common.SnapCoord(tlP.X), Common.SnapCoord(tlP.Y))
        Dim gctrl As New GraphicalControl(CalibraEv, tlP, True)
        gctrl.EditMenu = Common.obj_Form_Common.ContextMenuObj
        gctrl.CONTROLLO_MAX = currentMaxObjG
        Dim DSrow As DataRow = Nothing
        ' One dragged item can produce several controls, such as a field and its label; each one
        ' is added with corrected bounds and made designable.
        Dim addedctrls() As Control = gctrl.ToControlloConEtichetta(DSrow, False, False)
        For Each ctr As Control In addedctrls
            Common.AddControlPlusCorrectBounds(sndr, ctr)
            FieldDesigner.AttachDesignHandlers(ctr)
        Next
    End Sub

    Private Sub objs_DragEnter(sender As Object, e As DragEventArgs) Handles objs.DragOver
        If EditMode Then
            ' The Move effect is allowed only in edit mode; otherwise the effect is left as it is.
            e.Effect = DragDropEffects.Move
        End If
    End Sub

    Private Sub objs_MouseClick(sender As Object, e As MouseEventArgs) Handles objs.MouseClick
        If EditMode Then
            FieldDesigner.ClearDesignSelection()
        End If
    End Sub
    Private Sub SetPanDrawProp()
        Try
            objs.DrawingMode = CustomPanel.DrawingModeList.SelectionRect
            objs.AddingLabel = False
        Catch ex As Exception
        End Try
    End Sub
    Private Sub objs_MouseMove(sender As Object, e As MouseEventArgs)
        ' movingctrl blocks re-entry while the window is being moved, because changing Location
        ' can raise more mouse-move events.
        If movingctrl Then Exit Sub
        If EditMode Then Exit Sub
        If Not XSnap Then Exit Sub

        movingctrl = True
        cursorPos = e.Location
        ' The sender's Location is added so that the pointer position from a child control and
        ' from the panel itself can be compared with the anchors.
        cursorPos += CType(DirectCast(sender, Control).Location, Size)
        Dim dist As Integer = Integer.MaxValue
        Dim d As Integer
        Dim ipt As Integer = 0
        For i As Integer = 0 To 7
            ' Only the four edge midpoints are compared, so the nearest one decides which edge the
            ' pointer is approaching.
            If i = 1 Or i = 3 Or i = 5 Or i = 7 Then
                d = Utils.Distanza(cursorPos, DragAggancio(i))
                If d < dist Then
                    dist = d
                    ipt = i
                End If
            End If
        Next
        Dim fpoint As Point = Me.Location
        Dim enableMove As Boolean = False
        ' The window jumps away from that edge by its own height or width. If that would take it
        ' outside the working area, it is clamped. If more than half of it fitted before clamping,
        ' the move stands. Otherwise the loop retries with the perpendicular direction that has
        ' more free room. Example for the top edge: Height 100, screen height 768, Y=650 gives
        ' 750; 750+50 is not below 768, so the left or right direction is chosen and Y becomes
        ' 668.
        Do While Not enableMove
            Select Case ipt
                Case 1
                    fpoint.Y += Me.Height
                    If fpoint.Y + Me.Height > Screen.PrimaryScreen.WorkingArea.Height Then
                        If fpoint.Y + Me.Height / 2 < Screen.PrimaryScreen.WorkingArea.Height Then
                            enableMove = True
                        Else
                            ' This compares the room to the left (X) with the room to the right;
                            ' the larger side wins.
                            If fpoint.X > Screen.PrimaryScreen.WorkingArea.Width - Me.Width - fpoint.X Then
                                ipt = 3
                            Else
                                ipt = 7
                            End If
                        End If
                        fpoint.Y = Screen.PrimaryScreen.WorkingArea.Height - Me.Height
                    Else
                        enableMove = True
                    End If
                Case 3
                    fpoint.X -= Me.Width
                    If fpoint.X < 0 Then
                        If fpoint.X + Me.Width / 2 > 0 Then
                            enableMove = True
                        Else
                            ' This compares the room above with the room below, in the same way as
                            ' the horizontal case.
                            If fpoint.Y > Screen.PrimaryScreen.WorkingArea.Height - Me.Height - fpoint.Y Then
                                ipt = 5
                            Else
                                ipt = 1
                            End If
                        End If
                        fpoint.X = 0
                    Else
                        enableMove = True
                    End If
                Case 5
                    fpoint.Y -= Me.Height
                    If fpoint.Y < 0 Then
                        If fpoint.Y + Me.Height / 2 > 0 Then
                            enableMove = True
                        Else
                            If fpoint.X > Screen.PrimaryScreen.WorkingArea.Width - Me.Width - fpoint.X Then
                                ipt = 3
                            Else
                                ipt = 7
                            End If
                        End If
                        fpoint.Y = 0
                    Else
                        enableMove = True
                    End If
                Case 7
                    fpoint.X += Me.Width
                    If fpoint.X + Me.Width > Screen.PrimaryScreen.WorkingArea.Width Then
                        If fpoint.X + Me.Width / 2 < Screen.PrimaryScreen.WorkingArea.Width Then
                            enableMove = True
                        Else
                            If fpoint.Y > Screen.PrimaryScreen.WorkingArea.Height - Me.Height - fpoint.Y Then
                                ipt = 5
                            Else
                                ipt = 1
                            End If
                        End If
                        fpoint.X = Screen.PrimaryScreen.WorkingArea.Width - Me.Width
                    Else
                        enableMove = True
                    End If
            End Select
        Loop
        Me.Location = fpoint
        movingctrl = False
    End Sub
    Private Sub objs_MouseUp(sender As Object, e As MouseEventArgs) Handles objs.MouseUp
        ' Every mouse release resets the panel to rectangle-selection drawing; errors from the
        ' panel are ignored.
        SetPanDrawProp()
        ' selectedCtrls is set by objs_RectSelectionEnd, so a selection is kept only when that
        ' event comes before this release; a plain click clears it. The flag is then reset for the
        ' next release.
        If Not selectedCtrls Then
            Dim pan As CustomPanel = DirectCast(sender, CustomPanel)
            pan.SelectedObjs.Clear()
            pan.Invalidate()
            Exit Sub
        End If
        selectedCtrls = False
    End Sub
    Private Sub objs_MouseDown(sender As Object, e As MouseEventArgs) Handles objs.MouseDown
        ' Any press on the panel clears the current design control, whether or not edit mode is
        ' on.
        Common.DesignCurrentControl = Nothing
    End Sub
    Private Sub objs_RectSelectionEnd(sender As CustomPanel, r As Rectangle, p As Point) Handles objs.RectSelectionEnd
        selectedCtrls = True
        objs.SelectedObjs.Clear()
        For Each cctrl As CControl In objs.CControls
            Dim gctrl As New maxObjG(cctrl.Control.Name)
            ' Labels are never picked directly: only valid non-label controls are tested against
            ' the rectangle, and each one that intersects brings its label along if a control with
            ' that label name exists under the same parent.
            If gctrl.IsValid And Not gctrl.IsEtichetta Then
                If cctrl.IntersectsWith(r) Then
                    objs.SelectedObjs.Add(cctrl.Control)
                    Dim CONTROLLO_LABEL As Control = Nothing
                    Dim controlloconetich As Boolean = Utils.FindControlByName(cctrl.Control.Parent, gctrl.NomeEtichetta, CONTROLLO_LABEL)
                    If controlloconetich Then objs.SelectedObjs.Add(CONTROLLO_LABEL)
                End If
            End If
        Next
        If objs.SelectedObjs.Count <= 0 Then Exit Sub
        objs.Invalidate()
        ' Among the selected non-label controls, the one whose midpoint is nearest to p is found.
        Dim pID As Integer = -1
        Dim pMin As Integer = Integer.MaxValue
        For n As Integer = 0 To objs.SelectedObjs.Count - 1
            Dim cctrl As New CControl(objs.SelectedObjs(n))
            Dim gctrl As New maxObjG(cctrl.Control.Name)
            If Not gctrl.IsEtichetta Then
                Dim d As Integer = Utils.Distanza(cctrl.MidPoint, p)
                If d < pMin Then
                    pMin = d
                    pID = n
                End If
            End If
        Next
        If pID < 0 Then Exit Sub
        ' A left-button press at p is simulated on that control so FieldDesigner treats the
        ' selection as if that control had been clicked.
        FieldDesigner.Field_MouseDown(objs.SelectedObjs(pID), New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0))
    End Sub
End Class
