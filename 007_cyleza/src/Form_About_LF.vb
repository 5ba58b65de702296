' Shows this machine's software code and the installed license, then asks the licensing server for
' a newer license as soon as the form appears. The constructor stores the program selector and
' flag, and every request URL and mail body is rebuilt from them through CryptEngine.SoftwareCode.
' The load handler paints the form before the blocking download and keeps both server buttons
' disabled until the reply is classified. Each way of loading a license closes the form only when
' the Common.obj_Form_Common call reports success, and LicenseCleanup normalizes downloaded or
' pasted text first.
Imports System.Web
Imports CommonLib
Imports CommonLibVB
Imports max_Comm
Imports max_Ex

Public Class Form_About_LF

    Private _sfw As String
    Private _IsLrIso As Boolean
    ''' <summary>
    ''' Holds the cleaned server reply; it stays empty unless the download returns text that is not
    ''' one of the recognized special replies.
    ''' </summary>
    Private _updated_license As String = ""

    Public Sub New(ByVal program_selector As String, ByVal is_lr_iso As Boolean)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _sfw = program_selector
        _IsLrIso = is_lr_iso
    End Sub

    'Richiesta licenza
    Private Function getinfo() As String
        ' The software code is sent twice: compressed, encrypted, Base64 and URL-encoded as
        ' GenerateNBU3, and as its MD5Helper hash in Key; prod is appended without encoding.
        Dim sf = CryptEngine.SoftwareCode(_sfw, _IsLrIso)
        Dim b64 = Convert.ToBase64String(CryptEngine.Compress_Encrypt_Text_To_ByteArray(sf))
        Return "http://licenser.example/index.php?GenerateNBU3=" & HttpUtility.UrlEncode(b64) & "&Key=" & HttpUtility.UrlEncode(MD5Helper.GenerateHashCode(sf)) & "&prod=" & _sfw
    End Function

    Private Sub Form_About_LF_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Text = String.Format(Common.max_Lang.GetText_MainText("bx_about_titolo"), max_Comm.Common.PROGRAM_NAME)

        Dim c = CryptEngine.SoftwareCode(_sfw, _IsLrIso)
        ' IIf evaluates both arguments, so the language text is always looked up; an empty code
        ' shows that text instead.
        TextBox_Lic.Text = IIf(c.Length > 0, c, Common.max_Lang.GetText_MainText("std_DocName_connect"))
        TextBox2.Text = Common.obj_Form_Common.LIC_license_get_base64()

        Label4.Text = "customConfig: " & Common.lic.GetCustomConfigString()
        ' IIf evaluates both arguments, so DaysLeft is read even when the license is not
        ' time-limited.
        lbl_UserType.Text = "licType: " & Common.lic.ModoUtente.ToString.ToUpper & IIf(Common.lic.IsLicenzaTempo, " Scadenza: " & Common.lic.DaysLeft & " giorni", "")

        ' Showing and pumping messages here lets the form paint before DownloadJson blocks for up
        ' to the 5000 timeout passed below.
        Me.Show()
        Application.DoEvents()

        btn_copy_base64.Enabled = False
        btn_visit_site.Enabled = False

        'check on internet for an updated license
        Try

            ' An empty reply enables both buttons, "null" enables only the copy button, and a
            ' reply starting with "<html>" or the modified-code message leaves both disabled.
            ' Anything else is treated as a license; an exception anywhere leaves the buttons as
            ' they were.
            Dim dl = SoftwareUpdater.DownloadJson(getinfo, 5000)
            If String.IsNullOrWhiteSpace(dl) Then
                btn_copy_base64.Enabled = True
                btn_visit_site.Enabled = True
            Else
                If dl.StartsWith("<html>") Then

                ElseIf dl = "null" Then

                    btn_copy_base64.Enabled = True

                ElseIf dl = "Chiave codice software modificata" Then

                Else
                    _updated_license = LicenseCleanup(dl)
                    ' Both sides are cleaned, so a reply that differs only in marker lines or
                    ' surrounding whitespace does not prompt.
                    If _updated_license <> LicenseCleanup(TextBox2.Text) Then
                        If MsgBox("Obtained a new license from the server. Do you want to install it now?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
                            If Common.obj_Form_Common.LIC_load_license_from_text(_updated_license) Then
                                Me.Close()
                            End If
                        End If
                    End If
                    btn_visit_site.Enabled = True
                End If

            End If

        Catch ex As Exception

        End Try


    End Sub

#Region "btn controls"
    Private Sub MainForm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' Compares the character code with the Escape key value, 27.
        If Asc(e.KeyChar) = Keys.Escape Then Me.Close()
    End Sub

    Private Sub LinkLabel_Codice_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim d As String = "mailto:helpdesk@licensing.example"
        ' The software code goes into the mail body unescaped.
        Dim e1 As String = "?subject=" & max_Comm.Common.PROGRAM_NAME & "&body=" & CryptEngine.SoftwareCode(_sfw, _IsLrIso)
        Process.Start(d & e1)

    End Sub

    Private Sub btn_copy_base64_click(sender As Object, e As EventArgs) Handles btn_LoadLicenseFile.Click
        Clipboard.SetText(TextBox_Lic.Text)
    End Sub

    Private Sub btn_load_license_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If Common.obj_Form_Common.LIC_load_license_dialog() Then
            Me.Close()
        End If
    End Sub
    Private Sub btn_request_Click(sender As Object, e As EventArgs) Handles btn_request.Click
        If Common.obj_Form_Common.LIC_delete_current_license() Then
            Me.Close()
        End If
    End Sub

#End Region

    Private Sub btn_svuota_campo_Click(sender As Object, e As EventArgs) Handles Button4.Click
        TextBox2.Text = ""
    End Sub

    ''' <summary>
    ''' Example: text padded with spaces and wrapped in both marker lines around ABC comes back as
    ''' ABC. Replace removes every occurrence of a marker, not only the leading or trailing one.
    ''' </summary>
    Private Function LicenseCleanup(dl As String) As String
        Dim removestr As String = "-----BEGIN LICENSE-----"
        Dim removestr2 As String = "-----END LICENSE-----"
        dl = dl.Trim
        If dl.StartsWith(removestr) Then
            dl = dl.Replace(removestr, "")
        End If
        If dl.EndsWith(removestr2) Then
            dl = dl.Replace(removestr2, "")
        End If
        dl = dl.Trim
        Return dl
    End Function

    Private Sub btn_load_license_text_Click(sender As Object, e As EventArgs) Handles btn_load_license.Click
        ' Uses the same cleanup as the server path, so pasted text with marker lines loads the
        ' same way.
        Dim safetxt = LicenseCleanup(TextBox2.Text)
        If Common.obj_Form_Common.LIC_load_license_from_text(safetxt) Then
            Me.Close()
        End If
    End Sub

    Private Sub btn_website_Click(sender As Object, e As EventArgs) Handles btn_copy_base64.Click
        ' Builds the same URL as getinfo but opens it in the browser instead of downloading it.
        Dim sf = CryptEngine.SoftwareCode(_sfw, _IsLrIso)
        Dim b64 = Convert.ToBase64String(CryptEngine.Compress_Encrypt_Text_To_ByteArray(sf))
        Dim site = "http://licenser.example/"
        Dim url = "index.php?GenerateNBU3=" & HttpUtility.UrlEncode(b64) & "&Key=" & HttpUtility.UrlEncode(MD5Helper.GenerateHashCode(sf)) & "&prod=" & _sfw
        Process.Start(site & url)
    End Sub

    Private Sub btn_visit_site_Click(sender As Object, e As EventArgs) Handles btn_visit_site.Click
        Process.Start(getinfo())
    End Sub

End Class
