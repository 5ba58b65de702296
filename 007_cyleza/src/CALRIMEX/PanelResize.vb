' Scales the panel, its children and their fonts by the change in its height since the last
' recorded size; Init must run first, and each ResizeControls call resets the baseline.
Namespace CALRIMEX
Public Class PanelResize
    Inherits Panel

    Private m_OldSize As Size
    Private m_OldSizeInitialised As Boolean = False

    Public Sub Init()
        m_OldSize = MyBase.Size
        m_OldSizeInitialised = True
    End Sub

    Public Sub ResizeControls()
        If Not m_OldSizeInitialised Then Return
        Dim l_scale As Double
        Dim l_newSize = MyBase.Size
        Dim l_oldSize = m_OldSize
        Dim l_nx = l_newSize.Width / l_oldSize.Width
        Dim l_ny = l_newSize.Height / l_oldSize.Height
        ' Only the height ratio sets the factor, so a height change from 200 to 300 pixels gives
        ' 1.5.
        l_scale = l_ny
        MyBase.Scale(New SizeF(l_scale, l_scale))
        updateControl(MyBase.Controls, l_scale)
        m_OldSize = MyBase.Size

    End Sub

    Private Sub updateControl(ctrls As Control.ControlCollection, scale As Double)
        For Each ctr As Control In ctrls
            ' Recurses first so every nested control's font gets the same factor.
            updateControl(ctr.Controls, scale)
            Dim l_size = scale * ctr.Font.SizeInPoints
            ctr.Font = New System.Drawing.Font(ctr.Font.FontFamily, l_size, ctr.Font.Style, GraphicsUnit.Point)
        Next
    End Sub


End Class
End Namespace
