' Dialog for editing the setup section of Common.ConfigManager: serial speed, comment, two options
' and two diagnostic text blocks. On load it copies the open configuration's values into the
' controls, and on OK it writes them back and saves the dataset. The two diagnostic texts are
' edited in a separate text dialog and held in form fields until OK, so Cancel discards every
' change.
Imports CommonLibVB
Imports max_Comm

Public Class Form_ConfigProp
    ''' <summary>
    ''' Working copies of the two diagnostic texts. They stay empty unless loaded from an open
    ''' configuration, and only the OK handler writes them back to the setup.
    ''' </summary>
    Dim strEnumDiagLista As String = ""
    Dim strEnumDiagFrameContent As String = ""

    Private Sub Button_OK_Click(sender As Object, e As EventArgs) Handles Button_OK.Click
        Common.ConfigManager.Setup(ConfigManager_Base.FieldsSectionSetup.Bps) = CStr(ComboBox_FieldBps.SelectedItem)
        Common.ConfigManager.Setup(ConfigManager_Base.FieldsSectionSetup.Comment) = TextBox_Commento.Text
        ' TextBox_Op2 holds Option1 and TextBox_Op1 holds Option2, the same pairing the load
        ' handler uses, so each value returns to its own field.
        Common.ConfigManager.Setup(ConfigManager_Base.FieldsSectionSetup.Option1) = TextBox_Op2.Text
        Common.ConfigManager.Setup(ConfigManager_Base.FieldsSectionSetup.Option2) = TextBox_Op1.Text
        Common.ConfigManager.Setup(ConfigManager_Base.FieldsSectionSetup.EnumDiagLista) = strEnumDiagLista
        Common.ConfigManager.Setup(ConfigManager_Base.FieldsSectionSetup.EnumDiagFrameContent) = strEnumDiagFrameContent

        ' Called after all six assignments so the written dataset includes them.
        Common.ConfigManager.WriteDataSet()

        DialogResult = DialogResult.OK
        Close()

    End Sub

    Private Sub Button_Cancel_Click(sender As Object, e As EventArgs) Handles Button_Cancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub Form_ConfigProp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = "TipoCampo : "

        ' The list must be filled before SelectedItem is set below, because only a value equal to
        ' a listed item can be selected.
        enum_fill()

        If Common.ConfigManager.IsOpen Then
            Label_Field.Text = Common.ConfigManager.NomeConfig
            ComboBox_FieldBps.SelectedItem = Common.ConfigManager.SetupBps
            TextBox_Commento.Text = Common.ConfigManager.SetupComment
            TextBox_Op2.Text = Common.ConfigManager.SetupOption1
            TextBox_Op1.Text = Common.ConfigManager.SetupOption2

            strEnumDiagLista = Common.ConfigManager.SetupEnumDiagLista
            strEnumDiagFrameContent = Common.ConfigManager.SetupEnumDiagFrameContent
        End If
    End Sub

    Private Sub enum_fill()
        ComboBox_FieldBps.Items.Clear()
        ComboBox_FieldBps.Items.Add("1562")
        ComboBox_FieldBps.Items.Add("9600")
        ComboBox_FieldBps.Items.Add("19200")
        ComboBox_FieldBps.Items.Add("115200")
        ComboBox_FieldBps.Items.Add("250000")
    End Sub
    Private Sub Buttone_EnumDiagLista_Click(sender As Object, e As EventArgs) Handles Button_EnumDiagLista.Click
        Using frm = New CommonLibVB.EditTextForm(strEnumDiagLista)
        ' Cancel keeps the previous text. An accepted edit reaches the configuration only when OK
        ' is pressed.
        If frm.ShowDialog() = DialogResult.Cancel Then
            Return
        End If
        strEnumDiagLista = frm.EditedText()
        End Using
    End Sub
    Private Sub Button_EnumDiagFrameContent_Click(sender As Object, e As EventArgs) Handles Button_EnumDiagFrameContent.Click
        Using frm = New CommonLibVB.EditTextForm(strEnumDiagFrameContent)
        If frm.ShowDialog() = DialogResult.Cancel Then
            Return
        End If
        strEnumDiagFrameContent = frm.EditedText()
        End Using
    End Sub

End Class
