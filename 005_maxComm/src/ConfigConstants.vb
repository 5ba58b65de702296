''' <summary>
''' Tokens and defaults of the configuration files read by ConfigManager_Base, and the sheet
''' names of the language workbook.
''' </summary>
Public Module ConfigConstants
    ' Starts a comment in the enum-diag frame description; the character before it is cut too.
    Public Const COMMENT_START As String = ";"

    ' FIXEDPANEL defaults: height in pixels, the two background colours, the gradient mode.
    Public Const CONFIG_NUM_HEIGHT As String = "60"
    Public Const CONFIG_NUM_COLOR1 As String = "White"
    Public Const CONFIG_NUM_COLOR2 As String = "LightGray"
    Public Const CONFIG_NUM_GRADIENT As String = "0"

    ' SETUP options (Option1 and Option2 lists), compared upper case.
    Public Const CONFIG_SETUPOPTION1_ALLOW_MULTISYS As String = "ALLOW_MULTISYS"
    Public Const CONFIG_SETUPOPTION1_HORIZBAR_ON As String = "HORIZBAR_ON"
    Public Const CONFIG_SETUPOPTION1_TRAC_DATAMESSAGE_ON As String = "TRAC_DATAMESSAGE_ON"
    Public Const CONFIG_SETUPOPTION2_CALIB_MG_OFF As String = "CALIB_MG_OFF"
    Public Const CONFIG_SETUPOPTION2_ENUMDIAG_ON As String = "ENUMDIAG_ON"
    Public Const CONFIG_SETUPOPTION2_FIRST_PARAM_READ_OFF As String = "FIRST_PARAM_READ_OFF"
    Public Const CONFIG_SETUPOPTION2_FULL_PARAM_INFO As String = "FULL_PARAM_INFO"
    Public Const CONFIG_SETUPOPTION2_NUM_INJECTORS As String = "NUM_INJECTORS="
    Public Const ENUM_DIAG_FREEZE_FRAME_STR As String = "FREEZE_FRAME"

    Public Const CONFIG_UTC_DATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss"

    ' Key columns of the TABLE and DIAG sections.
    Public Const FIELDS_CONTROLLO_MAX_NAME As String = "NOME"
    Public Const FIELDS_CONTROLLO_DIAG_NAME As String = "NOME"

    ' Types and names of the enum-diag frame description ("BIT3", "U8", "S16", "DISCRETE" ...).
    Public Const STRING_DIAG_VARIABLE_PLACEHOLDER As String = "RESERVED"
    Public Const STRING_ENUMDIAG_BIT As String = "BIT"
    Public Const STRING_ENUMDIAG_BIT_PREFIX As String = "BIT"
    Public Const STRING_ENUMDIAG_DISCRETE As String = "DISCRETE"
    Public Const STRING_ENUMDIAG_UNSIGNED As String = "UNSIGNED"
    Public Const STRING_ENUMDIAG_UNSIGNED_PREFIX As String = "U"
    Public Const STRING_ENUMDIAG_TYPE_8BIT As String = "8"
    Public Const STRING_ENUMDIAG_TYPE_16BIT As String = "16"
    Public Const STRING_ENUMDIAG_TYPE_32BIT As String = "32"

    Public Const STR_ERR_01_CONFIG_LOAD As String = "Configuration load error: a bit field must be 1 to 7 bits wide"
End Module

''' <summary>
''' Sheet names of the language workbook.
''' </summary>
Friend Class IT
    Friend Const LANGUAGES_TAB As String = "TabLanguages"
    Friend Const HEADER_TAB As String = "TabHeader"
    Friend Const ASSISTENTE_TAB As String = "TabAssistente"
    Friend Const UPDATE_TAB As String = "TabUpdate"
End Class
