Namespace LC07.Literals
    ''' <summary>
    ''' Progress texts of the LC07 operations.
    ''' </summary>
    Public Module Text
        Public Const BOOT_CONNECTED As String = "Boot connected"
        ''' <summary>
        ''' The trailing space lets the serial number follow the colon directly.
        ''' </summary>
        Public Const BOOT_CONNECTED_SER As String = "Boot connected, serial number: "
        Public Const BOOT_CHANGED_TO_FAST_MODE As String = "Boot changed to fast mode"
        Public Const CONNECTING_ As String = "Connecting..."
        Public Const DISCONNECT As String = "Disconnect"
        ''' <summary>
        ''' Ends in 0x, so any hex digits appended to it read as a hexadecimal address.
        ''' </summary>
        Public Const DOWNLOADING_FROM As String = "Downloading from 0x"
        Public Const ERASING_FLASH As String = "Erasing flash"
        ''' <summary>
        ''' Spaces on both sides let it join two counts, as in "3 of 10".
        ''' </summary>
        Public Const OF_ As String = " of "
        Public Const PROCESS_CANCELED As String = "Process canceled"
        Public Const STARTS_WELL As String = "Firmware starts well"
        Public Const UNLOCKED As String = "Unlocked"
        Public Const UPDATING_ As String = "Updating"
        ''' <summary>
        ''' Like UPLOADING_START_FROM and WRITING_FLASH_BANK, it ends in a space or 0x so that a
        ''' number can follow.
        ''' </summary>
        Public Const UPLOADING_PROGRESS As String = "Uploading block "
        Public Const UPLOADING_START_FROM As String = "Uploading, start from 0x"
        Public Const WRITING_FLASH_BANK As String = "Writing flash bank "
    End Module
End Namespace
