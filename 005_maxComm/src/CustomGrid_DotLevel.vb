Partial Public Class CustomGrid
    ''' <summary>
    ''' Dot colour levels, in the order of the DotColor slots 0 to 9: DotValue, the value of the
    ''' table's dot-colour variable, picks the slot.
    ''' </summary>
    Public Enum DotLevel
        Alto
        Alto_L
        Medio_H
        Medio
        Medio_L
        Basso_H
        Basso
        Basso_L
        ND
        Medio_Alto
    End Enum
End Class
