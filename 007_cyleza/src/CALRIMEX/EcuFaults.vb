' Turns one status byte into fault flags and availability flags, read in one of two ways chosen by
' fault_freez_mode. When it is set, single bits and bit pairs each raise one fault. Otherwise only
' the lowest two bits count, as one code naming at most one lambda-related fault, and three
' sensors are marked unavailable.
Namespace CALRIMEX

    Public Class EcuFaults

        Public SolenoidValvesRelay As Boolean = False
        Public TpsSensor As Boolean = False
        Public WaterTempSensor As Boolean = False
        Public LambdaProbe As Boolean = False
        Public SystemTooRich As Boolean = False
        Public SystemTooLean As Boolean = False

        Public IsAvailableSolenoidValvesRelay As Boolean = True
        Public IsAvailableTpsSensor As Boolean = True
        Public IsAvailableWaterTempSensor As Boolean = True
        Public IsAvailableLambdaProbe As Boolean = True
        Public IsAvailableSystemTooRich As Boolean = True
        Public IsAvailableSystemTooLean As Boolean = True

        ''' <summary>
        ''' Inizializzazione Autodiagnosi
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()


        End Sub


        ''' <summary>
        ''' The parameterless constructor leaves all faults False and all availability flags True.
        ''' </summary>
        Public Sub New(b As Byte, fault_freez_mode As Boolean)

            If fault_freez_mode Then

                Me.LambdaProbe = CBool(b And &H1)
                Me.SystemTooRich = CBool(b And &H2)
                Me.SystemTooLean = CBool(b And &H4)
                Me.SolenoidValvesRelay = CBool(b And &H8)

                ' True if either bit 4 or bit 5 is set, so b = &H20 alone sets TpsSensor.
                Me.TpsSensor = CBool(b And &H30)
                ' The same for the top two bits: &H40, &H80 or &HC0 set WaterTempSensor.
                Me.WaterTempSensor = CBool(b And &HC0)

            Else

                ' SolenoidValvesRelay, TpsSensor and WaterTempSensor stay at their default False
                ' here.
                IsAvailableSolenoidValvesRelay = False
                IsAvailableTpsSensor = False
                IsAvailableWaterTempSensor = False

                ' The mask leaves only 0 to 3, so the Select below covers every value; b = &H06
                ' becomes 2 and sets SystemTooRich.
                b = b And &H3

                Select Case b

                    Case 0
                        Me.LambdaProbe = False
                        Me.SystemTooRich = False
                        Me.SystemTooLean = False

                    Case 1
                        Me.LambdaProbe = True
                        Me.SystemTooRich = False
                        Me.SystemTooLean = False

                    Case 2
                        Me.LambdaProbe = False
                        Me.SystemTooRich = True
                        Me.SystemTooLean = False

                    Case 3
                        Me.LambdaProbe = False
                        Me.SystemTooRich = False
                        Me.SystemTooLean = True

                End Select

            End If

        End Sub


    End Class

End Namespace
