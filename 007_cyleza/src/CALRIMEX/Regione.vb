' Maps the low three bits of a byte to a text label held beside the raw value.
Namespace CALRIMEX
    Public Class Regione

        Private etichette() As String = {"",
                                  "Multijet CRDi",
                                  "GDI",
                                  "i-VTEC",
                                  "",
                                  ""}

        Public Value As Byte = 0
        Public Etichetta As String = ""

        Public Sub New()

        End Sub
        Public Sub New(ByVal b As Byte)

            ' The mask allows 0 to 7, but the label array has only six entries, so 6 and 7 throw
            ' and are caught below with an empty label.
            b = b And &H7
            Me.Value = b

            Try

                Me.Etichetta = Me.etichette(Me.Value)

            Catch ex As Exception

                Me.Etichetta = ""

            End Try

        End Sub


    End Class
End Namespace
