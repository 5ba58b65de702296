''' <summary>
''' State of a dependency option: the three CheckBox states with their WinForms values, plus Null
''' for "not set". DepOptionControllo writes the values as numbers.
''' </summary>
Public Enum CheckState
    Unchecked = 0
    Checked = 1
    Indeterminate = 2
    Null = 3
End Enum
