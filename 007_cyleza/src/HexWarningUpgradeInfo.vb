' Public fields with defaults hold firmware upgrade warning settings: online calibration allowed,
' warning off, and an empty target firmware name.
Option Explicit On
Option Strict On

Imports System.Xml.Serialization

Public Class HexWarningUpgradeInfo
    ' При попытке прошить прошивку подходит
    Public CalibrationOnlineAllowed As Boolean = True

    Public ShowWarningMessage As Boolean = False
    Public UpgradeToFirmwareName As String = ""
End Class
