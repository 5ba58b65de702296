''' <summary>
''' Steps through four help slides on the interpolation method, stored as resource images. One
''' index, curr_img, picks the panel background through get_image, decides which navigation buttons
''' are enabled and feeds the window title. Escape closes the form.
''' </summary>
Public Class Form_HelpInterpola

    ''' <summary>
    ''' Zero-based slide index, kept within 0 to 3 by the navigation handlers; the title shows it
    ''' plus one.
    ''' </summary>
    Private curr_img As Int32 = 0
    ''' <summary>
    ''' Only update_title reads this. The handlers and get_image use the last index 3 directly, so
    ''' they must match it.
    ''' </summary>
    Private Const tot_pages As Int32 = 4

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub Form_HelpInterpola_KeyUp(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub

    Private Sub Form_HelpInterpola_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.p_help_img.BackColor = Color.FromArgb(219, 221, 218)

        Me.curr_img = 0
        Me.p_help_img.BackgroundImage = get_image(Me.curr_img)
        Me.b_prev.Enabled = False

        update_title()
    End Sub

    Private Sub update_title()
        Me.Text = "Spiegazione metodo interpolazione (slide " + (Me.curr_img + 1).ToString + "/" + tot_pages.ToString + ")"
    End Sub

    Private Sub b_next_Click(sender As Object, e As EventArgs) Handles b_next.Click
        ' At the last slide nothing moves, but the title is still refreshed. From index 2 the
        ' index becomes 3, page 4 is shown, Next is disabled and Prev is enabled.
        If Me.curr_img < 3 Then
            Me.curr_img += 1
            Me.p_help_img.BackgroundImage = get_image(Me.curr_img)
            If Me.curr_img = 3 Then
                Me.b_next.Enabled = False
            Else
                Me.b_next.Enabled = True
            End If
            Me.b_prev.Enabled = True
        End If

        update_title()
    End Sub

    Private Sub b_prev_Click(sender As Object, e As EventArgs) Handles b_prev.Click
        If Me.curr_img > 0 Then
            Me.curr_img -= 1
            Me.p_help_img.BackgroundImage = get_image(Me.curr_img)
            If Me.curr_img = 0 Then
                Me.b_prev.Enabled = False
            Else
                Me.b_prev.Enabled = True
            End If
            Me.b_next.Enabled = True
        End If

        update_title()
    End Sub

    Private Function get_image(ByVal curr_img As Int32) As Image
        Select Case curr_img
            Case 0
                Return My.Resources.help_interpola_pag1
            Case 1
                Return My.Resources.help_interpola_pag2
            Case 2
                Return My.Resources.help_interpola_pag3
            Case 3
                Return My.Resources.help_interpola_pag4
            ' Any index outside 0 to 3 returns Nothing, which leaves the panel without a
            ' background image.
            Case Else
                Return Nothing
        End Select
    End Function

End Class
