''' <summary>
''' Collects text lines in an output box shown in a window that hides instead of closing. show_form
''' clears earlier text before positioning and showing it, and add appends lines.
''' </summary>
Public Class Form_Report
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' A user close only hides, so the instance stays usable for later show_form calls.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Hide()
        TextBox_output.Text = ""
    End Sub

    Private Sub ToolStripMenuItem_clear_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem_clear.Click
        TextBox_output.Text = ""
    End Sub

    Public Sub show_form(p As Point, Optional h As Integer = 200)
        clear()
        Me.Location = p
        Me.Height = h
        MyBase.Show()
    End Sub
    Public Sub add(s As String)
        ' Rebuilds the whole text on each call, so every line, the last included, ends with a
        ' newline.
        TextBox_output.Text = TextBox_output.Text & s & vbNewLine
    End Sub
    Public Sub clear()
        TextBox_output.Text = ""
    End Sub

End Class
