''' <summary>
''' Command name bytes of the EVSABEX frames (the NAME byte after LEN). The ECU stand-in uses the
''' same table. Application names stay below &amp;H80, the bit an error reply sets.
''' </summary>
Public Class EVSABEX_CommandNames

    ''' <summary>
    ''' No command: a frame sent as given, or a check that skips the name.
    ''' </summary>
    Public Const None As Byte = 0

    Public Enum App As Byte
        INFO_______ = &H1
        SYS_STATUS_ = &H2
        RESET______ = &H3
        SAVE_EE = &H4
        SAVE_CAL___ = &H5
        READ08_____ = &H6
        READ16_____ = &H7
        WRITE08____ = &H8
        WRITE16____ = &H9
        ADDR3_READ_ = &HA
        ADDR4_READ_ = &HB
        ADDR3_WRITE = &HC
        ADDR4_WRITE = &HD
        ADDR3_WRITE_WITHMASK = &HE
        ADDR4_WRITE_WITHMASK = &HF
        PARAM_READ__MULTI = &H10
        ADDR4_MULTI = &H11
        POS_SET____ = &H12
        POS_READ___ = &H13
        CHANGE_BPS_ = &H14
        FLASH_READ_ = &H15
        FLASH_WRITE = &H16
        FLASH_ERASE = &H17
        GETSEED____ = &H18
        UNLOCK_____ = &H19
        GET_CALIB_INFO = &H1A
    End Enum

    Public Enum Boot As Byte
        GET_VERSION_____ = &H40
        GET_PROG_DATE___ = &H41
        START_DOWNLOAD__ = &H42
        SET_ADDRESS_____ = &H43
        SET_ADDRESS_32__ = &H44
        START___________ = &H45
        STOP_1__________ = &H46
        WRITE_BUFFER____ = &H47
        WRITE_USER_TABLE = &H48
        STOP_2__________ = &H49
        WRITE_FLASH_INFO = &H50
        GET_FLASH_INFO__ = &H51
    End Enum

End Class

''' <summary>
''' Reply check results of EVSABEX_MessageChecker.ReturnCode: 0 is OK, -1 a timeout, below -1 a
''' malformed reply, 1 an idle application, and APP_ERROR plus the device's error byte.
''' </summary>
Public Enum EVSABEX_Bootloader_Protocol_Errors
    OK = 0
    APP_IDLE = 1
    INV_LEN = -2
    INV_NAME = -3
    INV_CRC = -4
    INV_BOOT_STATE = -5
    APP_ERROR = 100
End Enum

''' <summary>
''' Bootloader state byte, the first payload byte of the replies to the download commands.
''' </summary>
Public Enum EVSABEX_BootState As Byte
    WaitingCommand = 1
End Enum

''' <summary>
''' Length byte of an application error reply that means "idle" rather than an error code.
''' </summary>
Public Enum EVSABEX_AppState As Byte
    Idle = 0
End Enum
