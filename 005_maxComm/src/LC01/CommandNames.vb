' Names the LC01 commands, numbered implicitly from NONE = 0 in declaration order.
Namespace LC01
Public Enum CommandNames
    NONE
    CONNECT         ' Connessione alla scheda
    VERSION
    RESET
    READ_VAR
    READ_PAR
    WRITE_VAR
    WRITE_PAR
    BOOT_START_DOWNLOAD
    BOOT_DOWNLOAD
    BOOT_DOWNLOAD_VECT
    BOOT_STOP_DOWNLOAD
    PACK3

    ''' <summary>
    ''' Blank lines do not reset the count: CMD_HOMING is 13 and JOG_AXIS_STOP is 41, and inserting
    ''' a member shifts every later value.
    ''' </summary>
    CMD_HOMING
    CMD_PARK
    CMD_RUN
    CMD_PAUSE
    CMD_STEP
    CMD_STOP
    ID_NUM_PROT_PAGES
    ID_NUM_EXT_FLASH
    ID_MEMERY_INFO
    ID_SELECTED_PROGRAM
    ID_ERROR_CODE0
    ID_ERROR_CODE1
    ID_ERROR_CODE2
    ID_TRANSFER_SPEEDS
    ID_MAX_PROFILE_VELOCITY
    ID_MAX_ACC
    ID_POS_RANGE_LIMITS0
    ID_POS_RANGE_LIMITS1

    WRITE_FLASH_BUFFER
    WRITE_FLASH_PAGE
    WRITE_SELECTED_PROGRAM
    READ_FLASH_MEMORY

    PROGRAM_START
    PROGRAM_STOP

    RESET_ERRORS

    JOG_ENABLE
    JOG_DISABLE
    JOG_AXIS_MOVE
    JOG_AXIS_STOP

End Enum
End Namespace
