Namespace CommonLibVB
    ''' <summary>A check box that shows HelpMessage as its tooltip.</summary>
    Public Class CheckBoxPlus
        Inherits CheckBox

        ''' <summary>
        ''' A single ToolTip per check box holds the help text, and HelpMessage reads it back from
        ''' there instead of keeping its own copy.
        ''' </summary>
        Private ReadOnly Tip As New ToolTip

        Public Property HelpMessage As String
            Get
                Return Tip.GetToolTip(Me)
            End Get
            Set(value As String)
                Tip.SetToolTip(Me, value)
            End Set
        End Property

        ''' <summary>
        ''' The ToolTip is a component that does not sit among the controls, so it is disposed here
        ''' together with the check box.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
