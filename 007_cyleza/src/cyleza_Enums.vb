''' <summary>
''' Enumerations for corner rounding, active editing modes and optional features. CornerCurveMode is
''' a flags enum that names its four corner bits individually and in every combination from 0 to 15.
''' </summary>
<Flags()>
Public Enum CornerCurveMode
    None = 0
    TopLeft = 1
    TopRight = 2
    TopLeft_TopRight = 3
    BottomLeft = 4
    TopLeft_BottomLeft = 5
    TopRight_BottomLeft = 6
    TopLeft_TopRight_BottomLeft = 7
    BottomRight = 8
    BottomRight_TopLeft = 9
    BottomRight_TopRight = 10
    BottomRight_TopLeft_TopRight = 11
    BottomRight_BottomLeft = 12
    BottomRight_TopLeft_BottomLeft = 13
    BottomRight_TopRight_BottomLeft = 14
    All = 15
End Enum
Public Enum ActiveModeEnum
    StandardPar = 0
    StandardVar = 1
    TableHeaderRow = 2
    TableHeaderCol = 3
    TableVarRow = 4
    TableVarCol = 5
    TableDotColor = 6
End Enum
''' <summary>
''' Enum that defines which extra features are enabled
''' </summary>
Public Enum CyleZaOptions As UInt16
    ''' <summary>
    ''' Each feature has its own bit of a 16-bit value, so features combine with Or and are tested
    ''' with And; NoOption is the empty set.
    ''' </summary>
    NoOption = &H0
    UnlockerOn = &H1
    PsDLL = &H2
    ReDLL = &H4
    GmDLL = &H8
    FoDLL = &H10
    UzDLL = &H20
    DefaultDLL = &H40
End Enum
