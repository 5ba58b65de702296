' Holds a labelled tree of display strings. Each StatusTreeNode carries a label, a value text and
' a StatusTreeNodes list of child nodes, and that list adds lookups that match nodes by label
' alone and ignore their values.
Namespace ROBO
    <System.Serializable()> _
    Public Class StatusTreeNode
        Public Label As String = ""
        Public Value As String = ""
        Private _children As New StatusTreeNodes

        Public Sub New(p_label As String, p_value As String)
            Me.Label = p_label
            Me.Value = p_value
        End Sub

        Public Sub New(p_label As String)
            Me.Label = p_label
            Me.Value = ""
        End Sub

        Public ReadOnly Property Children() As StatusTreeNodes
            Get
                Return _children
            End Get
        End Property


        Public ReadOnly Property HasChildren() As Boolean
            Get
                Return Me.Children.Count > 0
            End Get
        End Property
    End Class


    <System.Serializable()> _
    Public Class StatusTreeNodes
        Inherits System.Collections.Generic.List(Of ROBO.StatusTreeNode)

        Public Sub New()
        End Sub


        ''' <summary>
        ''' Shadows List.Contains so that two nodes count as equal when their labels match, even if
        ''' their values differ; an item of Nothing throws on item.Label.
        ''' </summary>
        Public Overloads Function Contains(item As StatusTreeNode) As Boolean
            For Each i In Me
                If item.Label = i.Label Then
                    Return True
                End If
            Next

            Return False
        End Function


        ''' <summary>
        ''' Scans in order and returns the position of the first node with this label, or -1 when
        ''' none matches or the list is empty.
        ''' </summary>
        Public Overloads Function IndexOf(p_label As String) As Integer
            For i As Integer = 0 To Me.Count - 1
                If Me.Item(i).Label = p_label Then
                    Return i
                End If
            Next
            Return -1
        End Function
    End Class

End Namespace
