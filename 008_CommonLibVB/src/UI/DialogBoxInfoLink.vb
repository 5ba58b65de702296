Namespace CommonLibVB
    ''' <summary>A message box whose text may hold a link, opened with the system's browser.</summary>
    Public Class DialogBoxInfoLink
        Inherits Form

        Private WithEvents LinkText As LinkLabel
        Private ReadOnly Url As String = ""

        Public Sub New(title As String, text As String)
            ' LinkArea(0, 0) leaves no part of the text clickable, so this constructor shows a
            ' plain message.
            LinkText = New LinkLabel With {.Text = text, .Dock = DockStyle.Fill, .Padding = New Padding(10), .LinkArea = New LinkArea(0, 0)}
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
            Controls.AddRange({LinkText, ok})
            AcceptButton = ok
            Me.Text = title
            ClientSize = New Size(420, 150)
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
        End Sub

        ''' <summary>
        ''' linkStart and linkLength count characters of text. For example, the text "See the
        ''' manual" with start 8 and length 6 makes "manual" the link.
        ''' </summary>
        Public Sub New(title As String, text As String, linkStart As Integer, linkLength As Integer, url As String)
            Me.New(title, text)
            LinkText.LinkArea = New LinkArea(linkStart, linkLength)
            Me.Url = url
        End Sub

        Private Sub LinkText_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkText.LinkClicked
            ' Process.Start hands the address to the system's handler for it. Nothing happens when
            ' the plain constructor left Url empty.
            If Url <> "" Then Process.Start(Url)
        End Sub
    End Class
End Namespace
