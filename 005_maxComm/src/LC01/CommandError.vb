Namespace LC01
''' <summary>
''' 103 is also BOOT_CONNECT in ErrorCodes and ERROR_FW_CONNECT in LC02_error.
''' </summary>
Public Enum CommandError
    ''' <summary>Errore connessione bootloader</summary>
    CONNECT = 103
End Enum
End Namespace
