' Keeps one snapshot of a CustomPanel's two back colors and gradient mode so the panel can be
' blanked to WhiteSmoke and restored later. Restoring without a prior blank applies the White
' defaults.
Imports max_Comm

Public Class PanelColors
    Public BackColor As Color = Color.White, BackColor2 As Color = Color.White
    Public GradientMode As Integer = LinearGradientMode.None
    Public Sub SaveFrom(ByRef p As CustomPanel)
        BackColor = p.BackColor
        BackColor2 = p.BackColor2
        GradientMode = p.GradientMode

    End Sub
    Public Sub LoadTo(ByRef p As CustomPanel)
        p.BackColor = BackColor
        p.BackColor2 = BackColor2
        p.GradientMode = GradientMode
    End Sub
    Public Sub Blank(ByRef p As CustomPanel)
        p.BackColor = Color.WhiteSmoke
        p.BackColor2 = Color.WhiteSmoke
        p.GradientMode = LinearGradientMode.None
    End Sub

    Public Sub BlankFromObjUnderMouse(ByRef p As CustomPanel)
        ' Saving must come before Blank, or the snapshot would hold the WhiteSmoke values.
        SaveFrom(p)
        Blank(p)
        p.Refresh()
    End Sub
    Public Sub RestoreFromObjUnderMouse(ByRef p As CustomPanel)
        LoadTo(p)
        p.Refresh()


    End Sub
End Class
