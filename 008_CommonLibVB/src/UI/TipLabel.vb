Namespace CommonLibVB
    ''' <summary>The label of a tooltip balloon: a framed label.</summary>
    Public Class TipLabel
        Inherits Label

        Public Sub New()
            BorderStyle = BorderStyle.FixedSingle
        End Sub
    End Class
End Namespace
