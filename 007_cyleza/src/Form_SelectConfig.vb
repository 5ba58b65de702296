''' <summary>
''' A modal picker that lists the available configuration names and returns the chosen one. Show2
''' opens it modally and returns the selected item when the result is OK, otherwise an empty string.
''' OK, Cancel and a double-click on an item each set DialogResult before closing. On load the list
''' is filled and the first entry selected; with no entries it shows a message and closes as Cancel.
''' </summary>
Public Class Form_SelectConfig
    Private Sub btn_OK_Click(sender As Object, e As EventArgs) Handles btn_OK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Public Function Show2() As String

        Dim userAction As Windows.Forms.DialogResult = Me.ShowDialog
        If userAction = Windows.Forms.DialogResult.OK Then
            Return lb_Config.SelectedItem
        Else
            Return ""
        End If
    End Function


    Private Sub Form_SelectConfig_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = "Chọn cấu hình"

        'Load cấu hình có sẵn
        Dim configAvai As List(Of String) = Common.ConfigManager.ConfigAvailable
        With lb_Config.Items
            .Clear()
            For Each config As String In configAvai
                lb_Config.Items.Add(config)
            Next

            If configAvai.Count > 0 Then
                lb_Config.SelectedIndex = 0
            Else
                MsgBox("Không tồn tại cấu hình nào! Vẫn tiếp tục?", MsgBoxStyle.Information, max_Comm.Common.PROGRAM_NAME)
                ' Cancel makes Show2 return an empty string whatever the user answers to the
                ' message.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        End With

        MyBase.Show()
        lb_Config.Focus()
    End Sub

    Private Sub lb_Config_DoubleClick(sender As Object, e As EventArgs) Handles lb_Config.DoubleClick
        Dim index As Integer = lb_Config.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, so the double-click is ignored and the
        ' dialog stays open.
        If index < 0 Then Return
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub
End Class
