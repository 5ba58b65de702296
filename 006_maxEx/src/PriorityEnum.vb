''' <summary>
''' Priority of a control's dependency rules (DepOptions.Priority), saved in the layout as its name.
''' </summary>
Public Enum PriorityEnum
    Normal
    Middle
End Enum
