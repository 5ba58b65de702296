Namespace CommonLibVB

    Public Class Base64
        Public Shared Function EncodeFromBytes(ByVal b As Byte()) As String
            Return Convert.ToBase64String(b)
        End Function

        Public Shared Function DecodeToBytes(ByVal s As String) As Byte()
            Return Convert.FromBase64String(s)
        End Function
    End Class

    Public Class RGBHSL
        ''' <summary>
        ''' The colour with its HSL lightness set to brightness (0 black .. 1 white); hue,
        ''' saturation and alpha are kept.
        ''' </summary>
        Public Shared Function SetBrightness(ByVal c As Color, ByVal brightness As Double) As Color
            Dim h As Double = c.GetHue() / 360.0
            Dim s As Double = c.GetSaturation()
            Dim l As Double = Math.Max(0.0, Math.Min(1.0, brightness))
            Dim q As Double = If(l < 0.5, l * (1 + s), l + s - l * s)
            Dim p As Double = 2 * l - q
            Return Color.FromArgb(c.A, Channel(p, q, h + 1 / 3.0), Channel(p, q, h), Channel(p, q, h - 1 / 3.0))
        End Function

        Private Shared Function Channel(ByVal p As Double, ByVal q As Double, ByVal t As Double) As Integer
            If t < 0 Then t += 1
            If t > 1 Then t -= 1
            Dim v As Double
            If t < 1 / 6.0 Then
                v = p + (q - p) * 6 * t
            ElseIf t < 0.5 Then
                v = q
            ElseIf t < 2 / 3.0 Then
                v = p + (q - p) * (2 / 3.0 - t) * 6
            Else
                v = p
            End If
            Return CInt(Math.Round(v * 255))
        End Function
    End Class

    ''' <summary>
    ''' A Predicate(Of String) for List.Exists/Find: true for the string given to the constructor.
    ''' </summary>
    Public Class StringSearcher
        Private ReadOnly m_s As String

        Public Sub New(ByVal s As String)
            m_s = s
        End Sub

        Public Function Find(ByVal x As String) As Boolean
            Return x = m_s
        End Function
    End Class

    ''' <summary>
    ''' The plot variable-set file: timestamp, _sep_rec_before_csum, each name followed by
    ''' _sep_add_var, _sep_rec_before_csum, then the MD5 hex of the upper-cased text before it
    ''' plus _encrypt_default.
    ''' </summary>
    Public Module constants
        Public Const _sep_rec_before_csum As String = "|#|"
        Public Const _sep_add_var As String = ";"
        Public Const _encrypt_default As String = "CommonLibVB.VarSet"
    End Module

    Public Class AutoCompare
        ''' <summary>
        ''' Result of an automatic comparison of the ECU content; it carries no data yet.
        ''' </summary>
        Public Class Results
        End Class
    End Class

End Namespace
