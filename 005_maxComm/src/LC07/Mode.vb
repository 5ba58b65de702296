Namespace LC07
''' <summary>
''' None, App and Boot are 0 to 2, as in EVSABEX_Mode and LC02_mode.
''' </summary>
Public Enum Mode
    ''' <summary> Indeterminato o sconosciuto </summary>
    None
    ''' <summary> Applicativo in esecuzione </summary>
    App
    ''' <summary> Bootloader in esecuzione </summary>
    Boot
    ''' <summary> Programma test in esecuzione </summary>
    Test
End Enum
End Namespace
