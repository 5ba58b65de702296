''' <summary>
''' Enums that choose which auto-generate buttons and auto-setup steps apply, plus an interface that
''' gives a grid a name, a unit and three GridModGroup settings.
''' </summary>
Public Enum GridPointsCollectionMode
    BothAutoGenButton
    OnlyAutoGenHeaderButton
    OnlyAutoGenTableContentButton
End Enum

Public Enum GridAutoSetupMode
    None
    OnlyPointsCollection
    OnlyGainOffset
    All
End Enum

Public Interface IGridModArgs
    Property Name As String
    Property Unit As String

    Property CellGroup As GridModGroup
    Property HeaderColGroup As GridModGroup
    Property HeaderRowGroup As GridModGroup

End Interface
