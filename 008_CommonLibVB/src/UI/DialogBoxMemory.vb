Namespace CommonLibVB
    ''' <summary>
    ''' Asks whether to overwrite: Yes for this item, OK for this and all the following ones, No to
    ''' skip it, Cancel to stop.
    ''' </summary>
    Public Class DialogBoxMemory
        Inherits Form

        Public Sub New(text As String, title As String)
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
            For Each b As Tuple(Of String, DialogResult) In {Tuple.Create("Cancel", DialogResult.Cancel), Tuple.Create("No", DialogResult.No),
                    Tuple.Create("Yes to all", DialogResult.OK), Tuple.Create("Yes", DialogResult.Yes)}
                bar.Controls.Add(New Button With {.Text = b.Item1, .DialogResult = b.Item2, .AutoSize = True})
            Next
            Controls.AddRange({New Label With {.Text = text, .Dock = DockStyle.Fill, .Padding = New Padding(10)}, bar})
            CancelButton = bar.Controls(0)
            Me.Text = title
            ClientSize = New Size(420, 160)
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterParent
        End Sub
    End Class
End Namespace
