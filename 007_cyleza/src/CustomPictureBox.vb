Imports System.Drawing.Drawing2D
Imports CommonLibVB

Public Class CustomPictureBox
    Inherits PictureBox
    Private _backColor As Color = SystemColors.Window
    Private _backColor2 As Color = SystemColors.Window
    Private _gradientMode As max_Comm.LinearGradientMode = max_Comm.LinearGradientMode.None
    Private _borderStyle As System.Windows.Forms.BorderStyle = System.Windows.Forms.BorderStyle.None
    Private _borderColor As Color = SystemColors.WindowFrame
    Private _borderWidth As Integer = 1
    Private _curvature As Integer = 0
    Private _curveMode As CornerCurveMode = CornerCurveMode.All
        ''' <summary>
        ''' Like every property here, the setter repaints only in the designer. At run time the
        ''' caller must Invalidate after a change.
        ''' </summary>
        <System.ComponentModel.DefaultValue(GetType(Color), "Window"),
        System.ComponentModel.Category("Appearance"),
        System.ComponentModel.Description("The primary background color used to display text and graphics in the control.")>
        Shadows Property BackColor() As Color
            Get
            Return _backColor
        End Get
            Set(ByVal value As Color)
            _backColor = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If

        End Set
        End Property
        <System.ComponentModel.DefaultValue(GetType(Color), "Window"),
        System.ComponentModel.Category("Appearance"),
        System.ComponentModel.Description("The secondary background color used to paint the control.")>
    Property BackColor2() As Color
        Get
            Return _backColor2
        End Get
        Set(ByVal value As Color)
            _backColor2 = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(max_Comm.LinearGradientMode), "None"),
    System.ComponentModel.Category("Appearance"),
    System.ComponentModel.Description("The gradient direction used to paint the control.")>
    Property GradientMode() As max_Comm.LinearGradientMode
        Get
            Return _gradientMode
        End Get
        Set(ByVal value As max_Comm.LinearGradientMode)
            _gradientMode = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(BorderStyle), "None"),
     System.ComponentModel.Category("Appearance"),
     System.ComponentModel.Description("The border style used to paint the control.")>
    Overloads Property BorderStyle() As BorderStyle
        Get
            Return _borderStyle
        End Get
        Set(ByVal value As BorderStyle)
            _borderStyle = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(Color), "WindowFrame"),
     System.ComponentModel.Category("Appearance"),
     System.ComponentModel.Description("The border color used to paint the control.")>
    Property BorderColor() As Color
        Get
            Return _borderColor
        End Get
        Set(ByVal value As Color)
            _borderColor = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(Integer), "1"),
     System.ComponentModel.Category("Appearance"),
     System.ComponentModel.Description("The width of the border used to paint the control.")>
    Property BorderWidth() As Integer
        Get
            Return _borderWidth
        End Get
        Set(ByVal value As Integer)
            _borderWidth = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(Integer), "0"),
     System.ComponentModel.Category("Appearance"),
     System.ComponentModel.Description("The radius of the curve used to paint the corners of the control.")>
    Property Curvature() As Integer
        Get
            Return _curvature
        End Get
        Set(ByVal value As Integer)
            _curvature = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    <System.ComponentModel.DefaultValue(GetType(CornerCurveMode), "All"),
     System.ComponentModel.Category("Appearance"),
     System.ComponentModel.Description("The style of the curves to be drawn on the control.")>
    Property CurveMode() As CornerCurveMode
        Get
            Return _curveMode
        End Get
        Set(ByVal value As CornerCurveMode)
            _curveMode = value
            If Me.DesignMode Then
                Me.Invalidate()
            End If
        End Set
    End Property
    Private ReadOnly Property Radius As Integer
        Get
            Dim i As Integer = 0

            Select Case _curveMode
                ' With CurveMode None the radius is 0, and GetPath draws a plain rectangle
                ' whatever Curvature holds.
                Case CornerCurveMode.None
                    Return i
                Case Else
                    Dim r As Integer

                    ' The requested radius is clamped to half the width, then to half the height,
                    ' so two opposite arcs never overlap. With Curvature 40 on a 60x50 client
                    ' area, the radius becomes 30, then 25.
                    If _curvature > Me.ClientRectangle.Width / 2 Then
                        r = DoubleToInt(Me.ClientRectangle.Width / 2)
                    Else
                        r = _curvature
                    End If

                    If r > Me.ClientRectangle.Height / 2 Then
                        r = DoubleToInt(Me.ClientRectangle.Height / 2)
                    End If

                    Return r
            End Select
        End Get
    End Property

    Public Sub New()


        SetPaintStyles()
        InitBackColor()
    End Sub
    ''' <summary>
    ''' SupportsTransparentBackColor must be set before InitBackColor assigns Color.Transparent to the base
    ''' BackColor, because Control rejects a transparent back color without it. Keep SetPaintStyles ahead of
    ''' InitBackColor.
    ''' </summary>
    Private Sub SetPaintStyles()
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
    End Sub

    Private Sub InitBackColor()
        Me.SuspendLayout()
        ' The base back color stays transparent. The shadowed BackColor only feeds the gradient
        ' brush, so code that reads BackColor through a Control reference sees Transparent.
        MyBase.BackColor = Color.Transparent
        Me.BorderStyle = BorderStyle.None
        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaintBackground(e)

        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim gp As GraphicsPath = Me.GetPath()

        Dim r As Rectangle = Me.ClientRectangle

        ' LinearGradientBrush throws on a rectangle with zero width or height, so an empty client
        ' area is widened to 1 pixel.
        If Me.ClientRectangle.Width = 0 Then
            r.Width += 1
        End If
        If Me.ClientRectangle.Height = 0 Then
            r.Height += 1
        End If

        Dim b As LinearGradientBrush

        ' A brush with the same color at both ends gives a solid fill in BackColor.
        If _gradientMode = max_Comm.LinearGradientMode.None Then
            b = New LinearGradientBrush(r, _backColor, _backColor, LinearGradientMode.Vertical)
        Else
            ' The cast maps by numeric value onto System.Drawing.Drawing2D.LinearGradientMode.
            b = New LinearGradientBrush(r, _backColor, _backColor2, CType(_gradientMode, LinearGradientMode))
        End If

        e.Graphics.FillPath(b, gp)

        b.Dispose()

        Select Case Me._borderStyle
            Case System.Windows.Forms.BorderStyle.FixedSingle
                Dim p As New Pen(_borderColor, _borderWidth)
                e.Graphics.DrawPath(p, gp)
                p.Dispose()
            Case System.Windows.Forms.BorderStyle.Fixed3D
                DrawBorder3D(e.Graphics, Me.ClientRectangle)
            Case System.Windows.Forms.BorderStyle.None
        End Select
        b.Dispose()
        gp.Dispose()
    End Sub
    ''' <summary>
    ''' The right and bottom edges use Width and Height as coordinates, so the rectangle must start
    ''' at 0,0, as ClientRectangle does. The dark pair is drawn on the top and left and the light
    ''' pair on the bottom and right, which gives a sunken look.
    ''' </summary>
    Public Shared Sub DrawBorder3D(ByVal graphics As Graphics, ByVal rectangle As Rectangle)

        ' Anti-aliasing is turned off for crisp 1-pixel lines. This stays in effect on the
        ' Graphics after the call.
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
    ''' The shape is shared by the fill and the FixedSingle border, so both follow the same corners.
    ''' </summary>
    Protected Function GetPath() As GraphicsPath
        Dim gp As New GraphicsPath

        ' The 3D border is drawn as square lines, so the fill stays rectangular to match it.
        If _borderStyle = BorderStyle.Fixed3D Then
            gp.AddRectangle(Me.ClientRectangle)
            Return gp
        End If

        Try
            Dim r As Integer = 0
            Dim rect As Rectangle = Me.ClientRectangle
            Dim d As Integer = 0

            Select Case Me._borderStyle
                Case BorderStyle.FixedSingle
                    ' A pen is centred on the path, so a wide border is inset by half its width to
                    ' keep the stroke inside the control. BorderWidth 5 gives an inset of 2.
                    If _borderWidth > 1 Then
                        d = DoubleToInt(Me.BorderWidth / 2)
                    End If
                    r = Me.Radius
                Case BorderStyle.None
                    r = Me.Radius
                Case BorderStyle.Fixed3D
            End Select
            If r = 0 Then
                gp.AddRectangle(Rectangle.Inflate(rect, 0 - d, 0 - d))
            Else
                Dim ex As Integer = rect.Width - 1 - d
                Dim ey As Integer = rect.Height - 1 - d
                ' A corner left out of CurveMode gets a 1-pixel arc, which renders as a square
                ' corner while the figure stays one continuous path.
                Dim ww As Integer = 1

                If (_curveMode And CornerCurveMode.TopRight) <> 0 Then
                    ww = r * 2
                Else
                    ww = 1
                End If
                ' The arcs run clockwise from top-right to top-left, and CloseFigure joins them
                ' with straight edges.
                gp.AddArc(ex - ww, d, ww, ww, 270, 90)

                If (_curveMode And CornerCurveMode.BottomRight) <> 0 Then
                    ww = r * 2
                Else
                    ww = 1
                End If
                gp.AddArc(ex - ww, ey - ww, ww, ww, 0, 90)

                If (_curveMode And CornerCurveMode.BottomLeft) <> 0 Then
                    ww = r * 2
                Else
                    ww = 1
                End If
                gp.AddArc(d, ey - ww, ww, ww, 90, 90)

                If (_curveMode And CornerCurveMode.TopLeft) <> 0 Then
                    ww = r * 2
                Else
                    ww = 1
                End If
                gp.AddArc(d, d, ww, ww, 180, 90)

                gp.CloseFigure()
            End If
        Catch ex As Exception
            ' If the path cannot be built, the control falls back to the full client rectangle.
            gp.AddRectangle(Me.ClientRectangle)
        End Try

        Return gp
    End Function

    ''' <summary>
    ''' VB's "/" always yields a Double, so this floors halves back to pixels: 7 / 2 = 3.5 becomes
    ''' 3. The value goes through its string form before flooring.
    ''' </summary>
    Public Shared Function DoubleToInt(ByVal value As Double) As Integer
        Return Decimal.ToInt32(Decimal.Floor(Decimal.Parse(value.ToString)))
    End Function
End Class

Public Class Form_Calibra_Horiz
    Inherits Form_Calibra_Base

    Private horizontalBar As MaxTabbedPanelHoriz

    Sub New(ByVal load_ecu_content As Boolean, ByRef current_ecu_content() As Byte)
        MyBase.New(load_ecu_content, current_ecu_content, True)

        horizontalBar = New MaxTabbedPanelHoriz
        Common.SetupMaxBar(horizontalBar)
        horizontalBar.PanelSplitter.Panel1Collapsed = False
        horizontalBar.PanelSplitter.Panel1MinSize = 0
        ' Fixing Panel1 keeps the button strip's height when the form resizes, and MinSize 0 lets
        ' it shrink to nothing.
        horizontalBar.PanelSplitter.FixedPanel = FixedPanel.Panel1
        horizontalBar.PanelSplitter.IsSplitterFixed = True
        Me.pnlMain.Controls.Add(horizontalBar)
        ' The content panel starts just below the button strip. For example, ButtonHeight 24,
        ' ButtonsSpace 2, ButtonsBorderSize 1 and InternalBorderSize 1 give 24 + 4 + 2 + 2 = 32.
        Me.flpCalibraCommand.Top = horizontalBar.ButtonHeight + horizontalBar.ButtonsSpace * 2 + horizontalBar.ButtonsBorderSize * 2 + horizontalBar.InternalBorderSize * 2

        IsHorizontal = True
        Barra = horizontalBar
    End Sub

End Class

Public Class Form_Design_Ex
    Inherits Form_Design_Base

    Private verticalBar As MaxTabbedPanelVert

    Sub New()
        MyBase.New(False)

        verticalBar = New MaxTabbedPanelVert
        Common.SetupMaxBar(verticalBar)
        ' The vertical bar shows only its button column, with no upper panel.
        verticalBar.PanelSplitter.Panel1Collapsed = True
        Me.pnl_top.Controls.Add(verticalBar)
        Me.pnl_mode.Top = Me.pnl_top.Width - Me.pnl_mode.Width - Me.pnl_mode.Left - 1
        MaxBar1 = verticalBar
    End Sub

End Class
Public Class Form_Design_Horiz
    Inherits Form_Design_Base

    Private horizontalBar As MaxTabbedPanelHoriz

    Sub New()
        MyBase.New(True)


        horizontalBar = New MaxTabbedPanelHoriz
        Common.SetupMaxBar(horizontalBar)
        horizontalBar.PanelSplitter.Panel1Collapsed = False
        horizontalBar.PanelSplitter.Panel1MinSize = 0
        horizontalBar.PanelSplitter.FixedPanel = FixedPanel.Panel1
        horizontalBar.PanelSplitter.IsSplitterFixed = False
        Me.pnl_top.Controls.Add(horizontalBar)
        Me.pnl_mode.Top = horizontalBar.ButtonHeight + horizontalBar.ButtonsSpace * 2 + horizontalBar.ButtonsBorderSize * 2 + Me.pnl_top.Width - Me.pnl_mode.Width - Me.pnl_mode.Left - 1
        MaxBar1 = horizontalBar

    End Sub

End Class
