''' <summary>
''' Finds the next row of a DataGridView whose first-column text contains the typed text,
''' upper-casing both sides and trimming only the search text, then selects that row, makes it
''' current and scrolls to it. p_TRIP holds the index of the last hit, so Enter, F3 or the button
''' continue from the row after it and wrap to the top. Editing the text, loading the form or
''' closing it resets p_TRIP to -1, and the next search then starts from the grid's selection or
''' from row 0. A user close only hides the form so it can be reused.
''' </summary>
Public Class Form_Find

    'Riferimento al current datagridview
    Private p_TRIP As Integer = -1
    ''' <summary>
    ''' Set by the constructor; CercaTesto reads its first column and moves its selection.
    ''' </summary>
    Private p_current_datagrid As DataGridView = Nothing

    Public Sub New(ByRef current_datagrid As DataGridView)
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        Me.p_current_datagrid = current_datagrid
    End Sub

    ''' <summary>
    ''' Cancelling a user close keeps the instance for reuse; clearing p_TRIP makes the next search
    ''' restart from the grid selection.
    ''' </summary>
    Private Sub Form_Find_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.p_TRIP = -1
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub Form_Find_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F3 Then CercaTesto()
    End Sub

    Private Sub Form_Find_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            Case Chr(13)
                'Pressione del tasto ENTER
                CercaTesto()
            Case Chr(27)
                'Pressione del tasto ESC
                Me.Close()
        End Select
    End Sub

    Private Sub Form_Find_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.p_TRIP = -1
        ' Focus only succeeds on a visible control, so the form is shown before the text box is
        ' focused.
        Me.Show()
        Me.TextBox_Find.Focus()
    End Sub

    Private Sub Button_Find_Click(sender As System.Object, e As System.EventArgs) Handles Button_Find.Click
        CercaTesto()
    End Sub

    Private Sub TextBox_Find_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox_Find.TextChanged
        ' Any edit drops the last hit, so a new search text starts from the selection again
        ' instead of after an older hit.
        Me.p_TRIP = -1
    End Sub

    Public Sub CercaTesto()
        'Ricerca di un testo nella prima colonna del datagrid
        Dim SEARCH_TEXT As String = Me.TextBox_Find.Text.ToUpper.Trim

        ' Empty or blank input does nothing and leaves p_TRIP unchanged.
        If SEARCH_TEXT.Length = 0 Then Return

        With Me.p_current_datagrid

            Dim START_FROM As Integer
            ' Example: after a hit at row 4, the next search starts at row 5 and clears the
            ' selection on row 4.
            If Me.p_TRIP >= 0 Then
                START_FROM = Me.p_TRIP + 1
                .Rows(Me.p_TRIP).Selected = False
            ElseIf .SelectedRows.Count > 0 Then
                ' The search starts at the selected row itself, so that row can be the first
                ' match; it then deselects every selected row.
                START_FROM = .SelectedRows(0).Index
                For Each MY_ROW In .SelectedRows
                    MY_ROW.Selected = False
                Next
            Else
                START_FROM = 0
            End If

            ' Two passes cover each row once: with 10 rows and START_FROM 7, rows 7 to 9 are
            ' checked, then rows 0 to 6.
            For i = START_FROM To .RowCount - 1
                Dim CURRENT_TEXT As String = .Rows(i).Cells(0).Value
                If Not CURRENT_TEXT Is Nothing Then
                    CURRENT_TEXT = CURRENT_TEXT.ToUpper
                    If CURRENT_TEXT.Contains(SEARCH_TEXT) Then
                        Me.p_TRIP = i
                        .Rows(i).Selected = True
                        .CurrentCell = .Rows(i).Cells(0)
                        ' The grid scrolls only when the matched row is not already on screen.
                        If (.Rows(i).State And DataGridViewElementStates.Displayed) = 0 Then .FirstDisplayedScrollingRowIndex = i
                        Exit Sub
                    End If
                End If
            Next

            For i = 0 To START_FROM - 1
                Dim CURRENT_TEXT As String = .Rows(i).Cells(0).Value
                If Not CURRENT_TEXT Is Nothing Then
                    CURRENT_TEXT = CURRENT_TEXT.ToUpper
                    If CURRENT_TEXT.Contains(SEARCH_TEXT) Then
                        Me.p_TRIP = i
                        .Rows(i).Selected = True
                        .CurrentCell = .Rows(i).Cells(0)
                        If (.Rows(i).State And DataGridViewElementStates.Displayed) = 0 Then .FirstDisplayedScrollingRowIndex = i
                        Exit Sub
                    End If
                End If
            Next

            ' The message only appears when no earlier hit is recorded, because after a hit the
            ' wrap-around pass reaches that row again.
            If Me.p_TRIP = -1 Then
                MsgBox("TEXT NOT FOUND", MsgBoxStyle.OkOnly)
            End If

        End With

    End Sub


End Class
