' Shows one checkbox per curve in the CurveList it is given, checked when that curve is visible.
' Ticking or clearing a box sets that curve's IsVisible at once and redraws the owning plot, so
' changes take effect live. List positions match CurveList positions because Load adds the items
' in order. The form's Owner must be a Form_Plot before Load runs.
Imports CommonLibVB
Imports ZedGraph

Public Class Form_SelectTrack

    ''' <summary>
    ''' Offset from the mouse pointer for the form's position: with the pointer at (300, 200) the
    ''' form opens at (310, 210), and is then adjusted to stay fully on screen.
    ''' </summary>
    Private locazione As Point = New Point(10, 10)
    Private lista_elementi As CurveList = Nothing
    Private plot_form As Form_Plot = Nothing
    ''' <summary>
    ''' True while Load fills the list, so that setting the initial check states does not change
    ''' curves or redraw before plot_form is assigned.
    ''' </summary>
    Private bloccato As Boolean = False


    Private Sub btn_OK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btn_OK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub


    Private Sub Form_SelectTrack_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.Escape Then
            ' Escape also closes with OK, because each change has already been applied to the
            ' curves and there is nothing to undo.
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub


    Public Sub New(ByRef grafici As CurveList)
        MyBase.New()

        InitializeComponent()

        Me.lista_elementi = grafici
    End Sub

    Private Sub Form_SelectTrack_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim i As Integer

        bloccato = True

        With Me
            .Text = cb.djw(13477)
            .checkedlistbox_lista_tracce.Items.Clear()

            Dim generic_track As CurveItem
            For i = 0 To Me.lista_elementi.Count - 1
                generic_track = Me.lista_elementi(i)
                .checkedlistbox_lista_tracce.Items.Add(generic_track.Label.Text, generic_track.IsVisible)
            Next


            Me.plot_form = CType(.Owner, Form_Plot)
            bloccato = False
        End With

        Location = Control.MousePosition + locazione
        Utils.CorrectFormLocationToEnsureFullVisibility(Me)
    End Sub

    Private Sub checkedlistbox_lista_tracce_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles checkedlistbox_lista_tracce.ItemCheck
        Dim generic_track As CurveItem

        If bloccato Then Exit Sub

        generic_track = Me.lista_elementi.Item(e.Index)
        ' NewValue is the state the item is about to take, so the curve follows the click. e.Index
        ' is used directly because the list and lista_elementi share the same order.
        generic_track.IsVisible = (e.NewValue = CheckState.Checked)
        Me.plot_form.RedrawPlot()
    End Sub

End Class
