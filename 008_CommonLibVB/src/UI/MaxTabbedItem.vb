Namespace CommonLibVB
    ''' <summary>
    ''' One tab of a MaxTabbedPanelBase. Its state lives in its button, Radio, whose Name is the Key.
    ''' </summary>
    Public Class MaxTabbedItem
        ''' <summary>
        ''' Created with the item, so Key, Text and images can be set before the item joins a panel.
        ''' AddButton later styles and places this same button, and removing the item disposes it.
        ''' </summary>
        Public ReadOnly Property Radio As New RadioButton
        ''' <summary>The id of the image, kept for the configuration.</summary>
        Public Property StringaImmagine As String = ""
        ''' <summary>
        ''' Kept apart from Radio.Visible because a control's Visible reads False while its parent
        ''' is not shown. Without this flag, ButtonsVisible and SelectVisible would see every tab as
        ''' hidden before the panel appears.
        ''' </summary>
        Private _visibile As Boolean = True

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Fills in the button through the properties below. enabled goes straight to Radio because
        ''' the item has no property of its own for it.
        ''' </summary>
        Public Sub New(key As String, text As String, image As Image, visibile As Boolean, enabled As Boolean)
            Me.Key = key
            Me.Text = text
            Immagine = image
            Me.Visibile = visibile
            Radio.Enabled = enabled
        End Sub

        ''' <summary>
        ''' Stored as the button's Name, so a handler of ItemClick or ItemMouseUp can get the key
        ''' back from the sender's Name.
        ''' </summary>
        Public Property Key As String
            Get
                Return Radio.Name
            End Get
            Set(value As String)
                Radio.Name = value
            End Set
        End Property

        Public Property Text As String
            Get
                Return Radio.Text
            End Get
            Set(value As String)
                Radio.Text = value
            End Set
        End Property

        Public Property Immagine As Image
            Get
                Return Radio.Image
            End Get
            Set(value As Image)
                Radio.Image = value
            End Set
        End Property

        Public Property BackGroundImmagine As Image
            Get
                Return Radio.BackgroundImage
            End Get
            Set(value As Image)
                Radio.BackgroundImage = value
            End Set
        End Property

        ''' <summary>
        ''' Updates the flag and the button together. The panel's no-buttons label is refreshed only
        ''' when the collection changes, not here.
        ''' </summary>
        Public Property Visibile As Boolean
            Get
                Return _visibile
            End Get
            Set(value As Boolean)
                _visibile = value
                Radio.Visible = value
            End Set
        End Property
    End Class

    ''' <summary>The items of a MaxTabbedPanelBase; every change is shown at once in its tab strip.</summary>
    Public Class MaxTabbedItemCollection
        Inherits ObjectModel.Collection(Of MaxTabbedItem)

        Private ReadOnly Owner As MaxTabbedPanelBase

        Friend Sub New(owner As MaxTabbedPanelBase)
            Me.Owner = owner
        End Sub

        ''' <summary>The strip lays itself out, so refresh needs no work.</summary>
        Public Overloads Sub Add(item As MaxTabbedItem, refresh As Boolean)
            Add(item)
        End Sub

        ''' <summary>
        ''' The base insert runs first, so the item is already in the list when AddButton calls
        ''' OrderButtons and moves its button to index.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As MaxTabbedItem)
            MyBase.InsertItem(index, item)
            Owner.AddButton(item)
        End Sub

        ''' <summary>
        ''' Only reorders the strip, so the incoming item's button must already be in the strip, as
        ''' it is in SwapItems.
        ''' </summary>
        Protected Overrides Sub SetItem(index As Integer, item As MaxTabbedItem)
            MyBase.SetItem(index, item)
            Owner.OrderButtons()
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            ' Read before the removal, since afterwards index refers to the next item.
            Dim item As MaxTabbedItem = Me(index)
            MyBase.RemoveItem(index)
            ' Disposing the button also takes it out of the strip's controls. OrderButtons then
            ' closes the gap and may show the no-buttons label.
            item.Radio.Dispose()
            Owner.OrderButtons()
        End Sub

        Protected Overrides Sub ClearItems()
            ' The loop only disposes buttons and leaves the list unchanged, so iterating Me here
            ' is allowed. The base clear follows it.
            For Each item As MaxTabbedItem In Me
                item.Radio.Dispose()
            Next
            MyBase.ClearItems()
            Owner.OrderButtons()
        End Sub
    End Class
End Namespace
