''' <summary>
''' An About dialog showing the program name, release and a software code from
''' CommonLibVB.CryptEngine.SoftwareCode, computed from the selector and flag passed to the
''' constructor. Load localizes the captions and lays the code box out right after its label.
''' Focusing the box gives it a 5x5 black caret whose bitmap handle is stored in caretHBmp and freed
''' with DeleteObject on close. The link opens a URL that carries the program name and the code.
''' Escape or the confirm button closes the form.
''' </summary>
Public Class Form_About_CALRIMEX
    Dim sel_program As String
    Dim is_iso_lr As Boolean
    Dim caretHBmp As IntPtr = IntPtr.Zero

    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean

    Public Sub New(ByVal program_selector As String, ByVal is_lr_iso As Boolean)

        InitializeComponent()
        sel_program = program_selector
        is_iso_lr = is_lr_iso
    End Sub

    Private Sub Form_About_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        waterEffectPanel1.EnableWaves = True

        Text = String.Format(cb.djw(26862), max_Comm.Common.PROGRAM_NAME)
        lblProgramName.Text = max_Comm.Common.PROGRAM_NAME
        lblVersion.Text = Common.max_Lang.GetText_MainText(cb.djw(26906)) & cb.djw(26888) & max_Comm.Common.PROGRAM_RELEASE
        lblWhatsYourSoftwareCode.Text = Common.max_Lang.GetText_MainText(cb.djw(26890)) & cb.djw(26938)

        lnk_CopyToClipboardWebSoftwareCode.Text = Common.max_Lang.GetText_MainText(cb.djw(26935))
        lnk_CopyToClipboardWebSoftwareCode.Visible = True

        Dim temp_sc As String
        temp_sc = CommonLibVB.CryptEngine.SoftwareCode(sel_program, is_iso_lr)

        Dim txtsc_width_gap As Integer
        ' The box's right edge is saved so that it stays put when the box moves. For example, Left
        ' 100 and Width 200 give 300; if the label ends at 150, the box becomes Left 150, Width
        ' 150.
        txtsc_width_gap = txt_SoftwareCode.Left + txt_SoftwareCode.Width

        Dim txtsc_lnk_gap As Integer
        ' The link's offset from the box is reapplied after the move, so the link shifts by the
        ' same amount.
        txtsc_lnk_gap = txt_SoftwareCode.Left - lnk_CopyToClipboardWebSoftwareCode.Left
        txt_SoftwareCode.Left = lblWhatsYourSoftwareCode.Left + lblWhatsYourSoftwareCode.Width
        txt_SoftwareCode.Width = txtsc_width_gap - txt_SoftwareCode.Left
        lnk_CopyToClipboardWebSoftwareCode.Left = txt_SoftwareCode.Left - txtsc_lnk_gap

        ' An empty code is replaced by a localized message instead of leaving the box blank.
        If temp_sc.Length > 0 Then
            txt_SoftwareCode.Text = temp_sc
        Else
            txt_SoftwareCode.Text = Common.max_Lang.GetText_MainText(cb.djw(26972))
        End If

        btn_Confirm.Text = Common.max_Lang.GetText_MainText(cb.djw(26952))

        ' Showing the form and pumping messages inside Load makes it paint before the handler
        ' returns.
        Me.Show()
        Application.DoEvents()
    End Sub

    Private Sub btn_Confirm_Click(sender As Object, e As EventArgs) Handles btn_Confirm.Click
        Me.Close()
    End Sub

    Private Sub Form_About_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If caretHBmp <> IntPtr.Zero Then
            DeleteObject(caretHBmp)
            caretHBmp = IntPtr.Zero
        End If
    End Sub

    Private Sub Form_About_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' Character code 27 is Escape, and every other key is ignored.
        If AscW(e.KeyChar) = 27 Then
            Me.Close()
        Else
            Return
        End If
    End Sub

    Private Sub txt_SoftwareCodehas_GotFocus(sender As Object, e As EventArgs) Handles txt_SoftwareCode.GotFocus
        Dim ctrl As Control = DirectCast(sender, Control)
        Dim hCaret As IntPtr = caretHBmp
        ' The bitmap is built only on the first focus, and later focus events reuse the stored
        ' handle. GetHbitmap makes a separate GDI object, so disposing the Bitmap leaves hCaret
        ' valid until DeleteObject.
        If hCaret = IntPtr.Zero Then
            Using caretBmp As New Bitmap(5, 5)
                Dim g As Graphics = Graphics.FromImage(caretBmp)
                g.Clear(Color.Black)
                g.Dispose()
                hCaret = caretBmp.GetHbitmap()
            End Using
        End If
        Common.CreateCaret(ctrl.Handle, hCaret, 5, 5)
        ' Kept only once the caret took it, as in Form_About_RE, so FormClosed frees no handle
        ' where CreateCaret is not available.
        caretHBmp = hCaret
        Common.ShowCaret(ctrl.Handle)
    End Sub

    Private Sub lnk_CopyToClipboardWebSoftwareCode_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnk_CopyToClipboardWebSoftwareCode.LinkClicked
        Dim web_get As String = cb.djw(27000)
        ' The code is recomputed here rather than read from the box, so the fallback message never
        ' reaches the URL.
        Dim web_sc As String = cb.djw(27028) & max_Comm.Common.PROGRAM_NAME & cb.djw(27022) & CommonLibVB.CryptEngine.SoftwareCode(sel_program, is_iso_lr)
        System.Diagnostics.Process.Start(web_get & web_sc)
    End Sub
End Class
