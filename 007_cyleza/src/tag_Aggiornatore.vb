' Turns decoded device messages into screen updates. ElaboraMessaggio handles each max_Message in
' one of two ways. Diagnostic messages go to the diagnosis form. Other messages are masked,
' converted, handed to callbacks and formatted into strings. Those strings are then written either
' to every visible control bound to a variable or to the single control carried by the message.
' UpdateControlValue picks how to write by the control type read from the control's name.
' tag_MuxPar and tag_WorkerParam are plain data holders that bind a control to a parameter slot
' and bundle the inputs for a worker run.
Imports CommonLib
Imports CommonLibVB
Imports max_Comm
Imports max_Ex

Public Class tag_Aggiornatore
    ''' <summary>
    ''' Set when the instance is built; GRAPH controls use the seconds elapsed since then as their x
    ''' coordinate.
    ''' </summary>
    Private orario_creazione As Date = Date.Now
    Private diagnosi_list As tag_CONTROLLO_DIAG_List
    Private controlli_max As tag_CONTROLLO_MAX_List
    Private my_plot As Form_Plot
    Private my_diag As IDiagForm
    Private my_actives As tag_ActiveControl_List
    Private my_log As Form_Log
    Private my_callbacks As Callbacks
    ''' <summary>
    ''' Stores the shared lists, forms and callback dispatcher without checking them. The plot, log
    ''' and callbacks are tested for Nothing before use further down.
    ''' </summary>
    Public Sub New(ByRef controlli_max As tag_CONTROLLO_MAX_List,
                   ByRef diagnosi_list As tag_CONTROLLO_DIAG_List,
                   ByRef my_plot As Form_Plot,
                   ByRef my_diag As IDiagForm,
                   ByRef my_actives As tag_ActiveControl_List,
                   ByRef my_log As Form_Log,
                   ByRef my_callbacks As Callbacks)
        Me.controlli_max = controlli_max
        Me.diagnosi_list = diagnosi_list
        Me.my_plot = my_plot
        Me.my_diag = my_diag
        Me.my_actives = my_actives
        Me.my_log = my_log
        Me.my_callbacks = my_callbacks
    End Sub

    ''' <summary>
    ''' Passes the raw DTC bytes straight to the diagnosis form and always returns Nothing.
    ''' </summary>
    Public Function ElaboraMessaggioDTC(ByVal b() As Byte) As String

        my_diag.RefreshDataGridView(b)

        Return Nothing
    End Function

    ''' <summary>
    ''' Passes the raw freeze-frame bytes to the diagnosis form and always returns Nothing.
    ''' </summary>
    Public Function ElaboraMessaggioFreezeFrame(ByVal b() As Byte) As String

        my_diag.RefreshFreezeFrameView(b)

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the formatted value strings, or Nothing for diagnostic messages. With
    ''' update_control_value False, it only computes and returns the strings, with no callbacks or
    ''' control writes. bypass_limits reaches only the direct-control path.
    ''' </summary>
    Public Function ElaboraMessaggio(ByVal m As max_Message,
                                     Optional ByVal update_control_value As Boolean = True,
                                     Optional ByVal selected_panel_key As String = "",
                                     Optional ByVal bypass_limits As Boolean = False) As String()
        ' Diagnostic messages are resolved against diagnosi_list, not controlli_max, through the
        ' same ListIndex.
        If m.IsDiagnosi Then
            If my_diag IsNot Nothing Then
                Dim dgi As tag_CONTROLLO_DIAG = diagnosi_list.Items(m.ListIndex)
                Dim cd As cDiagnosiGruppo = Nothing
                cd = New cDiagnosiGruppo(dgi.NomeID)
                cd.CurrentDiagOffsetType = m.CurrentDiagOffsetType
                cd.HasCurrentStatusOffset = dgi.HasCurrentStatusOffset
                ' The lifetime, logbook and logbook-version offsets update the ECU info and return
                ' early, without refreshing the error grid.
                If cd.CurrentDiagOffsetType = tag_CONTROLLO_DIAG_List.DiagOffsetType.lifetime Then
                    my_diag.UpdateEcuInfoLifeTime(m.Vread)
                    Return Nothing
                End If
                If cd.CurrentDiagOffsetType = tag_CONTROLLO_DIAG_List.DiagOffsetType.logbook Then
                    my_diag.UpdateEcuInfoLogBook(dgi.NomeID, m.CodiceErrore, m.Vread)
                    Return Nothing
                End If
                If cd.CurrentDiagOffsetType = tag_CONTROLLO_DIAG_List.DiagOffsetType.LogBooksVersion Then
                    my_diag.UpdateEcuInfoLogBooksVersion(m.Vread)
                    Return Nothing
                End If
                Dim v1 As UInt64
                Dim v2 As Int64
                ' A zero status still yields one entry, code 0, so the grid shows an explicit
                ' no-error row.
                If m.Vread(0) = 0 Then
                    cd.Errori.Add(New cDiagnosiGruppo.cErrore(m.Vread(0), dgi.Converter.Compute_VerbalTextId(m.Vread(0))))
                Else
                    ' Builds a one-bit mask at the top bit of a value TipoLength bytes wide and
                    ' walks it down to bit 0. With TipoLength 2, the mask starts at &H8000, and a
                    ' read of &H0005 adds errors 4 then 1.
                    v1 = 128UL << (dgi.TipoLength - 1) * 8
                    For i% = 0 To dgi.TipoLength * 8 - 1
                        v2 = v1 And m.Vread(0)
                        If v2 = v1 Then
                            cd.Errori.Add(New cDiagnosiGruppo.cErrore(v2, dgi.Converter.Compute_VerbalTextId(v2)))
                        End If
                        v1 = v1 >> 1
                    Next
                End If
                my_diag.RefreshDataGridView(cd)
            End If
            Return Nothing
        End If
        ' One string per read value; Len must be at least 1.
        Dim sval(m.Len - 1) As String
        ' All ones means no mask, which matches the default in tag_MuxPar. Masking is allowed only
        ' for a single unsigned one-byte value; anything else throws.
        If m.Mask <> &HFFFFFFFFUI Then
            If m.Len > 1 Then Throw New Exception("Errore: mascheratura massimo supportata per multimessaggi di lunghezza = 1.")
            If m.Signed Then Throw New Exception("Errore: mascheratura massimo supportata per multimessaggi a 8 bit.")
            If m.Size > 1 Then Throw New Exception("Errore: mascheratura massimo supportata per multimessaggi a 8 bit.")
            Dim msk_val As Byte = m.Vread(0) And m.Mask
            ' Scales the masked bits down by the mask. With mask &H04, a read of &H0F gives 4, and
            ' 4 / 4 stores 1.
            m.Vread(0) = msk_val / m.Mask
        End If
        Dim c = controlli_max.Items(m.ListIndex)
        ' With a converter, only the VERBAL and RATIONAL_FUNC modes fill the strings through
        ' Compute. Without one, the raw read values are copied as text.
        If c.Converter IsNot Nothing Then
            Select Case c.Converter.CurrentMode
                Case ConverterMode.VERBAL, ConverterMode.RATIONAL_FUNC
                    For i% = 0 To m.Len - 1
                        sval(i) = c.Converter.Compute(m.Vread(i))
                    Next
            End Select
        Else
            For i% = 0 To m.Len - 1
                sval(i) = m.Vread(i)
            Next
        End If

        ' Callbacks get a copy of the raw read values, not the formatted strings, and only when
        ' the controls are being updated.
        If update_control_value AndAlso c.HasCallbacks AndAlso my_callbacks IsNot Nothing Then
            my_callbacks.Aziona(c, Callbacks.CallbackMode.OnMessageReceived, m.Vread.ToArray)
        End If

        For i% = 0 To m.Len - 1
            ' A format holding X sets the hex width from its digits. For "X4", the pattern is
            ' {0:x4}, so 255 becomes "00ff" in lower case.
            If m.Formato.ToUpper.Contains("X") Then
                Dim dec_num As UInt16 = System.Convert.ToUInt16(m.Formato.ToUpper.Replace("X", ""))
                sval(i) = String.Format("{0:x" & dec_num & "}", System.Convert.ToUInt16(String2Double(sval(i))))
            Else
                ' The format is appended after "{0", so it must start with ":" or ","; for example
                ' ":0.00" makes 3.14159 "3.14".
                sval(i) = String.Format("{0" & m.Formato & "}", String2Double(sval(i)))
            End If
        Next
        If Not update_control_value Then Return sval

        ' A variable updates all its visible bound controls and the plot. Otherwise, only the
        ' control carried by the message is written.
        If m.o.IsVariabile Then
            UpdateVarControlValue(m.o.NomeID, sval, selected_panel_key)
            If my_plot IsNot Nothing Then
                ' The plot receives the first value divided by Scala, so a value of 250 with Scala
                ' 10 plots 25.
                my_plot.UpdateCurve(m.o.NomeID, String2Double(sval(0)) / m.Scala)
            End If
        Else
            UpdateControlValue(m.Control, m.o.NomeID, sval, bypass_limits)
        End If
        Return sval
    End Function

    ''' <summary>
    ''' Wraps one value into a one-element array and uses the default panel key.
    ''' </summary>
    Public Sub UpdateVarControlValue(ByVal nome_id As String,
                                     ByRef valore As String)
        Dim sval() As String = {valore}
        UpdateVarControlValue(nome_id, sval)
    End Sub

    Public Sub UpdateVarControlValue(ByVal nome_id As String,
                                     ByRef valori() As String,
                                     Optional ByVal selected_panel_key As String = "")
        ' Only controls visible for this variable and panel are written, and always with
        ' bypass_limits False.
        For Each kvp In my_actives.GetVisibleVars(nome_id, selected_panel_key)
            UpdateControlValue(kvp, valori, False)
        Next
    End Sub

    Public Sub UpdateControlValue(ByRef a As tag_ActiveControl,
                                  ByRef sval() As String,
                                  ByVal bypass_limits As Boolean)
        UpdateControlValue(a.CurrentControl, a.NomeId, sval, bypass_limits)
    End Sub


    Public Sub UpdateControlValue(ByRef current_control As Control,
                                  ByVal nome_id As String,
                                  ByRef sval() As String,
                                  ByVal bypass_limits As Boolean)
        ' The control type is parsed from the control's name, so the name must follow the maxObjG
        ' naming scheme.
        Dim o As New maxObjG(current_control.Name)
        Try
            Select Case o.TipoComponenteId
                Case IdControl.TABLE
                    Dim mcontrol As CustomGrid = current_control
                    ' The incoming variable is matched in order against the names the grid is
                    ' bound to: the dot colour, the dot column and row positions, the header
                    ' parameters, and finally the table's own name. The first match wins.
                    Select Case nome_id
                        Case mcontrol.DotColorVarName
                            mcontrol.DotValue = CInt(sval(0))
                        Case mcontrol.ColVarName
                            mcontrol.CalcDotX_Perc(sval(0))
                            mcontrol.CalcDot_ShowPos()
                        Case mcontrol.RowVarName
                            mcontrol.CalcDotY_Perc(sval(0))
                            mcontrol.CalcDot_ShowPos()
                        Case mcontrol.ColParName
                            mcontrol.ColsHeaderValues = sval
                            mcontrol.ReBuildHeaders(bypass_limits, True)
                        Case mcontrol.RowParName
                            mcontrol.RowsHeaderValues = sval
                            mcontrol.ReBuildHeaders(bypass_limits, True)
                        Case o.NomeID
                            ' Fills the matrix row by row from the flat array. In a 2x3 grid, k =
                            ' i*3 + j, so sval(4) lands in row 1, column 1.
                            Dim mat(mcontrol.GridNumRows, mcontrol.GridNumCols) As String
                            Dim k As Integer = 0
                            For i As Integer = 0 To mcontrol.GridNumRows - 1
                                For j As Integer = 0 To mcontrol.GridNumCols - 1
                                    mat(i, j) = sval(k)
                                    k += 1
                                Next
                            Next
                            mcontrol.BuildMatrix(mat, bypass_limits)
                            mcontrol.SelectFirstMatrixCell()
                        Case Else
                            If my_log IsNot Nothing Then my_log.AddLine("Warning: matrix controll can't work on var " & o.NomeID)
                    End Select
                Case IdControl.UPDOWN, IdControl.NUMBER
                    Dim mcontrol As NumericUpDown = current_control
                    Dim v As Decimal = sval(0)
                    ' When bypassing, the limit is widened to include the value instead of
                    ' clamping it. With Min 0 and Max 100, a value of 150 makes Max 150.
                    ' NumericUpDown.Value would throw outside its range.
                    If bypass_limits Then
                        Dim mode As Integer = 0
                        If mcontrol.Minimum > v Then
                            mode = 0 - 1
                        ElseIf mcontrol.Maximum < v Then
                            mode = 0 + 1
                        End If
                        Select Case mode
                            Case -1
                                mcontrol.Minimum = v
                            Case +1
                                mcontrol.Maximum = v
                        End Select
                    Else
                        ' Otherwise the value is clamped, so 150 is shown as 100 and -5 as 0.
                        If mcontrol.Minimum > v Then
                            v = mcontrol.Minimum
                        ElseIf mcontrol.Maximum < v Then
                            v = mcontrol.Maximum
                        End If
                    End If
                    mcontrol.Value = v
                Case IdControl.CHECK
                    CType(current_control, ExtCheckBoxPlus).Checked = CBool(sval(0))
                Case IdControl.PUSHBUTTON
                    CType(current_control, CustomPushButton).Checked = CBool(sval(0))
                Case IdControl.COMBO
                    Dim mcontrol As ComboBox = current_control
                    Dim v As Decimal = sval(0)
                    ' An index outside the items falls back to index 0 and logs a warning. With 3
                    ' items, a value of 3 selects index 0.
                    If v >= 0 And v < mcontrol.Items.Count Then
                        mcontrol.SelectedIndex = System.Convert.ToInt32(v)
                    Else
                        mcontrol.SelectedIndex = 0
                        If my_log IsNot Nothing Then my_log.AddLine("Valore non ammesso.")
                    End If
                Case IdControl.TEXT
                    CType(current_control, CustomTextBox).SelectItem(CInt(sval(0)))
                Case IdControl.Label
                    CType(current_control, Label).Text = sval(0)
                Case IdControl.EXTBAR
                    Dim mcontrol As ProgressBarEx = CType(current_control, ProgressBarEx)
                    mcontrol.Value = sval(0)
                    ' The caption is taken from the control's stored Value after the assignment.
                    mcontrol.Caption = mcontrol.Value
                Case IdControl.VMETER
                    Dim mcontrol As MaxMetersV = CType(current_control, MaxMetersV)
                    mcontrol.Value = String2Double(sval(0))
                Case IdControl.THERMO
                    Dim mcontrol As MaxMetersThermo = CType(current_control, MaxMetersThermo)
                    mcontrol.Value = String2Double(sval(0))
                Case IdControl.LEFTMETER
                    Dim mcontrol As MaxMetersLeft = CType(current_control, MaxMetersLeft)
                    mcontrol.Value = String2Double(sval(0))
                Case IdControl.TACHO
                    Dim mcontrol As AquaGauge = CType(current_control, AquaGauge)
                    Dim v As Single = String2Double(sval(0))
                    mcontrol.Value = v
                    ' The recommended marker follows the current value.
                    mcontrol.RecommendedValue = v
                Case IdControl.Led
                    ' Any integer above zero turns the LED on; zero or negative turns it off.
                    CType(current_control, MaxLed).Active = (CInt(sval(0)) > 0)
                Case IdControl.GRAPH
                    Dim mcontrol As ZedGraph.ZedGraphControl = CType(current_control, ZedGraph.ZedGraphControl)
                    Dim pane As ZedGraph.GraphPane = mcontrol.GraphPane
                    Dim v As Double = String2Double(sval(0))
                    ' Each sample is appended to the first curve at the elapsed seconds. The
                    ' method exits quietly if that curve or its point list is missing.
                    Dim acsp As TimeSpan = Date.Now.Subtract(orario_creazione)
                    Dim curve = CType(pane.CurveList(0), ZedGraph.LineItem)
                    If curve Is Nothing Then Exit Sub

                    Dim list = CType(curve.Points, ZedGraph.IPointListEdit)
                    If list Is Nothing Then Exit Sub

                    Dim t As Double = acsp.TotalSeconds
                    list.Add(t, v)
                    Dim scaleX = pane.XAxis.Scale
                    Dim xrange As Double = scaleX.Max - scaleX.Min
                    ' Scrolls the x axis while keeping its width. With Min 0 and Max 60, a sample
                    ' at t = 61.5 sets Max 61.5 and Min 1.5.
                    If t > scaleX.Max Then
                        scaleX.Max = t
                        scaleX.Min = scaleX.Max - xrange
                    End If
                    ' Recomputes the axes and then forces a repaint so the new point appears.
                    mcontrol.AxisChange()
                    mcontrol.Invalidate()
                Case Else
                    If my_log IsNot Nothing Then my_log.AddLine("Error: TipoControllo non gestito " & o.TipoComponente)
            End Select
        Catch ex As Exception
            ' Any failed cast or conversion for any control type is logged with the control name
            ' and swallowed, so one bad value does not stop the caller.
            If my_log IsNot Nothing Then my_log.AddLine("Errore UpdateControlValue controllo: " & current_control.Name & ", excep: " & ex.Message)
        End Try
    End Sub


End Class

''' <summary>
''' Binds an active control to a parameter offset, a mask and an index into a control list.
''' </summary>
Public Class tag_MuxPar
    Public ActiveInfo As tag_ActiveControl
    ''' <summary>
    ''' The defaults of -1 and an all-ones mask mean no offset, no list entry and no masking.
    ''' </summary>
    Public ParamOffset As Integer = -1
    Public ParamMask As UInt32 = &HFFFFFFFFUI
    Public ListIndex As Integer = -1

    ''' <summary>
    ''' Both properties read through ActiveInfo, so they need it to be set.
    ''' </summary>
    Public ReadOnly Property NomeId As String
        Get
            Return ActiveInfo.NomeId
        End Get
    End Property

    Public ReadOnly Property ControlloVisibile As Boolean
        Get
            Return ActiveInfo.CurrentControl.Visible
        End Get
    End Property

    Sub New(active_info As tag_ActiveControl,
            param_offset As Integer,
            param_mask As UInt32,
            list_index As Integer)
        ActiveInfo = active_info
        ParamOffset = param_offset
        ParamMask = param_mask
        ListIndex = list_index
    End Sub
End Class

''' <summary>
''' Bundles the inputs for one worker run. Mode says which fields matter: messages for reads and
''' writes, the byte for test injection, and the freeze-frame and diagnostic sizes for diagnostics.
''' </summary>
Public Class tag_WorkerParam
    Public Enum ModeList
        ReadSingle
        ReadMulti
        Write
        TestInj
        EnumDiag
    End Enum
    Public Messages() As max_Message
    Public TestInjByte As Byte = 0
    Public Mode As ModeList
    Public FreezeFrameSize As Integer = 0
    Public FreezeFrameNum As Integer = 0
    Public MaxDiagU32 As Integer = 0
    Public Sub New(ByVal p_mode As ModeList)
        Mode = p_mode
    End Sub
    Public Sub New(ByVal p_mode As ModeList, ByVal b As Byte)
        Mode = p_mode
        TestInjByte = b
    End Sub
    ''' <summary>
    ''' ToArray copies the list, so later changes to the caller's list do not reach the worker.
    ''' </summary>
    Public Sub New(ByVal p_mode As ModeList, ByVal m As List(Of max_Message))
        Mode = p_mode
        Messages = m.ToArray
    End Sub
    ''' <summary>
    ''' The array is stored as given, so the caller and the worker share the same array.
    ''' </summary>
    Public Sub New(ByVal p_mode As ModeList, ByVal m() As max_Message)
        Mode = p_mode
        Messages = m
    End Sub
End Class
