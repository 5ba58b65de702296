''' <summary>
''' An extended byte selector whose values 0 to 2 match LC02_app_control_param_selector, running up
''' to AppControlParam_CCAL = 8.
''' </summary>
Public Enum LC02_app_control_param_selector_xt As Byte
    AppControlParam_CRC32 = 0
    AppControlParam_SIZE
    AppControlParam_DATE
    AppControlParam_CRC16
    AppControlParam_CSUM
    AppControlParam_SIGN
    AppControlParam_EOLID
    AppControlParam_HELLO
    AppControlParam_CCAL
End Enum
