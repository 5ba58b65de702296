' Edits which variables feed a table variable, through a modal dialog. The constructor finds the
' table in cmList by the given TableProp's Nome and restores five stored names from its Values.
' The Load handler fills the combo lists, and GetTableProp shows the dialog and packs the combo
' texts back into a new TableProp. Row-side combos work only when the table has more than one row,
' and column-side ones only with more than one column. Choosing an origin refills and clears its
' length combo, while choosing a length unlocks the variable-length combo.
Imports max_Comm

Public Class Form_TableVars
    Private _var_dim1 As tag_CONTROLLO_MAX
    Private _var_lendim1 As tag_CONTROLLO_MAX
    Private _var_dim2 As tag_CONTROLLO_MAX
    Private _var_lenRiga As tag_CONTROLLO_MAX
    Private _var_lenCol As tag_CONTROLLO_MAX
    Private _varLen As tag_CONTROLLO_MAX
    ''' <summary>
    ''' Starts as Cancel so that closing by Escape, Annulla or the title bar reports a cancelled
    ''' edit; only the OK button and Enter set it to Ok.
    ''' </summary>
    Private _continue As MsgBoxResult = MsgBoxResult.Cancel

    Public Sub New(p As TableProp)
        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        ' Values slots are 0 column origin, 1 row origin, 2 column length, 3 row length and 4
        ' variable length, and GetTableProp writes them back in the same order. _var_dim1 is read
        ' everywhere without a Nothing check, so the table name must resolve.
        _var_dim1 = cmList.SearchItem(p.Nome)
        txtNome.Text = _var_dim1.NomeID
        lblLen.Text = _var_dim1.Len
        ' Handles clauses are wired by InitializeComponent, so setting an origin's Text here runs
        ' its TextChanged handler, which clears and refills the matching length combo; the length
        ' text must therefore be set after the origin.
        If _var_dim1.NumRighe > 1 Then
            _var_lendim1 = cmList.SearchItem(p.Values(1))
            If _var_lendim1 IsNot Nothing Then
                cmbRigaOrigine.Text = _var_lendim1.NomeID
                cmbRigaOrigine.Enabled = True
                _var_lenRiga = cmList.SearchItem(p.Values(3))
                ' A stored length name is restored only if it still resolves and passes
                ' varCompatibili; otherwise the combo stays enabled but empty so the user picks
                ' again.
                If _var_lenRiga IsNot Nothing AndAlso varCompatibili(_var_lenRiga, _var_lendim1) Then
                    cmbRigaLen.Text = _var_lenRiga.NomeID
                    cmbRigaLen.Enabled = True
                Else
                    cmbRigaLen.Text = ""
                    cmbRigaLen.Enabled = True
                End If
            Else
                ' The stored origin no longer resolves, so the origin stays selectable but its
                ' length combo is locked until an origin is chosen.
                cmbRigaOrigine.Text = ""
                cmbRigaOrigine.Enabled = True
                cmbRigaLen.Text = ""
                cmbRigaLen.Enabled = False
            End If
        Else
            cmbRigaOrigine.Text = ""
            cmbRigaOrigine.Enabled = False
            cmbRigaLen.Text = ""
            cmbRigaLen.Enabled = False
        End If
        ' Same scheme on the column side with slots 0 and 2; a table with NumRighe 4 and
        ' NumColonne 1 ends with both column combos empty and disabled.
        If _var_dim1.NumColonne > 1 Then
            _var_dim2 = cmList.SearchItem(p.Values(0))
            If _var_dim2 IsNot Nothing Then
                cmbColOrigine.Text = _var_dim2.NomeID
                cmbColOrigine.Enabled = True
                _var_lenCol = cmList.SearchItem(p.Values(2))
                If _var_lenCol IsNot Nothing AndAlso varCompatibili(_var_lenCol, _var_dim2) Then
                    cmbColLen.Text = _var_lenCol.NomeID
                    cmbColLen.Enabled = True
                Else
                    cmbColLen.Text = ""
                    cmbColLen.Enabled = True
                End If
            Else
                cmbColOrigine.Text = ""
                cmbColOrigine.Enabled = True
                cmbColLen.Text = ""
                cmbColLen.Enabled = False
            End If
        Else
            cmbColOrigine.Text = ""
            cmbColOrigine.Enabled = False
            cmbColLen.Text = ""
            cmbColLen.Enabled = False
        End If
        ' A variable length matters only when at least one length combo is enabled; the name in
        ' slot 4 is restored without a compatibility check.
        If cmbColLen.Enabled = True Or cmbRigaLen.Enabled = True Then
            _varLen = cmList.SearchItem(p.Values(4))
            If _varLen IsNot Nothing Then
                cmbVarLen.Text = _varLen.NomeID
                cmbVarLen.Enabled = True
            Else
                cmbVarLen.Text = ""
                cmbVarLen.Enabled = True
            End If
        Else
            cmbVarLen.Text = ""
            cmbVarLen.Enabled = False
        End If
        ' One key handler on every combo and both buttons lets Enter confirm and Escape cancel
        ' from whichever control has focus.
        AddHandler cmbColOrigine.KeyPress, AddressOf Form_TableVars_KeyPress
        AddHandler cmbRigaOrigine.KeyPress, AddressOf Form_TableVars_KeyPress
        AddHandler cmbColLen.KeyPress, AddressOf Form_TableVars_KeyPress
        AddHandler cmbRigaLen.KeyPress, AddressOf Form_TableVars_KeyPress
        AddHandler cmbVarLen.KeyPress, AddressOf Form_TableVars_KeyPress
        AddHandler btnOK.KeyPress, AddressOf Form_TableVars_KeyPress
        AddHandler btnAnnulla.KeyPress, AddressOf Form_TableVars_KeyPress
    End Sub

    Private Sub Form_TableVars_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "Tabella"
        ' Row-origin candidates are parameters other than the table itself with one column and the
        ' same row count; for a 4-row table a 4x1 parameter qualifies and a 4x2 one does not.
        Select Case _var_dim1.NumRighe
            Case Is > 1
                ' Salvo le variabili da utilizzare per determinare: Dim1, Dim2 
                For Each v As tag_CONTROLLO_MAX In cmList.Items
                    ' Inserisco le variabili nella COMBO RIGA ORIGINE
                    If v.ObjG.IsParametro AndAlso v.NomeID <> _var_dim1.NomeID AndAlso (v.NumColonne = 1 And v.NumRighe = _var_dim1.NumRighe) Then
                        ' Row-length candidates are checked against the restored row origin; the
                        ' Contains test prevents duplicates because the origin's TextChanged
                        ' handler may already have filled this list in the constructor.
                        cmbRigaOrigine.Items.Add(v.NomeID)
                    ElseIf _var_lendim1 IsNot Nothing AndAlso varCompatibili(v, _var_lendim1) AndAlso Not cmbRigaLen.Items.Contains(v.NomeID) Then
                        ' Inserisco le variabili nella COMBO RIGA LEN
                        cmbRigaLen.Items.Add(v.NomeID)
                    End If
                Next
        End Select
        ' Column origins need one row and the table's column count, and column lengths are checked
        ' against _var_dim2 by the same rule as the rows.
        Select Case _var_dim1.NumColonne
            Case Is > 1
                ' Salvo le variabili da utilizzare per determinare: Dim1, Dim2 
                For Each v As tag_CONTROLLO_MAX In cmList.Items
                    ' Inserisco le variabili nella COMBO COL ORIGINE
                    If v.ObjG.IsParametro AndAlso v.NomeID <> _var_dim1.NomeID AndAlso (v.NumRighe = 1 And v.NumColonne = _var_dim1.NumColonne) Then
                        cmbColOrigine.Items.Add(v.NomeID)
                    ElseIf _var_dim2 IsNot Nothing AndAlso varCompatibili(v, _var_dim2) AndAlso Not cmbColLen.Items.Contains(v.NomeID) Then
                        ' Inserisco le variabili nella COMBO COL LEN
                        cmbColLen.Items.Add(v.NomeID)
                    End If
                Next
        End Select
        ' Inserisco le variabili che servono per determinare la LEN VARIABILE di Dim1,Dim2
        If _var_dim1.NumColonne > 1 Or _var_dim1.NumRighe > 1 Then
            ' Every variable in cmList is offered once for the variable length whenever the table
            ' has more than one row or column.
            For Each v As tag_CONTROLLO_MAX In cmList.Items
                If v.ObjG.IsVariabile AndAlso Not cmbVarLen.Items.Contains(v.NomeID) Then
                    cmbVarLen.Items.Add(v.NomeID)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' ShowDialog blocks until the form closes, so the combos are read after the user finishes;
    ''' callers must check RetStatus, since a cancelled dialog still returns the texts as they
    ''' stood.
    ''' </summary>
    Public Function GetTableProp() As TableProp
        ' Inibisce l'utilizzo di FORM NOT
        Me.ShowDialog()
        Dim obj As New TableProp()
        obj.Values(0) = cmbColOrigine.Text
        obj.Values(1) = cmbRigaOrigine.Text
        obj.Values(2) = cmbColLen.Text
        obj.Values(3) = cmbRigaLen.Text
        obj.Values(4) = cmbVarLen.Text
        obj.RetStatus = _continue
        Return obj
    End Function
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        _continue = MsgBoxResult.Ok
        Me.Close()
    End Sub

    Private Sub btnAnnulla_Click(sender As Object, e As EventArgs) Handles btnAnnulla.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enter acts like OK and Escape like Annulla; other keys reach the control unchanged.
    ''' </summary>
    Private Sub Form_TableVars_KeyPress(sender As Object, e As KeyPressEventArgs)
        Dim v As Char = e.KeyChar
        Select Case v
            Case ChrW(Keys.Enter)
                _continue = MsgBoxResult.Ok
                Me.Close()
            Case ChrW(Keys.Escape)
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' A new column origin always empties the column length. If the text names no known item the
    ''' length is locked; otherwise its list is rebuilt from the variables compatible with the new
    ''' origin.
    ''' </summary>
    Private Sub cmbColOrigine_TextChanged(sender As Object, e As EventArgs) Handles cmbColOrigine.TextChanged
        cmbColLen.Items.Clear()
        _var_dim2 = cmList.SearchItem(cmbColOrigine.Text)
        If Me._var_dim2 Is Nothing Then
            cmbColLen.Text = ""
            cmbColLen.Enabled = False
            Exit Sub
        Else
            cmbColLen.Text = ""
            cmbColLen.Enabled = True
        End If
        For Each v As tag_CONTROLLO_MAX In cmList.Items
            If varCompatibili(v, _var_dim2) Then
                cmbColLen.Items.Add(v.NomeID)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Row-side twin of cmbColOrigine_TextChanged, driving cmbRigaLen from _var_lendim1.
    ''' </summary>
    Private Sub cmbRigaOrigine_TextChanged(sender As Object, e As EventArgs) Handles cmbRigaOrigine.TextChanged
        cmbRigaLen.Items.Clear()
        _var_lendim1 = cmList.SearchItem(cmbRigaOrigine.Text)
        If Me._var_lendim1 Is Nothing Then
            cmbRigaLen.Text = ""
            cmbRigaLen.Enabled = False
            Exit Sub
        Else
            cmbRigaLen.Text = ""
            cmbRigaLen.Enabled = True
        End If
        For Each v As tag_CONTROLLO_MAX In cmList.Items
            If varCompatibili(v, _var_lendim1) Then
                cmbRigaLen.Items.Add(v.NomeID)
            End If
        Next
    End Sub

    Private Sub cmbColLen_TextChanged(sender As Object, e As EventArgs) Handles cmbColLen.TextChanged
        _var_lenCol = cmList.SearchItem(cmbColLen.Text)
        ' Both length selections are tested, so the variable-length combo stays enabled while
        ' either one resolves and is cleared and locked only when neither does.
        Dim flag As Boolean = _var_lenCol Is Nothing And _var_lenRiga Is Nothing
        If flag Then
            cmbVarLen.Text = ""
            cmbVarLen.Enabled = False
            Exit Sub
        Else
            cmbVarLen.Enabled = True
        End If
        ' A variable length already entered is kept together with its list; only an empty one gets
        ' its list rebuilt from all variables.
        If cmbVarLen.Text <> "" Then Exit Sub ' è già stato inserito
        cmbVarLen.Items.Clear()
        For Each k As tag_CONTROLLO_MAX In cmList.Items
            If k.ObjG.IsVariabile Then
                cmbVarLen.Items.Add(k.NomeID)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Row-side twin of the column-length handler, following the same rules.
    ''' </summary>
    Private Sub cmbRigaLen_TextChanged(sender As Object, e As EventArgs) Handles cmbRigaLen.TextChanged
        _var_lenRiga = cmList.SearchItem(cmbRigaLen.Text)
        Dim flag As Boolean = _var_lenCol Is Nothing And _var_lenRiga Is Nothing
        If flag Then
            cmbVarLen.Text = ""
            cmbVarLen.Enabled = False
            Exit Sub
        Else
            cmbVarLen.Enabled = True
        End If
        If cmbVarLen.Text <> "" Then Exit Sub ' è già stato inserito
        cmbVarLen.Items.Clear()
        For Each k As tag_CONTROLLO_MAX In cmList.Items
            If k.ObjG.IsVariabile Then
                cmbVarLen.Items.Add(k.NomeID)
            End If
        Next
    End Sub
    ' Determina se _varDim1 è compatibile con _varDim2
    Private Function varCompatibili(_varDim1 As tag_CONTROLLO_MAX, _varDim2 As tag_CONTROLLO_MAX) As Boolean
        ' Returns True only when the first argument is a variable whose Len equals
        ' TableProp.VAR_LEN_1; a variable with any other Len, or an item that is not a variable,
        ' gives False.
        Dim esito As Boolean = False
        If _varDim1.ObjG.IsVariabile Then
            If _varDim1.Len = TableProp.VAR_LEN_1 Then
                esito = True
            End If
        End If
        Return esito
    End Function
End Class
