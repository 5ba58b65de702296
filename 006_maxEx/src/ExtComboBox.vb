''' <summary>
''' A ComboBox that carries its own DepOptions instance in myDO. Its behaviour is otherwise
''' unchanged.
''' </summary>
Public Class ExtComboBox
    Inherits ComboBox

    Public myDO As New DepOptions

    Public Sub New()
        ResetSTD()
    End Sub

    Private Sub ResetSTD()
        SuspendLayout()

        ResumeLayout(False)
    End Sub

End Class
