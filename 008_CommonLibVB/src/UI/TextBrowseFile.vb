Namespace CommonLibVB
    ''' <summary>
    ''' A read-only path box with a browse button and an optional info button. While no file is
    ''' chosen the box shows DefaultText, and TextFileName returns that text.
    ''' </summary>
    Public Class TextBrowseFile
        Inherits UserControl

        ''' <summary>
        ''' Raised only after the dialog returns OK, with the new path already in the box.
        ''' </summary>
        Public Event FileSelected(sender As Object, file_name As String)
        Public Event ButtonInfoClick(sender As Object)

        Private WithEvents TxtFile As TextBox
        Private WithEvents BtnBrowse As Button
        Private WithEvents BtnInfo As Button
        ''' <summary>
        ''' Starts as "", so an empty box counts as showing the default.
        ''' </summary>
        Private _defaultText As String = ""

        Public Property FileType As Dialog.DialogExt.TipoFile

        Public Sub New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            TxtFile = New TextBox With {.ReadOnly = True, .Location = New Point(0, 2), .Size = New Size(270, 20)}
            BtnBrowse = New Button With {.Text = "...", .Location = New Point(274, 0), .Size = New Size(32, 24)}
            BtnInfo = New Button With {.Text = "i", .Location = New Point(310, 0), .Size = New Size(32, 24)}
            Controls.AddRange({TxtFile, BtnBrowse, BtnInfo})
            Size = New Size(342, 26)
        End Sub

        Public Property DefaultText As String
            Get
                Return _defaultText
            End Get
            Set(value As String)
                ' Tested before the field changes, so a box still showing the old default switches
                ' to the new one while a chosen path stays. Example: with "none" shown, setting
                ' "-" shows "-"; a shown path is left in place.
                If IsDefaultText Then TxtFile.Text = value
                _defaultText = value
            End Set
        End Property

        ''' <summary>Setting "" brings back DefaultText.</summary>
        Public Property TextFileName As String
            Get
                Return TxtFile.Text
            End Get
            Set(value As String)
                ' Clearing with "" shows the current default, so IsDefaultText turns True again.
                TxtFile.Text = If(value = "", _defaultText, value)
            End Set
        End Property

        ''' <summary>
        ''' A path that equals the default text also counts as the default.
        ''' </summary>
        Public ReadOnly Property IsDefaultText As Boolean
            Get
                Return TxtFile.Text = _defaultText
            End Get
        End Property

        Public Property TextBackColor As Color
            Get
                Return TxtFile.BackColor
            End Get
            Set(value As Color)
                TxtFile.BackColor = value
            End Set
        End Property

        Public Property ButtonInfoVisible As Boolean
            Get
                Return BtnInfo.Visible
            End Get
            Set(value As Boolean)
                BtnInfo.Visible = value
            End Set
        End Property

        Private Sub BtnBrowse_Click(sender As Object, e As EventArgs) Handles BtnBrowse.Click
            ' The box text is passed only when it is a real path; the placeholder is passed as ""
            ' instead.
            Dim d As New Dialog.DialogExt(FileType, _defaultText, If(IsDefaultText, "", TxtFile.Text))
            If d.OpenFile() <> DialogResult.OK Then Return
            TxtFile.Text = d.GetFileName()
            RaiseEvent FileSelected(Me, TxtFile.Text)
        End Sub

        Private Sub BtnInfo_Click(sender As Object, e As EventArgs) Handles BtnInfo.Click
            RaiseEvent ButtonInfoClick(Me)
        End Sub
    End Class
End Namespace
