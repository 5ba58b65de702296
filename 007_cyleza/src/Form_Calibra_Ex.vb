' Specializes Form_Calibra_Base for a vertical layout: the constructor passes its two arguments
' plus False to the base, then mounts a configured vertical tabbed bar in pnlMain and assigns it
' to Barra.
Imports CommonLibVB

Public Class Form_Calibra_Ex
    Inherits Form_Calibra_Base
    Private Bar As New CommonLibVB.MaxTabbedPanelVert
    Public Sub New(ByVal load_ecu_content As Boolean, ByRef current_ecu_content() As Byte)
        MyBase.New(load_ecu_content, current_ecu_content, False)
        Common.SetupMaxBar(Bar)
        Bar.PanelSplitter.Panel1Collapsed = True
        pnlMain.Controls.Add(Bar)
        flpCalibraCommand.Top = 0
        IsHorizontal = False
        Barra = Bar
    End Sub
End Class
