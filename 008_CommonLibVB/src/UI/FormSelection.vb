Namespace CommonLibVB
    ''' <summary>
    ''' Lets the user pick one of a list of names. GetSelectedItem shows the form modally and returns
    ''' the name, or "" on Cancel.
    ''' </summary>
    Public Class FormSelection
        Inherits Form

        Private WithEvents ListItems As ListBox
        Private GroupItems As GroupBox
        Private LabelDesc As Label
        Private LabelItem As Label
        Private LabelConfirm As Label
        Private WithEvents BtnOk As Button
        Private BtnCancel As Button

        ''' <summary>
        ''' Items appear in list order with none selected, so OK starts disabled until the user
        ''' picks one.
        ''' </summary>
        Public Sub New(items As List(Of String))
            InitializeComponent()
            ListItems.Items.AddRange(items.ToArray())
        End Sub

        ''' <summary>texts: form title, group title, description, confirm text, OK and Cancel.</summary>
        Public Sub New(items As List(Of String), texts As List(Of String))
            Me.New(items)
            ' Each text goes to the setter at the same position. Fewer than six texts leave the
            ' remaining defaults in place, and any extra are ignored; for example, three texts set
            ' only the form title, the group title and the description.
            Dim setters() As Action(Of String) = {AddressOf SetFormTitle, AddressOf SetGroupTitle, AddressOf SetSelectedItemDescText,
                AddressOf SetSelectedItemConfirmText, AddressOf SetButtonOkText, AddressOf SetButtonCancelText}
            For i As Integer = 0 To Math.Min(texts.Count, setters.Length) - 1
                setters(i)(texts(i))
            Next
        End Sub

        Private Sub InitializeComponent()
            ListItems = New ListBox With {.Dock = DockStyle.Fill, .IntegralHeight = False}
            GroupItems = New GroupBox With {.Dock = DockStyle.Fill, .Padding = New Padding(8)}
            GroupItems.Controls.Add(ListItems)
            LabelDesc = New Label With {.AutoSize = True}
            LabelItem = New Label With {.AutoSize = True, .Font = New Font(Font, FontStyle.Bold)}
            LabelConfirm = New Label With {.AutoSize = True}
            BtnOk = New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Enabled = False}
            BtnCancel = New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
            Dim info As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.TopDown}
            info.Controls.AddRange({LabelDesc, LabelItem, LabelConfirm})
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
            bar.Controls.AddRange({BtnCancel, BtnOk})
            Controls.AddRange({GroupItems, info, bar})
            AcceptButton = BtnOk
            CancelButton = BtnCancel
            ClientSize = New Size(360, 400)
            StartPosition = FormStartPosition.CenterParent
            ShowInTaskbar = False
        End Sub

        Public Sub SetFormTitle(text As String)
            Me.Text = text
        End Sub

        Public Sub SetGroupTitle(text As String)
            GroupItems.Text = text
        End Sub

        Public Sub SetSelectedItemDescText(text As String)
            LabelDesc.Text = text
        End Sub

        Public Sub SetSelectedItemConfirmText(text As String)
            LabelConfirm.Text = text
        End Sub

        Public Sub SetButtonOkText(text As String)
            BtnOk.Text = text
        End Sub

        Public Sub SetButtonCancelText(text As String)
            BtnCancel.Text = text
        End Sub

        Public Function GetSelectedItem() As String
            ' Cancel, Escape or closing the window all return "" without reading the list.
            If ShowDialog() <> DialogResult.OK Then Return ""
            ' OK can only be pressed while an item is selected, so SelectedItem holds a name here.
            Return CStr(ListItems.SelectedItem)
        End Function

        Private Sub ListItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListItems.SelectedIndexChanged
            ' OK follows the selection, and the bold label repeats the chosen name between the
            ' description and confirm texts.
            BtnOk.Enabled = ListItems.SelectedIndex >= 0
            LabelItem.Text = CStr(ListItems.SelectedItem)
        End Sub

        Private Sub ListItems_DoubleClick(sender As Object, e As EventArgs) Handles ListItems.DoubleClick
            ' A double-click acts as OK only when an item is selected, which closes the form
            ' through the button's DialogResult.
            If BtnOk.Enabled Then BtnOk.PerformClick()
        End Sub
    End Class
End Namespace
