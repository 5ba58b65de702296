Imports CommonLibVB

Public Class Form_About_RE

    ''' <summary>
    ''' is_code and readOnly_cryptoCode are kept only to be passed together to
    ''' CryptEngine.SoftwareCode, both in Load and in the link handler.
    ''' </summary>
    Private is_code As String
    Private readOnly_cryptoCode As Boolean
    ''' <summary>
    ''' Holds the GDI bitmap handle behind the current caret, so the previous one can be freed on
    ''' the next focus and the last one when the form is disposed.
    ''' </summary>
    Private caretBitmap As IntPtr = IntPtr.Zero

    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean

    Public Sub New(ByVal program_selector As String, ByVal is_lr_iso As Boolean)
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.is_code = program_selector
        Me.readOnly_cryptoCode = is_lr_iso
    End Sub

    Private Sub Form_About_RE_Load(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        waterEffectPanel_Header.EnableWaves = True

        Me.Text = String.Format(cb.djw(20623), max_Comm.Common.PROGRAM_NAME)

        label_ProductName.Text = max_Comm.Common.PROGRAM_NAME
        label_ProductVersion.Text = Common.max_Lang.GetText_MainText(cb.djw(20667)) & cb.djw(20649) & max_Comm.Common.PROGRAM_RELEASE
        label_ProductCopyright.Text = Common.max_Lang.GetText_MainText(cb.djw(20651)) & cb.djw(20699)

        label_SerialNumberFix.Text = Common.max_Lang.GetText_MainText(cb.djw(20692))
        label_SerialNumberFix.Visible = True

        ' Registrierungsdaten
        Dim code_str = CryptEngine.SoftwareCode(is_code, readOnly_cryptoCode)
        Dim p1 = label_SerialNumberData.Left + label_SerialNumberData.Width
        Dim p2 = label_SerialNumberData.Left - label_SerialNumberFix.Left
        label_SerialNumberData.Left = label_ProductCopyright.Left + label_ProductCopyright.Width
        label_SerialNumberData.Width = p1 - label_SerialNumberData.Left
        label_SerialNumberFix.Left = label_SerialNumberData.Left - p2
        ' An empty code shows the localized fallback text instead.
        If code_str.Length > 0 Then
            label_SerialNumberData.Text = code_str
        Else
            label_SerialNumberData.Text = Common.max_Lang.GetText_MainText(cb.djw(20733))
        End If

        button_OK.Text = Common.max_Lang.GetText_MainText(cb.djw(20713))

        ' Shows the form and pumps pending messages so it paints before Load returns.
        Me.Show()
        Application.DoEvents()
    End Sub

    Private Sub button_OK_Click(ByVal s As System.Object, ByVal e As System.EventArgs) Handles button_OK.Click
        Me.Close()
    End Sub

    Private Sub Form_About_RE_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        ' KeyPreview is on, so Escape reaches the form even while the text box has focus.
        If e.KeyChar = ChrW(Keys.Escape) Then Me.Close()
    End Sub

    ' Zeige Textbox Cursor
    Private Sub label_SerialNumberData_GotFocus ( ByVal s As Object, ByVal e As EventArgs ) Handles label_SerialNumberData.GotFocus

        Dim tb As Control = CType (s, Control)

        ' GetHbitmap creates a separate GDI bitmap, so the Bitmap and Graphics can be disposed
        ' right after the caret is created while hCaret stays valid until DeleteObject.
        Dim caret As New Bitmap ( 5, 5 )
        Dim g As Graphics = Graphics.FromImage ( caret )
        g.Clear ( Color.Black )

        Dim hCaret As IntPtr = caret.GetHbitmap
        Common.CreateCaret ( tb.Handle, hCaret, 5, 5 )
        Common.ShowCaret   ( tb.Handle )
        g.Dispose
        caret.Dispose

        ' The old handle is deleted only after the new caret is in place, so the caret never uses
        ' a freed bitmap.
        If caretBitmap <> IntPtr.Zero Then DeleteObject ( caretBitmap )
        caretBitmap = hCaret

    End Sub

    Private Sub Form_About_RE_Disposed ( ByVal s As Object, ByVal e As EventArgs ) Handles Me.Disposed
        ' Zeroing the field makes a repeated Disposed call skip DeleteObject.
        If caretBitmap <> IntPtr.Zero Then DeleteObject ( caretBitmap )
        caretBitmap = IntPtr.Zero
    End Sub

    Private Sub label_SerialNumberFix_LinkClicked(
                   ByVal s As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)  _
                   Handles label_SerialNumberFix.LinkClicked

        Dim sUri As String = cb.djw(20761)
        ' Same arguments as in Load, so the mail carries the code shown in the box.
        Dim sBody As String = cb.djw(20789) & max_Comm.Common.PROGRAM_NAME & cb.djw(20783) & CryptEngine.SoftwareCode(is_code, readOnly_cryptoCode)

        ' The URI and body are joined into one string and handed to the shell, which opens it with
        ' the handler registered for its scheme.
        System.Diagnostics.Process.Start(sUri & sBody)

    End Sub

End Class
