''' <summary>
''' Values are implicit, 0 to 6 in this order; inserting a member renumbers those after it.
''' </summary>
Public Enum ConverterMode
    ''' <summary>Rational function</summary>
    RATIONAL_FUNC
    ''' <summary> Formula</summary>
    FORMULA
    ''' <summary>table with interpolation</summary>
    TABLE_INTERP
    ''' <summary>table with steps without interpolation</summary>
    TABLE_STEP
    ''' <summary> the variable contains a string of information with description/name</summary>
    VERBAL

    FUNC_EXT

    ''' <summary>A verbal list of ECU status codes, where codes above 100 report an error.</summary>
    MAX4

End Enum
