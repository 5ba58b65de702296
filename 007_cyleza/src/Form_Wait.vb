''' <summary>
''' Holds a cancel flag that is cleared each time the form loads and set when Button_Cancel is
''' clicked.
''' </summary>
Public Class Form_Wait
    Public IsCancel As Boolean = False

    Private Sub Form_Wait_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        IsCancel = False
    End Sub


    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Button_Cancel.Click
        IsCancel = True

    End Sub
End Class
