' A window that lists either the parameters or the variables held in cmList, and lets the user
' drag a row out of it. UpdateView fills the rows on load. CercaDestinazioni then fills the last
' three columns by searching the fixed panel, each tab page and each floating window for matching
' tables. A user close only hides the window; ChiudiFinestra must be called to really close it.
Imports max_Comm

Partial Public Class Form_VarList

    ' A page's panel is named this prefix and the tab's key (ConfigManager_Ex); the names of the two list windows.
    Private ReadOnly fix_Page_Prefix As String = CS.PANELNAME
    Private Const cn_VarList_Parameters As String = "Form_VarList_Parameters"
    Private Const cn_VarList_Variables As String = "Form_VarList_Variables"

#Region " Class Methods "
    ''' <summary>
    ''' Collects where one variable's tables were found: Format marks the fixed panel, Container
    ''' holds tab titles and Linked holds floating window names.
    ''' </summary>
    Private Class DestinazioneEqData
        Public Format As Boolean = False
        Public Container As List(Of String) = New List(Of String)
        Public Linked As List(Of String) = New List(Of String)

        Public Function GetContainer() As String
            Return GetDestinazione(Container)
        End Function
        Public Function GetLinked() As String
            Return GetDestinazione(Linked)
        End Function
        Public Function GetFormat() As String
            Return If(Format, "✓", "")
        End Function
        ''' <summary>
        ''' Joins the names with ", ", so {"Main", "Setup"} gives "Main, Setup" and an empty list
        ''' gives "".
        ''' </summary>
        Private Function GetDestinazione(ByVal List As List(Of String)) As String
            Dim Result As String = ""
            For Each s As String In List
                If Result = "" Then
                    Result = s
                Else
                    Result &= ", " & s
                End If
            Next
            Return Result
        End Function
    End Class
    ''' <summary>
    ''' Writes column 3 (check mark), column 4 (tab titles) and column 5 (window names) of every
    ''' row, so UpdateView must have built the six columns first.
    ''' </summary>
    Public Sub CercaDestinazioni(ByRef barra As CommonLibVB.MaxTabbedPanelBase, ByRef panel_fixed As CustomPanel, ByRef w As Form_FloatList)
        'Per ogni riga della list delle variabili
        For Each item As ListViewItem In ListViewVariabili.Items
            'Reperisci la variabile cercata
            Dim varName As String = item.SubItems(0).Text
            Dim el As tag_CONTROLLO_MAX = cmList.SearchItem(varName)

            Dim Destinazioni As New DestinazioneEqData
            Dim NomeComponente As String = el.ObjG.NomeComponente

            ' Searches first for the table named after the variable's own component, then for
            ' every table that cmList reports as containing the variable, all into the same
            ' Destinazioni.
            CercaDestinazioniInTables(NomeComponente, _
                                      barra, panel_fixed, w, _
                                      Destinazioni)

            For Each tableItem As String In cmList.SearchTablesContainer(varName)
                CercaDestinazioniInTables(tableItem, _
                                      barra, panel_fixed, w, _
                                      Destinazioni)
            Next

            'Update sub-items
            item.SubItems(3).Text = Destinazioni.GetFormat
            item.SubItems(4).Text = Destinazioni.GetContainer
            item.SubItems(5).Text = Destinazioni.GetLinked
        Next
    End Sub

    ''' <summary>
    ''' Only controls directly inside each container are matched by name; a table nested deeper is
    ''' not found.
    ''' </summary>
    Private Sub CercaDestinazioniInTables(ByVal TableName As String,
                                          ByRef barra As CommonLibVB.MaxTabbedPanelBase, ByRef panel_fixed As CustomPanel, ByRef w As Form_FloatList,
                                          ByRef Destinazioni As DestinazioneEqData)
        Dim c As New CustomPanel
        Dim cnt As New Control
        ' panel_fixed may be Nothing, in which case Format stays False; barra and w are used
        ' without a check.
        If panel_fixed IsNot Nothing AndAlso CommonLibVB.Utils.FindControlByName1level(panel_fixed, TableName, cnt) Then Destinazioni.Format = True 'Esiste la table nel panel_fixed

        For Each item As CommonLibVB.MaxTabbedItem In barra.Items
            ' Each tab's content panel is found by the prefix plus the tab's Key, but the tab's
            ' Text is what gets stored.
            If CommonLibVB.Utils.FindControlByName1level(barra.PanelContent, fix_Page_Prefix & item.Key, c) Then
                If CommonLibVB.Utils.FindControlByName1level(c, TableName, cnt) Then
                    ' The IndexOf check keeps a tab listed once even when several searched tables
                    ' sit on it.
                    If Destinazioni.Container.IndexOf(item.Text) < 0 Then Destinazioni.Container.Add(item.Text)
                End If
            End If
        Next

        For Each finestra As Form_Float In w.Windows
            If CommonLibVB.Utils.FindControlByName1level(finestra.objs, TableName, cnt) Then
                If Destinazioni.Linked.IndexOf(finestra.Name) < 0 Then Destinazioni.Linked.Add(finestra.Name)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The mode is fixed here and decides both the window's Name and Title and which items
    ''' UpdateView shows.
    ''' </summary>
    Public Sub New(ByVal Mode As ModeList)
        Me.InitializeComponent()
        _DispayMode = Mode
        AllowDispose = False
        Select Case Mode
            Case ModeList.Parametro
                Me.Name = cn_VarList_Parameters
                Me.Text = "Parameters"
            Case ModeList.Variabile
                Me.Name = cn_VarList_Variables
                Me.Text = "Variables"
        End Select
        ' Clears any drag source left over from another list window.
        DraggingFromForm = Nothing
    End Sub

    Private _DispayMode As ModeList = ModeList.None
    ''' <summary>
    ''' Row index pressed with the left button, or -1 when the press missed every row.
    ''' </summary>
    Private MouseDownIndex As Integer = -1
    ''' <summary>
    ''' Area around the press point; Rectangle.Empty means no drag is pending.
    ''' </summary>
    Private MouseDownAt As Rectangle


    Public Enum ModeList
        Parametro
        Variabile
        None
    End Enum

    ''' <summary>
    ''' Mode 0 for Parameter and 1 for Variables
    ''' </summary>
    Public ReadOnly Property Mode() As ModeList
        Get
            Return _DispayMode
        End Get
    End Property


    ''' <summary>
    ''' With ModeList.None no item passes the filter, so the list stays empty.
    ''' </summary>
    Private Sub UpdateView()
        'Cancella tutti gli elementi
        Me.ListViewVariabili.Items.Clear()

        For Each controllo As tag_CONTROLLO_MAX In cmList.Items
            If (_DispayMode = ModeList.Parametro And controllo.ObjG.IsParametro) Or _
                        (_DispayMode = ModeList.Variabile And controllo.ObjG.IsVariabile) Then
                Dim ltvi As New ListViewItem
                ltvi.Text = controllo.NomeID
                ltvi.SubItems.Add(CStr(controllo.Offset))
                ltvi.SubItems.Add(controllo.ObjG.TipoComponente)
                ' Three empty placeholders for the Format, Container and Linked columns, later
                ' filled by CercaDestinazioni.
                ltvi.SubItems.Add("")
                ltvi.SubItems.Add("")
                ltvi.SubItems.Add("")

                Me.ListViewVariabili.Items.Add(ltvi)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Name of the row last pressed, or "" when the index is -1 or no longer inside the list after
    ''' a refresh.
    ''' </summary>
    Public ReadOnly Property ItemUnderMouseDrag() As String
        Get
            Dim index As Integer = Me.MouseDownIndex
            If index >= 0 And index < Me.ListViewVariabili.Items.Count Then
                Return Me.ListViewVariabili.Items(index).Text
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' Set only by ChiudiFinestra, so the FormClosing handler lets the window close for real.
    ''' </summary>
    Dim AllowDispose As Boolean = False
    Public Sub ChiudiFinestra()
        'Ripristina le dimensioni
        Select Case WindowState
            ' A minimized window is first set back to Normal before its area is saved.
            Case FormWindowState.Minimized
                WindowState = FormWindowState.Normal
        End Select
        max_User.Save_FormArea(Me)
        AllowDispose = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only user closes are cancelled; closes for other reasons go through even while AllowDispose
    ''' is False.
    ''' </summary>
    Private Sub Form_VarList_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Impedisce la chiusura della finestra. 
        'La nasconde e basta, così evitiamo che venga ricostruita (con conseguente perdità dei dati impostati)
        If AllowDispose = False AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    Private Sub Form_VarList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        max_User.Load_FormArea(Me)

        UpdateView()
    End Sub

    ''' <summary>
    ''' Uses the current button state rather than e.Button, so a press with another button leaves
    ''' the earlier values unchanged.
    ''' </summary>
    Private Sub ListViewVariabili_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewVariabili.MouseDown
        If System.Windows.Forms.Control.MouseButtons = MouseButtons.Left Then
            MouseDownIndex = Me.ListViewVariabili.Items.IndexOf(Me.ListViewVariabili.GetItemAt(e.X, e.Y))
            If Me.MouseDownIndex <> -1 Then
                Dim dragSize As Size = SystemInformation.DragSize
                ' The area is centred on the press point: with a 4x4 drag size, a press at (100,
                ' 50) gives a rectangle at (98, 48) sized 4x4.
                MouseDownAt = New Rectangle(New Point(CInt(e.X - dragSize.Width / 2), CInt(e.Y - dragSize.Height / 2)), dragSize)

                ' Other code reads DraggingFromForm to learn which list a drag started from.
                DraggingFromForm = Me
            Else
                MouseDownAt = Rectangle.Empty
                DraggingFromForm = Nothing
            End If
        End If
    End Sub

    Private Sub ListViewVariabili_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewVariabili.MouseMove
        If e.Button = MouseButtons.Left Then
            If Me.MouseDownAt <> Rectangle.Empty Then
                ' The ListViewItem itself is the drag data, so the target can read its Text as the
                ' variable name.
                Me.ListViewVariabili.DoDragDrop(Me.ListViewVariabili.Items(Me.MouseDownIndex), _
                                    DragDropEffects.Copy Or DragDropEffects.Link Or DragDropEffects.Move Or DragDropEffects.Scroll)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releasing the button cancels any pending drag, whatever the button.
    ''' </summary>
    Private Sub ListViewVariabili_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListViewVariabili.MouseUp
        MouseDownAt = Rectangle.Empty
        DraggingFromForm = Nothing
    End Sub

    Private Sub ListViewVariabili_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles ListViewVariabili.ColumnClick
        ' A new comparer is made on each click, so sorting is always ascending and clicking the
        ' same column again does not reverse it.
        ListViewVariabili.ListViewItemSorter = New ListViewItemComparer(e.Column)
        ListViewVariabili.Sort()
    End Sub

#End Region

    Private Class ListViewItemComparer
        Implements IComparer

        Private col As Integer

        Public Sub New()
            col = 0
        End Sub

        Public Sub New(ByVal column As Integer)
            col = column
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            Select Case col
                Case 1 'Tratto come numeri, senza il separatore delle migliaia
                    ' Offsets are compared as numbers, so "9" comes before "10", while a text
                    ' compare would put "10" first. The difference goes through CInt, so only its
                    ' sign sets the order.
                    Return CInt(Val(CType(x, ListViewItem).SubItems(col).Text) - Val(CType(y, ListViewItem).SubItems(col).Text))
                Case Else
                    Return String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
            End Select
        End Function
    End Class
End Class
