' Shows a modal list of remote sessions in a grid and records which one the user picks. The
' constructor sorts the caller's list by user code and then session number, and Load fills the
' grid with one header row plus one row per session. Each user's group of rows gets an alternating
' background colour. Cell controllers write the session number of the clicked or focused row into
' a Shared field, which SelectedRemoteSession returns after the dialog closes. OK, a grid
' double-click and Cancel set DialogResult before closing.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class Form_RemoteSessions

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Setting DialogResult before Close is what the ShowDialog caller sees; the selection
        ' stays -1 if no data row was ever clicked or focused.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' The shared selection is not cleared here, so SelectedRemoteSession can still hold a row
        ' touched before Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' This field refers to the caller's list rather than a copy, so the Sort in the constructor
    ''' reorders the caller's list as well.
    ''' </summary>
    Dim sessioni_sessioni_in_remoto As List(Of Form_Common.RemoteSession)
    ''' <summary>
    ''' It is Shared so the nested controller class, which has no reference to the form, can write
    ''' it; being Shared, it is common to every instance of the form.
    ''' </summary>
    Public Shared _selected_remote_session As Long
    Public Sub New(ByVal sessioni As List(Of Form_Common.RemoteSession))

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent().
        _selected_remote_session = -1
        sessioni_sessioni_in_remoto = sessioni
        '''' sessioni_sessioni_in_remoto' verranno ordinati per nome scaricatore
        Dim sessioni_comparer = New sessioni_sessioni_in_remoto_comparer()
        ' Sorting here guarantees that sessions of the same user code are contiguous, which the
        ' colour grouping in Load depends on.
        sessioni_sessioni_in_remoto.Sort(sessioni_comparer)
    End Sub

#Region "+++ Ordinamento +++"
    Private Class sessioni_sessioni_in_remoto_comparer
        Implements IComparer(Of Form_Common.RemoteSession)
        ''' <summary>
        ''' Nothing sorts before any session; otherwise the order is by UserCode and then Sessione,
        ''' e.g. (B,2),(A,5),(A,3) becomes (A,3),(A,5),(B,2).
        ''' </summary>
        Public Function Compare(ByVal a As Form_Common.RemoteSession, ByVal b As Form_Common.RemoteSession) As Integer Implements IComparer(Of Form_Common.RemoteSession).Compare
            If a Is Nothing Then
                If b Is Nothing Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                If b Is Nothing Then
                    Return 1
                Else
                    Dim x As Integer = a.UserCode.CompareTo(b.UserCode)
                    If x = 0 Then
                        Dim y As Integer = a.Sessione.CompareTo(b.Sessione)
                        If y = 0 Then
                            Return 0
                        Else
                            Return y
                        End If
                    Else
                        Return x
                    End If
                End If
            End If
        End Function
    End Class
#End Region

#Region "+++ Modello griglia +++"
    ''' <summary>
    ''' Each call builds a fresh view with a new 8-point sans-serif font, so cells share no view
    ''' objects.
    ''' </summary>
    Private Class GridModel
        Public Function ColumnHeader(ByVal testo As String) As SourceGrid.Cells.ColumnHeader
            Dim view As New SourceGrid.Cells.Views.ColumnHeader()
            view.Font = New Font(FontFamily.GenericSansSerif, 8.0F, FontStyle.Regular)
            view.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleCenter
            Dim header As New SourceGrid.Cells.ColumnHeader(testo)
            header.View = view
            ' Automatic sorting is off so the header click cannot reorder rows away from the
            ' colour grouping.
            header.AutomaticSortEnabled = False
            Return header
        End Function

        Public Function ViewCell_Left(ByVal colore As Color) As SourceGrid.Cells.Views.Cell
            Dim view As New SourceGrid.Cells.Views.Cell()
            view.Font = New Font(FontFamily.GenericSansSerif, 8.0F, FontStyle.Regular)
            view.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleLeft
            view.ForeColor = Color.Black
            view.BackColor = colore
            Return view
        End Function

        Public Function ViewCell_Right(ByVal colore As Color) As SourceGrid.Cells.Views.Cell
            Dim view As New SourceGrid.Cells.Views.Cell()
            view.Font = New Font(FontFamily.GenericSansSerif, 8.0F, FontStyle.Regular)
            view.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleRight
            view.ForeColor = Color.Black
            view.BackColor = colore
            Return view
        End Function

        ''' <summary>
        ''' It has the same settings as ViewCell_Right and is used only for the time column.
        ''' </summary>
        Public Function ViewCell_Ora(ByVal colore As Color) As SourceGrid.Cells.Views.Cell
            Dim view As New SourceGrid.Cells.Views.Cell()
            view.Font = New Font(FontFamily.GenericSansSerif, 8.0F, FontStyle.Regular)
            view.TextAlignment = DevAge.Drawing.ContentAlignment.MiddleRight
            view.ForeColor = Color.Black
            view.BackColor = colore
            Return view
        End Function
    End Class
#End Region

    Public ReadOnly Property SelectedRemoteSession() As Long
        Get
            Return _selected_remote_session
        End Get
    End Property

    Private Sub Form_RemoteSessions_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load


        '''' imposta definizione colonne
        Dim grid_model As New GridModel

        '''' inserisce contenuto
        With grdSessioni.Rows

            .Clear()
            ' The extra row is for the header, e.g. 4 sessions give 5 rows by 3 columns.
            grdSessioni.Redim(sessioni_sessioni_in_remoto.Count + 1, 3)

            ' One fixed row keeps the header in place while the data rows scroll.
            grdSessioni.FixedRows = 1

            grdSessioni(0, 0) = grid_model.ColumnHeader("Scaricatore")
            grdSessioni(0, 1) = grid_model.ColumnHeader("Sessione")
            grdSessioni(0, 2) = grid_model.ColumnHeader("Ora")

            '''' colore varia da gruppo a gruppo di scaricatori
            Dim color1 As Color = Color.LightCyan
            Dim color2 As Color = Color.LightYellow
            ' Starting empty makes the first session always count as a new group; since color_bool
            ' starts False, groups A,A,B,C get yellow, yellow, cyan, yellow.
            Dim gruppo_scaricatore As String = ""
            Dim color_bool As Boolean = False
            Dim row = 1
            Dim color_current As Color
            For Each x As Form_Common.RemoteSession In sessioni_sessioni_in_remoto
                If gruppo_scaricatore <> x.UserCode Then
                    gruppo_scaricatore = x.UserCode
                    If color_bool = True Then
                        color_current = color1
                        color_bool = False
                    Else
                        color_current = color2
                        color_bool = True
                    End If
                End If
                ' Every data cell gets its own controller and a Nothing editor, so clicking any
                ' column of a row selects it without opening an editor.
                grdSessioni(row, 0) = New SourceGrid.Cells.Cell(x.UserCode, GetType(String))
                grdSessioni(row, 0).Editor = Nothing
                grdSessioni(row, 0).AddController(New controller_righe())
                grdSessioni(row, 0).View = grid_model.ViewCell_Left(color_current)

                ' Column 1 must keep the session number, because every controller reads the
                ' selection from this column.
                grdSessioni(row, 1) = New SourceGrid.Cells.Cell(x.Sessione, GetType(Integer))
                grdSessioni(row, 1).Editor = Nothing
                grdSessioni(row, 1).AddController(New controller_righe())
                grdSessioni(row, 1).View = grid_model.ViewCell_Right(color_current)

                grdSessioni(row, 2) = New SourceGrid.Cells.Cell(x.Ora, GetType(String))
                grdSessioni(row, 2).Editor = Nothing
                grdSessioni(row, 2).AddController(New controller_righe())
                grdSessioni(row, 2).View = grid_model.ViewCell_Ora(color_current)

                row = row + 1
            Next

            grdSessioni.BackColor = Color.White
        End With
        grdSessioni.AutoStretchColumnsToFitWidth = True
        grdSessioni.BorderStyle = BorderStyle.FixedSingle

        ' Whole-row selection matches the controllers, which record a row rather than a single
        ' cell.
        grdSessioni.SelectionMode = SourceGrid.GridSelectionMode.Row

    End Sub

#Region "*** Controller per click su righe "
    Private Class controller_righe
        Inherits SourceGrid.Cells.Controllers.ControllerBase

        Public Overrides Sub OnDoubleClick(ByVal sender As SourceGrid.CellContext, ByVal e As EventArgs)
            MyBase.OnDoubleClick(sender, e)
            Dim row As Integer = sender.CellRange.Start.Row
            ' The row comes from the clicked cell, and Val turns column 1's value into the number
            ' stored as the selection.
            _selected_remote_session = Val(CType(sender.Grid, SourceGrid.Grid)(row, 1).Value)
        End Sub
        Public Overrides Sub OnClick(ByVal sender As SourceGrid.CellContext, ByVal e As EventArgs)
            MyBase.OnClick(sender, e)
            Dim row As Integer = sender.CellRange.Start.Row
            _selected_remote_session = Val(CType(sender.Grid, SourceGrid.Grid)(row, 1).Value)
        End Sub
        ''' <summary>
        ''' Focus entry also records the row, so moving through the grid without clicking still
        ''' updates the selection.
        ''' </summary>
        Public Overrides Sub OnFocusEntered(ByVal sender As SourceGrid.CellContext, ByVal e As EventArgs)
            MyBase.OnFocusEntered(sender, e)
            Dim row As Integer = sender.CellRange.Start.Row
            _selected_remote_session = Val(CType(sender.Grid, SourceGrid.Grid)(row, 1).Value)
        End Sub

    End Class
#End Region

    Private Sub Form_RemoteSessions_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

    End Sub
    Private Sub grdSessioni_SelectionChanged(sender As Object, e As SourceGrid.RangeRegionChangedEventArgs)

    End Sub

    ''' <summary>
    ''' A double-click anywhere on the grid confirms with the last recorded selection, which is -1
    ''' if no data row was ever touched.
    ''' </summary>
    Private Sub grdSessioni_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles grdSessioni.MouseDoubleClick
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
