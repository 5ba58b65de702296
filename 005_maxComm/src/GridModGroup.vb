''' <summary>
''' Holds the bounds and decimal places for one set of grid values. By default the range spans all
''' of Decimal, with zero decimals.
''' </summary>
Public Class GridModGroup
    Public Max As Decimal = Decimal.MaxValue
    Public Min As Decimal = Decimal.MinValue
    Public DecimalPlaces As Int32 = 0

    Public Sub New()

    End Sub

    Public Sub New(p_max As Decimal, p_min As Decimal, p_dec_places As Int32)
        Me.Max = p_max
        Me.Min = p_min
        Me.DecimalPlaces = p_dec_places
    End Sub

End Class
