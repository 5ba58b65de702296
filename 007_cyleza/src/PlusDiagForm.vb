' Runs a diagnostics window with a grid that has one row per error code of each error control in
' CDList, plus an injector-test tab and an ECU-info tab. The constructor builds the rows once and
' sorts them with the header pinned first. Later, cDiagnosiGruppo snapshots recolor and show or
' hide rows through the shared CurrentLinesEnabled flag array. The action combo in column AZIONE
' is the editable value. Edits are written at once through
' Form_Diag_Base.MyEvents.Write_Azione_Ripristino, saved as tag_Diag records plus max_Message
' writes, reloaded by LoadDiagnosi, or refreshed from a raw ECU buffer. Row 0 is always the header
' row, so every loop over data rows starts at 1.
Imports max_Comm
Imports System.Drawing.Printing
Imports CommonLibVB
Imports Yogesh.ExcelXml

Public Class PlusDiagForm
    Implements IDiagForm

#Region "Classes&Enums"
    ''' <summary>
    ''' One label line of the printed report. Lines with is_bold set are skipped entirely by
    ''' doc_to_print_PrintPage, both when measuring the label column width and when drawing.
    ''' </summary>
    Private Class PreviewSectionLine

        Public text As String
        Public type As eLineType
        Public is_bold As Boolean = False

        Public Sub New(ByVal txt As String, ByVal tp As eLineType, ByVal t As String)
            text = txt
            type = tp
            ' t is parsed by CBool, so callers pass CStr(True), which is the text "True". A text
            ' that is not a Boolean makes CBool throw.
            is_bold = CBool(t)
        End Sub

        Public Sub New(ByVal txt As String, ByVal tp As eLineType)
            text = txt
            type = tp
        End Sub

    End Class

    ''' <summary>
    ''' Column indexes of DataGridView_Diag. The order must match the seven Add_DGV_Column calls in
    ''' Build_DataGridView, which create columns 0 to 6 in this same order. AddDiagItems uses the
    ''' raw numbers 0 to 6 for the same columns.
    ''' </summary>
    Private Enum NUM As Integer
        DESCRIZIONE_RIGA
        CODICE_ERRORE_ESADECIMALE
        NOME_ID_ERRORE
        VALORE_OFFSET
        INFO
        INFO2
        AZIONE
    End Enum

    ''' <summary>
    ''' Selects which value doc_to_print_PrintPage draws beside each report label.
    ''' </summary>
    Private Enum eLineType As Integer

        VEHICLE_NAME_LINE
        HEADER_LINE
        FIRMWARE_FILE_LINE
        CALIBRATION_FILE_LINE
        DATE_LINE
        ERRORS_LINE
        CONCLUSION_LINE

    End Enum

    ''' <summary>
    ''' Per-row flags kept in CurrentLinesEnabled. ENABLE marks a code reported by a Standard-offset
    ''' group refresh and DISABLE marks one reported by a CurrentStatus refresh, so a row hit by
    ''' both holds 3.
    ''' </summary>
    Private Enum BitManip As Integer
        [NOTHING] = &H0
        ENABLE = &H1
        DISABLE = &H2
        NONE = &H4
    End Enum

    ''' <summary>
    ''' Appearance states that ChangeGraphicInjectorStatus applies to an injector toggle button.
    ''' </summary>
    Private Enum INJECTOR_GRAPHIC_STATUS As Integer
        READY = 0
        [ON] = 1
        OFF = 2
    End Enum

    ''' <summary>
    ''' Pairs a row title (the text shown in column DESCRIZIONE_RIGA) with the diagnostic control it
    ''' came from, so a grid row can be mapped back to its control.
    ''' </summary>
    Private Class DiagBook
        Public RowTitle As String
        Public LogBook As tag_CONTROLLO_DIAG

        Public Sub New(ByVal title As String, ByRef l As tag_CONTROLLO_DIAG)
            Me.RowTitle = title
            Me.LogBook = l
        End Sub
    End Class

    Private Class DiagBookList
        Inherits List(Of DiagBook)

        ''' <summary>
        ''' Linear search that returns the first entry whose title matches exactly, or Nothing. If
        ''' two controls share a title, only the first of them can be found.
        ''' </summary>
        Public Function Search(ByVal row_title As String) As tag_CONTROLLO_DIAG
            For i As Integer = 0 To Me.Count - 1
                If Me.Item(i).RowTitle = row_title Then Return Me.Item(i).LogBook
            Next i
            Return Nothing
        End Function

    End Class

#End Region


#Region "Fields & Del"

    ''' <summary>
    ''' Owning calibration form. Several methods check it and skip their work when it is Nothing.
    ''' </summary>
    Private Form_Diag_Base As Form_Calibra_Base
    Private ConfigManager As ConfigManager_Ex
    ''' <summary>
    ''' Source of all diagnostic controls. Get_Lista_Errori gives the error controls that become
    ''' grid rows. Search by NomeAzione gives the action control whose converter supplies the combo
    ''' items and whose Offset addresses the action bytes.
    ''' </summary>
    Private CDList As max_Comm.tag_CONTROLLO_DIAG_List

    ''' <summary>
    ''' Eight injector toggle buttons built by Setup_Injectors; index i maps to bit i in
    ''' GetTestInjByte.
    ''' </summary>
    Private Injectors_List As List(Of CheckBox)

    ''' <summary>
    ''' Editing control that currently has AfterEditComboBox attached. It is detached before a new
    ''' one is attached, and again on the final close.
    ''' </summary>
    Private lastComboEdited As DataGridViewComboBoxEditingControl = Nothing
    ''' <summary>
    ''' Updated on every CellEnter and CellClick. AfterEditComboBox writes the action for this row,
    ''' so it must point at the row being edited.
    ''' </summary>
    Private lastComboEditedRowIndex As Integer = 0
    ''' <summary>
    ''' Set only by CloseExt. While it is False, FormClosing cancels the close and hides the window
    ''' instead.
    ''' </summary>
    Private Diag_ClosePermission As Boolean = False
    ''' <summary>
    ''' -1 until the first right-click. 0 means the header row, where a menu choice applies to every
    ''' editable row. Any other value selects that row's control group.
    ''' </summary>
    Private CurrentRightClickRow As Integer = -1

    ''' <summary>
    ''' Vehicle name entered before printing, drawn on the VEHICLE_NAME_LINE of the report.
    ''' </summary>
    Private ReportName As String = ""

    Private ReadOnly TEXT_TASTO_MODIFICA_ERRORI As String = Common.max_Lang.GetText_MainText("Modifica Azione Ripristino")
    Private ReadOnly TEXT_TASTO_MODIFICA_ERRORI_DESCRIZIONE As String = Common.max_Lang.GetText_MainText("Descrizione Azione Ripristino")
    Private ReadOnly TEXT_ABILITA_DISABILITA_CON_ALTRE As String = Common.max_Lang.GetText_MainText("ABILITA/DISABILITA CON ALTRE")
    Private ReadOnly TEXT_AVVISO_MODIFICA_AZIONI As String = Common.max_Lang.GetText_MainText("Attenzione! E’ possibile modificare le azioni di ripristino corrispondenti ad un determinato errore! Per ripristinare i valori in centralina uscire dalla finestra di diagnosi e rientrare.")
    ''' <summary>
    ''' Set to True when the injector test checkbox is unchecked. InjectorsTestOn consumes it to
    ''' answer True one extra time.
    ''' </summary>
    Private PerformingHide As Boolean = False
    ''' <summary>
    ''' True when CDList has errors with current-status data; it decides whether the INFO2 column is
    ''' shown, so it must be set before Build_DataGridView runs.
    ''' </summary>
    Private DiagColumnAdded As Boolean = False

    ''' <summary>
    ''' Flag array indexed by position within one group's row list, not by grid row. It is shared
    ''' between calls: a Standard refresh allocates and zeroes it, and a later CurrentStatus refresh
    ''' adds its flags to the same array.
    ''' </summary>
    Private CurrentLinesEnabled() As BitManip

    ''' <summary>
    ''' Declared WithEvents so that doc_to_print_PrintPage draws the page whenever the preview asks
    ''' for it.
    ''' </summary>
    Private WithEvents doc_to_print As New System.Drawing.Printing.PrintDocument
    Private EcuInfoObj As EcuInfo
    ''' <summary>
    ''' Cache mapping row title to control, filled by Build_LogBooks and read by SearchLogBook.
    ''' </summary>
    Private l_books As New DiagBookList

    Private ReadOnly TEXT_ENABLE As String = "ENABLE"
    Private ReadOnly TEXT_DISABLE As String = "DISABLE"
    ''' <summary>
    ''' Green background that goes with the ENABLE text; ColorCellDisabled (yellow) goes with
    ''' DISABLE.
    ''' </summary>
    Private ReadOnly ColorCellEnabled As Color = Color.FromArgb(170, 253, 170)
    Private ReadOnly ColorCellDisabled As Color = Color.FromArgb(255, 255, 42)

#End Region

#Region "Constructor"
    ''' <summary>
    ''' The call order matters. DiagColumnAdded must be known before Build_DataGridView sizes INFO2,
    ''' and the columns and header row must exist before AddDiagItems adds and sorts the data rows.
    ''' Tab titles are set by index before the injector tab (index 1) may be removed, and that
    ''' removal shifts the system-info tab to index 1.
    ''' </summary>
    Public Sub New(ByRef frm_calibra As Form_Calibra_Base, ByRef config As ConfigManager_Ex, ByRef cd_list As tag_CONTROLLO_DIAG_List)


        InitializeComponent()

        Me.Form_Diag_Base = frm_calibra
        Me.ConfigManager = config
        Me.CDList = cd_list

        Me.DiagColumnAdded = Me.CDList.CountErrorsWithCurrentStatus() > 0

        Me.Build_DataGridView()
        Me.AddDiagItems()
        Me.Setup_ResetButton()
        Me.Setup_InjectorsTest()
        Me.Setup_Injectors()
        Me.Setup_InjectorsLabels()

        Me.TabControl1.TabPages(0).Text = Common.max_Lang.GetText_MainText("Diagnosi")
        Me.TabControl1.TabPages(1).Text = Common.max_Lang.GetText_MainText("Test Iniettori")
        Me.TabControl1.TabPages(2).Text = Common.max_Lang.GetText_MainText("Informazioni di Sistema")

        If Not Me.ConfigManager.InjectorsTestActivated Then
            Me.TabControl1.TabPages.RemoveAt(1)
        End If

        Me.PerformingHide = False
        ' Build_LogBooks runs after AddDiagItems. That works because row setup relies on
        ' CheckIsVisible, which scans CDList directly rather than l_books.
        Me.Build_LogBooks()
        Me.EcuInfoObj = New EcuInfo(Me.DataGridView_Diag, 3)

    End Sub

#End Region

#Region "Setup"
    ''' <summary>
    ''' The export button is shown only with a developer licence, and cell tooltips are turned off.
    ''' </summary>
    Private Sub PlusDiagForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "max - Plus - Diagnosi Smart"
        Me.Location = New Point(0, 0)
        Me.Button_ExportXLS.Visible = Common.lic.IsDeveloper
        Me.DataGridView_Diag.ShowCellToolTips = False

    End Sub

#End Region

#Region "Load&Save Diagnosi"
    ''' <summary>
    ''' Restores each saved action choice into its row. For each tag_Diag it scans the data rows and
    ''' matches the row's control by title, then by NomeId, then by numeric error code. It then sets
    ''' the action combo to the item at index Values(0), the index SaveDiagnosi stored. Exit For
    ''' stops at the first matching row. A failure on a row, such as an out-of-range index, is
    ''' swallowed and the scan goes on. Returns False only when diags is Nothing.
    ''' </summary>
    Public Function LoadDiagnosi(ByRef diags As List(Of tag_Diag)) As Boolean Implements IDiagForm.LoadDiagnosi

        If diags Is Nothing Then Return False

        For Each d As tag_Diag In diags

            With Me.DataGridView_Diag
                For i As Integer = 1 To .Rows.Count - 1
                    Dim row As DataGridViewRow = .Rows(i)

                    Dim log_book As tag_CONTROLLO_DIAG = Me.SearchLogBook(row.Cells(NUM.DESCRIZIONE_RIGA).Value)

                    Try
                        If log_book IsNot Nothing Then
                            If CStr(d.NomeId) = CStr(log_book.NomeID) Then
                                ' Column 1 holds the code as hexadecimal text, so it is parsed in
                                ' base 16: "0000001A" gives 26, which is then compared with
                                ' CodiceErrore as a number.
                                Dim code As Integer = Convert.ToInt32(row.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value, 16)
                                If CDbl(d.CodiceErrore) = code Then
                                    Dim cbox As DataGridViewComboBoxCell = row.Cells(NUM.AZIONE)
                                    If cbox IsNot Nothing Then
                                        row.Cells(NUM.AZIONE).Value = cbox.Items(d.Values(0))
                                    End If
                                    Exit For
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                Next
            End With

        Next
        Return True

    End Function

    ''' <summary>
    ''' For each data row that has a chosen action, appends two things. One is a tag_Diag holding
    ''' the control NomeID, the item index as text and the code as decimal text. The other is a
    ''' one-item write message addressing the action control's byte for that code: its base Offset
    ''' plus VectorMap_GetPos of the code. Both lists are appended to, so anything already in them
    ''' stays.
    ''' </summary>
    Public Function SaveDiagnosi(ByRef diags As List(Of tag_Diag), ByRef m_list As List(Of max_Message)) As Boolean Implements IDiagForm.SaveDiagnosi

        With Me.DataGridView_Diag
            For i As Integer = 1 To .Rows.Count - 1
                Dim row As DataGridViewRow = .Rows(i)

                Dim log_book As tag_CONTROLLO_DIAG = Me.SearchLogBook(row.Cells(NUM.DESCRIZIONE_RIGA).Value)

                If log_book IsNot Nothing Then

                    ' This check sits outside the Try, so a logbook without an offset aborts the
                    ' whole save with an exception that reaches the caller.
                    If log_book.HasOffset = False Then Throw New Exception("OFFSET NON ASSEGNATO AL LOGBOOK " & log_book.NomeID & " IN FASE DI SALVATAGGIO DIAGNOSTICO")

                    Try

                        Dim full_code As Integer = Convert.ToInt32(row.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value, 16)
                        Dim cbox As DataGridViewComboBoxCell = row.Cells(NUM.AZIONE)
                        If cbox.Value IsNot Nothing Then
                            ' The stored value is the item's position in the combo, not its text:
                            ' the third item is saved as "2".
                            Dim val() As String = {CStr(cbox.Items.IndexOf(cbox.Value))}
                            Dim d As New tag_Diag(log_book.NomeID, val, CStr(full_code))
                            diags.Add(d)

                            Dim cd As tag_CONTROLLO_DIAG = Me.CDList.Search(log_book.NomeAzione)
                            ' This check sits inside the Try, so a missing action offset only
                            ' skips this row.
                            If cd.HasOffset = False Then Throw New Exception("OFFSET NON ASSEGNATO AL CONTROLLO DIAG " & cd.NomeID & " IN FASE DI SALVATAGGIO DIAGNOSTICO")

                            Dim offs As Integer = cd.VectorMap_GetPos(full_code)

                            Dim m As New max_Message
                            m.Size = cd.TipoLength
                            m.Signed = cd.Signed
                            ' If the action control starts at offset 40 and the code maps to
                            ' position 3, the message writes offset 43 with length 1 and every
                            ' mask bit set.
                            m.Offset = cd.Offset + offs
                            m.Len = 1
                            m.Mask = &HFFFFFFFFUI
                            m.o = Nothing
                            m.IsDiagnosi = True
                            m.Add_Write_Values(val, cd.Converter)
                            m_list.Add(m)

                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next

        End With
        Return True
    End Function

    ''' <summary>
    ''' Returns True while the test checkbox is checked. After the box is unchecked,
    ''' CheckActive_Injectors sets PerformingHide, so the next call still returns True once and
    ''' clears the flag; later calls return False. Always returns False when the configuration does
    ''' not activate the injector test.
    ''' </summary>
    Public Function InjectorsTestOn() As Boolean Implements IDiagForm.InjectorsTestOn
        If Me.ConfigManager.InjectorsTestActivated Then
            If Me.CheckBox_TestInjectors.Checked Then
                Return True
            End If

            If Me.PerformingHide Then

                Me.PerformingHide = False
            Else
                Return False
            End If

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Packs the eight injector toggles into a byte, with bit i set when Injectors_List(i) is
    ''' checked. With injectors 0 and 2 on, 1 Or 4 gives 5. Setup_Injectors creates eight buttons,
    ''' so the shifts stay within a byte.
    ''' </summary>
    Public Function GetTestInjByte() As Byte Implements IDiagForm.GetTestInjByte

        Dim b As Byte = 0
        For i As Integer = 0 To Me.Injectors_List.Count - 1
            If Me.Injectors_List(i).Checked = True Then b = b Or (1 << i)
        Next
        Return b

    End Function

    ''' <summary>
    ''' Refreshes the action combos from ECU memory. For each error control it finds the action
    ''' control and reads one byte per code position, starting at the action's Offset. Each byte
    ''' becomes a state text through the action converter, and VectorMap_GetError maps the position
    ''' back to an error code. The row with that title and code then gets the matching combo text.
    ''' The byte count comes from VectorMap_GetByteLen over the error control's codes.
    ''' </summary>
    Public Sub AggiornaAzioni(ByRef buffer As CommonLib.MyBuffer) Implements IDiagForm.AggiornaAzioni


        Dim diag_lists As List(Of tag_CONTROLLO_DIAG) = Me.CDList.Get_Lista_Errori()
        For Each d As tag_CONTROLLO_DIAG In diag_lists

            Dim orig_cd As tag_CONTROLLO_DIAG = Me.CDList.Search(d.NomeAzione)
            If orig_cd IsNot Nothing Then
                'se l'azione esiste

                Dim start_offs As Short = orig_cd.Offset
                Dim len As Integer = Me.VectorMap_GetByteLen(d.Converter.VerbalX)

                ' With codes {0, 1, 2, 4} the length is 4, so bytes Offset to Offset+3 are read; i
                ' - start_offs gives positions 0 to 3.
                For i As Integer = start_offs To start_offs + len - 1
                    Dim e As Byte = buffer.GetUByte(i)

                    Dim stato As String = orig_cd.Converter.Compute_VerbalTextId(e)

                    Dim inner_error As Integer = orig_cd.VectorMap_GetError(i - start_offs)
                    ' -1 means the position has no error code in the action's map, so a message
                    ' box is shown and the byte is skipped. An empty state text also leaves the
                    ' row unchanged.
                    If inner_error = -1 Then
                        MsgBox("ERRORE AGGIORNAMENTO DIAGNOSTICO!!" & vbCrLf & "Errore associato al logbook " & d.ConverterNomeID & " non trovato")
                    ElseIf stato <> "" Then
                        Dim row_index As Integer = Me.SearchRowIndex(Common.max_Lang.GetText_TableLabel(d.NomeID), inner_error)
                        If row_index >= 0 Then
                            Me.DataGridView_Diag.Rows(row_index).Cells(NUM.AZIONE).Value = Common.max_Lang.GetText_ComboItem(stato)
                        End If
                    End If
                Next

            End If
        Next


    End Sub

    ''' <summary>
    ''' Puts back the default actions without reading the ECU, over the same byte range as
    ''' AggiornaAzioni. For each position it takes the action control's default value at that
    ''' position and converts the numeric text to an item text through VerbalTextIds. That text goes
    ''' into the row whose code is the error control's VerbalX at that position.
    ''' </summary>
    Public Sub ResetDeafultAzioni() Implements IDiagForm.ResetDeafultAzioni

        Dim diag_lists As List(Of tag_CONTROLLO_DIAG) = Me.CDList.Get_Lista_Errori()
        For Each d As tag_CONTROLLO_DIAG In diag_lists

            Dim orig_cd As tag_CONTROLLO_DIAG = Me.CDList.Search(d.NomeAzione)
            If orig_cd IsNot Nothing Then
                'se l'azione esiste

                Dim start_offs As Short = orig_cd.Offset
                Dim len As Integer = Me.VectorMap_GetByteLen(d.Converter.VerbalX)

                For i As Integer = start_offs To start_offs + len - 1

                    Dim ins_str_c As String()
                    Dim str_c As String
                    Dim str_txt As String

                    ins_str_c = orig_cd.DefualtValue_ToStringArray()

                    Try
                        ' When the default array is shorter than the byte range this index throws.
                        ' "---" is then used instead, which IsNumeric rejects, so those positions
                        ' are skipped.
                        str_c = ins_str_c(i - start_offs)
                    Catch ex As Exception
                        str_c = "---"
                    End Try

                    If IsNumeric(str_c) Then
                        str_txt = orig_cd.Converter.VerbalTextIds(str_c)
                    Else
                        Continue For
                    End If

                    Dim row_index As Integer = Me.SearchRowIndex(Common.max_Lang.GetText_TableLabel(d.NomeID), d.Converter.VerbalX(i - start_offs))
                    If row_index >= 0 Then
                        Me.DataGridView_Diag.Rows(row_index).Cells(NUM.AZIONE).Value = Common.max_Lang.GetText_ComboItem(str_txt)
                    End If

                Next

            End If
        Next

    End Sub

    ''' <summary>
    ''' Sends every data row's current action index through Write_Azione_Ripristino, one call per
    ''' row. A failure on a row only skips that row; this includes a missing offset and a code above
    ''' 32767, where CShort throws. Does nothing without a base form.
    ''' </summary>
    Public Sub WriteAllDiags() Implements IDiagForm.WriteAllDiags


        If Form_Diag_Base Is Nothing Then Exit Sub

        With Me.DataGridView_Diag
            For i As Integer = 1 To .Rows.Count - 1
                Dim row As DataGridViewRow = .Rows(i)

                ' Columns 0 and 1 here are DESCRIZIONE_RIGA and CODICE_ERRORE_ESADECIMALE.
                Dim log_book As tag_CONTROLLO_DIAG = Me.SearchLogBook(row.Cells(0).Value)

                If log_book IsNot Nothing Then
                    Try
                        If log_book.HasOffset = False Then Throw New Exception("OFFFSET NON ASSEGNATO AL LOGBOOK " & log_book.NomeID & " IN FASE DI SCRITTURA DIAGNOSTICO")

                        Dim full_code As Integer = Convert.ToInt32(row.Cells(1).Value, 16)
                        Dim cbox As DataGridViewComboBoxCell = row.Cells(NUM.AZIONE)
                        If cbox.Value IsNot Nothing Then
                            Dim val() As String = {CStr(cbox.Items.IndexOf(cbox.Value))}
                            Me.Form_Diag_Base.MyEvents.Write_Azione_Ripristino(log_book.NomeAzione, CShort(full_code), val)

                        End If
                    Catch ex As Exception

                    End Try
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Clears the stored ECU info and resets each value label to "-".
    ''' </summary>
    Public Sub ClearEcuInfo() Implements IDiagForm.ClearEcuInfo

        With Me.EcuInfoObj
            .Clear()
            Me.Label_EcuInfo_EcuTime.Text = "-"
            Me.Label_EcuInfo_PetrolTime.Text = "-"
            Me.Label_EcuInfo_TotalTime.Text = "-"
            Me.Label_EcuInfo_LogBooksVersionValue.Text = "-"
            Me.Label_EcuInfo_GasTimeLabel.Text = "-"
            Me.Label_EcuInfo_TotalConsTime.Text = "-"
        End With
    End Sub

    ''' <summary>
    ''' Passes the lifetime items to EcuInfoObj, then fills the labels from it. Which value lands in
    ''' which label is set by these calls alone. For example, Label_EcuInfo_EcuTime gets the GasTime
    ''' string and Label_EcuInfo_TotalConsTime gets the logbooks-version string.
    ''' </summary>
    Public Sub UpdateEcuInfoLifeTime(ByVal items As List(Of String)) Implements IDiagForm.UpdateEcuInfoLifeTime

        With Me.EcuInfoObj

            .UpdateLifeTime(items)

            Me.Label_EcuInfo_EcuTime.Text = Me.EcuInfoObj.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.GasTime)
            Me.Label_EcuInfo_PetrolTime.Text = Me.EcuInfoObj.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.PetrolTime)
            Me.Label_EcuInfo_TotalTime.Text = Me.EcuInfoObj.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.TotalTime)
            Me.Label_EcuInfo_LogBooksVersionValue.Text = Me.EcuInfoObj.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.EcuTime)
            Me.Label_EcuInfo_GasTimeLabel.Text = Me.EcuInfoObj.GetLifeTimeValueString(EcuInfo.LifeTime.TimeType.GasConsumption)
            Me.Label_EcuInfo_TotalConsTime.Text = Me.EcuInfoObj.GetLogBooksVersionString

            ' The extra labels are revealed for Power-or-higher licences; nothing here hides them
            ' again.
            If Common.lic.IsPowerOrMore() Then
                Me.Label_EcuInfo_LogBooksVersionText.Visible = True
                Me.Label_EcuInfo_GasTime.Visible = True
                Me.Label_EcuInfo_TotalConsTimeLabel.Visible = True

                Me.Label_EcuInfo_LogBooksVersionValue.Visible = True
                Me.Label_EcuInfo_GasTimeLabel.Visible = True
                Me.Label_EcuInfo_TotalConsTime.Visible = True
            End If
        End With

    End Sub

    ''' <summary>
    ''' Among the rows of this control (found by its table-label title), finds the one whose code
    ''' cell equals codice_errore in padded hex. That grid row index is registered with EcuInfoObj
    ''' together with the items. Only the first match is used, and any exception is swallowed, so
    ''' unknown controls or codes do nothing.
    ''' </summary>
    Public Sub UpdateEcuInfoLogBook(ByVal nome_id As String, ByVal codice_errore As Integer, ByVal items As List(Of String)) Implements IDiagForm.UpdateEcuInfoLogBook

        Try

            Dim l As List(Of Integer) = Me.SearchRowsIndexes(Common.max_Lang.GetText_TableLabel(nome_id))
            For i As Integer = 0 To l.Count - 1
                'controllo codice errore
                If Me.DataGridView_Diag.Rows(l(i)).Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value = Utils.AddStartingChar(codice_errore.ToString("X"), "0", 8) Then

                    Me.EcuInfoObj.AddLogBook(l(i), items)
                    Exit For

                End If
            Next

        Catch Ex As Exception
        End Try

    End Sub

    Public Sub UpdateEcuInfoLogBooksVersion(ByVal items As List(Of String)) Implements IDiagForm.UpdateEcuInfoLogBooksVersion

        Me.EcuInfoObj.UpdateLogBooksVersion(items)

    End Sub

    ''' <summary>
    ''' Tells whether the hidden VALORE_OFFSET cell holds a real value; blank text or the word
    ''' "Info" counts as empty. AddDiagItems starts every row with "", so this returns False until
    ''' something fills the cell.
    ''' </summary>
    Private Function CheckTextNotEmpty(ByRef row As DataGridViewRow) As Boolean
        Dim s As String = CStr(row.Cells(NUM.VALORE_OFFSET).Value)
        s = s.Trim()
        Select Case s
            Case "Info"
                Return False
            Case ""
                Return False
            Case Else
                Return True
        End Select

    End Function

    Public Sub RefreshDataGridView(ByVal p_bytes As Byte()) Implements IDiagForm.RefreshDataGridView


    End Sub


    Public Sub RefreshFreezeFrameView(ByVal p_bytes As Byte()) Implements IDiagForm.RefreshFreezeFrameView

    End Sub

    ''' <summary>
    ''' Recolors, shows or hides one control's rows from a group snapshot. Each matching code sets a
    ''' flag in CurrentLinesEnabled at its position i in the group's row list: a Standard snapshot
    ''' adds ENABLE and a CurrentStatus snapshot adds DISABLE. Only a Standard snapshot resets the
    ''' array. A group's Standard snapshot must therefore come before its CurrentStatus one, and
    ''' both must see the same row list. Nothing is redrawn unless a flag marks the group as
    ''' affected.
    ''' </summary>
    Public Sub RefreshDataGridView(ByVal d As cDiagnosiGruppo) Implements IDiagForm.RefreshDataGridView

        Dim row_index_list As List(Of Integer) = Me.SearchRowsIndexes(Common.max_Lang.GetText_TableLabel(d.NomeId))

        Dim old_Offset_type As tag_CONTROLLO_DIAG_List.DiagOffsetType = d.CurrentDiagOffsetType
        If old_Offset_type = tag_CONTROLLO_DIAG_List.DiagOffsetType.Standard Then

            ' Sized to the group's row count, so three rows give indexes 0 to 2.
            Dim errs_matrix(row_index_list.Count - 1) As PlusDiagForm.BitManip
            Me.CurrentLinesEnabled = errs_matrix

            For i As Integer = 0 To CurrentLinesEnabled.Length - 1
                Me.CurrentLinesEnabled(i) = BitManip.NOTHING
            Next
        End If

        Dim errs_matrix_aff As Boolean = False

        For Each e As cDiagnosiGruppo.cErrore In d.Errori

            For i As Integer = 0 To row_index_list.Count - 1
                'controllo codice errore
                If Me.DataGridView_Diag.Rows(row_index_list(i)).Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value = Utils.AddStartingChar(e.Codice.ToString("X"), "0", 8) Then

                    ' A CurrentStatus hit counts as a change only when the row already holds
                    ' exactly ENABLE from the Standard pass. Example: flags are [0,1,0] and
                    ' CurrentStatus reports the code at position 1. The group is marked affected
                    ' and the flag becomes 1+2=3.
                    If d.CurrentDiagOffsetType = tag_CONTROLLO_DIAG_List.DiagOffsetType.CurrentStatus Then
                        'per ogni riga del gruppo si conserva in CurrentLinesEnabled se l'errore corrente e' attivo
                        If Me.CurrentLinesEnabled(i) = BitManip.ENABLE Then
                            errs_matrix_aff = True
                        End If

                        Me.CurrentLinesEnabled(i) += 2
                        Exit For
                    Else

                        Me.CurrentLinesEnabled(i) += 1
                        errs_matrix_aff = True
                        Exit For

                    End If

                End If
            Next

        Next

        If errs_matrix_aff Then
            Dim enable As Boolean = False
            ' Position 0 is left out of both scans, so only the rows after the group's first row
            ' decide between the two layouts below.
            For i As Integer = 1 To Me.CurrentLinesEnabled.Length - 1
                If (Me.CurrentLinesEnabled(i) And BitManip.ENABLE) <> 0 Then
                    enable = True
                    Exit For
                End If
            Next

            Dim disable As Boolean = False
            For i As Integer = 1 To Me.CurrentLinesEnabled.Length - 1
                If (Me.CurrentLinesEnabled(i) And BitManip.DISABLE) <> 0 Then
                    disable = True
                    Exit For
                End If
            Next

            ' No flags on those rows. The first row gets the all-enabled green style, and the
            ' other rows are hidden when they have no value and the edit checkbox is off.
            If Not enable And Not disable Then
                'alla prima riga sempre data la descrizione riga standard (solo per informazione)

                For i As Integer = 0 To Me.CurrentLinesEnabled.Length - 1

                    Dim row As DataGridViewRow = Me.DataGridView_Diag.Rows(row_index_list(i))
                    row.Visible = CheckIsVisible(row)

                    'riga normale
                    If i = 0 Then
                        ' Coloring is skipped while the context menu is open. This keeps the edit
                        ' highlight set before the menu was shown until the menu's Closing handler
                        ' resets the colors.
                        If Not Me.ContextMenuStrip_Diag.Visible Then
                            Me.ColorDataGridViewRowEnableDisable_AllsEnabled(row)
                        End If
                    Else
                        'se non sono abilitate le modifiche e se la riga corrente non ha valore
                        If Not Me.CheckTextNotEmpty(row) AndAlso Not CheckBox_EliminaColonneErrore.Checked Then
                            'setto non visibile
                            row.Visible = False
                        End If

                        If Not Me.ContextMenuStrip_Diag.Visible Then
                            Me.ColorDataGridViewRowNone(row)
                        End If

                    End If

                Next

            Else

                ' Some flags are set. The first row is hidden unless the edit checkbox is on. Each
                ' other row is colored by its own flags, or left plain when it has none, and
                ' flagless empty rows are hidden while the checkbox is off.
                For i As Integer = 0 To Me.CurrentLinesEnabled.Length - 1
                    Dim row As DataGridViewRow = Me.DataGridView_Diag.Rows(row_index_list(i))
                    row.Visible = CheckIsVisible(row)

                    If i = 0 Then
                        If Not Me.CheckBox_EliminaColonneErrore.Checked Then
                            row.Visible = False
                        End If

                        If Not Me.ContextMenuStrip_Diag.Visible Then
                            Me.ColorDataGridViewRowNone(row)
                        End If
                    Else
                        'se non sono abilitate le modifiche e se la riga corrente non ha valore e non ha errori
                        If Not Me.CheckTextNotEmpty(row) AndAlso Not Me.CheckBox_EliminaColonneErrore.Checked AndAlso Me.CurrentLinesEnabled(i) = BitManip.NOTHING Then
                            'setto non visibile
                            row.Visible = False
                        End If

                        If Not Me.ContextMenuStrip_Diag.Visible Then
                            Select Case Me.CurrentLinesEnabled(i)
                                Case BitManip.NOTHING
                                    Me.ColorDataGridViewRowNone(row)
                                Case Else
                                    ' A flag of 3 shows DISABLE in both INFO and INFO2.
                                    Me.ColorDataGridViewRowEnableDisable_AllsDisabled(row, CurrentLinesEnabled(i))
                            End Select
                        End If

                    End If

                Next

            End If

        End If

    End Sub


#End Region


#Region "Static Setup "

#Region "Init Diag"

    ''' <summary>
    ''' Adds a reset button for the control returned by Get_Reset_Button, placed at the grid's right
    ''' edge and level with the edit checkbox. It then moves Button_Locker_Diag and the checkbox to
    ''' its left, with 5-pixel gaps. The button is visible only for a licensed operator and enabled
    ''' only with a base form that is not offline; its events go to the base form's handlers.
    ''' Without a reset control, only the texts and enabled states at the end apply.
    ''' </summary>
    Private Sub Setup_ResetButton()

        Dim reset As tag_CONTROLLO_DIAG = Me.CDList.Get_Reset_Button()

        If Not reset Is Nothing Then

            Dim ResetButton1 As New max_Ex.CustomResetButton()
            With ResetButton1
                .Name = reset.NomeID
                .Text = Common.max_Lang.GetText_TableLabel(reset.NomeID)
                .Font = Me.CheckBox_EliminaColonneErrore.Font
                .Visible = Common.lic.IsControlloUtente(reset.Operatore)
                .Enabled = (Form_Diag_Base IsNot Nothing AndAlso Not Form_Diag_Base.OfflineMode)
                .ResetDelay = 1000
                .ResetValue = 1
                .NormalValue = 0
                .Size = Me.CheckBox_EliminaColonneErrore.Size
                .Left = Me.DataGridView_Diag.Left + Me.DataGridView_Diag.Width - .Width
                .Top = Me.CheckBox_EliminaColonneErrore.Top
                .Anchor = Me.CheckBox_EliminaColonneErrore.Anchor

                If Form_Diag_Base IsNot Nothing Then
                    AddHandler .Click, AddressOf Form_Diag_Base.MyEvents.Reset_Diag_Click
                    AddHandler .ResetDelayElapsed, AddressOf Form_Diag_Base.MyEvents.Reset_Diag_ResetDelayElapsed
                End If

                Me.TabPage_Diag.Controls.Add(ResetButton1)
                Me.Button_Locker_Diag.Left = .Left - Me.CheckBox_EliminaColonneErrore.Width - 5

                Me.CheckBox_EliminaColonneErrore.Left = Me.Button_Locker_Diag.Left - Me.CheckBox_EliminaColonneErrore.Width - 5
            End With


        End If

        Me.Button_Locker_Diag.Text = TEXT_TASTO_MODIFICA_ERRORI
        Me.Button_Locker_Diag.Enabled = (Form_Diag_Base IsNot Nothing AndAlso Not Form_Diag_Base.OfflineMode)

        Me.CheckBox_EliminaColonneErrore.Text = TEXT_TASTO_MODIFICA_ERRORI_DESCRIZIONE
        Me.CheckBox_EliminaColonneErrore.Visible = Common.lic.ModificaAzioneRipristino

    End Sub

    ''' <summary>
    ''' The test checkbox starts unchecked and can be used only when the configuration activates the
    ''' injector test.
    ''' </summary>
    Private Sub Setup_InjectorsTest()
        Me.CheckBox_TestInjectors.Text = Common.max_Lang.GetText_MainText("Test Iniettori ON/OFF")
        Me.CheckBox_TestInjectors.Enabled = Me.ConfigManager.InjectorsTestActivated
        Me.CheckBox_TestInjectors.Checked = False
    End Sub

    ''' <summary>
    ''' Creates eight toggle-style checkboxes in row 1 of the injector table, with the column equal
    ''' to the index. Buttons below SetupNumInjectors start READY and get CheckActive_a; the rest
    ''' start OFF and never get a handler. All start disabled, and CheckActive_Injectors enables the
    ''' configured ones when the test is switched on.
    ''' </summary>
    Private Sub Setup_Injectors()

        Me.Injectors_List = New List(Of CheckBox)
        Dim aa As Integer = 0
        While aa <= 7
            Dim newCheck As New CheckBox
            With newCheck
                .Name = "checkb_SelectInjector" & CStr(aa)
                .ImageList = Me.ImageList_Diag
                .Appearance = System.Windows.Forms.Appearance.Button
                .ImageAlign = ContentAlignment.TopCenter
                .TextAlign = ContentAlignment.MiddleCenter
                .TextImageRelation = TextImageRelation.ImageAboveText
                .Font = New System.Drawing.Font("Arial", 18, FontStyle.Bold, GraphicsUnit.Point)
                .Visible = True
                .Size = New Size(80, 140)
                .Anchor = AnchorStyles.Top
                .BackColor = Color.White
                If aa < Me.ConfigManager.SetupNumInjectors Then
                    Me.ChangeGraphicInjectorStatus(newCheck, INJECTOR_GRAPHIC_STATUS.READY)
                    AddHandler newCheck.CheckedChanged, AddressOf Me.CheckActive_a
                Else
                    Me.ChangeGraphicInjectorStatus(newCheck, INJECTOR_GRAPHIC_STATUS.OFF)
                End If
                .Enabled = False
            End With
            Me.Injectors_List.Add(newCheck)

            Me.TableLayoutPanel_Injectors.Controls.Add(Me.Injectors_List(aa), aa, 1)

            aa = aa + 1
        End While

    End Sub

    ''' <summary>
    ''' Adds the labels CIL1 to CIL8 in row 2, each under its injector button.
    ''' </summary>
    Private Sub Setup_InjectorsLabels()

        Dim aa As Integer = 0
        While aa <= 7
            Dim newLabel As New Label
            With newLabel
                .Name = "Lab_cil" & CStr(aa)
                .Font = New System.Drawing.Font("Arial Black", 18, FontStyle.Bold, GraphicsUnit.Point)
                .Visible = True

                .Anchor = AnchorStyles.Top
                .Dock = DockStyle.Fill
                .TextAlign = ContentAlignment.TopCenter
                .Margin = New Padding(0, 0, 5, 0)
                .Text = "CIL" & CStr(aa + 1)
            End With
            Me.TableLayoutPanel_Injectors.Controls.Add(newLabel, aa, 2)
            aa = aa + 1
        End While

    End Sub

    ''' <summary>
    ''' Recreates the seven columns in NUM order and adds row 0 as a read-only, green header row.
    ''' Every data loop starts at 1 because of this row. DiagOrderComparer keeps it first because
    ''' its AZIONE cell is a text cell rather than a combo.
    ''' </summary>
    Private Sub Build_DataGridView()
        'crea colonne

        With Me.DataGridView_Diag.Columns
            .Clear()
        End With
        With Me.DataGridView_Diag.Rows
            .Clear()
        End With

        Me.Add_DGV_Column("Nome Controllo Diagnostico", , DataGridViewContentAlignment.MiddleLeft)
        Me.Add_DGV_Column("Codice Errore", , DataGridViewContentAlignment.MiddleRight)
        Me.Add_DGV_Column("Nome Errore", , DataGridViewContentAlignment.MiddleLeft)
        Me.Add_DGV_Column("Valore CD", , DataGridViewContentAlignment.MiddleLeft)
        Me.Add_DGV_Column("Controllo", , DataGridViewContentAlignment.MiddleLeft)
        Me.Add_DGV_Column("Errore", , DataGridViewContentAlignment.MiddleLeft)
        Me.Add_DGV_Column("Modifica Azione", , DataGridViewContentAlignment.MiddleLeft)

        ' INFO2 appears only with current-status data and AZIONE only with the licence to change
        ' actions. VALORE_OFFSET is always hidden.
        Me.DataGridView_Diag.Columns(NUM.INFO2).Visible = Me.DiagColumnAdded
        Me.DataGridView_Diag.Columns(NUM.AZIONE).Visible = Common.lic.ModificaAzioneRipristino

        Me.DataGridView_Diag.Columns(NUM.DESCRIZIONE_RIGA).Width = 240
        Me.DataGridView_Diag.Columns(NUM.CODICE_ERRORE_ESADECIMALE).Width = 100

        Me.DataGridView_Diag.Columns(NUM.VALORE_OFFSET).Width = 70
        Me.DataGridView_Diag.Columns(NUM.VALORE_OFFSET).Visible = False
        Me.DataGridView_Diag.Columns(NUM.INFO).Width = 60

        If Me.DiagColumnAdded And Common.lic.ModificaAzioneRipristino Then
            Me.DataGridView_Diag.Columns(NUM.INFO2).Width = 60
            Me.DataGridView_Diag.Columns(NUM.AZIONE).Width = 200
        ElseIf Me.DiagColumnAdded Then
            Me.DataGridView_Diag.Columns(NUM.INFO2).Width = 60
        ElseIf Common.lic.ModificaAzioneRipristino Then
            Me.DataGridView_Diag.Columns(NUM.AZIONE).Width = 200
        End If


        'Creazione Prima Riga - Head
        Dim backColor As Color = Color.DarkGreen
        Dim foreColor As Color = Color.White

        Dim newRow As New DataGridViewRow
        newRow.CreateCells(Me.DataGridView_Diag)

        newRow.Cells(NUM.DESCRIZIONE_RIGA).Value = Common.max_Lang.GetText_MainText("Nome Controllo Dignostico")
        newRow.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value = Common.max_Lang.GetText_MainText("Codice Errore")
        newRow.Cells(NUM.NOME_ID_ERRORE).Value = Common.max_Lang.GetText_MainText("Nome Errore")
        newRow.Cells(NUM.VALORE_OFFSET).Value = Common.max_Lang.GetText_MainText("Valore CD")
        newRow.Cells(NUM.INFO).Value = Common.max_Lang.GetText_MainText("Controllo")
        newRow.Cells(NUM.INFO2).Value = Common.max_Lang.GetText_MainText("Errore")
        newRow.Cells(NUM.AZIONE).Value = Common.max_Lang.GetText_MainText("Modifica Azione")

        For i As Integer = 0 To newRow.Cells.Count - 1
            newRow.Cells(i).Style.BackColor = backColor
            newRow.Cells(i).Style.ForeColor = foreColor
            newRow.Cells(i).Style.Font = New Font("Arial", 10, FontStyle.Italic)
            newRow.Cells(i).ReadOnly = True
        Next i
        newRow.Height = 30
        Me.DataGridView_Diag.Rows.Add(newRow)

        Me.DataGridView_Diag.ClearSelection()

    End Sub

    ''' <summary>
    ''' Adds a text column named and titled a, with sort mode b (not sortable by default) and cell
    ''' alignment c.
    ''' </summary>
    Private Sub Add_DGV_Column(ByVal a As String, Optional ByVal b As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable, Optional ByVal c As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)
        Dim textColumn1 As New DataGridViewTextBoxColumn
        With textColumn1
            .HeaderText = a
            .Name = a
            .SortMode = b
            .DefaultCellStyle.Alignment = c
        End With
        Me.DataGridView_Diag.Columns.Add(textColumn1)
    End Sub

    ''' <summary>
    ''' Adds one row per code in each error control's VerbalX. Each row holds the control's label,
    ''' the code as 8-character hex text and the code's name, and column 6 becomes a combo of the
    ''' action control's items. At first only licensed rows with code 0 are visible, so each control
    ''' starts with a single row shown. The rows are then sorted by DiagOrderComparer.
    ''' </summary>
    Private Sub AddDiagItems()
        'Popolamento dei dati
        For Each c As max_Comm.tag_CONTROLLO_DIAG In Me.CDList.Get_Lista_Errori()

            For k As Integer = 0 To c.Converter.VerbalX.Length - 1

                Dim newRow As New DataGridViewRow

                newRow.CreateCells(Me.DataGridView_Diag)
                newRow.Cells(0).Value = Common.max_Lang.GetText_TableLabel(c.NomeID)
                newRow.Cells(1).Value = Utils.AddStartingChar(c.Converter.VerbalX(k).ToString("X"), "0", 8)
                newRow.Cells(2).Value = Common.max_Lang.GetText_ComboItem(c.Converter.VerbalTextIds(k))

                newRow.Cells(3).Value = ""
                newRow.Cells(4).Value = ""
                newRow.Cells(5).Value = ""

                newRow.Cells(3).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                newRow.Cells(4).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
                newRow.Cells(5).Style.Alignment = DataGridViewContentAlignment.MiddleCenter

                newRow.Cells(6) = Me.Build_Single_ComboBox(c.NomeAzione)

                newRow.Cells(0).ReadOnly = True
                newRow.Cells(1).ReadOnly = True
                newRow.Cells(2).ReadOnly = True
                newRow.Cells(3).ReadOnly = True
                newRow.Cells(4).ReadOnly = True
                newRow.Cells(5).ReadOnly = True

                ' The action cell is read-only whenever IsCustomerDiag returns True for this
                ' action.
                newRow.Cells(6).ReadOnly = Me.IsCustomerDiag(c.NomeAzione)


                'visibile se previsto dal relativo diag di gruppo ed operatore licenziato
                newRow.Visible = Me.CheckIsVisible(newRow) And (c.Converter.VerbalX(k) = 0)

                For i As Integer = 0 To newRow.Cells.Count - 1
                    newRow.Cells(i).Style.Font = New Font("Arial", 10, FontStyle.Regular)
                    newRow.Cells(i).Style.ForeColor = Color.Black
                Next
                Me.ColorDataGridViewRowNone(newRow)

                newRow.Height = 24

                Me.DataGridView_Diag.Rows.Add(newRow)
            Next k
        Next
        Me.DataGridView_Diag.Sort(New DiagOrderComparer)
        Me.DataGridView_Diag.ClearSelection()
    End Sub


    ''' <summary>
    ''' True means the action cell must be read-only. That happens when the control has no action
    ''' name, when the action is not found in CDList, or when the user is not licensed for its
    ''' operator.
    ''' </summary>
    Private Function IsCustomerDiag(ByVal nome_azione As String) As Boolean

        If nome_azione = "" Then Return True


        'altrimenti se si tratta di un diag per cui sono in grado di restituire l'azione associata
        'allora questa deve corrispondere ad un operatore attivato nella onf per poter essere
        'modificata

        Dim dia As tag_CONTROLLO_DIAG = Me.CDList.Search(nome_azione)
        If dia Is Nothing Then Return True
        Return Not Common.lic.IsControlloUtente(dia.Operatore)

    End Function

    ''' <summary>
    ''' Builds the action combo from the action control's VerbalTextIds, turning each into its
    ''' combo-item text, and preselects the first item. When the action is not in CDList, an empty
    ''' combo cell with no value is returned.
    ''' </summary>
    Private Function Build_Single_ComboBox(ByVal nome_azione As String) As DataGridViewComboBoxCell
        Dim c As tag_CONTROLLO_DIAG = Me.CDList.Search(nome_azione)
        Dim newCombo As New DataGridViewComboBoxCell
        With c
            If c IsNot Nothing Then

                With newCombo
                    .MaxDropDownItems = 10
                    .FlatStyle = FlatStyle.Standard
                    For Each nn In c.Converter.VerbalTextIds
                        Dim itm As String = Common.max_Lang.GetText_ComboItem(nn)
                        newCombo.Items.Add(itm)
                    Next
                    .Value = newCombo.Items(0)
                End With
            End If
        End With
        Return newCombo
    End Function

#End Region


#End Region


#Region "Binded Controls"
    ''' <summary>
    ''' Shows the window, restoring it if minimized, then brings it to the front.
    ''' </summary>
    Public Sub ShowExt() Implements IDiagForm.ShowExt
        Me.Visible = True
        If Me.WindowState = FormWindowState.Minimized Then Me.WindowState = FormWindowState.Normal
        Me.BringToFront()
    End Sub

    ''' <summary>
    ''' Setting Diag_ClosePermission first lets FormClosing go ahead with a real close.
    ''' </summary>
    Public Sub CloseExt() Implements IDiagForm.CloseExt
        Me.Diag_ClosePermission = True
        Me.Close()
    End Sub

    Public Function IsVisible() As Boolean Implements IDiagForm.IsVisible
        Return Me.Visible
    End Function

    Public Sub HideExt() Implements IDiagForm.HideExt
        Me.Hide()
    End Sub

    ''' <summary>
    ''' A user close is turned into a hide. The test checkbox is unchecked, which puts the injectors
    ''' back to READY or OFF and sets PerformingHide. The base form is closed when it is only
    ''' showing diagnostics. A permitted close instead saves the window position and detaches the
    ''' combo and injector handlers.
    ''' </summary>
    Private Sub Performing_Diag_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not Me.Diag_ClosePermission Then
            e.Cancel = True


            If Me.ConfigManager.InjectorsTestActivated Then
                Me.CheckBox_TestInjectors.Checked = False
            End If

            Me.Hide()

            If Me.Form_Diag_Base IsNot Nothing Then
                If Me.Form_Diag_Base.ShowOnlyDiagnosi Then
                    Me.Form_Diag_Base.Close()
                End If
            End If

        Else
            Common.max_User.Save_FormLocation(Me)

            Me.RemoveHandler_CheckBox_EliminaColonneErrore()
            Me.RemoveHandler_CheckBox_TestInjectors()
        End If

    End Sub

    ''' <summary>
    ''' Detaches AfterEditComboBox from lastComboEdited. The Try absorbs the failure when no combo
    ''' has been edited yet and lastComboEdited is still Nothing.
    ''' </summary>
    Private Sub RemoveHandler_CheckBox_EliminaColonneErrore()

        Try
            RemoveHandler lastComboEdited.SelectedIndexChanged, AddressOf AfterEditComboBox
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Detaches CheckActive_a from the configured injectors, the same ones Setup_Injectors attached
    ''' it to.
    ''' </summary>
    Private Sub RemoveHandler_CheckBox_TestInjectors()
        Dim aaa As Integer = 0
        While aaa <= Me.ConfigManager.SetupNumInjectors - 1
            Try
                RemoveHandler Me.Injectors_List(aaa).CheckedChanged, AddressOf Me.CheckActive_a

            Catch ex As Exception
            End Try
            aaa += 1
        End While

    End Sub

#End Region

#Region "Funzioni di Ricerca&Conversione"

    ''' <summary>
    ''' Returns the grid indexes of all data rows whose title equals name_id, in grid order; the
    ''' list is empty when none match.
    ''' </summary>
    Private Function SearchRowsIndexes(ByVal name_id As String) As List(Of Integer)

        Dim l As New List(Of Integer)
        For i As Integer = 1 To Me.DataGridView_Diag.Rows.Count - 1
            If Me.DataGridView_Diag.Rows(i).Cells(NUM.DESCRIZIONE_RIGA).Value = name_id Then
                l.Add(i)
            End If
        Next i
        Return l

    End Function

    ''' <summary>
    ''' Returns the index of the first data row with this title and with this code in padded hex, or
    ''' -1 when there is none.
    ''' </summary>
    Private Function SearchRowIndex(ByVal name_id As String, ByVal code As Integer) As Integer
        For i As Integer = 1 To Me.DataGridView_Diag.Rows.Count - 1
            If Me.DataGridView_Diag.Rows(i).Cells(NUM.DESCRIZIONE_RIGA).Value = name_id Then
                If Me.DataGridView_Diag.Rows(i).Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value = Utils.AddStartingChar(code.ToString("X"), "0", 8) Then

                    Return i
                End If

            End If
        Next i
        Return -1
    End Function

    ''' <summary>
    ''' Scans CDList directly rather than l_books, so it works before Build_LogBooks has run.
    ''' </summary>
    Private Function SearchLogBook_ByNameID(ByVal name_id As String) As max_Comm.tag_CONTROLLO_DIAG

        For Each c As max_Comm.tag_CONTROLLO_DIAG In Me.CDList.Get_Lista_Errori()
            If Common.max_Lang.GetText_TableLabel(c.NomeID) = name_id Then
                Return c
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' A row may be shown only when its title maps to a control and the user is licensed for that
    ''' control's operator. Rows with unknown titles, the header included, give False.
    ''' </summary>
    Private Function CheckIsVisible(ByVal row As DataGridViewRow) As Boolean

        Dim name_id As String = CStr(row.Cells(0).Value)
        Dim log_book As tag_CONTROLLO_DIAG = Me.SearchLogBook_ByNameID(name_id)

        If log_book Is Nothing Then Return False

        Return Common.lic.IsControlloUtente(log_book.Operatore)

    End Function

    ''' <summary>
    ''' Writes the row's current action index straight away. A missing offset throws and is not
    ''' caught here. A value that is not among the combo items gives index -1.
    ''' </summary>
    Private Sub WriteActiveDiag(ByVal row As DataGridViewRow)

        If Form_Diag_Base Is Nothing Then Exit Sub

        Dim log_book As tag_CONTROLLO_DIAG = Me.SearchLogBook(row.Cells(NUM.DESCRIZIONE_RIGA).Value)
        If log_book Is Nothing Then Exit Sub

        If log_book.HasOffset = False Then Throw New Exception("OFFSET NON ASSEGNATO AL CONTROLLO DIAG " & log_book.NomeID & " SENDING DIAGNOSTIC")

        Dim code As Integer = Convert.ToInt32(row.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value, 16)
        Dim cbox As DataGridViewComboBoxCell = row.Cells(NUM.AZIONE)
        Dim val() As String = {CStr(cbox.Items.IndexOf(cbox.Value))}
        Me.Form_Diag_Base.MyEvents.Write_Azione_Ripristino(log_book.NomeAzione, CShort(code), val)

    End Sub

    ''' <summary>
    ''' Sets the checked state, icon key and caption for a state. Changing Checked fires
    ''' CheckedChanged, so for wired buttons CheckActive_a runs again. That call reapplies the same
    ''' state and Checked no longer changes, so the recursion stops after one step. OFF keeps the
    ''' previous text color.
    ''' </summary>
    Private Sub ChangeGraphicInjectorStatus(ByRef element As CheckBox, ByVal status As INJECTOR_GRAPHIC_STATUS)

        Select Case status

            Case INJECTOR_GRAPHIC_STATUS.OFF
                element.Checked = False
                element.ImageKey = "Icon_Off.bmp"
                element.Text = ""

            Case INJECTOR_GRAPHIC_STATUS.ON

                element.Checked = True
                element.ImageKey = "Icon_On.bmp"
                element.Text = "ON"
                element.ForeColor = System.Drawing.Color.Brown

            Case INJECTOR_GRAPHIC_STATUS.READY

                element.Checked = False
                element.ImageKey = "Icon_Ready.bmp"
                element.Text = "READY"
                element.ForeColor = Color.DarkGreen

            Case Else
        End Select

    End Sub

#End Region

#Region "Export su XLS"

    ''' <summary>
    ''' Copies every grid row (hidden ones included) and every column, cell by cell, into the first
    ''' sheet of a new workbook. The header row is bold and empty cells become "". The two status
    ''' columns are then removed and the top row frozen before the workbook is written to the file
    ''' the user chose. The stream is closed even when Export throws.
    ''' </summary>
    Private Sub ExportXLS()

        Dim saveFileDialog1 As New SaveFileDialog
        Dim myStream As System.IO.FileStream
        Dim path As String

        With saveFileDialog1
            .FileName = "max1_Diag_" & DateTime.Now.ToString("ddMMyy") & ".xls"

            .Filter = Common.XML_FILE_DIALOG_FILTER
            .FilterIndex = 0
            If .ShowDialog() = DialogResult.OK Then
                path = .FileName


                Dim _workBook As New ExcelXmlWorkbook

                ' Add data to the first sheet
                Dim _workSheet As Worksheet = _workBook(0)

                _workSheet.Name = "DATA"

                Dim row_i() As Cell = New Cell(Me.DataGridView_Diag.ColumnCount - 1) {}

                For i As Integer = 0 To DataGridView_Diag.Rows.Count - 1
                    _workSheet.AddRow()
                Next i

                With Me.DataGridView_Diag
                    For i As Integer = 0 To .Rows.Count - 1
                        Dim row As DataGridViewRow = .Rows(i)
                        For j As Integer = 0 To .ColumnCount - 1

                            row_i(j) = _workSheet(j, i)

                            If (row.Cells(j).Value Is Nothing) Then
                                row_i(j).Value = ""
                            Else
                                row_i(j).Value = row.Cells(j).Value
                            End If

                            If i = 0 Then
                                row_i(j).Font.Bold = True
                            End If
                        Next

                    Next
                End With

                ' Columns are deleted highest index first so that one deletion cannot shift the
                ' other: INFO2 (5) goes before INFO (4). Deleting 4 first would turn the old
                ' column 5 into 4.
                Dim cols As New List(Of Integer) From {NUM.INFO2, NUM.INFO}
                cols.Sort()
                cols.Reverse()
                For Each c As Integer In cols
                    _workSheet.DeleteColumn(c)
                Next

                _workSheet.FreezeTopRows = 1


                ' export the data 
                myStream = New System.IO.FileStream(path, IO.FileMode.Create)
                Try
                    _workBook.Export(myStream)
                Finally
                    myStream.Close()
                End Try
            End If

        End With
    End Sub
#End Region

    ''' <summary>
    ''' Returns how many bytes to read for a set of error codes, based on the largest code. The
    ''' result is 1 when the largest code is 0 or the list is empty; otherwise it is log2 of that
    ''' code plus 2, rounded by CInt. Largest 4 gives 2+2 = 4, largest 5 gives 4.32 rounded to 4,
    ''' largest 8 gives 5, and largest 1 gives 2.
    ''' </summary>
    Private Function VectorMap_GetByteLen(Errors_NumCode() As Integer) As Integer
        Dim Maxcod As Integer = 0
        For Each c As Integer In Errors_NumCode
            If Maxcod < c Then Maxcod = c

        Next

        If Maxcod = 0 Then
            Return 1
        Else
            Return CInt(Math.Log(CDbl(Maxcod), 2) + 2)

        End If

    End Function

    Private Function SearchDiag_ByLogbookName(ByVal name As String) As tag_CONTROLLO_DIAG
        For Each c As tag_CONTROLLO_DIAG In Me.CDList.Get_Lista_Errori()
            If Common.max_Lang.GetText_TableLabel(c.NomeID) = name Then
                Return c
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the title-to-control cache used by SearchLogBook, with one entry per error control
    ''' in CDList order.
    ''' </summary>
    Private Sub Build_LogBooks()
        Me.l_books.Clear()
        For Each c As tag_CONTROLLO_DIAG In Me.CDList.Get_Lista_Errori()
            Dim title As String = Common.max_Lang.GetText_TableLabel(c.NomeID)
            Me.l_books.Add(New DiagBook(title, c))
        Next
    End Sub

    Private Function SearchLogBook(ByVal name_id As String) As max_Comm.tag_CONTROLLO_DIAG

        Return Me.l_books.Search(name_id)

    End Function

#Region "Codice funzionante"

    ''' <summary>
    ''' Checking the box shows the header and every licensed row, so all codes can be edited, and
    ''' warns about action edits when licensed. Unchecking it keeps only licensed rows whose code
    ''' cell equals the padded empty text and resets their colors to plain.
    ''' </summary>
    Private Sub CheckBox_EliminaColonneErrore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_EliminaColonneErrore.CheckedChanged

        If Me.CheckBox_EliminaColonneErrore.Checked = True Then
            Me.CheckBox_EliminaColonneErrore.Text = TEXT_ABILITA_DISABILITA_CON_ALTRE
            Dim is_header As Boolean = True
            For Each row As DataGridViewRow In Me.DataGridView_Diag.Rows
                If is_header Then
                    is_header = False
                    row.Visible = True
                Else
                    row.Visible = Me.CheckIsVisible(row)
                End If
            Next
            If Common.lic.ModificaAzioneRipristino Then MsgBox(TEXT_AVVISO_MODIFICA_AZIONI, vbInformation, max_Comm.Common.PROGRAM_NAME)
        Else
            Me.CheckBox_EliminaColonneErrore.Text = TEXT_TASTO_MODIFICA_ERRORI_DESCRIZIONE
            For i As Integer = 1 To Me.DataGridView_Diag.Rows.Count - 1
                Dim row As DataGridViewRow = Me.DataGridView_Diag.Rows(i)
                row.Visible = Me.CheckIsVisible(row) And row.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value = Utils.AddStartingChar("", "0", 8)
                Me.ColorDataGridViewRowNone(row)
            Next
        End If

    End Sub

    Private Sub Button_ExportXLS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_ExportXLS.Click
        Me.ExportXLS()
    End Sub

#End Region

#Region "Print"

    ''' <summary>
    ''' Draws a one-page report: the title, then label/value lines starting at y=200. Values sit at
    ''' the margin plus the widest label plus 10, so they all line up. The Errors line lists, one
    ''' per line, each visible row whose code differs from the padded "0". The Esito line then
    ''' reports changes when any row was listed. Bold lines are skipped.
    ''' </summary>
    Private Sub doc_to_print_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles doc_to_print.PrintPage

        Dim title As String = Common.max_Lang.GetText_MainText("Rapporto")
        Dim title_value As String = Common.max_Lang.GetText_MainText("MODIFICA DIAGNOSTICI SMART")

        Dim lines As New List(Of PreviewSectionLine)
        lines.Add(New PreviewSectionLine(Common.max_Lang.GetText_MainText("Nome Veicolo:"), eLineType.VEHICLE_NAME_LINE))
        lines.Add(New PreviewSectionLine(Common.max_Lang.GetText_MainText("Dati Centralina"), eLineType.HEADER_LINE, CStr(True)))
        lines.Add(New PreviewSectionLine(Common.max_Lang.GetText_MainText("File Firmware:"), eLineType.FIRMWARE_FILE_LINE))
        lines.Add(New PreviewSectionLine(Common.max_Lang.GetText_MainText("File Calibrazione:"), eLineType.CALIBRATION_FILE_LINE))
        lines.Add(New PreviewSectionLine(Common.max_Lang.GetText_MainText("Data:"), eLineType.DATE_LINE))
        lines.Add(New PreviewSectionLine(Common.max_Lang.GetText_MainText("Errori:"), eLineType.ERRORS_LINE))
        lines.Add(New PreviewSectionLine(Common.max_Lang.GetText_MainText("Esito:"), eLineType.CONCLUSION_LINE))

        Dim text_no_changes As String = Common.max_Lang.GetText_MainText("Nessuna modifica")
        Dim text_changes As String = Common.max_Lang.GetText_MainText("Modifiche presenti")
        Dim text_no_errors As String = Common.max_Lang.GetText_MainText("Nessun errore")

        Dim font_title As New Font("Arial", 16)
        Dim font_title_bold As New Font("Arial", 18, FontStyle.Bold)
        Dim font_text As New Font("Arial", 12)
        Dim font_text_bold As New Font("Arial", 12, FontStyle.Bold)

        Dim margin_left As Integer = 20

        Dim sz As SizeF = e.Graphics.MeasureString(title, font_title)
        e.Graphics.DrawString(title, font_title, Brushes.Black, margin_left, 100)
        e.Graphics.DrawString(title_value, font_title_bold, Brushes.Black, margin_left + sz.Width + 10, 98)

        Dim max_width As Integer = 0
        For Each l As PreviewSectionLine In lines
            If Not l.is_bold Then
                sz = e.Graphics.MeasureString(l.text, font_text)
                If sz.Width > max_width Then max_width = CInt(sz.Width)
            End If
        Next

        ' Line spacing is 1.4 times the height of the last label measured. A height of 19 gives
        ' 26.6, so the third line is drawn at 200 + 2 × 26.6 = 253.2.
        Dim line_height As Double = sz.Height * 1.4
        ' Starts True but is set by the ERRORS_LINE case, which comes before CONCLUSION_LINE in
        ' lines; the conclusion reads it.
        Dim errors_found As Boolean = True
        Dim start_y As Integer = 200
        Dim line_index As Integer = 0

        For Each l As PreviewSectionLine In lines
            If Not l.is_bold Then
                e.Graphics.DrawString(l.text, font_text, Brushes.Black, margin_left, CSng(start_y + line_index * line_height))

                Dim value As String = ""
                Select Case l.type
                    Case eLineType.VEHICLE_NAME_LINE
                        value = Me.ReportName
                    Case eLineType.HEADER_LINE
                        value = ""
                    Case eLineType.FIRMWARE_FILE_LINE
                        If Me.Form_Diag_Base Is Nothing Then Continue For
                        value = Me.Form_Diag_Base.CurrentFirmwareName
                    Case eLineType.CALIBRATION_FILE_LINE
                        If Me.Form_Diag_Base Is Nothing Then Continue For
                        value = Me.Form_Diag_Base.CurrentCalibrationName
                    Case eLineType.DATE_LINE
                        value = DateTime.Now.ToString("dd/MM/yyyy HH:mm")
                    Case eLineType.ERRORS_LINE
                        errors_found = False
                        For i As Integer = 1 To Me.DataGridView_Diag.Rows.Count - 1
                            Dim row As DataGridViewRow = Me.DataGridView_Diag.Rows(i)
                            If row.Visible AndAlso row.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value <> Utils.AddStartingChar("0", "0", 8) Then
                                errors_found = True
                                value = CStr(row.Cells(NUM.DESCRIZIONE_RIGA).Value & " - " & row.Cells(NUM.NOME_ID_ERRORE).Value)
                                e.Graphics.DrawString(value, font_text_bold, Brushes.Black, margin_left + max_width + 10, CSng(start_y + line_index * line_height))
                                line_index += 1
                            End If
                        Next
                        ' The errors were already drawn, each one advancing line_index, so the
                        ' shared draw below is skipped.
                        If errors_found Then Continue For
                        value = text_no_errors
                    Case eLineType.CONCLUSION_LINE
                        If errors_found Then
                            value = text_changes
                        Else
                            value = text_no_changes
                        End If
                    Case Else
                        Continue For
                End Select

                e.Graphics.DrawString(value, font_text_bold, Brushes.Black, margin_left + max_width + 10, CSng(start_y + line_index * line_height))
                line_index += 1
            End If
        Next

    End Sub

#End Region

#Region "Set User Operator"
    ''' <summary>
    ''' Resets every configured injector to READY and enables it only while the test is on;
    ''' unconfigured ones stay OFF and disabled. PerformingHide is then set when the test was
    ''' switched off, for InjectorsTestOn to read.
    ''' </summary>
    Private Sub CheckActive_Injectors(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox_TestInjectors.CheckedChanged

        Dim aaa As Integer = 0
        While aaa <= 7
            If aaa < Me.ConfigManager.SetupNumInjectors Then
                Me.ChangeGraphicInjectorStatus(Me.Injectors_List(aaa), INJECTOR_GRAPHIC_STATUS.READY)
                Me.Injectors_List(aaa).Enabled = Me.CheckBox_TestInjectors.Checked
            Else
                Me.ChangeGraphicInjectorStatus(Me.Injectors_List(aaa), INJECTOR_GRAPHIC_STATUS.OFF)
                Me.Injectors_List(aaa).Enabled = False
            End If
            aaa += 1
        End While

        Me.PerformingHide = Not Me.CheckBox_TestInjectors.Checked

    End Sub

    ''' <summary>
    ''' Toggle handler of a configured injector: checked shows ON, unchecked shows READY.
    ''' </summary>
    Private Sub CheckActive_a(ByVal sender As Object, ByVal e As EventArgs)

        Dim current As CheckBox = DirectCast(sender, CheckBox)
        If current.Checked = True Then
            Me.ChangeGraphicInjectorStatus(current, INJECTOR_GRAPHIC_STATUS.ON)
        Else
            Me.ChangeGraphicInjectorStatus(current, INJECTOR_GRAPHIC_STATUS.READY)
        End If

    End Sub

    ''' <summary>
    ''' Asks for the vehicle name, and an empty answer or cancel stops here. Otherwise the preview
    ''' form renders doc_to_print, whose PrintPage uses ReportName.
    ''' </summary>
    Private Sub Button_Locker_Diag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Locker_Diag.Click

        Dim myInputBox As String = InputBox(Common.max_Lang.GetText_MainText("Inserire nome del veicolo:"), max_Comm.Common.PROGRAM_NAME).Trim
        Me.ReportName = myInputBox

        If Me.ReportName = "" Then Exit Sub

        Me.doc_to_print.DocumentName = "MODIFICA DIAGNOSTICI SMART"

        Using new_pre As New Form_Preview(Me.doc_to_print)
            new_pre.ShowDialog(Me)
        End Using

    End Sub
#End Region

#Region "DataGridView Controls"


    ''' <summary>
    ''' Records the row for AfterEditComboBox.
    ''' </summary>
    Private Sub DataGridView_Row_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView_Diag.CellEnter
        Me.lastComboEditedRowIndex = e.RowIndex
    End Sub

    ''' <summary>
    ''' Clears every selection at once, so the selection highlight never covers the custom cell
    ''' colors.
    ''' </summary>
    Private Sub ClearSelection(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView_Diag.SelectionChanged
        Me.DataGridView_Diag.ClearSelection()
    End Sub
    ''' <summary>
    ''' Right-click works only while the edit checkbox is checked. On the header row, all editable
    ''' rows are highlighted. On a data row with an editable action, all rows of its control are
    ''' highlighted, while read-only rows exit before any menu is built. The context menu is then
    ''' rebuilt and shown 10 pixels past the click point, in screen coordinates.
    ''' </summary>
    Private Sub DataGridView_Diag_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView_Diag.CellMouseUp
        Select Case e.Button
            Case MouseButtons.Right
                If Me.CheckBox_EliminaColonneErrore.Checked Then
                    Me.CurrentRightClickRow = e.RowIndex
                    If Me.CurrentRightClickRow = 0 Then
                        For i As Integer = 1 To Me.DataGridView_Diag.Rows.Count - 1
                            If Not Me.DataGridView_Diag.Rows(i).Cells(NUM.AZIONE).ReadOnly Then
                                Me.ColorDataGridViewRowForEdit(Me.DataGridView_Diag.Rows(i))
                            End If
                        Next
                    Else
                        If Me.DataGridView_Diag.Rows(Me.CurrentRightClickRow).Cells(NUM.AZIONE).ReadOnly Then Exit Sub

                        Dim row_name As String = Me.DataGridView_Diag.Rows(Me.CurrentRightClickRow).Cells(NUM.DESCRIZIONE_RIGA).Value
                        Dim l As List(Of Integer) = Me.SearchRowsIndexes(row_name)

                        For i As Integer = 0 To l.Count - 1
                            Me.ColorDataGridViewRowForEdit(Me.DataGridView_Diag.Rows(l(i)))
                        Next

                    End If
                Else
                    Exit Sub
                End If


                Me.Create_ContextMenuStrip_Diag()

                Dim p As Rectangle = Me.DataGridView_Diag.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True)

                ' The click location is relative to the cell, so it is added to the cell
                ' rectangle's corner before being converted to screen coordinates.
                Dim p2 As Point = New Point(CType(p.Location + CType(e.Location, Size), Size)) + CType(New Point(10, 10), Size)
                p2 = Me.DataGridView_Diag.PointToScreen(p2)
                Me.ContextMenuStrip_Diag.Show(p2)
        End Select
    End Sub
    ''' <summary>
    ''' The first item is a disabled caption. The header row gets only the "NESSUN ERRORE" choice; a
    ''' data row gets one item per combo entry of that row.
    ''' </summary>
    Private Sub Create_ContextMenuStrip_Diag()
        Me.ContextMenuStrip_Diag.Items.Clear()

        Me.ContextMenuStrip_Diag.Items.Add(New ToolStripMenuItem(Common.max_Lang.GetText_MainText("ABILITA/DISABILITA CON ALTRE"), Nothing) With {.Enabled = False})
        If Me.CurrentRightClickRow = 0 Then
            Me.ContextMenuStrip_Diag.Items.Add(New ToolStripMenuItem(Common.max_Lang.GetText_MainText("NESSUN ERRORE"), Nothing, AddressOf Me.SingleComboBox_Clicked))
            Exit Sub
        End If

        Dim cb As DataGridViewComboBoxCell = CType(Me.DataGridView_Diag.Rows(Me.CurrentRightClickRow).Cells(NUM.AZIONE), DataGridViewComboBoxCell)

        For Each obj As Object In cb.Items

            Me.ContextMenuStrip_Diag.Items.Add(New ToolStripMenuItem(CStr(obj), Nothing, AddressOf SingleComboBox_Clicked))

        Next

    End Sub

    ''' <summary>
    ''' sender.ToString returns the menu item text. From the header, every editable row gets its first
    ''' combo item and is written. Otherwise every row of the group gets the chosen text, which
    ''' is valid because rows of one logbook share the same items.
    ''' </summary>
    Private Sub SingleComboBox_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim sel_item As String = sender.ToString

        If Me.CurrentRightClickRow = 0 Then
            For i As Integer = 1 To Me.DataGridView_Diag.Rows.Count - 1
                Dim row As DataGridViewRow = Me.DataGridView_Diag.Rows(i)

                With CType(row.Cells(NUM.AZIONE), DataGridViewComboBoxCell)
                    If .Items.Count > 0 AndAlso Not .ReadOnly Then
                        row.Cells(NUM.AZIONE).Value = .Items(0)
                        Me.WriteActiveDiag(row)

                    End If

                End With

            Next i

        Else
            Dim diag_name_selected As String = Me.DataGridView_Diag.Rows(Me.CurrentRightClickRow).Cells(NUM.DESCRIZIONE_RIGA).Value
            Dim El As List(Of Integer) = Me.SearchRowsIndexes(diag_name_selected)
            For i As Integer = 0 To El.Count - 1
                With Me.DataGridView_Diag.Rows(El(i))

                    If .Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value <> Utils.AddStartingChar("Ins Cod", "0", 8) Then
                        .Cells(NUM.AZIONE).Value = sel_item
                    End If

                    Me.WriteActiveDiag(Me.DataGridView_Diag.Rows(El(i)))

                End With
            Next i

        End If

    End Sub

    ''' <summary>
    ''' Undoes the highlight on the same rows the right-click colored, chosen by the same
    ''' CurrentRightClickRow rule.
    ''' </summary>
    Private Sub ContextMenuStrip_Diag_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles ContextMenuStrip_Diag.Closing

        If Me.CurrentRightClickRow = 0 Then
            For i As Integer = 1 To Me.DataGridView_Diag.Rows.Count - 1

                Me.ColorDataGridViewRowNone(Me.DataGridView_Diag.Rows(i))
            Next

        Else
            Dim row_name As String = Me.DataGridView_Diag.Rows(Me.CurrentRightClickRow).Cells(NUM.DESCRIZIONE_RIGA).Value
            Dim l As List(Of Integer) = Me.SearchRowsIndexes(row_name)

            For i As Integer = 0 To l.Count - 1
                Me.ColorDataGridViewRowNone(Me.DataGridView_Diag.Rows(l(i)))
            Next


        End If

    End Sub

    ''' <summary>
    ''' Paints the first four cells yellow. INFO shows DISABLE when the ENABLE flag is set, and
    ''' INFO2 shows DISABLE when the DISABLE flag is set; each otherwise shows ENABLE in green. The
    ''' action cell color follows its read-only state.
    ''' </summary>
    Private Sub ColorDataGridViewRowEnableDisable_AllsDisabled(ByRef row As DataGridViewRow, ByVal what As BitManip)

        row.Cells(NUM.DESCRIZIONE_RIGA).Style.BackColor = Me.ColorCellDisabled
        row.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Style.BackColor = Me.ColorCellDisabled
        row.Cells(NUM.NOME_ID_ERRORE).Style.BackColor = Me.ColorCellDisabled
        row.Cells(NUM.VALORE_OFFSET).Style.BackColor = Me.ColorCellDisabled
        Me.ColorDataGridViewRowEnableDisable(row, (what And BitManip.ENABLE) <> 0)
        Me.ColorDataGridViewRowEnableDisableError(row, (what And BitManip.DISABLE) <> 0)
        Me.ColorDataGridViewComboBox(row, NUM.AZIONE, False)

    End Sub

    Private Sub ColorDataGridViewRowEnableDisable_AllsEnabled(ByRef row As DataGridViewRow)

        row.Cells(NUM.DESCRIZIONE_RIGA).Style.BackColor = Me.ColorCellEnabled
        row.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Style.BackColor = Me.ColorCellEnabled
        row.Cells(NUM.NOME_ID_ERRORE).Style.BackColor = Me.ColorCellEnabled
        row.Cells(NUM.VALORE_OFFSET).Style.BackColor = Me.ColorCellEnabled
        Me.ColorDataGridViewRowEnableDisable(row, False)
        Me.ColorDataGridViewRowEnableDisableError(row, False)
        Me.ColorDataGridViewComboBox(row, NUM.AZIONE, False)

    End Sub


    ''' <summary>
    ''' Writes into INFO: True gives a yellow DISABLE and False a green ENABLE.
    ''' </summary>
    Private Sub ColorDataGridViewRowEnableDisable(ByRef row As DataGridViewRow, ByVal what As Boolean)

        Dim clr As Color = Me.ColorCellDisabled
        Dim str As String = TEXT_DISABLE

        If Not what Then
            clr = Me.ColorCellEnabled
            str = TEXT_ENABLE
        End If

        row.Cells(NUM.INFO).Style.BackColor = clr
        row.Cells(NUM.INFO).Value = str
    End Sub

    ''' <summary>
    ''' Same rule as ColorDataGridViewRowEnableDisable, applied to INFO2.
    ''' </summary>
    Private Sub ColorDataGridViewRowEnableDisableError(ByRef row As DataGridViewRow, ByVal what As Boolean)

        Dim clr As Color = Me.ColorCellDisabled
        Dim str As String = TEXT_DISABLE

        If Not what Then
            clr = Me.ColorCellEnabled
            str = TEXT_ENABLE
        End If

        row.Cells(NUM.INFO2).Style.BackColor = clr
        row.Cells(NUM.INFO2).Value = str
    End Sub

    ''' <summary>
    ''' Gray for read-only cells and white otherwise. When disable is True the value is also
    ''' blanked, which is how INFO and INFO2 lose their text.
    ''' </summary>
    Private Sub ColorDataGridViewComboBox(ByRef row As DataGridViewRow, ByVal column As NUM, Optional ByVal disable As Boolean = False)

        If row.Cells(column).ReadOnly Then
            row.Cells(column).Style.BackColor = Color.LightGray
        Else
            row.Cells(column).Style.BackColor = Color.White
        End If

        If disable Then
            row.Cells(column).Value = ""
        End If

    End Sub

    ''' <summary>
    ''' Plain style: white cells, INFO and INFO2 emptied, and the action value kept.
    ''' </summary>
    Private Sub ColorDataGridViewRowNone(ByRef row As DataGridViewRow)

        For Each c As DataGridViewCell In row.Cells
            c.Style.BackColor = Color.White
        Next

        Me.ColorDataGridViewComboBox(row, NUM.INFO, True)
        Me.ColorDataGridViewComboBox(row, NUM.INFO2, True)
        Me.ColorDataGridViewComboBox(row, NUM.AZIONE, False)

    End Sub

    ''' <summary>
    ''' Edit highlight in light cyan, with INFO and INFO2 emptied.
    ''' </summary>
    Private Sub ColorDataGridViewRowForEdit(ByRef row As DataGridViewRow)


        For Each c As DataGridViewCell In row.Cells
            c.Style.BackColor = Color.FromArgb(170, 252, 252)
        Next


        Me.ColorDataGridViewComboBox(row, NUM.INFO, True)
        Me.ColorDataGridViewComboBox(row, NUM.INFO2, True)
        Me.ColorDataGridViewComboBox(row, NUM.AZIONE, False)
    End Sub

    ''' <summary>
    ''' Writes the newly selected action index for the row last entered or clicked, as soon as the
    ''' combo selection changes. A missing offset throws out of this handler.
    ''' </summary>
    Private Sub AfterEditComboBox(ByVal sender As Object, ByVal e As System.EventArgs)

        If Form_Diag_Base IsNot Nothing Then
            Dim comboBox_IB As ComboBox = DirectCast(sender, ComboBox)

            With Me.DataGridView_Diag.Rows(Me.lastComboEditedRowIndex)

                Dim log_book As tag_CONTROLLO_DIAG = Me.SearchLogBook(.Cells(NUM.DESCRIZIONE_RIGA).Value)
                If log_book IsNot Nothing Then

                    If log_book.HasOffset = False Then Throw New Exception("OFFSET NON ASSEGNATO AL LOGBOOK " & log_book.NomeID & " RESET LAST COMBO EDITED")

                    Dim code As Integer = Convert.ToInt32(.Cells(NUM.CODICE_ERRORE_ESADECIMALE).Value, 16)

                    Dim val() As String = {CStr(comboBox_IB.SelectedIndex)}
                    Form_Diag_Base.MyEvents.Write_Azione_Ripristino(log_book.NomeAzione, CShort(code), val)

                End If
            End With

        End If

    End Sub

#End Region

    ''' <summary>
    ''' The grid reuses one editing control, so the handler is detached from the previous one before
    ''' being attached. This keeps it to one AfterEditComboBox call per selection change. Editors
    ''' that are not combos are ignored.
    ''' </summary>
    Private Sub DataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView_Diag.EditingControlShowing

        Dim objt As Control = e.Control

        If objt Is Nothing Then Exit Sub

        Select Case e.Control.GetType.ToString
            Case "System.Windows.Forms.DataGridViewComboBoxEditingControl"
                Me.RemoveHandler_CheckBox_EliminaColonneErrore()

                Me.lastComboEdited = DirectCast(e.Control, DataGridViewComboBoxEditingControl)
                AddHandler Me.lastComboEdited.SelectedIndexChanged, AddressOf AfterEditComboBox

            Case Else
                Exit Sub
        End Select


    End Sub


    ''' <summary>
    ''' Row order used by Sort: the header row (no combo in AZIONE) comes first, then rows by title
    ''' text, then by code text. Codes are compared as text, so "00000002" sorts before "0000000A"
    ''' within a title.
    ''' </summary>
    Private Class DiagOrderComparer

        Implements System.Collections.IComparer

        Public Function Compare(ByVal a As Object, ByVal b As Object) As Integer Implements System.Collections.IComparer.Compare
            Try

                Dim row_a As DataGridViewRow = CType(a, DataGridViewRow)
                Dim row_b As DataGridViewRow = CType(b, DataGridViewRow)

                Dim Res As Integer = 0

                Dim head_a As Boolean = Not TypeOf row_a.Cells(NUM.AZIONE) Is DataGridViewComboBoxCell
                Dim head_b As Boolean = Not TypeOf row_b.Cells(NUM.AZIONE) Is DataGridViewComboBoxCell
                If head_a <> head_b Then Return If(head_a, -1, 1)

                If row_a.Cells(0).Value <> row_b.Cells(0).Value Then
                    Res = String.Compare(row_a.Cells(0).Value.ToString(), row_b.Cells(0).Value.ToString())
                Else
                    Res = String.Compare(row_a.Cells(1).Value.ToString(), row_b.Cells(1).Value.ToString())
                End If
                Return Res
            Catch Ex As Exception

                MsgBox("Errore riordino diagnosi: " & Ex.Message)

            End Try
        End Function

    End Class

    ''' <summary>
    ''' Records the row on click, as CellEnter does.
    ''' </summary>
    Private Sub DataGridView_Diag_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView_Diag.CellClick
        Me.lastComboEditedRowIndex = e.RowIndex
    End Sub

#Region "IdiagClass"
    ''' <summary>
    ''' Always False for this form.
    ''' </summary>
    Public ReadOnly Property IsEnumDiag() As Boolean Implements IDiagForm.IsEnumDiag
        Get
            Return False
        End Get
    End Property

#End Region

End Class
