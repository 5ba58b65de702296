Namespace ROBO
''' <summary>
''' Same value 103 as LC01.CommandError.CONNECT, but the two enums are distinct types.
''' </summary>
Public Enum CommandError
    ''' <summary>Errore connessione bootloader</summary>
    CONNECT = 103
End Enum
End Namespace
