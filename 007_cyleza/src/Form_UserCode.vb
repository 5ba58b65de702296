' Shows a user code that SoftwareCode computes from the program selector and the flag given to the
' constructor. One link opens a prefilled mail request through the system's default mailto
' handler, and another copies the displayed code to the clipboard.
Option Explicit On
Option Strict On

Imports System.Diagnostics
Imports CommonLibVB.CryptEngine

Public Class Form_UserCode

    Private my_prg_name As String
    Private my_prg_type As Boolean

    Public Sub New(ByVal program_selector As String, ByVal is_lr_iso As Boolean)

        ' Этот вызов является обязательным для конструктора форм Windows Form.
        InitializeComponent()

        ' Добавьте все функции инициализации после вызова InitializeComponent().
        my_prg_name = program_selector
        my_prg_type = is_lr_iso
    End Sub

    Private Sub Form_UserCode_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The code is computed when the form loads, not in the constructor.
        TextBox_UserCode.Text = SoftwareCode(my_prg_name, my_prg_type)
    End Sub

    Private Sub Request_code_by_email_existing()
        Dim str_mailto As String = "mailto:support@vendor.example?Subject="
        ' The code is computed again here instead of being read from the text box.
        Dim str_setum As String = "Нужен код пользователя на программу " & max_Comm.Common.PROGRAM_NAME & ". " & vbNewLine _
            & "Мой код пользователя: " & SoftwareCode(my_prg_name, my_prg_type) & " ."

        ' Starting a mailto URI hands it to the shell, which opens the default mail client with
        ' the subject filled in.
        Process.Start(str_mailto & str_setum)
    End Sub

    Private Sub LinkLabel_AskUserCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_AskUserCode.LinkClicked
        Request_code_by_email_existing()
    End Sub

    Private Sub LinkLabel_CopyUserCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel_CopyUserCode.LinkClicked
        ' Copies whatever the text box currently shows.
        Clipboard.SetText(TextBox_UserCode.Text)
    End Sub
End Class
