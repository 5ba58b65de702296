' Shows a small floating editor beside a grid cell. ShowData highlights the cell yellow, loads the
' text and opens the form in a compact, borderless view. Any text change switches it to a
' resizable edit view with confirm and cancel buttons. Confirming writes the normalised text back
' into the cell, while Nascondi, which every exit path uses, restores the cell to white and hides
' the form so it can be reused. Copy and Paste move tab-separated rows between the clipboard and
' the text box.
Imports System.Windows.Forms
Imports CommonLibVB.Utils

Public Class Form_Advanced_Multi

    Private sogliaPos As New Point(10, 10)
    ''' <summary>
    ''' True only between StartEdit and the next CancelEdit, and StartEdit uses it to avoid
    ''' enlarging the form a second time.
    ''' </summary>
    Private _isEdit As Boolean = False
    ''' <summary>
    ''' Set in Load from the paste link's position and used as the margins around the text box.
    ''' </summary>
    Private DeltaWidht As Integer = 0
    Private DeltaHeight As Integer = 0
    Private cella As DataGridViewCell = Nothing

    Public ValueConfirmed As Boolean = False

    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public ReadOnly Property IsEdit() As Boolean
        Get
            Return _isEdit
        End Get
    End Property

    ''' <summary>
    ''' Shrinks the form to a borderless box sized to the label. The width is never allowed to go
    ''' below what both link labels need, and the buttons are hidden.
    ''' </summary>
    Public Sub CancelEdit()

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me._isEdit = False
        Me.txt_Valorizza.Size = lbl_Nome.Size
        Me.txt_Valorizza.Width += 6
        Me.txt_Valorizza.Height += 6

        Me.Width = Me.txt_Valorizza.Left + Me.txt_Valorizza.Width + Me.DeltaWidht

        Dim xtxt As Integer = Me.Width - Me.txt_Valorizza.Width
        Dim minLenght As Double = (Me.Width - Me.ClientSize.Width) / 2 * 2 + Me.DeltaWidht * 2 + Me.linkLbl_Copia.Width + Me.linkLbl_Incolla.Width + 10
        If Me.Width < minLenght Then
            Me.Width = minLenght
        End If

        ' xtxt keeps the gap between the text box and the form's right edge, so widening the form
        ' to the minimum also widens the text box.
        Me.txt_Valorizza.Width = Me.Width - xtxt

        Me.Height = Me.txt_Valorizza.Top + Me.txt_Valorizza.Height + Me.DeltaHeight + 3

        Me.lbl_Nome.Visible = False
        Me.btn_Conferma.Visible = False
        Me.btn_Annulla.Visible = False

    End Sub
    Public Sub StartEdit()

        If Me._isEdit Then
            Exit Sub
        End If

        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow
        Me._isEdit = True

        ' Growing the form would stretch the anchored text box, so its height is restored
        ' afterwards.
        Dim tmp_h As Integer = Me.txt_Valorizza.Height
        Me.Height += (6 + Me.btn_Conferma.Height)

        Dim minLenght As Double = (Me.Width - Me.ClientSize.Width) / 2 * 2 + Me.DeltaWidht * 2 + Me.linkLbl_Copia.Width + Me.linkLbl_Incolla.Width + 10
        If Me.Width < minLenght Then
            Me.Width = minLenght
        End If

        Me.txt_Valorizza.Height = tmp_h

        Me.lbl_Nome.Visible = False
        Me.btn_Conferma.Visible = True
        Me.btn_Annulla.Visible = True
    End Sub
    ''' <summary>
    ''' Each edit, including one made by Paste, opens the full edit view.
    ''' </summary>
    Private Sub txt_Valorizza_TextChanged(sender As Object, e As EventArgs) Handles txt_Valorizza.TextChanged
        StartEdit()
    End Sub
    Private Sub Copy()
        Dim replaced As String = Me.txt_Valorizza.Text

        ' Cells are trimmed and each gets a trailing tab, and empty lines are dropped. For
        ' example, "x\t y" CRLF CRLF "z" becomes "x\ty\t" CRLF "z\t" CRLF.
        Dim tmp_prerighe As String() = replaced.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim txt_col As String = ""

        For Each riga As String In tmp_prerighe
            Dim cols As String() = riga.Trim.Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
            For Each col As String In cols
                col = col.Trim()
                txt_col += col & Chr(9)
            Next

            txt_col += vbCrLf

        Next

        If txt_col <> "" Then
            Clipboard.SetText(txt_col)
        Else
            Clipboard.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Puts each clipboard cell on its own line and adds a blank line after each row. For example,
    ''' "a\tb" CRLF "c" gives a, b, blank, c, blank. An empty clipboard clears the box.
    ''' </summary>
    Private Sub Paste()

        Dim replaced As String = Clipboard.GetText()

        Dim tmp_prerighe As String() = replaced.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim txt_col As String = ""

        For Each riga As String In tmp_prerighe
            Dim cols As String() = riga.Trim.Split(New String() {vbTab}, StringSplitOptions.RemoveEmptyEntries)
            For Each col As String In cols
                col = col.Trim()
                txt_col += col & vbCrLf
            Next

            txt_col += vbCrLf

        Next

        Me.txt_Valorizza.Text = txt_col

    End Sub
    Public Sub ShowData(ByVal txt As String, ByVal pos As Point, ByVal nome_id As String, ByVal c As DataGridViewCell)
        Me.Nascondi()
        ' The form is shown off-screen first so it is not seen before it is resized and moved.
        Me.Top = 10000
        Me.Text = nome_id
        MyBase.Show()
        Me.TopMost = True

        ' Anchoring only top-left stops CancelEdit's resize from stretching the text box. Full
        ' anchoring is restored at the end so user resizing does.
        Me.txt_Valorizza.Anchor = AnchorStyles.Top Or AnchorStyles.Left
        Me.lbl_Nome.Text = txt
        Me.txt_Valorizza.Text = txt
        Me.cella = c
        Me.cella.Style.BackColor = System.Drawing.Color.Yellow
        ' Assigning the text above may have fired StartEdit, so the compact view is forced here.
        CancelEdit()
        Me.Location = pos
        CorrectFormLocationToEnsureFullVisibility(Me)

        Me.txt_Valorizza.Focus()
        Me.txt_Valorizza.SelectionStart = 0
        Me.txt_Valorizza.SelectionLength = 0

        Me.txt_Valorizza.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

    End Sub

    Private Sub Advanced_Multi_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled and the form is only hidden, so the same instance can be reused.
        e.Cancel = True
        If IsEdit Then
            CancelEdit()
        End If
        Me.Nascondi()

    End Sub

    Private Sub Advanced_Multi_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.ShowInTaskbar = False
        Me.txt_Valorizza.BackColor = Color.Aqua
        Me.DeltaWidht = Me.linkLbl_Incolla.Left
        Me.DeltaHeight = Me.linkLbl_Incolla.Top
    End Sub

    Private Sub btn_Annulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Annulla.Click
        CancelEdit()
        Me.Nascondi()
    End Sub

    Private Sub btn_Conferma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Conferma.Click
        CancelEdit()
        Me.ValueConfirmed = True
        Me.cella.Value = Me.DefaultValue()
        obj_Form_Advanced.DataGridModificato = True
        Me.Nascondi()
    End Sub

    Public Sub Nascondi()
        If cella IsNot Nothing Then
            Me.cella.Style.BackColor = Color.White
        End If

        Me.Hide()

    End Sub

    ''' <summary>
    ''' Joins all lines with single spaces and squeezes runs of spaces. For example, "a" CRLF "b  c"
    ''' gives "a b c".
    ''' </summary>
    Public Function DefaultValue() As String
        Dim tmp_prerighe As String() = Me.txt_Valorizza.Text.Trim.Split(vbCrLf)
        Dim txt_col As String = ""

        For Each riga As String In tmp_prerighe
            txt_col += riga.Trim() & Chr(32)
        Next

        Dim cols As String() = txt_col.Trim.Split(New Char() {Chr(32)}, StringSplitOptions.RemoveEmptyEntries)
        txt_col = ""
        For Each col As String In cols

            txt_col += col.Trim() & Chr(32)

        Next

        Return txt_col.Trim
    End Function

    Private Sub linkLbl_Incolla_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkLbl_Incolla.LinkClicked
        Paste()
    End Sub

    Private Sub linkLbl_Copia_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkLbl_Copia.LinkClicked
        Copy()

    End Sub
End Class
