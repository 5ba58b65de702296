''' <summary>
''' A named option holding per-control rules that say whether to hide or disable each control, with
''' conversion to and from a delimited string. SearchDepOptionControllo finds the rule for a name
''' and keeps it as the current rule. UpdateControl then applies that stored rule, so the search
''' must run first. The text form is the option name and DEP_OPTION_DELIMITER, then each kept rule's
''' text followed by DEP_OPTION_CONTROLLI_DELIMITER.
''' </summary>
Public Class DepOption

    Private Const DEP_OPTION_CONTROLLI_DELIMITER As String = "ƒƒ~ôô~ƒƒ"
    ''' <summary>
    ''' String.Split with a string separator takes an array, hence the one-element array.
    ''' </summary>
    Dim DEP_OPTION_CONTROLLI_SPLITTER() As String = {DEP_OPTION_CONTROLLI_DELIMITER}

    Private Const DEP_OPTION_DELIMITER As String = "~~Ç~~Ç~~"
    Dim DEP_OPTION_SPLITTER() As String = {DEP_OPTION_DELIMITER}

    Public NomeOpzione As String
    Public Controlli As New List(Of DepOptionControllo)

    Private _current_cnt As DepOptionControllo = Nothing

    Sub New()
        NomeOpzione = ""
        Controlli.Clear()
    End Sub

    Sub New(nome As String)
        NomeOpzione = nome
        Controlli.Clear()
    End Sub

    ReadOnly Property CurrentDepOptionControllo As DepOptionControllo
        Get
            Return _current_cnt
        End Get
    End Property

    ''' <summary>
    ''' The name goes through max_Comm.maxObjG, and only its NomeComponente is compared, with the
    ''' first match winning. An invalid name returns False but leaves the previous current rule in
    ''' place. A valid name with no match clears it.
    ''' </summary>
    Function SearchDepOptionControllo(nome As String) As Boolean
        Dim dc As New max_Comm.maxObjG(nome)
        If dc.IsValid Then
            For Each c In Controlli
                If c.NomeControllo = dc.NomeComponente Then
                    _current_cnt = c
                    Return True
                End If
            Next
            _current_cnt = Nothing
            Return False
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' For each flag, Checked applies the change (disable or hide), Unchecked reverts it, and Null
    ''' leaves that property untouched. The result is True if at least one of the two flags set a
    ''' property.
    ''' </summary>
    Function UpdateControl(ByRef c As Windows.Forms.Control) As Boolean
        Dim d_c = CurrentDepOptionControllo
        If d_c IsNot Nothing Then
            'D_C esiste'
            Dim ret As Boolean = False
            Select Case _current_cnt.Disabilita
                Case CheckState.Checked
                    c.Enabled = False : ret = True
                Case CheckState.Unchecked
                    c.Enabled = True : ret = True
                Case CheckState.Null
            End Select
            Select Case _current_cnt.Nascondi
                Case CheckState.Checked
                    c.Visible = False : ret = True
                Case CheckState.Unchecked
                    c.Visible = True : ret = True
                Case CheckState.Null
                Case Else

            End Select
            Return ret
        Else
            Return False
        End If
    End Function

    Sub FromText(text As String)
        'Effetuo dello split'
        Dim str_arr = text.Split(DEP_OPTION_SPLITTER, StringSplitOptions.RemoveEmptyEntries)
        'Controlli'
        Dim str As String
        ' This index sits outside the Try, so empty or delimiter-only text throws here. Rules are
        ' appended to the existing Controlli. If the rules part is missing or any rule fails to
        ' parse, Controlli is cleared, including rules added earlier, while the name is kept.
        NomeOpzione = str_arr(0)
        Try
            Dim ctrl_arr = str_arr(1).Split(DEP_OPTION_CONTROLLI_SPLITTER, StringSplitOptions.RemoveEmptyEntries)
            For Each str In ctrl_arr
                Dim ctrl As New DepOptionControllo
                ctrl.FromText(str)
                Controlli.Add(ctrl)
            Next
        Catch ex As Exception
            'Invalid'
            Controlli.Clear()
        End Try
    End Sub

    Function ToText() As String
        Dim ret As String = ""

        'NomeOpzione'
        ret += NomeOpzione
        ret += DEP_OPTION_DELIMITER

        'Controlli'
        For Each c As DepOptionControllo In Controlli
            ' Rules with a blank name, or with both flags Unchecked, are not written. For example,
            ' ("btn", Unchecked, Unchecked) is dropped, while ("btn", Null, Unchecked) is kept.
            ' The trailing delimiter is harmless because FromText removes empty entries.
            If (c.NomeControllo.Trim.Length > 0) And ((c.Nascondi <> CheckState.Unchecked) Or (c.Disabilita <> CheckState.Unchecked)) Then
                ret += c.ToText
                ret += DEP_OPTION_CONTROLLI_DELIMITER
            End If
        Next

        Return ret
    End Function

End Class
