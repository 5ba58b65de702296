''' <summary>
''' Dialog that fills the operator list on load with nothing selected and returns the chosen
''' zero-based index through SelectedOperator, which stays -1 until the user picks one; OK and
''' Cancel set DialogResult and close.
''' </summary>
Public Class Form_Advanced_Operatore

    Private Sub btnOk(sender As Object, e As EventArgs) Handles Button1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel(sender As Object, e As EventArgs) Handles Button2.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property SelectedOperator As Integer
        Get
            Return lstOperatore.SelectedIndex
        End Get
    End Property
    Private Sub SelectNull(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim operatori As String() = max_Comm.SysVarOper.Text
        lstOperatore.Items.Clear()
        lstOperatore.Items.AddRange(operatori)
        lstOperatore.SelectedIndex = -1

    End Sub
End Class
