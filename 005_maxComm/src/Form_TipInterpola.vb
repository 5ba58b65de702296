Public Class Form_TipInterpola

    Private help_text As String = ""

    Private Sub Form_TipInterpola_KeyUp(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles Me.KeyUp

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub

    Public Sub New(ByVal help_text As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.help_text = help_text

    End Sub

    ''' <summary>
    ''' The name says HelpInterpola, but Handles binds it to this form's Load. At load, the caller's
    ''' text replaces the designer's default message.
    ''' </summary>
    Private Sub Form_HelpInterpola_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.l_msg.Text = Me.help_text
    End Sub

End Class
