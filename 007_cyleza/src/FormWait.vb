''' <summary>
''' Form whose only code is an empty Label1 click handler.
''' </summary>
Public Class FormWait

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub
End Class
