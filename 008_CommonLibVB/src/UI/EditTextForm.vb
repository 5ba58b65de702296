Namespace CommonLibVB
    ''' <summary>A multi-line text editor; ShowDialog gives OK or Cancel, EditedText the text.</summary>
    Public Class EditTextForm
        Inherits Form

        Private TxtEdit As TextBox

        ''' <summary>
        ''' The text is set after InitializeComponent because that call creates the text box.
        ''' </summary>
        Public Sub New(text As String)
            InitializeComponent()
            TxtEdit.Text = text
        End Sub

        Private Sub InitializeComponent()
            TxtEdit = New TextBox With {.Multiline = True, .AcceptsReturn = True, .AcceptsTab = True, .WordWrap = False,
                .ScrollBars = ScrollBars.Both, .Dock = DockStyle.Fill, .Font = New Font(FontFamily.GenericMonospace, 9)}
            Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
            Dim cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
            bar.Controls.AddRange({cancel, ok})
            Controls.AddRange({TxtEdit, bar})
            CancelButton = cancel
            ClientSize = New Size(600, 400)
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
        End Sub

        ''' <summary>
        ''' Returns the box's text whichever button closed the form, so callers check ShowDialog's
        ''' result first.
        ''' </summary>
        Public Function EditedText() As String
            Return TxtEdit.Text
        End Function
    End Class
End Namespace
