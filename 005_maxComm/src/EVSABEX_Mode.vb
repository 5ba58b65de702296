''' <summary>
''' A running mode from 0 to 2; Application and Bootloader alias App and Boot.
''' </summary>
Public Enum EVSABEX_Mode
    None
    App
    Boot
    Application = App
    Bootloader = Boot
End Enum
