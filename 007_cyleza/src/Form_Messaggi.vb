''' <summary>
''' Shows a message window centred over the given form, sets its text and displays it without
''' blocking the caller.
''' </summary>
Public Class Form_Messaggi

    Public Sub New(ByRef f As Form, ByVal msg As String)
        'Set default layout
        InitializeComponent()

        Dim x As Integer = f.Left + (f.Width / 2) - (Me.Width / 2)
        Dim y As Integer = f.Top + (f.Height / 2) - (Me.Height / 2)
        Me.Location = New Point(x, y)
        lblText.Text = msg
        MyBase.Show()
    End Sub

End Class
