''' <summary>
''' None, App and Boot have the same values as in EVSABEX_Mode, 0 to 2.
''' </summary>
Public Enum LC02_mode
    None
    App
    Boot
    Test
    Belrero
    Custom = App
    [Short] = Boot
End Enum
