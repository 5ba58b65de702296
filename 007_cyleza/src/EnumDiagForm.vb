' Shows enumerated diagnostic codes in a grid and decodes freeze-frame records into a text box.
' The code list comes from configuration text, is split into DiagItems and gets one grid row each,
' below a styled header row. RefreshDataGridView takes a byte array of bit flags: printDiags fills
' the S column from the first block and the C column from the second, then RefreshGVTable hides
' rows that are off in both columns or masked. Calls from other threads are marshalled to the UI
' thread. Closing only hides the form unless CloseExt set its flag first.
Imports CommonLib
Imports max_Comm
Imports CommonLibVB.Utils

Public Class EnumDiagForm
    Implements IDiagForm


#Region "enum define"
  ''' <summary>
  ''' One code from the configured list. Id is its 1-based position, which is also its grid row
  ''' because row 0 is the header.
  ''' </summary>
  Public Class DiagItem
    Public Id As Integer = 0
    Public Name As String = ""
    Public IsVisible As Boolean = True
    Public Desc As String = ""
    Public Sub New(ByVal p_id As Integer, p_name As String)
      Id = p_id
      ' The prefix test ignores case, so ".msk:Pump" gives Name "Pump" with IsVisible False. Such
      ' an item keeps its Id and row but is never shown in the grid, and freeze frames that name
      ' it are left out.
      If p_name.ToUpper.StartsWith(".MSK:") Then
          Name = p_name.Remove(0, 5)
          IsVisible = False
      Else
          Name = p_name
      End If
    End Sub
  End Class

Public Class DiagItems
    Inherits List(Of DiagItem)

    Public Sub New(ByVal t As String)
        ' The text is split on CR only. With CRLF text, the LF stays at the start of the next
        ' piece and Trim removes it. A blank line between CRLF lines leaves a piece of just LF,
        ' which still becomes an item with an empty name and takes an Id.
        Dim l() As String = t.Split(New Char() {CChar(vbCr)}, System.StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer = 0
        For Each s As String In l
            Dim l_s As String = s
            ' Ids are counted before the item is built, so they run 1, 2, 3 with no gaps. This
            ' makes list index = Id - 1.
            i += 1
            Dim d As New DiagItem(i, l_s.Trim)
            Me.Add(d)
        Next

    End Sub
    ''' <summary>
    ''' Number of 32-bit words needed for one bit per item. For 33 items, 32 \ 32 + 1 = 2; for 32
    ''' items, 31 \ 32 + 1 = 1. An empty list also gives 1, because -1 \ 32 truncates to 0.
    ''' </summary>
    Public Function GetMaxDiagU32() As Integer
        Return (Me.Count - 1) \ 32 + 1
    End Function

End Class
#End Region

    Dim m_frmCalibra As Form_Calibra_Base
    Dim m_config As ConfigManager_Ex
    ''' <summary>
    ''' Updated on every click or cell entry in the grid.
    ''' </summary>
    Dim m_lastClickRow As Integer = 0 'indice di riga dell'ultimo click
    ''' <summary>
    ''' Set only by CloseExt; it tells FormClosing to let the close go through.
    ''' </summary>
    Dim m_closeExt As Boolean = False
    Dim m_selectedIndex As Integer = -1

    Dim m_emptyText As String = ""
    ''' <summary>
    ''' printDiags writes these texts, and RefreshGVTable compares cells against m_textOff to decide
    ''' visibility, so changing one text changes both.
    ''' </summary>
    Dim m_textOff As String = ".Vuoto."
    Dim m_textOn As String = "."
    Dim m_colorOff As Color = Color.FromArgb(&HAA, &HFD, &HAA)
    Dim m_colorOn As Color = Color.FromArgb(255, 255, &H2A)
    Dim m_diagItems As DiagItems
    Dim m_ecuInfo As EcuInfo

    Public Sub New(ByRef frm_calibra As Form_Calibra_Base, ByRef config As ConfigManager_Ex)
        InitializeComponent()
        m_frmCalibra = frm_calibra
        m_config = config
        ' Descriptions must be filled in before Init_dataGrid, which copies Desc into each row.
        ' InitDGV_Columns must run first because it clears the rows and adds the header row at
        ' index 0.
        m_diagItems = New DiagItems(config.SetupEnumDiagLista)
        For Each it As DiagItem In m_diagItems
            Dim l_desc = Common.max_Lang.GetText_ComboItem(it.Name)
            it.Desc = l_desc
        Next
        InitDGV_Columns()
        Init_dataGrid()
        Me.lblNoData.Text = "NO DIAG DATA AVAILABLE"
        Me.lblNoData.Visible = True
        Me.dgvDiag.Visible = False
        Me.tabMain.TabPages(0).Text = Common.max_Lang.GetText_MainText(".Diagnosi")
        Me.tabMain.TabPages(1).Text = Common.max_Lang.GetText_MainText(".ECU INFO")
        m_ecuInfo = New EcuInfo(dgvDiag, 4)
        ClearEcuInfo()


    End Sub

    Private Sub EnumDiagForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'set default pos
        Me.Text = ".diag data"
        lblNoData.BringToFront()
        txtFreezeFrames.Text = ""
        ' The freeze-frame panel stays collapsed until PrintFreezeFrames first opens it.
        splitDiag.Panel2Collapsed = True
        Me.Location = New Point(0, 0)
        dgvDiag.ShowCellToolTips = False

    End Sub
    Public Sub ClearEcuInfo() Implements IDiagForm.ClearEcuInfo
        Me.m_ecuInfo.Clear()
        lblGasTime.Text = ""
        lblPetrolTime.Text = ""
        lblTotalTime.Text = ""
        lblEcuTime.Text = ""
        lblGasConsumption.Text = ""
        lblLogBooksVersion.Text = ""

    End Sub
    ''' <summary>
    ''' Each label is read back from m_ecuInfo after it has taken in the new items. The extra
    ''' captions and values are made visible only when the licence check passes, and nothing here
    ''' hides them again.
    ''' </summary>
    Public Sub UpdateEcuInfoLifeTime(ByVal items As List(Of String)) Implements IDiagForm.UpdateEcuInfoLifeTime
        Me.m_ecuInfo.UpdateLifeTime(items)
        lblGasTime.Text = m_ecuInfo.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.GasTime)
        lblPetrolTime.Text = m_ecuInfo.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.PetrolTime)
        lblTotalTime.Text = m_ecuInfo.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.TotalTime)
        lblEcuTime.Text = m_ecuInfo.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.EcuTime)
        lblGasConsumption.Text = m_ecuInfo.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.GasConsumption)
        lblLogBooksVersion.Text = m_ecuInfo.GetLogBooksVersionString()
        If Common.lic.IsPowerOrMore Then
            Me.lblEcuTimeCaption.Visible = True
            Me.lblGasConsumptionCaption.Visible = True
            Me.lblLogBooksCaption.Visible = True
            Me.lblEcuTime.Visible = True
            Me.lblGasConsumption.Visible = True
            Me.lblLogBooksVersion.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Only the stored data changes here. The version label is rewritten on the next
    ''' UpdateEcuInfoLifeTime call.
    ''' </summary>
    Public Sub UpdateEcuInfoLogBooksVersion(ByVal items As List(Of String)) Implements IDiagForm.UpdateEcuInfoLogBooksVersion
        Me.m_ecuInfo.UpdateLogBooksVersion(items)

    End Sub
    Public Sub RefreshDataGridView(d As cDiagnosiGruppo) Implements IDiagForm.RefreshDataGridView
    End Sub

#Region "print diags bytes"
    Private Delegate Sub printDiags_delegate(ByVal p_bytes() As Byte, ByVal a_state As Boolean)
    ''' <summary>
    ''' a_state True reads the first block into column S. False reads the block that follows it into
    ''' column C. The two blocks have the same length, so p_bytes must hold twice numbytes.
    ''' </summary>
    Private Sub printDiags(ByVal p_bytes() As Byte, ByVal a_state As Boolean)
        ' Called from the communication thread: the grid is changed on the UI thread only.
        If Me.InvokeRequired Then
            Me.Invoke(New printDiags_delegate(AddressOf printDiags), p_bytes, a_state)
            Return
        End If
        ' Whole 32-bit words are read. With 40 items that is 2 words = 8 bytes = 64 bits, so the
        ' last 24 bits fall past the last row.
        Dim numbytes As Integer = m_diagItems.GetMaxDiagU32 * 4
        Dim off As Integer = 0
        If Not a_state Then off = numbytes

        Try
            Dim row, col As Integer
            For row = 0 To numbytes - 1
                ' An array shorter than expected throws here. The empty Catch ends the loop, and
                ' rows written before that keep their new values.
                Dim l_byte As Byte = p_bytes(row + off)
                For col = 0 To 7
                    ' Bits are read least significant first, shifted by one for the header row.
                    ' For example, bit 2 of byte 1 maps to row 1*8+2+1 = 11, the item with Id 11.
                    Dim l_row As Integer = row * 8 + col + 1
                    ' Padding bits beyond the last item have no row and are skipped.
                    If l_row < dgvDiag.Rows.Count Then

                        Dim l_dr As DataGridViewRow = dgvDiag.Rows(l_row)

                        ' << binds tighter than And, so this tests a single bit of l_byte.
                        Dim l_isSet As Boolean = (l_byte And 1 << col) <> 0
                        If l_isSet Then
                            If a_state Then
                                l_dr.Cells(2).Style.BackColor = m_colorOn
                                l_dr.Cells(2).Value = m_textOn
                            Else
                                l_dr.Cells(3).Style.BackColor = m_colorOn
                                l_dr.Cells(3).Value = m_textOn
                            End If

                        Else
                            If a_state Then
                                l_dr.Cells(2).Style.BackColor = m_colorOff
                                l_dr.Cells(2).Value = m_textOff
                            Else
                                l_dr.Cells(3).Style.BackColor = m_colorOff
                                l_dr.Cells(3).Value = m_textOff
                            End If
                        End If
                    End If
                Next col

            Next row

        Catch ex As System.Exception
        End Try
    End Sub

    Private Enum INJ_TEST_ALL As Integer
        TEST_SINGOLO
        TEST_ALL
        TEST_STOPPING
    End Enum

    Private Delegate Sub RefreshGVTable_delegate()
    Private Sub RefreshGVTable()
        ' Calls may come from a non-UI thread. Invoke runs this again on the UI thread and waits
        ' for it to finish. The form is asked, not the grid: under Mono a control without a handle
        ' yet (the grid is hidden until the first codes arrive) neither requires nor marshals Invoke.
        If Me.InvokeRequired Then
            Me.Invoke(New RefreshGVTable_delegate(AddressOf RefreshGVTable))
        Else
            Const COL_STATE_S As Integer = 2, COL_STATE_C As Integer = 3

            Dim aziATestare As Boolean = False
            Dim lastItem As Integer = dgvDiag.Rows.Count - 1
            ' Row idx holds the item at list index idx - 1.
            For idx As Integer = 1 To lastItem
                Dim l_dr As DataGridViewRow = dgvDiag.Rows.Item(idx)

                ' A row is hidden only when both columns read m_textOff. A cell still holding its
                ' initial "" does not match, so a visible item stays shown in that case.
                If l_dr.Cells(COL_STATE_S).Value = m_textOff And l_dr.Cells(COL_STATE_C).Value = m_textOff Then
                    l_dr.Visible = False
                Else

                    If Not m_diagItems.Item(idx - 1).IsVisible Then
                        l_dr.Visible = False
                    Else
                        l_dr.Visible = True
                        ' At least one shown row is enough to swap the no-data label for the grid.
                        aziATestare = True
                    End If

                End If
            Next

            If aziATestare Then
                lblNoData.Visible = False
                dgvDiag.Visible = True
            Else
                lblNoData.Visible = True
                dgvDiag.Visible = False
            End If

        End If
    End Sub
#End Region

    ''' <summary>
    ''' Both columns are written before RefreshGVTable, because visibility depends on S and C
    ''' together.
    ''' </summary>
    Public Sub RefreshDataGridView(ByVal p_bytes() As Byte) Implements IDiagForm.RefreshDataGridView
        printDiags(p_bytes, True)
        printDiags(p_bytes, False)
        RefreshGVTable()

    End Sub

    Public Sub RefreshFreezeFrameView(b() As Byte) Implements IDiagForm.RefreshFreezeFrameView
        'leggo le info in freezeFrame e le scrivo in "note"
        Dim st As String = ""

        For i = 0 To b.Length - 1
            st &= b(i).ToString("X02") & " "
        Next
        PrintFreezeFrames(st, b)

    End Sub

    Private Delegate Sub PrintFreezeFrames_delegate(ByVal st As String, ByVal b() As Byte)
    ''' <summary>
    ''' b is taken as numFF consecutive records, each CalcNumBytes long. A shorter array makes
    ''' Array.Copy throw, and nothing here catches it.
    ''' </summary>
    Private Sub PrintFreezeFrames(ByVal st As String, ByVal b() As Byte)
#Region "definition"
        If txtFreezeFrames.InvokeRequired Then
            txtFreezeFrames.Invoke(New PrintFreezeFrames_delegate(AddressOf PrintFreezeFrames), st, b)

        Else
            splitDiag.Panel2Collapsed = False

            ' The text is rebuilt from b alone: a localized title, then one tab-separated line per
            ' record.
            st = ""
            st &= vbCrLf & vbCrLf
            st &= Common.max_Lang.GetText_MainText(".Eeprom Freeze Frame #")

            Dim l_item_clt As ConfigManager_Base.FrameItemCollection = Common.ConfigManager.GetEnumDiagFrameItems
            Dim numbytes As Integer = l_item_clt.CalcNumBytes
            Dim numFF As Integer = Common.ConfigManager.GetEnumDiagFreezeFrameNum
            For i As Integer = 0 To numFF - 1
                Dim errore_enumerato As Boolean = False
                Dim isVisible As Boolean = True
                Dim tmp_st As String = ""
#End Region

                Dim bf(numbytes - 1) As Byte
                ' Record i starts at byte numbytes * i. For example, with 6-byte records, the
                ' third record starts at byte 12.
                Array.Copy(b, numbytes * i, bf, 0, numbytes)
                Dim bb As New MyBuffer(bf)

                For Each it As ConfigManager_Base.FrameItem In l_item_clt

                    Dim l_vt As MyBuffer.VarType = MyBuffer.GetVarType(it.Size, it.Signed)
                    ' Each field is read at its own offset, with a width and sign taken from its
                    ' size and signed flag.
                    Dim l_value As Long = bb.GetVar(CUShort(it.Offset), l_vt)
                    ' &HFF counts as "no mask". Any other mask is ANDed in, so a mask of &H0F
                    ' turns &H3C into &H0C.
                    If it.Mask <> &HFF Then l_value = l_value And it.Mask

                    ' The .ERR field holds a zero-based list index, so 0 names the item with Id 1.
                    If it.Nome = ".ERR" Then
                        ' An index past the list drops the whole record. Exit For also skips the
                        ' fields that follow it.
                        If l_value >= m_diagItems.Count Then
                            errore_enumerato = True
                            Exit For
                        Else
                            tmp_st &= "~" & m_diagItems(l_value).Desc & vbTab
                            ' When a record names a masked item, its line is still built but not
                            ' added to the text.
                            isVisible = m_diagItems(l_value).IsVisible
                        End If


                    ElseIf it.Visible Then
                        ' Fields marked not visible are read but not printed.
                        tmp_st &= it.Nome & ": " & CStr(l_value) & " " & it.Unit & vbTab
                    End If
                Next

                If Not errore_enumerato Then
                    tmp_st &= vbCrLf
                    If isVisible Then st &= tmp_st
                End If
            Next
            st &= vbCrLf
#Region "visibilita e set text"

            splitDiag.Panel2Collapsed = False
            st = st & vbCrLf & ""
            txtFreezeFrames.Text = st
        End If
#End Region

    End Sub

#Region "data grid view diag setup"
    ''' <summary>
    ''' The header text is used as the column name too.
    ''' </summary>
    Private Sub AddColumn(ByVal p_nome As String,
                               Optional ByVal p_sort As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable,
            Optional ByVal p_aling As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim c_tb As New DataGridViewTextBoxColumn
        c_tb.HeaderText = p_nome
        c_tb.Name = p_nome
        c_tb.SortMode = p_sort
        c_tb.DefaultCellStyle.Alignment = p_aling
        Me.dgvDiag.Columns.Add(c_tb)

    End Sub

    ''' <summary>
    ''' The members follow the order in which InitDGV_Columns adds the columns, so they serve as
    ''' column indexes.
    ''' </summary>
    Private Enum DiagColumns As Integer
        COL_NAME
        COL_COIL
        COL_STATE_S
        COL_STATE_C
        COL_NOME
    End Enum
    Private Sub InitDGV_Columns()
        dgvDiag.Columns.Clear()
        dgvDiag.Rows.Clear()

        AddColumn(".Item", , DataGridViewContentAlignment.MiddleRight)
        AddColumn(".Desc")
        AddColumn(".S")
        AddColumn(".C")
        AddColumn(".N")
        dgvDiag.Columns(0).Width = 60
        dgvDiag.Columns(2).Width = 40
        dgvDiag.Columns(3).Width = 40
        dgvDiag.Columns(4).Width = 80
        Dim l_color As Color = Color.DarkGreen
        Dim l_color_text As Color = Color.White
        ' The header is an ordinary read-only row at index 0, not the column headers. That is why
        ' the other methods offset every item by one row.
        Dim l_dr As New DataGridViewRow
        l_dr.CreateCells(dgvDiag)

        l_dr.Cells(0).Value = Common.max_Lang.GetText_MainText(".Id")
        l_dr.Cells(1).Value = Common.max_Lang.GetText_MainText(".Name")
        l_dr.Cells(2).Value = Common.max_Lang.GetText_MainText(".Signal&")
        l_dr.Cells(3).Value = Common.max_Lang.GetText_MainText(".Order&")
        l_dr.Cells(4).Value = Common.max_Lang.GetText_MainText(".Value")

        Dim n As Integer = l_dr.Cells.Count - 1

        For i = 0 To n
            l_dr.Cells(i).Style.BackColor = l_color
            l_dr.Cells(i).Style.ForeColor = l_color_text
            l_dr.Cells(i).Style.Font = New Font(".Arial", 10, FontStyle.Italic)
            l_dr.Cells(i).ReadOnly = True
        Next i
        l_dr.Height = 30
        dgvDiag.Rows.Add(l_dr)

        dgvDiag.ClearSelection()
    End Sub

    ''' <summary>
    ''' One row per item, in Id order, all hidden until RefreshGVTable finds a state for them.
    ''' </summary>
    Private Sub Init_dataGrid()
        Dim l_dr As DataGridViewRow

        For Each z In m_diagItems
            l_dr = New DataGridViewRow
            l_dr.CreateCells(dgvDiag)
            l_dr.Cells(DiagColumns.COL_NAME).Value = AddStartingChar(z.Id.ToString(".2"), "0"c, 4)
            l_dr.Cells(DiagColumns.COL_COIL).Value = z.Desc
            l_dr.Cells(DiagColumns.COL_STATE_S).Value = ""
            l_dr.Cells(DiagColumns.COL_STATE_C).Value = ""
            l_dr.Cells(DiagColumns.COL_NOME).Value = ""

            Dim al1 As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleCenter
            l_dr.Cells(DiagColumns.COL_STATE_S).Style.Alignment = al1
            l_dr.Cells(DiagColumns.COL_STATE_C).Style.Alignment = al1
            l_dr.Cells(DiagColumns.COL_NOME).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            l_dr.Cells(DiagColumns.COL_NAME).ReadOnly = True
            l_dr.Cells(DiagColumns.COL_COIL).ReadOnly = True
            l_dr.Cells(DiagColumns.COL_STATE_S).ReadOnly = True
            l_dr.Cells(DiagColumns.COL_STATE_C).ReadOnly = True
            l_dr.Cells(DiagColumns.COL_NOME).ReadOnly = True

            For i As Integer = 0 To l_dr.Cells.Count - 1
                l_dr.Cells(i).Style.Font = New Font(".Arial", 10, FontStyle.Regular)
                l_dr.Cells(i).Style.ForeColor = Color.Black
                l_dr.Cells(i).Style.BackColor = Color.White
            Next
            l_dr.Cells(DiagColumns.COL_NAME).Style.Font = New Font(".Verdana", 9, FontStyle.Regular)
            l_dr.Height = 24
            l_dr.Visible = False
            dgvDiag.Rows.Add(l_dr)

        Next
        dgvDiag.ClearSelection()
    End Sub
#End Region

#Region "form handler"
    ''' <summary>
    ''' The flag must be set before Close, or FormClosing would cancel the close and only hide the
    ''' form.
    ''' </summary>
    Public Sub CloseExt() Implements IDiagForm.CloseExt
        m_closeExt = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' A close from the window only hides the form, so the instance and its grid survive for a
    ''' later ShowExt. The location is saved only on a close through CloseExt.
    ''' </summary>
    Private Sub EnumDiagForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If m_closeExt Then
            Common.max_User.Save_FormLocation(Me)
            Return
        End If

        e.Cancel = True
        Me.Hide()
        If m_frmCalibra Is Nothing Then Return

        ' When the owner form runs in diagnosis-only mode, hiding this form closes the owner too.
        If m_frmCalibra.ShowOnlyDiagnosi Then
            m_frmCalibra.Close()
        End If

    End Sub


#End Region

    Private Sub dgvDiag_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDiag.CellClick
        m_lastClickRow = e.RowIndex
    End Sub

    Private Sub dgvDiag_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDiag.CellEnter
        m_lastClickRow = e.RowIndex
    End Sub
    Private Sub dgvDiag_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDiag.SelectionChanged
        ' Clearing on every change means no selection ever stays on screen. Clicks are still
        ' recorded in m_lastClickRow.
        dgvDiag.ClearSelection()
    End Sub


#Region "the following are not used"
    Public Sub AggiornaAzioni(ByRef buffer As MyBuffer) Implements IDiagForm.AggiornaAzioni

    End Sub

    Public Function InjectorsTestOn() As Boolean Implements IDiagForm.InjectorsTestOn
        Return False

    End Function
    Public Function GetTestInjByte() As Byte Implements IDiagForm.GetTestInjByte
        Return 0
    End Function

    ''' <summary>
    ''' With no Return, this and SaveDiagnosi give the default False.
    ''' </summary>
    Public Function LoadDiagnosi(ByRef diags As List(Of tag_Diag)) As Boolean Implements IDiagForm.LoadDiagnosi

    End Function

    Public Sub ResetDeafultAzioni() Implements IDiagForm.ResetDeafultAzioni
    End Sub

    Public Function SaveDiagnosi(ByRef diags As List(Of tag_Diag), ByRef m_list As List(Of max_Message)) As Boolean Implements IDiagForm.SaveDiagnosi

    End Function

    Public Sub UpdateEcuInfoLogBook(nome_id As String, codice_errore As Integer, items As List(Of String)) Implements IDiagForm.UpdateEcuInfoLogBook
    End Sub

    Public Sub WriteAllDiags() Implements IDiagForm.WriteAllDiags

    End Sub

    ''' <summary>
    ''' Always True, so callers can tell this form from the bit-based diagnosis forms.
    ''' </summary>
    Public ReadOnly Property IsEnumDiag As Boolean Implements IDiagForm.IsEnumDiag
        Get
            Return True
        End Get
    End Property
#End Region

#Region "common show methods"

    Public Sub ShowExt() Implements IDiagForm.ShowExt
        Me.Visible = True
        ' A minimized form would stay minimized when made visible, so it is restored first.
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        Me.BringToFront()

    End Sub
    Public Function IsVisible() As Boolean Implements IDiagForm.IsVisible
        Return Me.Visible

    End Function
    Public Sub HideExt() Implements IDiagForm.HideExt
        Me.Hide()

    End Sub
#End Region

    Private Sub dgvDiag_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvDiag.CellMouseDoubleClick
    End Sub


End Class
