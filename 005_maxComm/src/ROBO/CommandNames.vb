' Gathers the command and identifier names as one enum: connection and PACK entries, CMD_ motion
' commands, ID_ identifiers, flash and program operations, error reset and jog control.
Namespace ROBO
    Public Enum CommandNames
        ''' <summary>
        ''' With no explicit values, members number from zero in declaration order, so NONE is 0 and
        ''' inserting a member shifts every later value.
        ''' </summary>
        NONE
        CONNECT
        PACK0
        PACK1
        PACK2
        PACK3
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
