''' <summary>
''' Error codes numbered 101 to 112 in order; none is 0, so a default-valued variable matches no
''' member.
''' </summary>
Public Enum EVSABEX_error
    ERROR_FW_FILE_NOT_FOUND = 101
    ERROR_FW_HEX_CONTENT = 102

    ERROR_FW_CONNECT = 103
    ERROR_FW_CMD_ERASE = 104
    ERROR_FW_CMD_SET_ADDRESS = 105
    ERROR_WRITE_BUFFER = 106
    ERROR_WRITE_USER_TABLE = 107
    ERROR_WRITE_FLASH_INFO = 108
    ERROR_FW_RECONNECT = 109
    ERROR_BOOT_REV = 110
    ERROR_DUMP = 111
    ERROR_STOP_2 = 112
End Enum
