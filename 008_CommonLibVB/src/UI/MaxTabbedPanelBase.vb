Imports System.Drawing.Drawing2D

Namespace CommonLibVB
    ''' <summary>
    ''' A tab strip of push-like radio buttons, one per item, beside a body whose splitter holds
    ''' PanelFixed (always visible) above PanelContent. The application keeps its own panel per item
    ''' in PanelContent and brings it to front on ItemChanged. A panel added to PanelContent sits
    ''' five parents below this control (PanelContent, Panel2, PanelSplitter, body, this).
    ''' </summary>
    Public MustInherit Class MaxTabbedPanelBase
        Inherits UserControl

        ''' <summary>
        ''' Raised once per selection change, with the newly selected item. All buttons share the
        ''' strip as parent, so checking one unchecks the others.
        ''' </summary>
        Public Event ItemChanged(item As MaxTabbedItem, e As EventArgs)
        ''' <summary>The sender is the tab's RadioButton, named after the item Key.</summary>
        Public Event ItemClick(sender As Object, e As EventArgs)
        Public Event ItemMouseUp(sender As Object, e As MouseEventArgs)

        Public ReadOnly Property Items As MaxTabbedItemCollection
        Public ReadOnly Property IsHorizontal As Boolean
        Public ReadOnly Property PanelSplitter As SplitContainer
        Public ReadOnly Property PanelFixed As Panel
        Public ReadOnly Property PanelContent As Panel

        ''' <summary>
        ''' The Buttons colors, font and alignments are copied into a button only by AddButton, so
        ''' set them before adding items; later changes leave existing buttons as they are.
        ''' TitleBackColor and TitleBackColor2 are read at each title paint.
        ''' </summary>
        Public Property ButtonsBorderColor As Color
        Public Property ButtonsBackColor As Color = SystemColors.Control
        Public Property ButtonsForeColor As Color = SystemColors.ControlText
        Public Property ButtonsCheckedBackColor As Color = SystemColors.ControlLight
        Public Property ButtonsMouseOverBackColor As Color
        Public Property ButtonsMouseDownBackColor As Color
        Public Property ButtonsFont As Font
        Public Property ButtonsImageAlign As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property ButtonsTextAlign As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property ButtonsTextImageRelation As TextImageRelation = TextImageRelation.Overlay
        Public Property TitleBackColor As Color = SystemColors.Control
        Public Property TitleBackColor2 As Color = SystemColors.Control

        Private ReadOnly Strip As FlowLayoutPanel
        Private ReadOnly LabelNoButtons As Label
        Private ReadOnly Body As Panel
        Private WithEvents Title As Panel
        ''' <summary>
        ''' Sizes in pixels. Their setters resize every existing button and the strip through
        ''' UpdateStrip.
        ''' </summary>
        Private _buttonWidth As Integer = 100
        Private _buttonHeight As Integer = 40
        Private _buttonsSpace As Integer = 2
        Private _buttonsBorderSize As Integer = 1

        Protected Sub New(horizontal As Boolean)
            IsHorizontal = horizontal
            ' Created before UpdateStrip runs at the end of the constructor, because UpdateStrip
            ' loops over it.
            Items = New MaxTabbedItemCollection(Me)
            PanelFixed = New Panel With {.Dock = DockStyle.Fill}
            PanelContent = New Panel With {.Dock = DockStyle.Fill}
            ' Panel1MinSize 0 lets the splitter close PanelFixed down to nothing.
            PanelSplitter = New SplitContainer With {.Dock = DockStyle.Fill, .Orientation = Orientation.Horizontal, .Panel1MinSize = 0}
            PanelSplitter.Panel1.Controls.Add(PanelFixed)
            PanelSplitter.Panel2.Controls.Add(PanelContent)
            Body = New Panel With {.Dock = DockStyle.Fill}
            Body.Controls.Add(PanelSplitter)
            Title = New Panel With {.Dock = DockStyle.Top, .Height = 24}
            LabelNoButtons = New Label With {.AutoSize = True}
            ' Without wrapping, all buttons stay in one row or column, which scrolls when they do
            ' not fit.
            Strip = New FlowLayoutPanel With {.Dock = If(horizontal, DockStyle.Top, DockStyle.Left), .AutoScroll = True, .WrapContents = False,
                .FlowDirection = If(horizontal, FlowDirection.LeftToRight, FlowDirection.TopDown)}
            ' The label is the first child, and OrderButtons moves every button ahead of it.
            Strip.Controls.Add(LabelNoButtons)
            ' Docking runs from the last control added: the strip first, then the title, then the body.
            Controls.AddRange({Body, Title, Strip})
            ' Gives the strip its thickness before any item exists. The label starts visible,
            ' which matches zero items.
            UpdateStrip()
        End Sub

#Region "Appearance"
        ''' <summary>
        ''' In a horizontal panel this only sizes the buttons, because the strip height comes from
        ''' ButtonHeight; the reverse holds for a vertical panel.
        ''' </summary>
        Public Property ButtonWidth As Integer
            Get
                Return _buttonWidth
            End Get
            Set(value As Integer)
                _buttonWidth = value
                UpdateStrip()
            End Set
        End Property

        Public Property ButtonHeight As Integer
            Get
                Return _buttonHeight
            End Get
            Set(value As Integer)
                _buttonHeight = value
                UpdateStrip()
            End Set
        End Property

        Public Property ButtonsSpace As Integer
            Get
                Return _buttonsSpace
            End Get
            Set(value As Integer)
                _buttonsSpace = value
                UpdateStrip()
            End Set
        End Property

        Public Property ButtonsBorderSize As Integer
            Get
                Return _buttonsBorderSize
            End Get
            Set(value As Integer)
                _buttonsBorderSize = value
                UpdateStrip()
            End Set
        End Property

        ''' <summary>
        ''' Body's padding, filled with InternalBorderColor, frames the splitter. It is always set
        ''' equal on all sides, so Padding.All reads the value back.
        ''' </summary>
        Public Property InternalBorderSize As Integer
            Get
                Return Body.Padding.All
            End Get
            Set(value As Integer)
                Body.Padding = New Padding(value)
            End Set
        End Property

        Public Property InternalBorderColor As Color
            Get
                Return Body.BackColor
            End Get
            Set(value As Color)
                Body.BackColor = value
            End Set
        End Property

        Public Property ButtonsPanelBackColor As Color
            Get
                Return Strip.BackColor
            End Get
            Set(value As Color)
                Strip.BackColor = value
            End Set
        End Property

        Public Property TitlePanelVisible As Boolean
            Get
                Return Title.Visible
            End Get
            Set(value As Boolean)
                Title.Visible = value
            End Set
        End Property

        ''' <summary>Shown in the strip while no button is visible.</summary>
        Public Property LabelNoButtonsText As String
            Get
                Return LabelNoButtons.Text
            End Get
            Set(value As String)
                LabelNoButtons.Text = value
            End Set
        End Property

        ''' <summary>A strip is one button plus the space and border on both sides, high or wide.</summary>
        Private Sub UpdateStrip()
            ' The border size doubles as the strip padding.
            Strip.Padding = New Padding(_buttonsBorderSize)
            For Each item As MaxTabbedItem In Items
                SizeButton(item.Radio)
            Next
            ' With the defaults, 2 * (2 + 1) = 6, so a horizontal strip is 40 + 6 = 46 high and a
            ' vertical one is 100 + 6 = 106 wide.
            Dim thickness As Integer = 2 * (_buttonsSpace + _buttonsBorderSize)
            If IsHorizontal Then Strip.Height = _buttonHeight + thickness Else Strip.Width = _buttonWidth + thickness
        End Sub

        Private Sub SizeButton(r As RadioButton)
            r.Size = New Size(_buttonWidth, _buttonHeight)
            ' Each button gets the same margin on every side, and this is the ButtonsSpace counted
            ' in the strip thickness.
            r.Margin = New Padding(_buttonsSpace)
            r.FlatAppearance.BorderSize = _buttonsBorderSize
        End Sub

        Private Sub Title_Paint(sender As Object, e As PaintEventArgs) Handles Title.Paint
            ' The gradient brush cannot be built on a rectangle of zero width and height, which
            ' the title can have before layout.
            If Title.ClientRectangle.IsEmpty Then Return
            Using b As New LinearGradientBrush(Title.ClientRectangle, TitleBackColor, TitleBackColor2, LinearGradientMode.Horizontal)
                e.Graphics.FillRectangle(b, Title.ClientRectangle)
            End Using
            ' The title text falls back to the control Font and uses the control ForeColor, not
            ' ButtonsForeColor.
            If SelectedItem IsNot Nothing Then TextRenderer.DrawText(e.Graphics, SelectedItem.Text, If(ButtonsFont, Font), Title.ClientRectangle, ForeColor, TextFormatFlags.VerticalCenter)
        End Sub
#End Region

#Region "Buttons"
        ''' <summary>
        ''' Called by InsertItem once the item is already in Items, so OrderButtons can move the
        ''' button from the end of the strip to its index. Example: with Items A, B the strip holds
        ''' A, B, label; inserting C at 0 first gives A, B, label, C, then C, A, B, label.
        ''' </summary>
        Friend Sub AddButton(item As MaxTabbedItem)
            Dim r As RadioButton = item.Radio
            r.Appearance = Appearance.Button
            r.FlatStyle = FlatStyle.Flat
            r.FlatAppearance.BorderColor = ButtonsBorderColor
            r.FlatAppearance.CheckedBackColor = ButtonsCheckedBackColor
            r.FlatAppearance.MouseOverBackColor = ButtonsMouseOverBackColor
            r.FlatAppearance.MouseDownBackColor = ButtonsMouseDownBackColor
            r.BackColor = ButtonsBackColor
            r.ForeColor = ButtonsForeColor
            If ButtonsFont IsNot Nothing Then r.Font = ButtonsFont
            r.ImageAlign = ButtonsImageAlign
            r.TextAlign = ButtonsTextAlign
            r.TextImageRelation = ButtonsTextImageRelation
            r.BackgroundImageLayout = ImageLayout.Zoom
            SizeButton(r)
            ' Handlers are wired once per button, and the lambdas forward the RadioButton itself
            ' as sender.
            AddHandler r.CheckedChanged, AddressOf Button_CheckedChanged
            AddHandler r.Click, Sub(s, e) RaiseEvent ItemClick(s, e)
            AddHandler r.MouseUp, Sub(s, e) RaiseEvent ItemMouseUp(s, e)
            Strip.Controls.Add(r)
            OrderButtons()
        End Sub

        ''' <summary>Puts the buttons in the order of Items, the no-buttons label last.</summary>
        Friend Sub OrderButtons()
            For i As Integer = 0 To Items.Count - 1
                Strip.Controls.SetChildIndex(Items(i).Radio, i)
            Next
            ' The second = is a comparison, so the label shows only while ButtonsVisible is 0.
            ' ButtonsVisible counts the Visibile flags, so hiding every item also shows the label.
            LabelNoButtons.Visible = ButtonsVisible = 0
        End Sub

        Private Sub Button_CheckedChanged(sender As Object, e As EventArgs)
            ' CheckedChanged also fires for the button losing the check. Ignoring that one raises
            ' ItemChanged once per switch, after the title has been invalidated to show the new
            ' text.
            If Not DirectCast(sender, RadioButton).Checked Then Return
            Title.Invalidate()
            RaiseEvent ItemChanged(SelectedItem, EventArgs.Empty)
        End Sub

        Public ReadOnly Property ButtonsVisible As Integer
            Get
                ' Counts by the item flag rather than Radio.Visible, which reads False while the
                ' control is not shown.
                Return Items.Where(Function(i) i.Visibile).Count()
            End Get
        End Property
#End Region

#Region "Selection"
        ''' <summary>-1 when nothing is selected; setting an index out of range does nothing.</summary>
        Public Property SelectedIndex As Integer
            Get
                ' Selection lives only in the buttons' Checked state, so this scans the items and
                ' the first checked button wins.
                For i As Integer = 0 To Items.Count - 1
                    If Items(i).Radio.Checked Then Return i
                Next
                Return -1
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < Items.Count Then Items(value).Radio.Checked = True
            End Set
        End Property

        Public Property SelectedKey As String
            Get
                ' Returns "" rather than Nothing when no item is checked.
                Return If(SelectedItem Is Nothing, "", SelectedItem.Key)
            End Get
            Set(value As String)
                ' An unknown key gives -1, which the SelectedIndex setter ignores, so the
                ' selection stays as it was.
                SelectedIndex = IndexOfKey(value)
            End Set
        End Property

        Public ReadOnly Property SelectedItem As MaxTabbedItem
            Get
                Dim i As Integer = SelectedIndex
                Return If(i < 0, Nothing, Items(i))
            End Get
        End Property

        ''' <summary>
        ''' A linear scan in which the first of any duplicate keys wins.
        ''' </summary>
        Private Function IndexOfKey(key As String) As Integer
            For i As Integer = 0 To Items.Count - 1
                If Items(i).Key = key Then Return i
            Next
            Return -1
        End Function

        Public Sub SelectFirst()
            ' Selects index 0 even when that item is hidden; SelectFirstVisible skips hidden items
            ' instead.
            SelectedIndex = 0
        End Sub

        Public Sub SelectFirstVisible()
            SelectVisible(0, 1)
        End Sub

        Public Sub SelectNext()
            ' With no selection (-1) this starts at 0. From the last item the index falls out of
            ' range and nothing changes.
            SelectVisible(SelectedIndex + 1, 1)
        End Sub

        Public Sub SelectPrevious()
            ' Nothing happens at index 0 or when nothing is selected.
            If SelectedIndex > 0 Then SelectVisible(SelectedIndex - 1, -1)
        End Sub

        ''' <summary>Selects the first visible item from index on, going by stepDir.</summary>
        Private Sub SelectVisible(index As Integer, stepDir As Integer)
            ' Example: the Visibile flags are True, False, True and index 0 is selected.
            ' SelectNext starts at 1, skips the hidden item and selects 2. If no visible item lies
            ' ahead, the selection stays.
            While index >= 0 AndAlso index < Items.Count
                If Items(index).Visibile Then
                    SelectedIndex = index
                    Return
                End If
                index += stepDir
            End While
        End Sub

        ''' <summary>The last item is the marker tab, so the one before it is the last real tab.</summary>
        Public Sub SelectNextToLast()
            ' With fewer than two items the index is negative, and the setter ignores it.
            SelectedIndex = Items.Count - 2
        End Sub

        Public Function SelectedIsFirst() As Boolean
            ' False when nothing is selected, since the index is then -1.
            Return SelectedIndex = 0
        End Function

        Public Function SelectedIsNextToLast() As Boolean
            ' Compares against the same index that SelectNextToLast selects.
            Return SelectedIndex = Items.Count - 2
        End Function
#End Region

#Region "Editing"
        ''' <summary>
        ''' Each assignment goes through SetItem and reorders the strip. Between the two assignments
        ''' the same item stands at both i and j; the second one restores the full set. The checked
        ''' button moves with its item, so SelectedIndex follows it to the new position.
        ''' </summary>
        Public Sub SwapItems(i As Integer, j As Integer)
            Dim item As MaxTabbedItem = Items(i)
            Items(i) = Items(j)
            Items(j) = item
        End Sub

        Public Sub Remove(key As String)
            Dim i As Integer = IndexOfKey(key)
            ' An unknown key is ignored, and with duplicate keys only the first is removed.
            If i >= 0 Then Items.RemoveAt(i)
        End Sub

        Public Sub RemoveAll()
            ' ClearItems disposes every button and shows the no-buttons label.
            Items.Clear()
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' The strip sits on top, with buttons flowing left to right.
    ''' </summary>
    Public Class MaxTabbedPanelHoriz
        Inherits MaxTabbedPanelBase

        Public Sub New()
            MyBase.New(True)
        End Sub
    End Class

    ''' <summary>
    ''' The strip sits on the left, with buttons flowing top down.
    ''' </summary>
    Public Class MaxTabbedPanelVert
        Inherits MaxTabbedPanelBase

        Public Sub New()
            MyBase.New(False)
        End Sub
    End Class
End Namespace
