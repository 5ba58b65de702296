''' <summary>
''' Builds grid-editing arguments from an ASAP2 map. The name and unit come from its C part, read as
''' an M_VECTOR. The cell limits and decimal places come from the current section of C. The column
''' and row header groups are filled from the X and Y axes only when those axes exist; otherwise
''' they stay Nothing.
''' </summary>
Public Class GridModArgsA2L
    Implements IGridModArgs

    Public Property Name As String Implements IGridModArgs.Name
    Public Property Unit As String Implements IGridModArgs.Unit
    Public Property CellGroup As GridModGroup Implements IGridModArgs.CellGroup
    Public Property HeaderColGroup As GridModGroup Implements IGridModArgs.HeaderColGroup
    Public Property HeaderRowGroup As GridModGroup Implements IGridModArgs.HeaderRowGroup

    Public Sub New(ByVal base_map As ASAP2Lib.I_BASE_MAP)
        ' DirectCast throws an InvalidCastException if C is not an M_VECTOR.
        Me.Name = DirectCast(base_map.C, ASAP2Lib.M_VECTOR).Name
        Me.Unit = DirectCast(base_map.C, ASAP2Lib.M_VECTOR).Unit

        ' GridModGroup takes the upper limit first and the lower limit second.
        Me.CellGroup = New GridModGroup(base_map.C.CurrentSection.Get_UpperLimit(),
                                        base_map.C.CurrentSection.Get_LowerLimit(),
                                        ASAP2Lib.Common.GetDecimalPlaces(base_map.C.CurrentSection.Get_FormatString()))

        If base_map.X IsNot Nothing Then
            Me.HeaderColGroup = New GridModGroup(base_map.X.UpperLimit,
                                                 base_map.X.LowerLimit,
                                                 base_map.X.DecimalPlaces)
        End If

        If base_map.Y IsNot Nothing Then
            Me.HeaderRowGroup = New GridModGroup(base_map.Y.UpperLimit,
                                                base_map.Y.LowerLimit,
                                                base_map.Y.DecimalPlaces)
        End If
    End Sub
End Class
