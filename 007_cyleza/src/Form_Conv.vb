' Lets the user browse, create, copy and test named converters kept by ConverterReader, and
' optionally pick one by double-clicking it. Selecting a list entry loads that converter into the
' tabbed editor. Before the selection changes, the dialog closes, or a command runs,
' commit_current_state rebuilds a converter from the widgets and compares it with the stored one,
' asking whether to save any difference. set_displayed_convertion and set_target_convertion are
' mirror images that move a tag_Converter into and out of the controls. The tab index decides the
' converter mode. name_selected is shared state: it is the converter under edit and also the value
' GetConverterName returns.
Imports max_Comm
Imports CommonLibVB.Utils

Public Class Form_Conv

    Private Const Form_Title As String = "Converter: "
    Private Const Form_Conv_Add_Msg As String = "Name of the new converter:"
    Private Const Form_Conv_Add_Title As String = "New converter"
    Private Const Form_Conv_Add_Nope As String = "A converter with this name already exists."
    Private Const Form_Conv_Mod_Msg As String = "Name of the copy of the selected converter:"
    Private Const Form_Conv_Mod_Title As String = "Copy converter"
    Private Const Form_Conv_Mod_Nope As String = Form_Conv_Add_Nope
    Private Const Form_Conv_Txt_Msg As String = "Prefix to put before each text id (empty for none):"
    Private Const Form_Conv_Txt_Title As String = "Text ids"
    Private Const Form_Conv_Rem_Msg As String = "Remove the selected converter?"
    Private Const Form_Conv_Rem_Title As String = "Remove converter"
    Private Const Form_Conv_Rem_Yep As String = "Removing a converter is not available."
    ' Row titles of the external function's seven coefficients and six parameter names.
    Private Const sExt0 As String = "C0", sExt1 As String = "C1", sExt2 As String = "C2", sExt3 As String = "C3",
                  sExt4 As String = "C4", sExt5 As String = "C5", sExt6 As String = "C6"
    Private Const sP0 As String = "P0", sP1 As String = "P1", sP2 As String = "P2", sP3 As String = "P3",
                  sP4 As String = "P4", sP5 As String = "P5"
#Region "State variables"
    ''' <summary>
    ''' Working copy used by the compute buttons; it is replaced on every selection, add and copy.
    ''' </summary>
    Private CurrentConv As tag_Converter = Nothing
    ''' <summary>
    ''' Name of the converter under edit; an empty string means none, and commit_current_state then
    ''' does nothing.
    ''' </summary>
    Private name_selected As String = ""
    ''' <summary>
    ''' True only when the form was built with a preselected name, so that a double-click counts as
    ''' a confirmed choice.
    ''' </summary>
    Private is_checkable As Boolean = False
    ''' <summary>
    ''' Set by a double-click in checkable mode; the closing handler keeps name_selected only when
    ''' this is set.
    ''' </summary>
    Private was_checked_ok As Boolean = False

#End Region
#Region "Form setup"

    Public Sub New()
        InitializeComponent()
        ' Filling the list selects an entry, which fires callback_select; name_selected is still
        ' empty at that point, so the first commit check returns at once.
        fill_avail_convs("")
    End Sub

    Public Sub New(ByVal selected_name As String)
        InitializeComponent()
        fill_avail_convs(selected_name)
        ' Set after filling the list, so the selection event raised while filling runs with the
        ' default state.
        Me.is_checkable = True
        Me.name_selected = selected_name
    End Sub

    Private Sub commit_current_state()
        If name_selected = "" Then
            Exit Sub
        End If
        ' Builds a converter from the current widget contents and compares it with the stored copy
        ' by their ToString forms; only a difference in that text triggers the save prompt.
        Dim edited_conv As New tag_Converter(name_selected)
        set_target_convertion(edited_conv)
        Dim stored_conv As New tag_Converter(name_selected)
        If Not ConverterReader.Search(name_selected, stored_conv) Then
            ' Reached when the edited name is no longer in ConverterReader, and the exception
            ' propagates to whichever event handler called this method.
            Throw New Exception("Converter not found")
        End If
        If edited_conv.ToString() <> stored_conv.ToString() Then
            If MsgBox(name_selected + " has been changed. Save the changes?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Converters") = MsgBoxResult.Yes Then
                ConverterReader.Modify(name_selected, edited_conv)
                ' Flag read elsewhere, so other code can reload its configuration after a saved
                ' change.
                force_reload_current_config = True
            End If
        End If
    End Sub

    Private Sub fill_avail_convs(ByVal selected_name As String)
        With ConverterReader
            .Open()
        End With
        Dim conv_names() As String = ConverterReader.ToStrings()
        For Each conv_name As String In conv_names
            main_lst.Items.Add(conv_name)
        Next
        If conv_names.Length > 0 Then
            If selected_name = "" Then
                main_lst.SelectedIndex = 0
            Else
                ' Setting SelectedItem to a name that is not in the list leaves the selection
                ' unchanged.
                main_lst.SelectedItem = selected_name
            End If
        Else
            ' With no converters there is nothing to edit, so the editor tabs are disabled until
            ' callback_add or callback_modify enables them again.
            tab.Enabled = False
        End If
    End Sub

    Public Function GetConverterName() As String
        ' Blocks until the dialog closes; the closing handler has already cleared name_selected
        ' unless the user confirmed by double-click, so a plain close returns an empty string.
        Me.ShowDialog()
        Return name_selected
    End Function
    Private Sub callback_formclosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' Pending edits are offered for saving before the result is decided, whether or not a
        ' converter was picked.
        commit_current_state()
        If was_checked_ok Then
            Exit Sub
        End If
        name_selected = ""
    End Sub

    Private Sub callback_select(ByVal sender As Object, ByVal e As EventArgs) Handles main_lst.SelectedIndexChanged
        ' The commit check runs while name_selected still names the previous converter, so the
        ' edits are compared against the right stored entry.
        commit_current_state()
        Dim seled As Integer = main_lst.SelectedIndex
        If seled = -1 Then
            name_selected = ""
            Exit Sub
        End If
        Dim item_name As String = CType(main_lst.SelectedItem, String)
        Me.name_selected = item_name
        CurrentConv = New tag_Converter
        ' When the search fails, name_selected already holds the new name, but the widgets and the
        ' title still show the previous converter.
        If Not ConverterReader.Search(item_name, CurrentConv) Then
            Exit Sub
        End If
        set_displayed_convertion(CurrentConv)
        Me.Text = Form_Title & item_name
    End Sub

    Private Sub main_lst_DoubleClick(sender As Object, e As EventArgs) Handles main_lst.DoubleClick
        ' Outside checkable mode a double-click only closes the form, and GetConverterName then
        ' returns an empty string.
        If is_checkable Then
            was_checked_ok = True
        End If
        Me.Close()
    End Sub

#End Region

#Region "run-time commands"

    Private Sub callback_add(ByVal sender As Object, ByVal e As EventArgs) Handles NewToolStripButton.Click
        commit_current_state()

        Dim can_be_made As Boolean = False
        Dim entered_name As String = ""
        ' Repeats until the name is unused; the last entry is offered again as the default, and an
        ' empty or cancelled input ends the command without adding anything.
        While Not can_be_made
            entered_name = InputBox(Form_Conv_Add_Msg, Form_Conv_Add_Title, entered_name).Trim
            If entered_name = "" Then
                Exit Sub
            End If
            If Not ConverterReader.Search(entered_name) Then
                can_be_made = True
            Else
                MsgBox(Form_Conv_Add_Nope)
            End If
        End While

        ' Memorizza ora le informazioni nel parameter reader
        CurrentConv = New tag_Converter(entered_name)
        ConverterReader.Add(CurrentConv)
        ' Selecting the new entry fires callback_select, which loads the freshly added converter
        ' into the widgets.
        main_lst.Items.Add(entered_name)
        main_lst.SelectedItem = entered_name
        ' Abilita gli item
        tab.Enabled = True

    End Sub

    ''' <summary>
    ''' Makes a copy of the converter shown in the editor under a new name, taken from the widgets
    ''' rather than from the store, so unsaved edits are copied too.
    ''' </summary>
    Private Sub callback_modify(ByVal sender As Object, ByVal e As EventArgs) Handles DeleteToolStripButton.Click
        commit_current_state()

        Dim can_be_made As Boolean = False
        Dim entered_name As String = ""
        If name_selected <> "" Then
            ' Offers the current name as the starting text, which is already taken, so the user
            ' must change it before the loop accepts it.
            entered_name = name_selected
        End If
        While Not can_be_made
            entered_name = InputBox(Form_Conv_Mod_Msg, Form_Conv_Mod_Title, entered_name).Trim
            If entered_name = "" Then
                Exit Sub
            End If
            If Not ConverterReader.Search(entered_name) Then
                can_be_made = True
            Else
                MsgBox(Form_Conv_Mod_Nope)
            End If
        End While

        ' Memorizza ora le informazioni nel parameter reader
        CurrentConv = New tag_Converter(entered_name)

        set_target_convertion(CurrentConv)
        If CurrentConv.CurrentMode = ConverterMode.VERBAL Then
            ' For verbal converters the user may give a prefix, which is put before every text id;
            ' for example "A_" turns "ID1" into "A_ID1", and an empty answer leaves the ids
            ' unchanged.
            Dim append_item As String = InputBox(Form_Conv_Txt_Msg, Form_Conv_Txt_Title, "").Trim
            If Not append_item = "" Then
                For i As Integer = 0 To CurrentConv.VerbalTextIds.Length - 1
                    CurrentConv.VerbalTextIds(i) = append_item + CurrentConv.VerbalTextIds(i)
                Next
            End If
        End If
        ConverterReader.Add(CurrentConv)
        main_lst.Items.Add(entered_name)
        main_lst.SelectedItem = entered_name
        tab.Enabled = True


    End Sub

    Private Sub callback_save(ByVal sender As Object, ByVal e As EventArgs) Handles SaveToolStripButton.Click
        MsgBox("Function not available", MsgBoxStyle.Critical, "Converters")
    End Sub

    Private Sub callback_rem(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripButton.Click
        Dim seled As Integer = main_lst.SelectedIndex
        If seled = -1 Then
            Exit Sub
        End If
        If MsgBox(Form_Conv_Rem_Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Form_Conv_Rem_Title) = MsgBoxResult.Yes Then
            ' After confirmation this only reports that removal is not available; the list and the
            ' store stay unchanged.
            MsgBox(Form_Conv_Rem_Yep, MsgBoxStyle.Critical, Form_Conv_Rem_Title)
        End If
    End Sub

    Private Sub callback_compute(ByVal sender As Object, ByVal e As EventArgs) Handles bt_ecu_to_standard2.Click
        commit_current_state()
        ' Reloads CurrentConv from the widgets, so the result reflects the editor contents even
        ' when the save prompt was declined.
        set_target_convertion(CurrentConv)
        Me.tx_ecu_to_standard2.Text = CurrentConv.Compute(String2Double(Me.tx_ecu_to_standard1.Text))
    End Sub

    Private Sub callback_rat_to_standard(ByVal sender As Object, ByVal e As EventArgs) Handles bt_standard_to_ecu2.Click
        commit_current_state()
        set_target_convertion(CurrentConv)
        ' The same standard value is converted twice, with 0 and with 1 as the second ToEcu
        ' argument, and each result goes to its own text box.
        Me.tx_ecu_to_standard2prev.Text = CurrentConv.ToEcu(String2Double(Me.tx_standard_to_ecu2.Text), 0)
        Me.tx_standard_to_ecu2prev.Text = CurrentConv.ToEcu(String2Double(Me.tx_standard_to_ecu2.Text), 1)
    End Sub

#End Region

#Region "State transfer"

    ''' <summary>
    ''' Tab order is 0 rational, 1 external function, 2 formula, 3 table and 4 verbal; both table
    ''' modes share tab 3, and get_mode_from_tabs tells them apart by the interpolation checkbox.
    ''' </summary>
    Private Sub set_focused_tab(ByVal m As ConverterMode)
        Select Case m
            Case ConverterMode.RATIONAL_FUNC
                tab.SelectTab(0)
            Case ConverterMode.FUNC_EXT
                tab.SelectTab(1)
            Case ConverterMode.FORMULA
                tab.SelectTab(2)
            Case ConverterMode.TABLE_STEP, ConverterMode.TABLE_INTERP
                tab.SelectTab(3)
            Case ConverterMode.VERBAL
                tab.SelectTab(4)
        End Select
    End Sub


    Private Sub set_ext_table_data(ByRef conv As tag_Converter)
        With lvp_ext_data
            Dim req_vals() As String = {
                sExt0, sExt1, sExt2, sExt3, sExt4, sExt5, sExt6
                }
            .Rows.Clear()
            For i As Integer = 0 To req_vals.Length - 1
                Dim Row As New DataGridViewRow
                Row.CreateCells(lvp_ext_data)

                Row.Cells(0).Value = req_vals(i)
                ' Reads seven coefficients, indices 0 to 6, so conv.ExtCoeff must hold at least
                ' seven entries.
                Row.Cells(1).Value = CDbl(conv.ExtCoeff(i))
                .Rows.Add(Row)
            Next
        End With
        With lvp_array_coeff
            Dim req_vals() As String = {
                sP0, sP1, sP2, sP3, sP4, sP5
                }
            .Rows.Clear()
            For i As Integer = 0 To req_vals.Length - 1

                Dim Row As New DataGridViewRow
                Row.CreateCells(lvp_array_coeff)
                Row.Cells(0).Value = req_vals(i)
                Row.Cells(1).Value = conv.ExtNames(i)

                .Rows.Add(Row)
            Next
        End With
    End Sub

    Private Sub set_verint_data(ByRef conv As tag_Converter)
        With lvp_table
            .Rows.Clear()
            For i As Integer = 0 To conv.TableX.Length - 1
                Dim Row As New DataGridViewRow
                Row.CreateCells(lvp_table)
                Row.Cells(0).Value = CDbl(conv.TableX(i))
                Row.Cells(1).Value = CDbl(conv.TableY(i))
                .Rows.Add(Row)
            Next
        End With
    End Sub

    Private Sub set_verext_data(ByRef conv As tag_Converter)
        With Me.lvp_ver
            .Rows.Clear()
            For i As Integer = 0 To conv.VerbalX.Length - 1
                Dim Row As New DataGridViewRow
                Row.CreateCells(lvp_table)
                Row.Cells(0).Value = CDbl(conv.VerbalX(i))
                Try
                    ' A text id array shorter than VerbalX gives blank text cells instead of
                    ' stopping the fill.
                    Row.Cells(1).Value = conv.VerbalTextIds(i)
                Catch ex As Exception
                    Row.Cells(1).Value = ""
                End Try
                .Rows.Add(Row)
            Next
        End With
    End Sub

    Private Sub set_displayed_convertion(ByRef conv As tag_Converter)
        set_focused_tab(conv.CurrentMode)
        ' RatCoeff indices 0 to 5 map to fixed text boxes; set_target_convertion reads the same
        ' boxes back into the same indices.
        Me.Tx_lur.Text = conv.RatCoeff(0)
        Me.tx_num1.Text = conv.RatCoeff(1)
        Me.tx_num2.Text = conv.RatCoeff(2)
        Me.tx_standard_to_ecu1.Text = conv.RatCoeff(3)
        Me.tx_standard_to_ecu0.Text = conv.RatCoeff(4)
        Me.tx_ecu_to_standard0.Text = conv.RatCoeff(5)
        ' Clears the results of any earlier compute so that they do not appear to belong to this
        ' converter.
        Me.tx_ecu_to_standard2prev.Text = ""
        Me.tx_ecu_to_standard2.Text = ""
        set_ext_table_data(conv)
        set_verint_data(conv)
        set_verext_data(conv)
        Me.lbl_file_read_interp.Checked = conv.Interpolation
        Me.rtx_formule.Text = conv.Formula
        Me.rtx_formule_inv.Text = conv.FormulaInv
        ' The combo box has one extra leading entry, so ExtX -1 shows as index 0 and ExtX 0 as
        ' index 1.
        Me.cmb_ext.SelectedIndex = conv.ExtX + 1

    End Sub

    Private Sub set_target_convertion(ByRef conv As tag_Converter)
        With conv
            .CurrentMode = get_mode_from_tabs()
        End With
        conv.RatCoeff(0) = String2Double(Tx_lur.Text)
        conv.RatCoeff(1) = String2Double(tx_num1.Text)
        conv.RatCoeff(2) = String2Double(tx_num2.Text)
        conv.RatCoeff(3) = String2Double(tx_standard_to_ecu1.Text)
        conv.RatCoeff(4) = String2Double(tx_standard_to_ecu0.Text)
        conv.RatCoeff(5) = String2Double(tx_ecu_to_standard0.Text)
        conv.Interpolation = Me.lbl_file_read_interp.Checked
        conv.Formula = Me.rtx_formule.Text
        conv.FormulaInv = Me.rtx_formule_inv.Text
        ' Undoes the one-entry offset used in set_displayed_convertion, so combo index 0 stores
        ' ExtX -1.
        conv.ExtX = cmb_ext.SelectedIndex - 1
        get_ext_table_data(conv)
        get_verint_table_data(conv)
        get_verext_table_data(conv)

    End Sub

    ''' <summary>
    ''' A tab index outside 0 to 4 returns the default value of ConverterMode.
    ''' </summary>
    Private Function get_mode_from_tabs() As ConverterMode
        Dim current_tab As Integer = tab.SelectedIndex
        Select Case current_tab
            Case 0
                Return ConverterMode.RATIONAL_FUNC
            Case 1
                Return ConverterMode.FUNC_EXT
            Case 2
                Return ConverterMode.FORMULA
            Case 3
                If Me.lbl_file_read_interp.Checked Then
                    Return ConverterMode.TABLE_INTERP
                Else
                    Return ConverterMode.TABLE_STEP
                End If
            Case 4
                Return ConverterMode.VERBAL
        End Select
    End Function

    Private Sub get_ext_table_data(ByRef conv As tag_Converter)
        With lvp_ext_data
            For i As Integer = 0 To .Rows.Count - 1
                ' Writes one coefficient per grid row, so the ExtCoeff array must have at least as
                ' many entries as the grid has rows.
                conv.ExtCoeff(i) = String2Double(.Rows(i).Cells(1).Value)
            Next
        End With
        With lvp_array_coeff
            For i As Integer = 0 To .Rows.Count - 1
                conv.ExtNames(i) = CStr(.Rows(i).Cells(1).Value)
            Next
        End With
    End Sub

    Private Sub get_verint_table_data(ByRef conv As tag_Converter)
        With lvp_table
            ' The last grid row is not read; with four rows the arrays are resized to indices 0 to
            ' 2 and receive three points, and with one row they become empty.
            ReDim conv.TableX(.Rows.Count - 2)
            ReDim conv.TableY(.Rows.Count - 2)
            For i As Integer = 0 To .Rows.Count - 2
                conv.TableX(i) = String2Double(.Rows(i).Cells(0).Value)
                conv.TableY(i) = String2Double(.Rows(i).Cells(1).Value)
            Next
        End With
    End Sub

    Private Sub get_verext_table_data(ByRef conv As tag_Converter)
        With lvp_ver
            ' The same rule as the numeric table holds here: the last grid row is left out, and
            ' each X value is rounded to an Integer by CInt.
            ReDim conv.VerbalX(.Rows.Count - 2)
            ReDim conv.VerbalTextIds(.Rows.Count - 2)
            For i As Integer = 0 To .Rows.Count - 2
                conv.VerbalX(i) = CInt(String2Double(.Rows(i).Cells(0).Value))
                conv.VerbalTextIds(i) = CStr(.Rows(i).Cells(1).Value)
            Next
        End With
    End Sub

#End Region

End Class
