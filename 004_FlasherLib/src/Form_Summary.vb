' A modal summary dialog: the constructor copies the first seven entries of the given EcuFiles'
' _values into seven labels. The OK/Cancel buttons and the Enter/Escape keys set DialogResult
' before closing, so the caller reads the choice once ShowDialog returns.
Imports max_Comm

Public Class Form_Summary
    Public Sub New(ByVal f As Form_Excel.EcuFiles)
        ' This call is required by the designer.
        InitializeComponent()
        ' _values needs at least seven entries, otherwise indexing throws before the dialog
        ' appears.
        ValueLabel1.Text = f._values(0)
        ValueLabel2.Text = f._values(1)
        ValueLabel3.Text = f._values(2)
        ValueLabel4.Text = f._values(3)
        ValueLabel5.Text = f._values(4)
        ValueLabel6.Text = f._values(5)
        ValueLabel7.Text = f._values(6)
    End Sub
    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub Form_Summary_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            ' Chr(Keys.Enter) and Chr(Keys.Escape) give characters 13 and 27, the KeyChar values
            ' those keys produce.
            Case Chr(Keys.Enter)
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Case Chr(Keys.Escape)
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
        End Select
    End Sub
End Class
