''' <summary>
''' A byte status: 0 to 4 are the listed states, and TIMEOUT and EXCEPTION sit at 253 and 254.
''' </summary>
Public Enum LC02_app_status As Byte
    APPSTATUS_OK = 0
    APPSTATUS_CODECRC_KO = 1
    APPSTATUS_CODE_ABSENT = 2
    APPSTATUS_RAM_KO = 3
    APPSTATUS_NOT_CHECKED = 4
    APPSTATUS_TIMEOUT = 253
    APPSTATUS_EXCEPTION = 254
End Enum
