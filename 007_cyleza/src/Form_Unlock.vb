Imports System.Windows.Forms
Imports CommonLib

''' <summary>
''' Dialog that collects an unlock code; after it closes the caller reads OkPressed and
''' CurrentUnlockCode to decide whether to use the entered code.
''' </summary>
Public Class Form_Unlock
    Private base_code As String = ""
    Private default_code As String = ""
    Private pressed_ok As Boolean = False
    ''' <summary>
    ''' False until the unlock text box changes; while False, a mouse click on the box empties it.
    ''' </summary>
    Private textbox_weuse As Boolean = False

#Region "Property"
    Public ReadOnly Property CurrentUnlockCode As String
        Get
            ' Trimmed, so surrounding spaces in typed or default input are dropped.
            Return txt_UnlockCode.Text.Trim
        End Get
    End Property

    Public ReadOnly Property OkPressed As Boolean
        Get
            Return pressed_ok
        End Get
    End Property
#End Region

    Private Sub Form_InputUnlockCode_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                ' Escape empties the box, so CurrentUnlockCode returns an empty string and
                ' OkPressed stays False.
                txt_UnlockCode.Text = ""
                Me.Close()
                Exit Sub
        End Select

        If e.KeyCode = Keys.Enter Then
            pressed_ok = True
            Me.Close()
        End If
    End Sub

    Public Sub New(ByVal base_code As String, ByVal default_code As String)
        InitializeComponent()

        Me.base_code = base_code
        Me.default_code = default_code
    End Sub

    Private Sub Form_InputUnlockCode_Load(sender As Object, e As EventArgs) Handles Me.Load
        'lang
        If Common.max_Lang Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        Me.Text = Common.max_Lang.GetText_MainText("Unlock")
        Me.lbl_header.Text = Common.max_Lang.GetText_MainText("Default code")
        Me.txt_CurrentUnlockCode.Text = Me.base_code
        Me.lbl_remarks.Text = Common.max_Lang.GetText_MainText("Unlock code will be the first step if you want to unlock new function or update version of PTool")
        Me.lbl_current_code.Text = Common.max_Lang.GetText_MainText("Unlock code")

        Me.txt_UnlockCode.Text = Me.default_code
        Me.pressed_ok = False
        Me.textbox_weuse = False
    End Sub

    Private Sub btn_OK_Click(sender As Object, e As EventArgs) Handles btn_OK.Click
        Me.pressed_ok = True
        Me.Close()
    End Sub

    Private Sub txt_UnlockCode_MouseClick(sender As Object, e As MouseEventArgs) Handles txt_UnlockCode.MouseClick
        If Me.textbox_weuse = False Then
            Me.txt_UnlockCode.Text = ""
            Me.textbox_weuse = False
        End If
    End Sub

    Private Sub txt_UnlockCode_TextChanged(sender As Object, e As EventArgs) Handles txt_UnlockCode.TextChanged
        ' Any text change counts as use, including the default assignment in Load and the clearing
        ' done on click.
        Me.textbox_weuse = True
    End Sub
End Class
