''' <summary>
''' A CommonLibVB.CheckBoxPlus that carries its own DepOptions instance in myDO. The constructor
''' does no other setup.
''' </summary>
Public Class ExtCheckBoxPlus
    Inherits CommonLibVB.CheckBoxPlus
    Public myDO As New DepOptions

    Sub New()
        ResetSTD()
    End Sub

    Private Sub ResetSTD()
        SuspendLayout()

        ResumeLayout(False)
    End Sub

End Class
