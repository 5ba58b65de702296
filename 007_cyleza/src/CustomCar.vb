''' <summary>
''' User control that shows a car picture driven across the control by a timer. Double-clicking
''' toggles CarRunning. CarRunning and CarEnabled both go through AbiDis, which starts the timer
''' only when both are true and sends the car back to its start point when it is disabled.
''' TipoSfondo picks the background and link colour. PanelLinkText sets a link label whose text is
''' handed to Process.Start when it is clicked.
''' </summary>
Public Class CustomCar

    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().

    End Sub
    Public Enum EnumTipoSfondo

        Blank

        Trasparent

        Prato

    End Enum

    Private _TipoSfondo As EnumTipoSfondo = EnumTipoSfondo.Blank

    '-----------------------------------------------------------------------
    Private _CarEnabled As Boolean = True
    Private _CarRunning As Boolean = False
    '-----------------------------------------------------------------------
    Private IsPicBack As Integer = 1
    ''' <summary>
    ''' Base vertical position of the car. The tick adds 0 to 4 pixels of jitter, reading this
    ''' through Me because a local of the same name shadows it there.
    ''' </summary>
    Private CarTop As Integer = 20
    '-----------------------------------------------------------------------
    '-----------------------------------------------------------------------
    Private Sub CustomCar_Load(sender As Object, e As EventArgs) Handles Me.Load

        ImpostaStili()

        BackColor = Color.Transparent

        With Me.LinkLabel11
            ' Scales the label's vertical position by the control height against 105: a height of
            ' 210 doubles Top.
            .Top *= Me.Height / 105
        End With

        ' CarRunning starts False, so after loading the car sits still until a double-click or a
        ' property sets it running.
        ResetCar()
        AbiDis()

    End Sub
    '----------------------------------------------------------------------------
    Private Sub ImpostaStili()

        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.SupportsTransparentBackColor, True)

    End Sub

    Private Sub LinkLabel11_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel11.LinkClicked

        System.Diagnostics.Process.Start(LinkLabel11.Text)

    End Sub

    Private Sub CustomCar_Click(sender As Object, e As EventArgs) Handles Me.DoubleClick

        ' Despite its name, this handler is bound to DoubleClick.
        CarRunning = Not CarRunning

    End Sub

    Public Sub ResetCar()

        picCar.BackgroundImage = Me.ImageList1.Images("Car")
        ' Restarts the car at X 1000 on the base row, with the forward image.
        picCar.Location = New Point(1000, CarTop)

    End Sub

    Public Property TipoSfondo As EnumTipoSfondo

        Get
            Return _TipoSfondo
        End Get
        Set(ByVal value As EnumTipoSfondo)

            Me._TipoSfondo = value

            ' Case Else changes nothing visible, but the field above already holds the new value.
            Select Case value

                Case EnumTipoSfondo.Blank

                    Me.LinkLabel11.LinkColor = Color.MediumBlue

                    Me.BackColor = Color.White
                    Me.BackgroundImage = My.Resources.dnp

                Case EnumTipoSfondo.Trasparent

                    Me.LinkLabel11.LinkColor = Color.MediumBlue

                    Me.BackColor = Color.Transparent
                    Me.BackgroundImage = Nothing

                Case EnumTipoSfondo.Prato

                    Me.LinkLabel11.LinkColor = Color.White

                    Me.BackColor = Color.White
                    Me.BackgroundImage = My.Resources.dno

                Case Else


            End Select

            ' Giving the active colour the same value stops the link from changing colour while it
            ' is being clicked.
            Me.LinkLabel11.ActiveLinkColor = Me.LinkLabel11.LinkColor

        End Set
    End Property
    Public Property PanelLinkText() As String

        Get
            Return LinkLabel11.Text
        End Get
        Set(ByVal Value As String)

            LinkLabel11.Text = Value

            ' Clears the old links and makes the whole new text one link, which LinkClicked passes
            ' to Process.Start.
            LinkLabel11.Links.Clear()
            LinkLabel11.Links.Add(0, LinkLabel11.Text.Length)

            ' Centres the label horizontally using its current width.
            Me.LinkLabel11.Left = (Me.Width - Me.LinkLabel11.Width) / 2

        End Set
    End Property

    Public Property CarEnabled() As Boolean

        Get
            Return _CarEnabled
        End Get
        Set(ByVal Value As Boolean)

            _CarEnabled = Value
            AbiDis()

        End Set
    End Property
    Public Property CarRunning() As Boolean

        Get
            Return _CarRunning
        End Get
        Set(ByVal Value As Boolean)

            _CarRunning = Value
            AbiDis()

        End Set
    End Property
    ''' <summary>
    ''' Disabling stops the timer and resets the car but keeps _CarRunning, so enabling again
    ''' resumes the movement if it was running.
    ''' </summary>
    Private Sub AbiDis()

        If CarEnabled Then

            Me.tmrRun.Enabled = CarRunning

        Else

            Me.tmrRun.Enabled = False

            ResetCar()

        End If

    End Sub
    Private Sub picCar_MouseDown(sender As Object, e As MouseEventArgs) Handles picCar.MouseDown

        ' Reverses the direction at once without swapping the image. The image changes only when
        ' the car wraps past an edge.
        IsPicBack = -IsPicBack

    End Sub
    '--------------------------------------------------------------------
    Private Sub picCar_MouseMove(sender As Object, e As MouseEventArgs) Handles picCar.MouseMove

        Cursor.Current = Cursors.Cross

    End Sub

    Private Sub picCar_MouseLeave(sender As Object, e As EventArgs) Handles picCar.MouseLeave

        Cursor.Current = Cursors.Arrow

    End Sub

    Private Sub tmrRun_Tick(sender As Object, e As EventArgs) Handles tmrRun.Tick

        ' Static keeps one Random and the current speed across ticks.
        Static g As New Random
        Static Velocita As Integer = 5
        Dim CarLeft As Integer
        Dim CarTop As Integer

        ' IsPicBack 1 moves the car left and -1 moves it right. With X 500, speed 5 and jitter 3,
        ' left gives 492 and right gives 502. The jitter always pulls left.
        CarLeft = picCar.Location.X - (IsPicBack * Velocita) - g.Next(0, 5)

        If IsPicBack = 1 Then

            If CarLeft < -picCar.Width Then

                ' Once fully past the left edge, the car jumps far off to the left so it reappears
                ' after a delay, with a new speed from 5 to 49 and the reversed image.
                CarLeft = g.Next(-15000, -2000)
                Velocita = g.Next(5, 50)
                picCar.BackgroundImage = Me.ImageList1.Images("CarRev")
                IsPicBack = -1

            End If

        Else

            If CarLeft > Me.Width Then

                ' The mirror case: past the right edge it restarts far off to the right and heads
                ' left again.
                CarLeft = g.Next(2000, 15000)
                Velocita = g.Next(5, 50)
                picCar.BackgroundImage = Me.ImageList1.Images("Car")
                IsPicBack = 1

            End If

        End If

        CarTop = Me.CarTop + g.Next(0, 5)

        picCar.Location = New Point(CarLeft, CarTop)

    End Sub
    '------------------------------------------------------------------
End Class
