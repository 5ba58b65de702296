''' <summary>
''' Holds grid-editing arguments set by hand, with no map behind them. Both constructors leave the
''' three limit groups Nothing, so callers must assign any bounds the editor needs.
''' </summary>
Public Class GridModArgsBasic
    Implements IGridModArgs

    Public Property Name As String Implements IGridModArgs.Name
    Public Property Unit As String Implements IGridModArgs.Unit
    Public Property CellGroup As GridModGroup Implements IGridModArgs.CellGroup
    Public Property HeaderColGroup As GridModGroup Implements IGridModArgs.HeaderColGroup
    Public Property HeaderRowGroup As GridModGroup Implements IGridModArgs.HeaderRowGroup

    Public Sub New()

    End Sub

    Public Sub New(p_name As String, p_unit As String)
        Me.Name = p_name
        Me.Unit = p_unit
    End Sub

End Class
