''' <summary>
''' Values 0 to 3 match System.Drawing.Drawing2D.LinearGradientMode; None = 4 has no counterpart
''' there.
''' </summary>
Public Enum LinearGradientMode
    ''' <devdoc>
    '''     From left to right.
    ''' </devdoc>
    Horizontal = 0
    ''' <devdoc>
    '''     From top to bottom.
    ''' </devdoc>
    Vertical = 1
    ''' <devdoc>
    '''     From top-left to bottom-right.
    ''' </devdoc>
    ForwardDiagonal = 2
    ''' <devdoc>
    '''     From topright to bottom-left.
    ''' </devdoc>
    BackwardDiagonal = 3
    None = 4
End Enum
