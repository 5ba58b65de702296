''' <summary>
''' Routes callbacks by name from a control to their handlers. Aziona runs the handler for each
''' recognised name with the mode and received values. Only the ECU-parameter handler has a visible
''' effect. On a received message it reads the first value as an index and may show an informational
''' or critical box. For indexes of 100 or more it then asks the owning form to reload its ECU
''' parameters.
''' </summary>
Public Class Callbacks
    Private frm As Form_Calibra_Base
    Private sMsg As String = Common.max_Lang.GetText_MainText("29782")
    Private sMsgErrore As String = Common.max_Lang.GetText_MainText("29821")

    Public Sub New(ByVal owner As Form_Calibra_Base)
        frm = owner
    End Sub

    Public Sub Aziona(ByRef cm As max_Comm.tag_CONTROLLO_MAX, ByVal mode As CallbackMode, ByVal valori() As String)
        ' Unmatched names are ignored, and a name listed twice runs its handler twice.
        For Each sCall As String In cm.CallbackNames
            Select Case sCall
                Case "CB_CONV_MODE"
                    CB_CONV_MODE(cm, mode, valori)

                Case "CB_ECU_PARAM"
                    CB_ECU_PARAM(cm, mode, valori)
            End Select
        Next
    End Sub

    Private Sub CB_CONV_MODE(ByRef cm As max_Comm.tag_CONTROLLO_MAX, ByVal mode As CallbackMode, ByVal valori() As String)
        Static bFirst As Boolean = True
        Select Case mode
            Case CallbackMode.OnMessageReceived
                If bFirst Then bFirst = False
        End Select
    End Sub

    Private Sub CB_ECU_PARAM(ByRef cm As max_Comm.tag_CONTROLLO_MAX, ByVal mode As CallbackMode, ByVal valori() As String)
        Select Case mode
            Case CallbackMode.OnMessageReceived
                Static bAbilita As Boolean = True
                If bAbilita Then
                    ' This throws when valori is empty or its first value is not numeric.
                    Dim index As Integer = CInt(valori(0))
                    Select Case index
                        ' The flag is cleared around each modal box, so messages received while it
                        ' is open skip this block.
                        Case 100
                            '--- parametro non disponibile
                            bAbilita = False
                            MsgBox(sMsg & vbNewLine & Common.max_Lang.GetText_ComboItem(cm.Converter.Compute_VerbalTextId(index)), MsgBoxStyle.Information, "MAX")
                            bAbilita = True
                        ' For indexes above 100, the box appears only in MAX4 mode, but the reload
                        ' below still runs in any mode.
                        Case Is > 100
                            If cm.Converter.CurrentMode = max_Comm.ConverterMode.MAX4 Then
                                bAbilita = False
                                MsgBox(sMsgErrore & vbNewLine & Common.max_Lang.GetText_ComboItem(cm.Converter.Compute_VerbalTextId(index)), MsgBoxStyle.Critical, "MAX")
                                bAbilita = True
                            End If
                    End Select
                    ' For example, index 100 or 150 triggers the reload, while 99 changes nothing.
                    If index >= 100 Then
                        '--- Reload dei parametri della ECU e condiziona il reload della form
                        frm.ReloadEcuParam()
                    End If
                End If
        End Select
    End Sub

    Public Enum CallbackMode
        OnMessageReceived
        OnChange
    End Enum
End Class
