#Region "CLASS DEFINITION"
Public Class Form_FloatList
#Region "VARIABLES"
#Region "OUTER"
''' <summary>
''' Item i of this list is always the window shown at index i of ListBoxFloatForm, so every add,
''' removal or clear must change both in the same order.
''' </summary>
Public Windows As List(Of Form_Float) = New List(Of Form_Float)
#End Region

#Region "INNER"
' Workaround per evitare che chiusura di Form_FloatList provochi chiusura di tutto il programma (MDI parent). Vedi codice FormClosing.
Private workaround_close_Form_FloatList As Boolean = False
#End Region
#End Region

#Region "ROUTINES/FUNCTIONS"
#Region "OUTER"
Public Sub Chiudi()
        ' The flag must be set before Close, or FormClosing cancels the close and only hides the
        ' form.
        workaround_close_Form_FloatList = True
        Me.Close()
    End Sub
#End Region

#Region "EVENTS"
#Region "VARIOUS"
    Private Sub Form_FloatList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' An ordinary close cancels itself and hides the list, so its windows stay alive and the
        ' list can be shown again.
        If workaround_close_Form_FloatList = False AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

#End Region

#End Region

#Region "INNER"
    Public Sub New(ByVal edit_mode As Boolean)
        Me.InitializeComponent()

        Me.Text = "Form delle finestre galleggianti"
        ' Manual is needed so the Left and Top set below are kept instead of a default placement.
        Me.StartPosition = FormStartPosition.Manual
        If edit_mode = True Then
            ' Edit mode.
            ' Il form ha tutto il necessario (pulsante add e remove) e viene automaticamente posizionato maggiorato nella prima parte dell'area utile.
            ' Il che permette la navigazione anche su form float.
            ' Il form viene anche mostrato in taskbar, in quanto possono esservi N finestre che richiamano X form float.

            Me.Left = Screen.PrimaryScreen.WorkingArea.Left
            Me.Top = Screen.PrimaryScreen.WorkingArea.Top
        Else
            ' Run mode.
            ' Il form non ha tutto il necessario (pulsante add e remove) e viene automaticamente posizionato maggiorato nella prima di default.

            Me.ToolStrip1.Visible = False
            ' This shrinks the form by the space freed by the hidden toolbar.
            Me.Height = Me.Height - 23
            Me.Left = Screen.PrimaryScreen.WorkingArea.Left
            Me.Top = Common.FORM_STARTUP_TOP

        End If
        ' This is set in both modes and overrides the designer's False.
        Me.ShowInTaskbar = True

    End Sub

#Region "EVENTS"
#Region "MAIN LIST BOX"

    Private Sub ListBoxFloatForm_DoubleClick(sender As Object, e As EventArgs) Handles ListBoxFloatForm.DoubleClick
        Dim index As Integer = Me.ListBoxFloatForm.SelectedIndex
        Dim i As Integer

        ' If list box item is selected.
        Select Case index
            ' -1 means no item is selected, so a double-click on empty space does nothing.
            Case -1
            ' Do nothing.

            Case Else
                ' Enable/Disable select form float.
                Dim CF As Form_Float
                i = index
                CF = Windows(i)

                If CF.Visible = True Then
                    CF.Hide()
                Else
                    CF.Show()
                    CF.BringToFront()
                End If

        End Select

    End Sub

    Private Sub ListBoxFloatForm_KeyPress(sender As Object, e As KeyPressEventArgs) Handles ListBoxFloatForm.KeyPress

        Select Case e.KeyChar
            ' Keys.Enter as a character is the carriage return that Enter produces in KeyPress.
            Case Chr(Keys.Enter)
                Dim index As Integer = Me.ListBoxFloatForm.SelectedIndex
                Dim i As Integer

                ' If list box item is selected.
                Select Case index
                    Case -1
                    ' Do nothing.

                    Case Else
                        ' Enable/Disable select form float.
                        Dim CF As Form_Float
                        i = index
                        CF = Windows(i)

                        If CF.Visible = True Then
                            CF.Hide()
                        Else
                            CF.Show()
                            CF.BringToFront()
                        End If

                End Select

        End Select

    End Sub

    Private Sub ToolStripButton_AddFloatingForm_Click(sender As Object, e As EventArgs) Handles ToolStripButton_AddFloatingForm.Click

        AddNewFormFloat(True)

    End Sub
#End Region
#End Region
#End Region

    Public Sub AddNewFormFloat(ByVal edit_mode As Boolean, Optional ByVal form_text As String = "")
        Dim F As Form_Float

        ' The name is chosen before F joins Windows, so the new window never counts itself.
        F = New Form_Float()
        With F
            .EditMode = edit_mode

            ' Change form name to a unique one.
            F.Name = avoid_SameFormName()

            If form_text = "" Then
                F.Text = F.Name
            Else
                F.Text = form_text
            End If
            F.FormBorderStyle = FormBorderStyle.SizableToolWindow

            F.Show()
        End With
        ' Adding to Windows and then to the list box keeps both at the same index.
        Me.Windows.Add(F)

        ' Add name of newly created class to list.
        Me.ListBoxFloatForm.Items.Add(F.Name)

    End Sub
    Private Sub ToolStripButton_Delete_Click(sender As Object, e As EventArgs) Handles ToolStripButton_DeleteFloatingForm.Click
        Dim index As Integer = Me.ListBoxFloatForm.SelectedIndex
        Dim i As Integer

        ' If list box item is selected.
        Select Case index
            Case -1
            ' Do nothing.

            Case Else
                Select Case MsgBox("Confermi la cancellazione?", MsgBoxStyle.OkCancel, max_Comm.Common.PROGRAM_TITLE)
                    Case MsgBoxResult.Ok

                        ' Close form.
                        i = index
                        ' The window is closed while it can still be found at index, and only then
                        ' removed from both lists.
                        Windows(i).ChiudiFinestra()

                        ' Delete form from list.
                        Windows.RemoveAt(index)

                        ' Delete form name from list box.
                        ' Update list box.
                        i = index
                        Me.ListBoxFloatForm.Items.RemoveAt(i)

                    Case MsgBoxResult.Cancel
                        ' Do nothing.
                End Select
        End Select

    End Sub

    Private Function avoid_SameFormName() As String
        ' Avoid same names by getting last largest number and add 1.
        Const FIRST_NUMBER = 0
        Const FORM_NAME = "OscilloscopioN"

        Dim newest_greatest_number As Integer = 0
        Dim elements As Integer

        For elements = FIRST_NUMBER To Windows.Count - 1
            ' This strips the prefix and reads the rest as a number, so "OscilloscopioN3" gives 3;
            ' a non-numeric rest gives 0.
            Dim element_value As Integer = Val(Windows(elements).Name.Remove(FIRST_NUMBER, FORM_NAME.Length))

            ' Verifica se valore è più grande.
            If element_value > newest_greatest_number Then
                newest_greatest_number = element_value
            End If
        Next

        ' With windows N1 and N4 this gives N5, and with none it gives N1. Freed numbers come back
        ' only when the highest one is deleted.
        Dim new_highest As String = newest_greatest_number + 1
        Return FORM_NAME & new_highest

    End Function
    Public Sub HideAllFormFloat()
        Dim L, i As Integer

        L = Windows.Count - 1
        For i = 0 To L
            ' Disable form float.
            Dim CF As Form_Float
            CF = Windows(i)
            ' Hidden windows stay in Windows and can be shown again from the list.
            CF.Hide()
        Next i
    End Sub

    Public Sub DeleteAllFormFloat()
        Dim L, i As Integer

        L = Windows.Count - 1
        For i = 0 To L
            ' Disable form float.
            Dim CF As Form_Float
            CF = Windows(i)
            CF.ChiudiFinestra()
        Next i
        ' Delete form from list.
        Windows.Clear()

        ' Delete form name from list box.
        ' Update list box.
        ListBoxFloatForm.Items.Clear()

    End Sub

    Public Sub EnableAllFormFloat(ByVal status As Boolean)
        Dim L, i As Integer

        L = Windows.Count - 1
        For i = 0 To L
            ' Disable form float.
            Dim CF As Form_Float
            CF = Windows(i)
            CF.Enabled = status
        Next i

    End Sub

    Public Sub SetEditProp()
        Dim W As Form_Float

        For Each W In Windows
            W.objs_SetEditProp()
        Next
    End Sub
#End Region
End Class
#End Region
