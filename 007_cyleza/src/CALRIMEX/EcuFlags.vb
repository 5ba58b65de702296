' Unpacks one ECU status byte into five named boolean flags; the parameterless constructor leaves
' every flag False.
Namespace CALRIMEX
Public Class EcuFlags
    Public EngineOn As Boolean
    Public StartOnGas As Boolean
    Public PedalUp As Boolean
    Public GasRun As Boolean
    Public ClosedLoop As Boolean

    Sub New()
        EngineOn = False
        StartOnGas = False
        PedalUp = False
        GasRun = False
        ClosedLoop = False
    End Sub
    ''' <summary>
    ''' Bits 0, 1, 4, 6 and 7 are masked and shifted down to 0 or 1, which become False or True;
    ''' bits 2, 3 and 5 are ignored.
    ''' </summary>
    Sub New(ByVal b As Byte)
        EngineOn = (b And 1) >> 0   ' bit 0
        StartOnGas = (b And 2) >> 1 ' bit 1
        PedalUp = (b And 16) >> 4 ' bit 4
        GasRun = (b And 64) >> 6 ' bit 6
        ClosedLoop = (b And 128) >> 7 ' bit 7

    End Sub
End Class
End Namespace
