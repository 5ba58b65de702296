' A read-only TextBox that shows one string at a time from a private list. AddItem fills the list,
' SelectItem copies the entry at a zero-based index into Text, and ClearItems empties the list
' without changing the shown text.
Imports System.ComponentModel

Public Class CustomTextBox
    Inherits TextBox

#Region "TMP"
    Dim _data As New List(Of String)
#End Region

#Region "COSTRUTTORE"
    Sub New()
        MakeEverythingAsIBroteNey()
    End Sub
    Private Sub MakeEverythingAsIBroteNey()
        SuspendLayout()
        Me.ReadOnly = True
        ResumeLayout(False)
    End Sub
#End Region


#Region "FUNZIONI"

    ''' <summary>
    ''' An index outside 0 to Count-1 throws ArgumentOutOfRangeException.
    ''' </summary>
    Sub SelectItem(pos As Integer)
        Text = _data(pos)
    End Sub

    Sub AddItem(s As String)
        _data.Add(s)
    End Sub

    Sub ClearItems()
        _data.Clear()
    End Sub
#End Region

End Class
