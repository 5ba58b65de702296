' A Panel that paints its own solid or gradient background with optional rounded corners and
' borders, and in editing mode lets the user select, draw, move and delete max_Line objects kept
' in LineList. The mouse handlers share state across a left-button drag. OnMouseDown stores the
' start point and chooses either rectangle tracking (_IsRectSelection) or moving the selected
' lines (_canMove). OnMouseMove updates the end point, and OnMouseUp ends the drag by selecting
' lines or adding a new one. OnPaintBackground draws the background from GetPath, then the lines,
' the selection frames and the preview line. DrawCurrentLine, called during that paint, also
' computes the end point that OnMouseUp gives a new line, so a repaint must happen between the
' drag and the release.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports CommonLib
Imports CommonLibVB

Public Class CustomPanel
    Inherits Panel

    ''' <summary>
    ''' Colour of the dashed frames that DrawSelecteObj draws around each control in SelectedObjs.
    ''' </summary>
    Private m_SelectionColor As Color = Color.Yellow

    <DefaultValue(GetType(Color), "Yellow")> _
   <Category("Appearance")> _
   <Description("")> _
    Public Property SelectionColor() As Color
        Get
            Return m_SelectionColor
        End Get
        Set(ByVal value As Color)
            m_SelectionColor = value
            ' Unlike the other appearance setters below, this one repaints at run time too, not
            ' only in the designer.
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the primary color of the control. (This backcolor is used if GradientMode is set to none or system.)
    ''' </summary>
    <DefaultValue(GetType(Color), "Window")> _
   <Category("Appearance")> _
   <Description("The primary background color used to display text and graphics in the control.")> _
    Public Shadows Property BackColor() As Color
        Get
            Return p_backcolor
        End Get
        Set(ByVal value As Color)
            ' This BackColor shadows Panel.BackColor, whose base value stays Transparent (set in
            ' VBCtrlInit); this value only feeds the brush in DrawBackGround. Outside the designer
            ' a change shows only on the next repaint.
            p_backcolor = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    Dim p_backcolor As Color = SystemColors.Window

    ''' <summary>
    ''' Gets or sets the secondary color of the control. (This color is used if GradientMode is selected.)
    ''' </summary>
    <DefaultValue(GetType(Color), "Window")> _
   <Category("Appearance")> _
   <Description("The secondary background color used to paint the control.")> _
    Public Property BackColor2() As Color
        Get
            Return p_backcolor2
        End Get
        Set(ByVal value As Color)
            p_backcolor2 = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Read only when GradientMode is not None; it becomes the end colour of the gradient.
    ''' </summary>
    Dim p_backcolor2 As Color = SystemColors.Window

    ''' <summary>
    ''' Gets or sets the direction of the gradientpaint of the control. The value "None" is the fastest.
    ''' </summary>
    <DefaultValue(GetType(max_Comm.LinearGradientMode), "None")> _
    <Category("Appearance")> _
    <Description("The gradient direction used to paint the control.")> _
    Public Property GradientMode() As max_Comm.LinearGradientMode
        Get
            Return p_gradientmode
        End Get
        Set(ByVal value As max_Comm.LinearGradientMode)
            p_gradientmode = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' None makes DrawBackGround build a brush whose two colours are both BackColor, giving a solid
    ''' fill.
    ''' </summary>
    Dim p_gradientmode As max_Comm.LinearGradientMode = max_Comm.LinearGradientMode.None

    ''' <summary>
    ''' Gets or sets the type of border to be drawn around the control.
    ''' </summary>
    <DefaultValue(GetType(BorderStyle), "None")> _
   <Category("Appearance")> _
   <Description("The border style used to paint the control.")> _
    Public Property BorderStyle() As BorderStyle
        Get
            Return p_borderstyle
        End Get
        Set(ByVal value As BorderStyle)
            p_borderstyle = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Selects both the border drawn in DrawBackGround and the shape GetPath returns; Fixed3D
    ''' always yields a plain rectangle with no curved corners.
    ''' </summary>
    Dim p_borderstyle As BorderStyle = BorderStyle.None

    ''' <summary>
    ''' Gets or sets the color of the border to be drawn around the control.
    ''' </summary>
    <DefaultValue(GetType(Color), "WindowFrame")> _
   <Category("Appearance")> _
   <Description("The border color used to paint the control.")> _
    Public Property BorderColor() As Color
        Get
            Return p_bordercolor
        End Get
        Set(ByVal value As Color)
            p_bordercolor = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    Dim p_bordercolor As Color = SystemColors.WindowFrame

    ''' <summary>
    ''' Gets or sets the width of the border to be drawn around the control.
    ''' </summary>
    <DefaultValue(GetType(Integer), "1")> _
   <Category("Appearance")> _
   <Description("The width of the border used to paint the control.")> _
    Public Property BorderWidth() As Integer
        Get
            Return p_borderwidth
        End Get
        Set(ByVal value As Integer)
            p_borderwidth = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Used only with FixedSingle. A width above 1 also shrinks the path by half the width, so the
    ''' stroke stays inside the client area.
    ''' </summary>
    Dim p_borderwidth As Integer = 1

    ''' <summary>
    ''' Gets or sets the radius of the curvature used for the corners of the control.
    ''' </summary>
    <DefaultValue(GetType(Integer), "0")> _
   <Category("Appearance")> _
   <Description("The radius of the curve used to paint the corners of the control.")> _
    Public Property Curvature() As Integer
        Get
            Return p_curvature
        End Get
        Set(ByVal value As Integer)
            p_curvature = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The raw radius requested; GetPath uses the clamped value from MaxCurvature instead.
    ''' </summary>
    Dim p_curvature As Integer = 0

    ''' <summary>
    ''' Gets or sets the style of the curves to be drawn on the control
    ''' </summary>
    <DefaultValue(GetType(CornerCurveMode), "All")> _
   <Category("Appearance")> _
   <Description("The style of the curves to be drawn on the control.")> _
    Public Property CurveMode() As CornerCurveMode
        Get
            Return p_curvemode
        End Get
        Set(ByVal value As CornerCurveMode)
            p_curvemode = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Treated as bit flags: GetPath tests each corner flag with And to decide whether that corner
    ''' is rounded.
    ''' </summary>
    Dim p_curvemode As CornerCurveMode = CornerCurveMode.All

    ''' <summary>
    ''' The maximum curvature of corners.
    ''' </summary>
    Private ReadOnly Property MaxCurvature() As Integer
        Get
            ' Clamps the radius to half the width and then to half the height. Example: width 100,
            ' height 40, curvature 30 gives 30, then 20 because 30 > 40 / 2. The comparison uses
            ' floating division, so width 101 and curvature 51 gives DoubleToInt(50.5) = 50.
            ' CurveMode None gives 0, which makes GetPath draw a plain rectangle.
            Dim a As Integer = 0
            Select Case p_curvemode
                Case CornerCurveMode.None
                Case Else
                    If p_curvature > ClientRectangle.Width / 2 Then
                        a = DoubleToInt(ClientRectangle.Width / 2)
                    Else
                        a = p_curvature
                    End If
                    If a > ClientRectangle.Height / 2 Then
                        a = DoubleToInt(ClientRectangle.Height / 2)
                    End If
            End Select
            Return a
        End Get
    End Property

    Dim MaxLabelPlus_list As New List(Of CommonLib.MaxLabelPlus)
    Dim _Contextmenustrip As ContextMenuStrip = Nothing

    ''' <summary>
    ''' indica se si stanno inserendo label
    ''' </summary>
    Private _AddingLabel As Boolean = False
    ''' <summary>
    ''' While true, the left-button logic in OnMouseDown, OnMouseMove and OnMouseUp is skipped; base
    ''' mouse events are still raised.
    ''' </summary>
    Public Property AddingLabel() As Boolean
        Get
            Return _AddingLabel
        End Get
        Set(ByVal Value As Boolean)
            _AddingLabel = Value
        End Set
    End Property

    Private _IsEditing As Boolean = False
    ''' <summary>
    ''' When false, every mouse handler only calls its base method, so no selection, drawing or
    ''' moving takes place.
    ''' </summary>
    Public Property IsEditing() As Boolean
        Get
            Return _IsEditing
        End Get
        Set(ByVal Value As Boolean)
            _IsEditing = Value
        End Set
    End Property


    ''' <summary>
    ''' utente corrente 
    ''' </summary>
    Private _utente As Byte = 0
    Public Property Utente() As Byte
        Get
            Return _utente
        End Get
        Set(ByVal Value As Byte)
            _utente = Value
        End Set
    End Property

    ''' <summary>
    ''' SelectionRect drags a rubber band or clicks to select lines and moves selected lines; Line
    ''' drags out a new line.
    ''' </summary>
    Public Enum DrawingModeList
        SelectionRect
        Line
    End Enum
    Private _dmode As DrawingModeList = DrawingModeList.SelectionRect
    Public Property DrawingMode() As DrawingModeList
        Get
            Return _dmode
        End Get
        Set(ByVal Value As DrawingModeList)
            _dmode = Value
        End Set
    End Property

    Private _CtrlKeyPressed As Boolean = False
    ''' <summary>
    ''' Nothing in this class reads the keyboard, so this flag must be set from outside. The setter
    ''' repaints so the preview line re-snaps at once.
    ''' </summary>
    Public Property CtrlKeyPressed() As Boolean
        Get
            Return _CtrlKeyPressed
        End Get
        Set(ByVal Value As Boolean)
            _CtrlKeyPressed = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Styles must be set before VBCtrlInit, because Control accepts Color.Transparent as a back
    ''' colour only when SupportsTransparentBackColor is enabled.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyControl()
        VBCtrlInit()
    End Sub

    Private Sub MyControl()
        ' UserPaint, AllPaintingInWmPaint and double buffering put background and lines into one
        ' buffered pass; ResizeRedraw repaints everything on resize so the path is rebuilt to the
        ' new size.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Private Sub VBCtrlInit()
        SuspendLayout()
        ' The base back colour stays transparent; the visible fill comes entirely from
        ' DrawBackGround.
        MyBase.BackColor = Color.Transparent
        Me.BorderStyle = BorderStyle.None
        ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Lines owned by the panel, drawn in list order during each background paint; new IDs come
    ''' from GetLastLineID.
    ''' </summary>
    Public LineList As New List(Of max_Line)

    ''' <summary>
    ''' Child controls that get a selection frame. This class only reads, disposes and clears the
    ''' list; entries are added by callers.
    ''' </summary>
    Public SelectedObjs As New List(Of Control)

    ''' <summary>
    ''' Set in OnMouseDown when the press lands on an already selected line, and cleared in
    ''' OnMouseUp.
    ''' </summary>
    Dim _canMove As Boolean = False

    ''' <summary>
    ''' Raised at the end of a SelectionRect drag with the normalised rectangle and the clamped
    ''' final point.
    ''' </summary>
    Public Event RectSelectionEnd(ByVal sender As CustomPanel, ByVal r As Rectangle, ByVal last_point As Point)

    ''' <summary>
    ''' True during a drag in either drawing mode, but not during a move of selected lines.
    ''' </summary>
    Private _IsRectSelection As Boolean = False

    ''' <summary>
    ''' Linear scan comparing each control's Name with "=", returning at the first match.
    ''' </summary>
    Public Function IsSelectedObj(ByVal nome As String) As Boolean
        For Each c As Control In SelectedObjs
            If c.Name = nome Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Shifts each selected control by the same offset; nothing keeps the controls inside the
    ''' panel.
    ''' </summary>
    Public Sub MoveSelectedObjs(ByVal delta As Point)
        For Each c As Control In SelectedObjs
            c.Location += delta
        Next
    End Sub

    ''' <summary>
    ''' Builds a new list on each call, wrapping each child control in a max_Ex.CControl in Controls
    ''' order.
    ''' </summary>
    Public Function CControls() As List(Of max_Ex.CControl)
        Dim result As New List(Of max_Ex.CControl)
        For Each c As Object In Me.Controls
            Dim cc As New max_Ex.CControl(c)
            result.Add(cc)
        Next
        Return result
    End Function

    ''' <summary>
    ''' The base method runs first, so MouseDown subscribers are notified even when not editing.
    ''' Only the left button starts a drag.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If Not Me.IsEditing Then Exit Sub
        If e.Button = MouseButtons.Left Then
            If Me.AddingLabel Then Exit Sub
            ' Reset so OnMouseUp can tell a plain click (no move) from a drag.
            _disegnato = False
            ' _start_selection_point richiesto in mousemove
            _start_selection_point = e.Location
            ' End equals start, so the first erase call in OnMouseMove targets a zero-size frame.
            _end_selection_point = e.Location
            ' A press with no drag leaves a zero-length candidate line, which the 25-pixel check
            ' in OnMouseUp rejects.
            _LastPointInSegnoMax = e.Location

            Select Case DrawingMode
                Case DrawingModeList.SelectionRect
                    For Each line As max_Line In Me.LineList
                        ' Pressing on a line that is already selected starts a move and skips
                        ' rectangle tracking; pressing on an unselected line starts a rectangle,
                        ' and the click selection is settled in OnMouseUp.
                        If line.HitTest(_start_selection_point) Then
                            If line.Selected Then
                                _canMove = True
                                Exit Sub
                            End If
                        End If
                    Next
                    _IsRectSelection = True
                Case DrawingModeList.Line
                    _IsRectSelection = True
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Starting point for selection.
    ''' </summary>
    Dim _start_selection_point As Point

    ''' <summary>
    ''' Ending point for selection.
    ''' </summary>
    Dim _end_selection_point As Point

    ''' <summary>
    ''' Ending point of the line being drawn.
    ''' </summary>
    Dim _LastPointInSegnoMax As Point

    Dim _disegnato As Boolean = False

    ''' <summary>
    ''' Runs only while the left button is held during editing; any such move marks the gesture as a
    ''' drag.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Not Me.IsEditing Then Exit Sub
        If e.Button = MouseButtons.Left Then
            If Me.AddingLabel Then Exit Sub
            _disegnato = True
            If Me._IsRectSelection Then

                Dim pt2 As Point = e.Location

                ' Clamps the point to the panel. Example: (-5, 300) on a 200 x 150 panel becomes
                ' (0, 150).
                If pt2.X < 0 Then pt2.X = 0
                If pt2.Y < 0 Then pt2.Y = 0
                If pt2.X > Me.Width Then pt2.X = Me.Width
                If pt2.Y > Me.Height Then pt2.Y = Me.Height


                'Check to see if there is a current band, if so, remove it.
                Select Case DrawingMode
                    Case DrawingModeList.SelectionRect
                        ' The reversible frame is drawn by inversion, so drawing the previous
                        ' frame again erases it before the new one is drawn; swapping these calls
                        ' would leave trails.
                        DrawReversibleFrame(_start_selection_point, _end_selection_point)
                        DrawReversibleFrame(_start_selection_point, pt2)
                    Case DrawingModeList.Line
                        ' In Line mode the preview is drawn by OnPaintBackground, so a repaint is
                        ' enough.
                        Me.Invalidate()
                End Select

                _end_selection_point = pt2

            ElseIf _canMove Then

                ' The offset is taken from the previous move point, which is then replaced, so
                ' movement is incremental. Example: from (10, 10) to (15, 12) moves the selected
                ' lines by (5, 2).
                Dim delta As Point = e.Location - _start_selection_point
                _start_selection_point = e.Location
                For Each line As max_Line In LineList
                    If line.Selected Then
                        line.Move(delta.X, delta.Y)
                    End If
                Next

                Me.Invalidate()

            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        ' Each early exit calls the base method itself; otherwise it is called once at the end.
        If Not Me.IsEditing Then MyBase.OnMouseUp(e) : Exit Sub
        If e.Button = MouseButtons.Left Then
            If Me.AddingLabel Then MyBase.OnMouseUp(e) : Exit Sub

            If _IsRectSelection Then
                _IsRectSelection = False
                If _disegnato Then
                    Select Case DrawingMode
                        Case DrawingModeList.SelectionRect
                            ' Erases the last frame still on screen before selection and repaint.
                            DrawReversibleFrame(_start_selection_point, _end_selection_point)
                            ' CheckControl replaces the current line selection with the lines hit
                            ' by the rectangle.
                            CheckControl(getRectangle(_start_selection_point, _end_selection_point))

                            RaiseEvent RectSelectionEnd(Me, getRectangle(_start_selection_point, _end_selection_point), _end_selection_point)
                            Me.Invalidate()
                        Case DrawingModeList.Line
                            ' The end point comes from DrawCurrentLine during the last paint,
                            ' already snapped if Ctrl was held; lines of length 25 or less are
                            ' discarded.
                            If CommonLibVB.Utils.Distanza(_start_selection_point, _LastPointInSegnoMax) > 25 Then
                                Dim line As New max_Line
                                line.p0 = _start_selection_point
                                line.p1 = _LastPointInSegnoMax
                                line.ForeColor = Color.Black
                                line.Width = 1
                                line.ID = Me.GetLastLineID
                                ' The name joins the panel's Name, the string returned by
                                ' cb.djw(6264) and the new ID.
                                line.Name = Me.Name & cb.djw(6264) & CStr(line.ID)
                                ' Drawn at once on a temporary Graphics; the Invalidate below then
                                ' repaints everything, including the new line from LineList.
                                Using g As Graphics = Me.CreateGraphics
                                    line.Draw(g)
                                End Using
                                Me.LineList.Add(line)
                            End If
                            Me.Invalidate()
                    End Select
                End If
            ElseIf _canMove Then
                _canMove = False
            End If

            ' A click without dragging in SelectionRect mode makes each line selected exactly when
            ' it is hit at the release point, so clicking empty space clears the line selection.
            If Not _disegnato AndAlso DrawingMode = DrawingModeList.SelectionRect Then

                For Each line As max_Line In LineList
                    line.Selected = line.HitTest(e.Location)
                Next

                Me.Invalidate()
            End If
        End If
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Returns the highest existing ID plus one, or 1 for an empty list. Example: IDs 1, 2 and 5
    ''' give 6. Deleting the highest line lets its ID be handed out again.
    ''' </summary>
    Private Function GetLastLineID() As Integer
        Dim a As Integer = 0
        For Each line As max_Line In LineList
            If a < line.ID Then
                a = line.ID
            End If
        Next
        Return a + 1
    End Function


#Region "Gestione RubberBand"
    ''' <summary>
    ''' Take two corners and return the rectangle formed by them, regardless of which corner is in which position.
    ''' </summary>
    ''' <param name="pt1">First corner</param>
    ''' <param name="pt2">Second corner</param>
    ''' <returns>Rectangle formed by the two corners</returns>
    Private Function getRectangle(ByVal pt1 As Point, ByVal pt2 As Point) As Rectangle
        ' Normalises any two corners. Example: (50, 20) and (10, 40) give location (10, 20) and
        ' size 40 x 20.
        Dim p1 As Point
        Dim sz As Size
        If pt1.X < pt2.X Then
            p1.X = pt1.X
        Else
            p1.X = pt2.X
        End If
        If pt1.Y < pt2.Y Then
            p1.Y = pt1.Y
        Else
            p1.Y = pt2.Y
        End If
        sz.Width = Math.Abs(pt1.X - pt2.X)
        sz.Height = Math.Abs(pt1.Y - pt2.Y)
        Return New Rectangle(p1, sz)
    End Function


    ''' <summary>
    ''' Tell windows to draw a reversible frame (rubber band), takes the two corners and calculates the rectangle formed by them.
    ''' </summary>
    ''' <param name="pt1">First corner</param>
    ''' <param name="pt2">Second corner</param>
    Private Sub DrawReversibleFrame(ByVal pt1 As Point, ByVal pt2 As Point)
        Dim rc As Rectangle = getRectangle(pt1, pt2)
        ' ControlPaint.DrawReversibleFrame works in screen coordinates, so the corner is converted
        ' from client coordinates.
        rc.Location = Me.PointToScreen(rc.Location)
#If TRIAL <> 1 Then
        ' Compiled only when the TRIAL symbol is not 1.
        ControlPaint.DrawReversibleFrame(rc, Color.Black, FrameStyle.Dashed)
#End If
    End Sub


#End Region

    ''' <summary>
    ''' Order matters: background first, then the lines, then the frames around selected controls,
    ''' then the preview line on top.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        MyBase.OnPaintBackground(e)
        DrawBackGround(e.Graphics)

        Dim g1 As Graphics

        Dim controlRect As Rectangle

        g1 = e.Graphics
        Me.DrawLine(g1)

        For Each ctrl As Control In SelectedObjs
            ' Inflated by one pixel so the frame sits just outside the control's bounds.
            controlRect = Rectangle.Inflate(ctrl.Bounds, 1, 1)
            g1 = e.Graphics
            Me.DrawSelecteObj(g1, controlRect)
        Next
        If _IsRectSelection Then
            If Me.DrawingMode = DrawingModeList.Line Then
                g1 = e.Graphics
                Me.DrawCurrentLine(g1)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Adds nothing; all custom drawing happens in OnPaintBackground.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Fills the path from GetPath with a gradient or solid brush, then strokes the border
    ''' according to BorderStyle.
    ''' </summary>
    Private Sub DrawBackGround(ByRef g As Graphics)
        'Draw our background, supporting transparancy.
        Dim _path As GraphicsPath
        g.SmoothingMode = SmoothingMode.None

        _path = GetPath()

        'Draw the background gradient.
        Dim brush As LinearGradientBrush
        Dim r As Rectangle = Me.ClientRectangle
        ' LinearGradientBrush cannot be built from a rectangle with zero width or height, so a
        ' collapsed side is widened to 1.
        If Me.ClientRectangle.Width = 0 Then r.Width += 1
        If Me.ClientRectangle.Height = 0 Then r.Height += 1
        If p_gradientmode = max_Comm.LinearGradientMode.None Then
            brush = New LinearGradientBrush(r, p_backcolor, p_backcolor, LinearGradientMode.Vertical)
        Else
            brush = New LinearGradientBrush(r, p_backcolor, p_backcolor2, p_gradientmode)
        End If
        g.FillPath(brush, _path)
        brush.Dispose()

        'Draw the border.
        Select Case p_borderstyle
            Case BorderStyle.FixedSingle
                Dim pen As New Pen(p_bordercolor, CType(p_borderwidth, Single))
                g.DrawPath(pen, _path)
                pen.Dispose()
            Case BorderStyle.Fixed3D
                ' The 3D border is drawn as lines on the client rectangle rather than along the
                ' path; GetPath returns a plain rectangle in this case anyway.
                CustomPanel.DrawBorder3D(g, Me.ClientRectangle)
            Case Else
                'Don't do anything.
        End Select
        brush.Dispose()
        _path.Dispose()
    End Sub

    Private Sub DrawLine(ByRef g As Graphics)
        For Each line As max_Line In LineList
            line.Draw(g)
        Next
    End Sub

    ''' <summary>
    ''' Draws the dashed preview from the start point and stores its end in _LastPointInSegnoMax for
    ''' OnMouseUp. With Ctrl, if the horizontal and vertical distances differ by more than 25, the
    ''' line snaps to the longer axis. Example: start (0, 0), end (100, 10) gives 100 against 10 and
    ''' snaps to (100, 0). Otherwise it becomes a diagonal: end (50, 40) gives 50 against 40, so it
    ''' snaps to (50, 50).
    ''' </summary>
    Private Sub DrawCurrentLine(ByRef g As Graphics)
        Dim linePen As New Pen(Color.Blue, 1.0F)
        With linePen
            .DashCap = DashCap.Flat
            .DashStyle = DashStyle.Dash
        End With
        If CtrlKeyPressed Then
            Dim verticalPoint As Point = _end_selection_point
            verticalPoint.X = _start_selection_point.X
            Dim horizontalPoint As Point = _end_selection_point
            horizontalPoint.Y = _start_selection_point.Y
            Dim verticalDist As Integer = CommonLibVB.Utils.Distanza(_start_selection_point, verticalPoint)
            Dim horizontalDist As Integer = CommonLibVB.Utils.Distanza(_start_selection_point, horizontalPoint)
            If Math.Abs(verticalDist - horizontalDist) > 25 Then
                If verticalDist < horizontalDist Then
                    _LastPointInSegnoMax = horizontalPoint
                Else
                    _LastPointInSegnoMax = verticalPoint
                End If
            Else
                Dim maxDist As Integer
                If verticalDist < horizontalDist Then
                    maxDist = horizontalDist
                Else
                    maxDist = verticalDist
                End If
                Dim dx As Integer
                If _start_selection_point.X < _end_selection_point.X Then
                    dx = maxDist
                Else
                    dx = -maxDist
                End If
                Dim dy As Integer
                If _start_selection_point.Y < _end_selection_point.Y Then
                    dy = maxDist
                Else
                    dy = -maxDist
                End If
                _LastPointInSegnoMax = _start_selection_point + New Point(dx, dy)
            End If
        Else
            _LastPointInSegnoMax = _end_selection_point
        End If
        g.DrawLine(linePen, _start_selection_point, _LastPointInSegnoMax)
        linePen.Dispose()
    End Sub

    ''' <summary>
    ''' The pen is created blue, but its colour is replaced with SelectionColor before the 3-pixel
    ''' dashed rectangle is drawn.
    ''' </summary>
    Private Sub DrawSelecteObj(ByRef g As Graphics, ByVal rect As Rectangle)
        Dim selectionPen As New Pen(Color.Blue, 3.0F)
        With selectionPen
            .DashCap = System.Drawing.Drawing2D.DashCap.Flat
            .DashStyle = Drawing2D.DashStyle.Dash
            .Color = SelectionColor
            g.DrawRectangle(selectionPen, rect)
        End With
        selectionPen.Dispose()
    End Sub

    Public Sub UnselectAllLines()
        For Each line As max_Line In LineList
            line.Selected = False
        Next line
    End Sub

    ''' <summary>
    ''' Uses the Point overload of max_Line.Move and does not repaint, so the caller must invalidate
    ''' the panel.
    ''' </summary>
    Public Sub MoveSelectedLines(delta As Point)

        For Each line As max_Line In Me.LineList
            If line.Selected Then
                line.Move(delta)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Clears the line selection first, so the rectangle replaces it rather than adding to it; a
    ''' line is selected when its IntersectsWith reports true.
    ''' </summary>
    Private Sub CheckControl(ByVal rect As Rectangle)
        Me.UnselectAllLines()

        For Each line As max_Line In Me.LineList
            If line.IntersectsWith(rect) Then
                line.Selected = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects at most one line, the first with a matching name; with no match every line ends up
    ''' unselected. It does not repaint.
    ''' </summary>
    Public Sub SelectLineByName(ByVal nome As String)
        Me.UnselectAllLines()
        For Each line As max_Line In LineList
            If line.Name = nome Then
                line.Selected = True
                Exit Sub
            End If
        Next line
    End Sub

#Region "delete"

    ''' <summary>
    ''' The index advances only when an item is kept, because RemoveAt shifts the following items
    ''' down into the current slot.
    ''' </summary>
    Public Sub DeleteSelectedLines()
        Dim i As Integer = 0
        Do While i < Me.LineList.Count
            Dim isselected As Boolean = LineList.Item(i).Selected
            If isselected Then
                LineList.RemoveAt(i)
            Else
                i += 1
            End If
        Loop
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Disposing a control also removes it from its parent's Controls; the list is cleared
    ''' afterwards so no disposed control stays referenced.
    ''' </summary>
    Public Sub DeleteSelectedObjs()
        Dim i As Integer = 0
        Do While i < Me.SelectedObjs.Count
            Dim ctrl As Control = SelectedObjs.Item(i)
            ctrl.Dispose()
            i += 1
        Loop
        SelectedObjs.Clear()
        Me.Invalidate()
    End Sub

#End Region

    ''' <summary>
    ''' Returns a new path that the caller must dispose, as DrawBackGround does.
    ''' </summary>
    Protected Function GetPath() As GraphicsPath
        Dim a_GraphicsPath As New GraphicsPath

        If p_borderstyle = BorderStyle.Fixed3D Then
            'Three Dim borders get rendered as plain rectangles by this control.
            a_GraphicsPath.AddRectangle(Me.ClientRectangle)
        Else
            Try
                Dim a_MaxCurvature As Integer = 0
                Dim a_ControlRectangle As Rectangle = Me.ClientRectangle
                Dim a_PenCorrection As Integer = 0
                ' For FixedSingle, a width above 1 insets the path by half the width, rounded
                ' down: width 3 gives DoubleToInt(1.5) = 1.
                Select Case p_borderstyle
                    'First set up some basic variables.
                    Case BorderStyle.FixedSingle
                        'Fixed single borders need to be adjusted to account for border thickness.
                        If p_borderwidth > 1 Then a_PenCorrection = DoubleToInt(BorderWidth / 2)
                        a_MaxCurvature = MaxCurvature
                    Case BorderStyle.None
                        'Standard path almost identical to the client rectangle.
                        a_MaxCurvature = MaxCurvature
                    Case BorderStyle.Fixed3D
                End Select

                If a_MaxCurvature = 0 Then
                    'If there is no curvature, then just add a rectangle.
                    'This is required as a curvature = 0 will result in a straight line being used.
                    a_GraphicsPath.AddRectangle(Rectangle.Inflate(a_ControlRectangle, -a_PenCorrection, -a_PenCorrection))
                Else
                    'Build the path.
                    Dim a_CalcWidth As Integer = a_ControlRectangle.Width - 1 - a_PenCorrection
                    Dim a_CalcHeight As Integer = a_ControlRectangle.Height - 1 - a_PenCorrection
                    ' Arc sizes are diameters, twice the clamped radius. A corner whose flag is
                    ' not set still gets a 1-pixel arc, so the four arcs always join with straight
                    ' edges. Example: a 200 x 100 panel with radius 10 and a 1-pixel border has a
                    ' top-right arc at x 179, y 0, size 20 x 20, sweeping 90 degrees from 270.
                    Dim a_CurveWidth As Integer = 1

                    If (p_curvemode And CornerCurveMode.TopRight) <> 0 Then
                        'Use the default curve width.
                        a_CurveWidth = a_MaxCurvature * 2
                    Else
                        'Just render a tiny corner.
                        a_CurveWidth = 1
                    End If
                    a_GraphicsPath.AddArc(a_CalcWidth - a_CurveWidth, a_PenCorrection, _
                    a_CurveWidth, a_CurveWidth, 270, 90)

                    If (p_curvemode And CornerCurveMode.BottomRight) <> 0 Then
                        'Use the default curve width.
                        a_CurveWidth = a_MaxCurvature * 2
                    Else
                        'Just render a tiny corner.
                        a_CurveWidth = 1
                    End If
                    a_GraphicsPath.AddArc( _
                    a_CalcWidth - a_CurveWidth, _
                    a_CalcHeight - a_CurveWidth, _
                    a_CurveWidth, a_CurveWidth, 0, 90)

                    If (p_curvemode And CornerCurveMode.BottomLeft) <> 0 Then
                        'Use the default curve width.
                        a_CurveWidth = a_MaxCurvature * 2
                    Else
                        'Just render a tiny corner.
                        a_CurveWidth = 1
                    End If
                    a_GraphicsPath.AddArc(a_PenCorrection, a_CalcHeight - a_CurveWidth, _
                         a_CurveWidth, a_CurveWidth, 90, 90)

                    If (p_curvemode And CornerCurveMode.TopLeft) <> 0 Then
                        'Use the default curve width.
                        a_CurveWidth = a_MaxCurvature * 2
                    Else
                        'Just render a tiny corner.
                        a_CurveWidth = 1
                    End If
                    a_GraphicsPath.AddArc(a_PenCorrection, a_PenCorrection, _
                          a_CurveWidth, a_CurveWidth, 180, 90)
                    ' Closes the figure with the straight edge from the last (top-left) arc back
                    ' to the first (top-right) arc.
                    a_GraphicsPath.CloseFigure()
                End If
            Catch ex As Exception
                'If something goes wrong revert to a standard rectangle. (Also prevents the designer from crashing.)
                a_GraphicsPath.AddRectangle(Me.ClientRectangle)
            End Try
        End If
        Return a_GraphicsPath
    End Function

    ''' <summary>
    ''' Draws a sunken frame: dark lines on the outer and inner top and left, light lines on the
    ''' bottom and right. The end coordinates come from Width and Height, not Right and Bottom, so
    ''' they line up only for a rectangle at the origin, such as ClientRectangle.
    ''' </summary>
    Public Shared Sub DrawBorder3D(ByVal graphics As System.Drawing.Graphics, ByVal rectangle As System.Drawing.Rectangle)
        graphics.SmoothingMode = SmoothingMode.Default
        graphics.DrawLine(SystemPens.ControlDark, rectangle.X, rectangle.Y, rectangle.Width - 1, rectangle.Y)
        graphics.DrawLine(SystemPens.ControlDark, rectangle.X, rectangle.Y, rectangle.X, rectangle.Height - 1)
        graphics.DrawLine(SystemPens.ControlDarkDark, rectangle.X + 1, rectangle.Y + 1, rectangle.Width - 1, rectangle.Y + 1)
        graphics.DrawLine(SystemPens.ControlDarkDark, rectangle.X + 1, rectangle.Y + 1, rectangle.X + 1, rectangle.Height - 1)
        graphics.DrawLine(SystemPens.ControlLight, rectangle.X + 1, rectangle.Height - 2, rectangle.Width - 2, rectangle.Height - 2)
        graphics.DrawLine(SystemPens.ControlLight, rectangle.Width - 2, rectangle.Y + 1, rectangle.Width - 2, rectangle.Height - 2)
        graphics.DrawLine(SystemPens.ControlLightLight, rectangle.X, rectangle.Height - 1, rectangle.Width - 1, rectangle.Height - 1)
        graphics.DrawLine(SystemPens.ControlLightLight, rectangle.Width - 1, rectangle.Y, rectangle.Width - 1, rectangle.Height - 1)
    End Sub

    ''' <summary>
    ''' Converts through the value's string form to Decimal and floors the result, so 50.5 gives 50
    ''' and -1.5 gives -2.
    ''' </summary>
    Public Shared Function DoubleToInt(ByVal value As Double) As Integer
        Return Math.Floor(Decimal.Parse(value.ToString()))
    End Function

End Class
