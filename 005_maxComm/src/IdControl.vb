''' <summary>
''' Control kinds: input controls take 0 to 9 and display controls 100 to 110; declaration order
''' does not follow value order.
''' </summary>
Public Enum IdControl
    CMDBUTTON = 0
    PUSHBUTTON = 1
    RESET = 9
    CHECK = 2
    COMBO = 3
    LIST = 4
    TEXT = 5
    NUMBER = 6
    UPDOWN = 7
    TABLE = 8

    LABEL = 100
    STATUSTEXT = 101

    LED = 102
    BAR = 103
    VBAR = 108
    EXTBAR = 110
    TACHO = 104
    GRAPH = 105
    VMETER = 106
    THERMO = 107
    LEFTMETER = 109
End Enum
