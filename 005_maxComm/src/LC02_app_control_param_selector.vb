''' <summary>
''' A byte-sized selector: AcpCRC32 = 0, then AcpSIZE = 1 and AcpDATE = 2.
''' </summary>
Public Enum LC02_app_control_param_selector As Byte
    AcpCRC32 = 0
    AcpSIZE
    AcpDATE
End Enum
