' Turns edits on calibration-form controls into queued write messages. Each handler parses the
' control's name into a maxObjG, looks up the matching entry in the parameter list, stores its
' position in _listIndex, and passes string values to WriteContrValue. WriteContrValue builds a
' max_Message from that entry's offset, size, sign, mask and converter and appends it to QWrite.
' Diagnostic reset buttons and restore actions use the diagnostic list instead and produce
' messages flagged IsDiagnosi with no list index. Because _listIndex is shared state, every write
' path sets it immediately before calling WriteContrValue. Combo and check changes also call into
' the Depender after writing.
Imports max_Ex
Imports CommonLib
Imports CommonLibVB
Imports max_Comm
Imports Utils = CommonLibVB.Utils

''' <summary>
''' Holds a name, an array of strings and a message-box result; the constructor fills indices 0 to 4
''' of Values with empty strings.
''' </summary>
Public Class TableProp
    ''' <summary>Length of a variable that can size a table dimension: a single value.</summary>
    Public Const VAR_LEN_1 As Integer = 1
    Public Nome As String
    Public Values(5) As String
    Public RetStatus As MsgBoxResult

    Public Sub New()
        For i As Integer = 0 To 4
            Values(i) = ""
        Next
    End Sub
End Class


Public Class CalibraEvent

    ''' <summary>
    ''' When True, DoWriteOperation skips clamping numeric up-down values to the parameter bounds,
    ''' but the values are still written.
    ''' </summary>
    Public LoadingCalibration As Boolean = False

    ''' <summary>
    ''' Parameter descriptors; _listIndex is a position in its Items.
    ''' </summary>
    Private _cmList As tag_CONTROLLO_MAX_List
    ''' <summary>
    ''' Diagnostic descriptors, used only by the diagnostic reset and restore-action writes.
    ''' </summary>
    Private _cdList As tag_CONTROLLO_DIAG_List
    Private _depender As max_Depender

    ''' <summary>
    ''' Outgoing write messages in the order they were produced; this class only appends to it and
    ''' never removes anything.
    ''' </summary>
    Public QWrite As New List(Of max_Message)

    ''' <summary>
    ''' Position in _cmList of the parameter being written, or -1. Every caller sets it, via
    ''' SearchIndex or from tag_MuxPar.ListIndex, just before calling WriteContrValue, which reads
    ''' it. A write with -1 produces nothing.
    ''' </summary>
    Private _listIndex As Integer = -1
    ''' <summary>
    ''' When False, all three write routines return before creating a message, so edits leave
    ''' nothing in QWrite.
    ''' </summary>
    Private _enableWriteMessage As Boolean = False
    ''' <summary>
    ''' WriteContrValue and Write_Azione_Ripristino set this before checking EnableWriteMessage, so
    ''' it records edits even while writing is disabled. Diagnostic reset writes do not set it, and
    ''' nothing here clears it.
    ''' </summary>
    Private _parametriModificati As Boolean = False

    Public Sub New(ByRef cmList As tag_CONTROLLO_MAX_List, ByRef cdList As tag_CONTROLLO_DIAG_List)
        Me._cmList = cmList
        Me._cdList = cdList
    End Sub

    Public Property Depender() As max_Depender
        Get
            Return Me._depender
        End Get
        Set(ByVal value As max_Depender)
            Me._depender = value
        End Set
    End Property

    Public Property EnableWriteMessage() As Boolean
        Get
            Return Me._enableWriteMessage
        End Get
        Set(ByVal value As Boolean)
            Me._enableWriteMessage = value
        End Set
    End Property

    Public Property ParametriModificati() As Boolean
        Get
            Return Me._parametriModificati
        End Get
        Set(ByVal value As Boolean)
            Me._parametriModificati = value
        End Set
    End Property

#Region "Calibra Messages - calibra_ctrl.cs - Dipendenze nell'ambito della calibrazione"

    ''' <summary>
    ''' Builds one write message for the parameter at _listIndex. The start offset moves by
    ''' extra_offset elements of TipoLength each: with Offset 100, TipoLength 2 and extra_offset 3,
    ''' the message starts at 106. Len is the number of strings, so values must not be Nothing.
    ''' </summary>
    Private Sub WriteContrValue(ByVal controlId As String, ByRef values As String(), Optional ByVal extra_offset As Integer = 0)
        Me.ParametriModificati = True
        If Not Me.EnableWriteMessage Then Exit Sub
        If Me._listIndex = -1 Then Exit Sub

        Dim par As tag_CONTROLLO_MAX = Me._cmList.Items(Me._listIndex)
        ' An entry without an offset has no target, so the write is skipped without any message.
        If Not par.HasOffset Then Exit Sub

        Dim msg = New max_Message()
        msg.ListIndex = Me._listIndex
        msg.Size = par.TipoLength
        msg.Signed = par.Signed
        msg.Offset = par.Offset + extra_offset * msg.Size
        msg.Len = values.Length
        msg.Mask = par.Mask
        ' Only control-parameter messages carry the maxObjG and list index; diagnostic messages
        ' leave both empty.
        msg.o = par.ObjG
        msg.Control = Nothing

        msg.Add_Write_Values(values, par.Converter)
        Me.QWrite.Add(msg)
    End Sub

    ''' <summary>
    ''' Targets the entry returned by Get_Reset_Button rather than one chosen by the caller. Len is
    ''' fixed at 1 and the mask covers all 32 bits.
    ''' </summary>
    Private Sub WriteDiagValue(ByRef values As String())
        If Not Me.EnableWriteMessage Then Exit Sub
        Dim diag As tag_CONTROLLO_DIAG = Me._cdList.Get_Reset_Button()

        If diag.HasOffset Then
            Dim msg = New max_Message()
            With msg
                .ListIndex = -1
                .Offset = diag.Offset
                .Size = diag.TipoLength
                .Signed = diag.Signed
                .Len = 1
                .Mask = UInt32.MaxValue
                .o = Nothing
                .Control = Nothing
            End With
            msg.IsDiagnosi = True

            msg.Add_Write_Values(values, diag.Converter)
            Me.QWrite.Add(msg)
        End If

    End Sub

    ''' <summary>
    ''' Scrive l'offset per scaricare l'azione di ripristino nel MAX
    ''' </summary>
    ''' <param name="nome_azione">Nome del messaggio descritto in XML</param>
    ''' <param name="codice_errore">Codice dell'errore per individuare l'elemento del vettore</param>
    ''' <param name="values">Valore da scrivere</param>
    Public Sub Write_Azione_Ripristino(ByVal nome_azione As String, ByVal codice_errore As Short, ByRef values() As String)
        With Me
            .ParametriModificati = True
            If Not .EnableWriteMessage Then Exit Sub

            Dim diag As tag_CONTROLLO_DIAG = ._cdList.Search(nome_azione)
            ' Unknown action names and entries without an offset are ignored, after
            ' ParametriModificati has already been set.
            If diag Is Nothing OrElse Not diag.HasOffset Then Exit Sub

            ' The error code selects an element of the diagnostic vector. Its position is added to
            ' the base offset unscaled, unlike extra_offset in WriteContrValue: Offset 200 with
            ' pos 4 gives 204.
            Dim pos As Integer = diag.VectorMap_GetPos(CInt(codice_errore))
            Dim msg As New max_Message
            With msg
                .ListIndex = -1
                .Offset = diag.Offset + pos
                .Size = diag.TipoLength
                .Signed = diag.Signed
                .Len = 1
                .Mask = UInt32.MaxValue
                .o = Nothing
                .Control = Nothing
                .IsDiagnosi = True
                .Add_Write_Values(values, diag.Converter)
            End With
            .QWrite.Add(msg)
        End With

    End Sub

#End Region

#Region "Gestione dipendenze"

#Region "Tabelle"

    ''' <summary>
    ''' Grid event entry points; each forwards to DoWriteOperation with the table mode that matches
    ''' what changed.
    ''' </summary>
    Public Sub Table_HeaderColContentChanged(sender As Object)
        Me.DoWriteOperation(sender, CalibraEvent.TableWriteMode.HeaderCol)
    End Sub

    Public Sub Table_HeaderRowContentChanged(sender As Object)
        Me.DoWriteOperation(sender, CalibraEvent.TableWriteMode.HeaderRow)
    End Sub

    Public Sub Table_MatrixContentChanged(sender As Object)
        Me.DoWriteOperation(sender, CalibraEvent.TableWriteMode.Matrix)
    End Sub

    ''' <summary>
    ''' Uses the default mode Full, which writes the matrix, then the row header, then the column
    ''' header.
    ''' </summary>
    Public Sub Table_AllGridChanged(sender As Object)
        Me.DoWriteOperation(sender)
    End Sub

    ''' <summary>
    ''' offset is an element index within the table parameter and is passed on as extra_offset, so
    ''' valueChanged is written starting at that element.
    ''' </summary>
    Public Sub Table_RowContentChanged(sender As Object, ByVal valueChanged() As String, ByVal offset As Integer)
        Me.DoWriteOperation(sender, CalibraEvent.TableWriteMode.RowContent, , offset, valueChanged)
    End Sub

    ''' <summary>
    ''' Writes one cell value at element offset within the table parameter.
    ''' </summary>
    Public Sub Table_CellContentChanged(sender As Object, ByVal value As String, ByVal offset As Integer)
        Me.DoWriteOperation(sender, CalibraEvent.TableWriteMode.SingleCell, value, offset)
    End Sub

#End Region

#Region "Pulsanti"

    ''' <summary>
    ''' Writes one fixed value to the parameter named by the button; the button's own state is not
    ''' read.
    ''' </summary>
    Public Sub CmdButton_Click(sender As Object, e As EventArgs)
        Dim btn = DirectCast(sender, Button)
        ' The control name encodes the parameter; maxObjG parses it, and NomeID is the key into
        ' _cmList.
        Dim ctrlObjG As New maxObjG(btn.Name)

        Me._listIndex = Me._cmList.SearchIndex(ctrlObjG.NomeID)

        Dim value As String = cb.djw(57684)
        Dim controlValues As String() = {value}
        Me.WriteContrValue(ctrlObjG.NomeID, controlValues)
    End Sub

    ''' <summary>
    ''' First half of a reset pulse: it disables the button and writes ResetValue.
    ''' Reset_ResetDelayElapsed writes NormalValue and re-enables the button, so a second pulse
    ''' cannot start until the first has completed.
    ''' </summary>
    Public Sub Reset_Click(sender As Object, e As EventArgs)
        Dim btn = DirectCast(sender, CustomResetButton)
        btn.Enabled = False

        Dim ctrlObjG As New maxObjG(DirectCast(btn, Control).Name)
        Me._listIndex = Me._cmList.SearchIndex(ctrlObjG.NomeID)

        Dim value = CStr(btn.ResetValue)
        Dim controlValues As String() = {value}
        Me.WriteContrValue(ctrlObjG.NomeID, controlValues)
    End Sub

    ''' <summary>
    ''' _listIndex is looked up again here because other writes may have changed it since
    ''' Reset_Click ran.
    ''' </summary>
    Public Sub Reset_ResetDelayElapsed(c As CustomResetButton)
        Dim ctrlObjG As New maxObjG(CType(c, Control).Name)
        Me._listIndex = Me._cmList.SearchIndex(ctrlObjG.NomeID)

        Dim normal_value = CStr(c.NormalValue)
        Dim controlValues As String() = {normal_value}
        Me.WriteContrValue(ctrlObjG.NomeID, controlValues)
        c.Enabled = True
    End Sub

    ''' <summary>
    ''' Same pulse as Reset_Click, but for the diagnostic reset entry. The button's name is not
    ''' used, because WriteDiagValue picks its own target.
    ''' </summary>
    Public Sub Reset_Diag_Click(sender As Object, e As EventArgs)
        Dim btn = DirectCast(sender, CustomResetButton)
        btn.Enabled = False

        Dim value = CStr(btn.ResetValue)
        Dim controlValues As String() = {value}
        Me.WriteDiagValue(controlValues)
    End Sub

    ''' <summary>
    ''' Writes NormalValue to the diagnostic reset entry and re-enables the button that
    ''' Reset_Diag_Click disabled.
    ''' </summary>
    Public Sub Reset_Diag_ResetDelayElapsed(c As CustomResetButton)
        Dim normal_value = CStr(c.NormalValue)
        Dim controlValues As String() = {normal_value}
        Me.WriteDiagValue(controlValues)
        c.Enabled = True
    End Sub

#End Region

    ''' <summary>
    ''' Writes the parameter's default values, taking the list position directly from tag_MuxPar
    ''' instead of searching by name.
    ''' </summary>
    Public Sub DoWriteDefault(ByVal m As tag_MuxPar)
        Dim defaults As String() = Me._cmList.Items(m.ListIndex).DefualtValue_ToStringArray()
        Me._listIndex = m.ListIndex
        Me.WriteContrValue(m.NomeId, defaults)
    End Sub


    Public Sub DoWriteCurrent(ByVal m As tag_MuxPar)
        ' This call sits outside the Try, so a failing cast in Get_Controllo_Valori propagates to
        ' the caller instead of showing a message box.
        Dim values() As String = Me.Get_Controllo_Valori(m.ActiveInfo.CurrentControl, m.ActiveInfo.ObjG, m.ActiveInfo.ActiveMode)
        Me._listIndex = m.ListIndex
        Try
            If values IsNot Nothing Then
                Me.WriteContrValue(m.NomeId, values)
            ElseIf m.ActiveInfo.ObjG.TipoComponenteId <> CType(0, max_Comm.IdControl) Then
                MsgBox(cb.djw(57686) & m.NomeId, MsgBoxStyle.Exclamation, cb.djw(57666))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, cb.djw(57666))
        End Try

    End Sub


    ''' <summary>
    ''' Reads a control's value as strings according to its component type. Simple controls give one
    ''' string; tables give whatever active_mode selects: all cells, the row or column header, a
    ''' variable, or the dot value. Returns Nothing for any other type or mode. sender must be of
    ''' the class the type implies, or DirectCast throws InvalidCastException.
    ''' </summary>
    Public Function Get_Controllo_Valori(ByRef sender As Object, ByVal o As maxObjG, ByVal active_mode As ActiveModeEnum) As String()
        Select Case o.TipoComponenteId
            Case max_Comm.IdControl.LABEL
                Dim ls = DirectCast(sender, Label).Text

                Dim a9() As String = {ls}
                Return a9
            Case max_Comm.IdControl.EXTBAR
                Dim pgb_val = CStr(DirectCast(sender, ProgressBarEx).Value)

                Dim a9() As String = {pgb_val}
                Return a9
            Case max_Comm.IdControl.LED
                ' CInt of a Boolean follows VB rules, giving -1 for True and 0 for False, so the
                ' string is "-1" or "0".
                Dim val = CInt(DirectCast(sender, MaxLed).Active)

                Dim a9() As String = {CStr(val)}
                Return a9
            Case max_Comm.IdControl.LEFTMETER
                Dim val_m = CStr(DirectCast(sender, MaxMetersLeft).Value)

                Dim a9() As String = {val_m}
                Return a9
            Case max_Comm.IdControl.THERMO
                Dim val_t = CStr(DirectCast(sender, MaxMetersThermo).Value)

                Dim a9() As String = {val_t}
                Return a9
            Case max_Comm.IdControl.VMETER
                Dim val_v = CStr(DirectCast(sender, MaxMetersV).Value)

                Dim a9() As String = {val_v}
                Return a9
            Case max_Comm.IdControl.TACHO
                Dim val_g = CStr(DirectCast(sender, AquaGauge).Value)

                Dim a9() As String = {val_g}
                Return a9
            Case max_Comm.IdControl.RESET
                Dim resetButton = DirectCast(sender, CustomResetButton)

                ' Reset buttons report their resting NormalValue, not ResetValue.
                Dim normalValue = CStr(resetButton.NormalValue)

                Dim a9() As String = {normalValue}
                Return a9
            Case max_Comm.IdControl.COMBO
                Dim c = DirectCast(sender, ExtComboBox)

                ' A combo is stored by its selected position, which is -1 when nothing is
                ' selected.
                Dim a9() As String = {CStr(c.SelectedIndex)}
                Return a9
            Case max_Comm.IdControl.CHECK
                Dim ch = DirectCast(sender, ExtCheckBoxPlus)

                ' Checked and unchecked map to two fixed strings, and check boxes and push buttons
                ' use the same pair.
                Dim checkValue As String = cb.djw(57718)
                If ch.Checked Then
                    checkValue = cb.djw(57712)
                End If

                Dim a9() As String = {checkValue}
                Return a9
            Case max_Comm.IdControl.PUSHBUTTON
                Dim ch = DirectCast(sender, CustomPushButton)

                Dim checkValue As String = cb.djw(57718)
                If ch.Checked Then
                    checkValue = cb.djw(57712)
                End If

                Dim a9() As String = {checkValue}
                Return a9
            Case max_Comm.IdControl.UPDOWN
                Dim ud = DirectCast(sender, NumericUpDown)

                ' UPDOWN and NUMBER are formatted identically.
                Dim a9() As String = {Utils.Double2String(CDbl(ud.Value), -1)}
                Return a9
            Case max_Comm.IdControl.NUMBER
                Dim ud = DirectCast(sender, NumericUpDown)

                Dim NumericValue As String = Utils.Double2String(CDbl(ud.Value), -1)

                Dim a9() As String = {NumericValue}
                Return a9
            Case max_Comm.IdControl.TABLE
                Dim mode = active_mode
                Dim g = DirectCast(sender, CustomGrid)

                Select Case mode
                    Case ActiveModeEnum.StandardPar
                        Return g.CellsInLine()
                    Case ActiveModeEnum.TableHeaderRow
                        Return g.RowsHeaderValues
                    Case ActiveModeEnum.TableHeaderCol
                        Return g.ColsHeaderValues
                    Case ActiveModeEnum.TableVarRow
                        Dim s = g.CurrentRowVarValue
                        Dim a9() As String = {s}
                        Return a9
                    Case ActiveModeEnum.TableVarCol
                        Dim s = g.CurrentColVarValue
                        Dim a9() As String = {s}
                        Return a9
                    Case ActiveModeEnum.TableDotColor
                        Dim dot_value = CStr(g.DotValue)
                        Dim a9() As String = {dot_value}
                        Return a9
                    Case Else
                        Return Nothing
                End Select
            Case Else
                Return Nothing
        End Select
    End Function


    ''' <summary>
    ''' Value-change handlers for simple parameter controls. All of them use the default Full mode,
    ''' which matters only for tables.
    ''' </summary>
    Public Sub UpDown_ValueChanged(sender As Object, e As EventArgs)
        Me.DoWriteOperation(sender)
    End Sub

    Public Sub PushButton_CheckedChanged(sender As Object, e As EventArgs)
        Me.DoWriteOperation(sender)
    End Sub

    Public Sub Check_CheckedChanged(sender As Object, e As EventArgs)
        Me.DoWriteOperation(sender)
    End Sub

    Public Sub Combo_SelectedIndexChanged(sender As Object, e As EventArgs)
        Me.DoWriteOperation(sender)
    End Sub

    ''' <summary>
    ''' F4 would open a combo box's drop-down; suppressing the key keeps the list closed from the
    ''' keyboard.
    ''' </summary>
    Public Sub Combo_KeyDown(sender As Object, e As KeyEventArgs)
        If e.KeyCode = Keys.F4 Then e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Selects which part of a table grid to write. DoWriteOperation expands Full into Matrix,
    ''' HeaderRow and HeaderCol; None has no branch and writes nothing.
    ''' </summary>
    Public Enum TableWriteMode
        Matrix
        HeaderCol
        HeaderRow
        Full
        SingleCell
        RowContent
        None
    End Enum

    ''' <summary>
    ''' Reads the control's name through a late-bound property get, parses it, and for parameter
    ''' controls only, writes the value according to the component type. value, extra_offset and
    ''' values are used only by the SingleCell and RowContent table modes.
    ''' </summary>
    Public Sub DoWriteOperation(ByRef sender As Object, Optional ByVal table_mode As TableWriteMode = TableWriteMode.Full, Optional ByVal value As String = "", Optional ByVal extra_offset As Integer = 0, Optional ByVal values() As String = Nothing)
        Dim x = CStr(CallByName(sender, cb.djw(57714), CallType.Get))
        Dim ctrlObjG As New maxObjG(x)

        ' Labels never produce writes; controls that are neither labels nor parameters fall
        ' through with nothing done.
        If ctrlObjG.IsEtichetta Then Return
        If ctrlObjG.IsParametro Then
            Select Case ctrlObjG.TipoComponenteId
                Case IdControl.COMBO
                    Dim combo = DirectCast(sender, ExtComboBox)

                    Me._listIndex = Me._cmList.SearchIndex(ctrlObjG.NomeID)

                    Dim controlValues() As String = {CStr(combo.SelectedIndex)}
                    Me.WriteContrValue(ctrlObjG.NomeID, controlValues)

                    ' The Depender is called only after the write is queued, and
                    ' ProcessingCalibraForm decides which loading routine runs. Push buttons and
                    ' numeric controls skip this step.
                    If Me._depender Is Nothing Then Return
                    If Me._depender.ProcessingCalibraForm Then
                        Me._depender.LoadSingleDep(sender)
                    Else
                        Me._depender.LoadSingleDepU(sender)

                    End If
                Case IdControl.CHECK
                    Dim chk = DirectCast(sender, ExtCheckBoxPlus)

                    Me._listIndex = Me._cmList.SearchIndex(ctrlObjG.NomeID)

                    Dim value1 As String = cb.djw(57705)
                    If chk.Checked Then value1 = cb.djw(57707)

                    Dim controlValues() As String = {value1}
                    Me.WriteContrValue(ctrlObjG.NomeID, controlValues)

                    If Me._depender Is Nothing Then Return
                    If Me._depender.ProcessingCalibraForm Then
                        Me._depender.LoadSingleDep(sender)
                    Else
                        Me._depender.LoadSingleDepU(sender)

                    End If
                Case IdControl.PUSHBUTTON
                    Dim chk = DirectCast(sender, CustomPushButton)

                    Me._listIndex = Me._cmList.SearchIndex(ctrlObjG.NomeID)

                    Dim value1 As String = cb.djw(57705)
                    If chk.Checked Then value1 = cb.djw(57707)

                    Dim controlValues() As String = {value1}
                    Me.WriteContrValue(ctrlObjG.NomeID, controlValues)
                    Exit Sub
                Case IdControl.UPDOWN, IdControl.NUMBER
                    Dim updown = DirectCast(sender, NumericUpDown)
                    Me._listIndex = Me._cmList.SearchIndex(ctrlObjG.NomeID)

                    ' Clamping is skipped while a calibration is loading, so loaded values are
                    ' written as they are.
                    If Not Me.LoadingCalibration Then
                        Dim par As tag_CONTROLLO_MAX = Me._cmList.Items(Me._listIndex)
                        Dim rerange As Boolean = False
                        Dim newvalue As Decimal = 0D
                        ' An out-of-range value is pulled to the nearest bound. With bounds 0 to
                        ' 100 and Value 120, Minimum and Maximum become 0 and 100 and Value
                        ' becomes 100, which is then written.
                        If CDbl(updown.Value) < par.BoundsMin() Then
                            rerange = True
                            newvalue = CDec(par.BoundsMin())
                        ElseIf CDbl(updown.Value) > par.BoundsMax() Then
                            rerange = True
                            newvalue = CDec(par.BoundsMax())
                        End If
                        If rerange Then
                            ' Minimum and Maximum are set before Value because NumericUpDown
                            ' throws ArgumentOutOfRangeException for a Value outside its current
                            ' range.
                            updown.Minimum = CDec(par.BoundsMin())
                            updown.Maximum = CDec(par.BoundsMax())
                            updown.Value = newvalue
                        End If
                    End If

                    ' The value is read after any clamping, so the clamped value is the one
                    ' written.
                    Dim controlValues() As String = {Utils.Double2String(CDbl(updown.Value), -1)}
                    Me.WriteContrValue(ctrlObjG.NomeID, controlValues)
                    Exit Sub
                Case IdControl.TABLE
                    Select Case table_mode
                        Case TableWriteMode.SingleCell
                            Dim g = DirectCast(sender, CustomGrid)
                            Me.WriteTable(g, ctrlObjG.NomeID, TableWriteMode.SingleCell, value, extra_offset)
                            ' sender is ByRef, so the caller's variable gets the grid reference
                            ' back.
                            sender = g
                        Case TableWriteMode.RowContent
                            Dim g = DirectCast(sender, CustomGrid)
                            Me.WriteTable(g, ctrlObjG.NomeID, TableWriteMode.RowContent, , extra_offset, values)
                            sender = g
                        Case TableWriteMode.Matrix
                            Dim g = DirectCast(sender, CustomGrid)
                            Me.WriteTable(g, ctrlObjG.NomeID, TableWriteMode.Matrix)
                            sender = g
                        Case TableWriteMode.HeaderRow
                            Dim g = DirectCast(sender, CustomGrid)
                            Me.WriteTable(g, ctrlObjG.NomeID, TableWriteMode.HeaderRow)
                            sender = g
                        Case TableWriteMode.HeaderCol
                            Dim g = DirectCast(sender, CustomGrid)
                            Me.WriteTable(g, ctrlObjG.NomeID, TableWriteMode.HeaderCol)
                            sender = g
                        Case TableWriteMode.Full
                            Dim g = DirectCast(sender, CustomGrid)
                            Me.WriteTable(g, ctrlObjG.NomeID, TableWriteMode.Matrix)
                            sender = g

                            g = DirectCast(sender, CustomGrid)
                            Me.WriteTable(g, ctrlObjG.NomeID, TableWriteMode.HeaderRow)
                            sender = g

                            g = DirectCast(sender, CustomGrid)
                            Me.WriteTable(g, ctrlObjG.NomeID, TableWriteMode.HeaderCol)
                            sender = g
                    End Select
                    Return
                Case IdControl.LED 'nothing special here (multicolour and green-red LEDs)
            End Select

        End If
    End Sub

    ''' <summary>
    ''' Queues one table write. Matrix, SingleCell and RowContent target the table's own parameter.
    ''' The header modes look up the table entry and retarget _listIndex to the separate parameter
    ''' named as its row or column header, so header values land at that parameter's offset.
    ''' </summary>
    Private Sub WriteTable(ByRef g As CustomGrid, ByVal nome As String, ByVal mode As TableWriteMode, Optional ByVal v As String = "", Optional ByVal extra_offset As Integer = 0, Optional ByVal values() As String = Nothing)
        Dim controlValues() As String
        Select Case mode
            Case TableWriteMode.Matrix
                Me._listIndex = Me._cmList.SearchIndex(nome)

                controlValues = g.CellsInLine()
                Me.WriteContrValue(nome, controlValues)
            Case TableWriteMode.HeaderRow
                Dim pa As tag_CONTROLLO_MAX = Me._cmList.SearchItem(nome)
                Me._listIndex = Me._cmList.SearchIndex(pa.Table_RowsHeaderNomeID)

                Me.WriteContrValue(pa.Table_RowsHeaderNomeID, g.RowsHeaderValues)
            Case TableWriteMode.HeaderCol
                Dim pa As tag_CONTROLLO_MAX = Me._cmList.SearchItem(nome)
                Me._listIndex = Me._cmList.SearchIndex(pa.Table_ColsHeaderNomeID)

                Me.WriteContrValue(pa.Table_ColsHeaderNomeID, g.ColsHeaderValues)
            Case TableWriteMode.SingleCell
                Me._listIndex = Me._cmList.SearchIndex(nome)

                controlValues = {v}
                ' extra_offset counts elements, so cell 5 of a table whose TipoLength is 2 starts
                ' 10 past the table's offset.
                Me.WriteContrValue(nome, controlValues, extra_offset)
            Case TableWriteMode.RowContent
                Me._listIndex = Me._cmList.SearchIndex(nome)

                controlValues = values
                Me.WriteContrValue(nome, controlValues, extra_offset)
            ' Full has nothing to do here, because DoWriteOperation splits it into three modes
            ' before calling.
            Case TableWriteMode.Full

        End Select
    End Sub

#End Region

End Class
