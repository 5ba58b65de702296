''' <summary>
''' Byte bit flags with one bit each; BootAll ORs all eight flags to give 255, and BootNone is 0.
''' </summary>
Public Enum LC02_boot_100_mode As Byte
    BootNone = 0
    BootDefault = 1
    BootPs = 2
    BootRe = 4
    BootGm = 8
    BootFo = 16
    BootDs = 32
    BootDc = 64
    BootUz = 128

    BootAll = BootUz Or BootDc Or BootDs Or BootFo Or BootGm Or BootRe Or BootPs Or BootDefault
End Enum
