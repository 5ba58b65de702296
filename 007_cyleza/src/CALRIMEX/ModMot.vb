Namespace CALRIMEX
Public Class ModMot

    ''' <summary>
    ''' Eight labels, indexed by the low three bits of the byte passed to the constructor.
    ''' </summary>
    Private etichette() As String = {"Centro Motor 18V con Monitor Temperatura 8 Byte",
                              "Centro Motor 18V 16 Byte",
                              "Centro Motor 18V Moto Metano con Monitor Temperatura 8 Byte",
                              "Centro Motor 18V Moto Metano 16 Byte",
                              "Centro Motor 8V",
                              "Centro Motor 16V",
                              "Centro Motor 16V Fasata",
                              "Centro Motor 16V Fasata Monovalente"}

    ''' <summary>
    ''' Holds the masked index, 0 to 7, not the raw byte.
    ''' </summary>
    Public Value As Byte = 0
    Public Etichetta As String = ""

    ''' <summary>
    ''' Leaves Value at 0 and Etichetta empty, unlike the byte constructor, which would give index 0
    ''' its first label.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ByVal b As Byte)

        ' The mask keeps the index in 0 to 7, matching the eight labels. For example, &H0D gives
        ' 5, "Centro Motor 16V".
        b = b And &H7
        Me.Value = b

        Try

            Me.Etichetta = Me.etichette(Me.Value)

        Catch ex As Exception

            ' If the lookup fails, the label falls back to an empty string, as with the
            ' parameterless constructor.
            Me.Etichetta = ""

        End Try

    End Sub

End Class
End Namespace
