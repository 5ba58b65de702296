' Holds the program's translated texts in a workbook and answers text and tooltip lookups by id,
' falling back to a default language. Open decrypts the encrypted .xlc file into a plain .dat
' working copy and parses it into WORKBOOK. It then picks the current language, reads the header
' row into HEADER_LIST, builds the language list and the toolbar dropdown, and raises the refresh
' delegate. Edit methods append rows and write cells in memory and set IS_MODIFIED. UpdateDat,
' ImportLanguageFile and ExportLanguageFile write the workbook back through encryption or to a
' plain file. Column positions always come from HEADER_LIST, so LoadHeaders must run before any
' cell lookup.
Imports Yogesh.ExcelXml

Imports CommonLibVB.CryptEngine
Imports System.IO

Public Class UserLanguageXls

    ''' <summary>
    ''' Prefix for ids created by the converter imports; a ConverterList hit is reused only when it
    ''' starts with this prefix. SetTextRow also uses it as a column-header prefix.
    ''' </summary>
    Private Const ASTERISX As String = "*X*"

    ''' <summary>
    ''' Callback that re-applies all UI texts; it is raised after Open, after a successful import
    ''' and after every language change.
    ''' </summary>
    Public Delegate Sub DelegateDefaultText()
    Private DEFAULT_TEXT_HANDLER As DelegateDefaultText
    ''' <summary>
    ''' Plain working copy that the workbook is parsed from; it is deleted by Close.
    ''' </summary>
    Private CONFIG_DAT_PATH As String
    ''' <summary>
    ''' Compressed and encrypted copy that persists between sessions; the .dat file is regenerated
    ''' from it.
    ''' </summary>
    Private CONFIG_XLS_PATH As String
    Private db_lang_connection As System.Data.OleDb.OleDbConnection
    ''' <summary>
    ''' While false, lookups return the id (or "" for comments) and the Populate and Import methods
    ''' do nothing.
    ''' </summary>
    Private DB_IS_OPEN As Boolean = False
    Private CURRENT_LANGUAGE As String = ""
    Private IMAGELIST_LANG As System.Windows.Forms.ImageList
    Private MENUTOOL_LANG As System.Windows.Forms.ToolStripDropDownButton
    ''' <summary>
    ''' Set by AddIdRow and SetCell; cleared only after a successful rebuild or import.
    ''' </summary>
    Private IS_MODIFIED As Boolean = False
    Private NOME_PROGRAMMA As String = Common.PROGRAM_NAME
    Private USER_SETTINGS_REF As UserSettings
    Private DEVELOPER As Boolean = False

    Private WORKBOOK As ExcelXmlWorkbook
    ''' <summary>
    ''' Remembers the last path chosen, so the export and import dialogs open on the same file.
    ''' </summary>
    Private EXPORT_FILE_PATH As String = Common.DOC_TOOL & "Language.xls"
    Private LANGUAGE_COUNT As Integer = 0
    ''' <summary>
    ''' Filled by LoadLanguages, growing one slot per entry with ReDim Preserve; its positions match
    ''' the dropdown item positions.
    ''' </summary>
    Private LANGUAGE_LIST() As LanguageItem = {}
    ''' <summary>
    ''' Fallback language for GetText and GetComment, and for LoadCurrentLanguage when the saved
    ''' language is missing or unavailable.
    ''' </summary>
    Private DEFAULT_LANGUAGE As String = "IT"
    ''' <summary>
    ''' When not empty, only languages whose code is listed here are visible in the dropdown.
    ''' </summary>
    Private LANGUAGE_SUBSET As New List(Of String)

    ''' <summary>
    ''' Fourteen column suffixes that SetTextRow appends to a header prefix. They map to fourteen
    ''' consecutive cb.text entries, in this order.
    ''' </summary>
    Dim HEADER_ROW_ELEMENT() As String =
        {"IT",
         "IT_C", "EN",
         "EN_C", "FR",
         "FR_C", "GE",
         "GE_C", "RU",
         "RU_C", "SP",
         "SP_C", "CN",
         "CN_C"}


    ''' <summary>
    ''' Column names from row 0 of the header sheet, in order; an item's index is its column
    ''' position in every sheet.
    ''' </summary>
    Dim HEADER_LIST As New List(Of String)
    Private WS_LANGUAGES As Worksheet
    Private WS_ASSISTANT As Worksheet
    Private WS_HEADER As Worksheet
    Private WS_UPDATE As Worksheet

    ''' <summary>
    ''' config_path is joined to the file names directly, so it must already end with a path
    ''' separator.
    ''' </summary>
    Public Sub New(ByRef imagelist As ImageList, ByRef toolbutton As ToolStripDropDownButton, config_path As String, default_text As DelegateDefaultText, ByRef user_settings As UserSettings, lang_subset As String,
                   Optional ByVal developer_flag As Boolean = False)
        MyBase.New()
        IMAGELIST_LANG = imagelist
        MENUTOOL_LANG = toolbutton
        CONFIG_DAT_PATH = config_path & "Language.dat"
        CONFIG_XLS_PATH = config_path & "Language.xlc"
        DEFAULT_TEXT_HANDLER = default_text
        USER_SETTINGS_REF = user_settings
        DEVELOPER = developer_flag
        ' A list such as "IT; EN;" becomes IT and EN; empty parts are dropped and the rest are
        ' trimmed.
        Dim subset() As String = lang_subset.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
        For j As Integer = 0 To subset.Length - 1
            LANGUAGE_SUBSET.Add(subset(j).Trim)
        Next
    End Sub

    Public ReadOnly Property DeveloperLanguageTag As String
        Get
            Return "XX"
        End Get
    End Property

    Public ReadOnly Property CurrentLanguageTag As String
        Get
            Return CURRENT_LANGUAGE
        End Get
    End Property

    Public ReadOnly Property Modified As Boolean
        Get
            Return IS_MODIFIED
        End Get
    End Property

    ''' <summary>
    ''' Only clears the open flag and deletes the working copy; unsaved in-memory edits are not
    ''' written anywhere.
    ''' </summary>
    Public Sub Close()
        CloseDatabase()
        DeleteDatFile()
    End Sub

    ''' <summary>
    ''' Stops at the first failing step and returns False, so later steps do not run. Pass True only
    ''' when the .dat file was just written and must not be rebuilt from the .xlc.
    ''' </summary>
    Public Function Open(Optional ByVal bypass_create_db_temp_file As Boolean = False) As Boolean
        If bypass_create_db_temp_file = False Then
            If Not CreateDatFile() Then Return False
        End If
        If OpenDatabase() = False Then Return False
        If LoadCurrentLanguage() = False Then Return False
        LoadHeaders()
        LoadLanguages()
        BuildLanguageMenu()
        ' Re-applies texts now that the language and workbook are loaded.
        DEFAULT_TEXT_HANDLER.Invoke()
        Return True
    End Function

    Private Sub DeleteDatFile()
        Try
            ' Any deletion error is ignored, so a locked file just stays on disk.
            System.IO.File.Delete(CONFIG_DAT_PATH)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns a Boolean boxed as Object. The stale .dat is deleted first, so a decryption that
    ''' writes nothing cannot be taken for success.
    ''' </summary>
    Private Function CreateDatFile() As Object
        If System.IO.File.Exists(CONFIG_DAT_PATH) Then
            Try
                System.IO.File.Delete(CONFIG_DAT_PATH)
            Catch ex As Exception
                Return False
            End Try
        End If
        ' Without the encrypted source there is nothing to build from.
        If Not System.IO.File.Exists(CONFIG_XLS_PATH) Then Return False
        Decrypt_Decompress_File_To_File(CONFIG_XLS_PATH, CONFIG_DAT_PATH)
        If System.IO.File.Exists(CONFIG_DAT_PATH) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the encrypted file from the in-memory workbook. Codes 1 to 4 show a message; any
    ''' other code shows none.
    ''' </summary>
    Public Sub UpdateDat(ByRef f As Form, show_msgbox As Boolean)
        If show_msgbox Then
            If MsgBox("" & "Vuoi ricreare il database delle lingue con i dati attualmente in memoria?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, Common.PROGRAM_NAME) <> MsgBoxResult.Ok Then Exit Sub
        End If
        f.Cursor = Cursors.WaitCursor
        ' The wait cursor covers the whole export, encrypt and reopen sequence.
        Dim code As Integer = RebuildXlcFile()
        f.Cursor = Cursors.Arrow
        Dim msg As String = ""
        Select Case code
            Case 0
            Case 1
                msg = "Errore nella creazione del file di lingua XLS !!!"
            Case 2
                msg = "Errore nella cancellazione del file XLC !!!!"
            Case 3
                msg = "Errore nella cifratura del file XLS !!!!"
            Case 4
                msg = "Errore nella riapertura del database lingue !!!!"
        End Select
        If msg <> "" Then MsgBox(msg, MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
    End Sub

    ''' <summary>
    ''' Order: replace the .dat with the in-memory workbook, delete the old .xlc, encrypt the .dat
    ''' into a new .xlc, then reload from the .dat. Returns -1 on success or the failing step's code
    ''' (1 to 4).
    ''' </summary>
    Private Function RebuildXlcFile() As Integer
        Try
            System.IO.File.Delete(CONFIG_DAT_PATH)
        Catch ex As Exception
            Return 1
        End Try
        ' The .dat is deleted just before this call, so finding it afterwards proves that this
        ' export wrote it.
        WORKBOOK.Export(CONFIG_DAT_PATH)
        If System.IO.File.Exists(CONFIG_DAT_PATH) = False Then Return 1
        CloseDatabase()
        If System.IO.File.Exists(CONFIG_XLS_PATH) Then
            Try
                System.IO.File.Delete(CONFIG_XLS_PATH)
            Catch ex As Exception
                Return 2
            End Try
        End If
        Try
            Compress_Encrypt_File_To_File(CONFIG_DAT_PATH, CONFIG_XLS_PATH)
        Catch ex As Exception
            Return 3
        End Try
        ' True skips CreateDatFile, because the .dat already holds exactly what was just
        ' encrypted.
        If Open(True) = False Then Return 4
        IS_MODIFIED = False
        Return -1
    End Function

    ''' <summary>
    ''' Writes an unencrypted copy of the workbook. On success, the file is opened with the
    ''' application registered for its extension.
    ''' </summary>
    Public Sub ExportLanguageFile(ByRef f As Form)
        If MsgBox("Vuoi esportare la copia DECIFRATA del file dei testi di lingua in formato XLSX ?", MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, Common.PROGRAM_NAME) <> MsgBoxResult.Ok Then Exit Sub
        Dim sfd As New SaveFileDialog
        With sfd
            .FileName = EXPORT_FILE_PATH
            .Filter = "File XLSX (*.xlsx)|*.xlsx"
            .FilterIndex = 0
        End With
        If sfd.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        EXPORT_FILE_PATH = sfd.FileName
        f.Cursor = Cursors.WaitCursor
        If ExportWorkbook(EXPORT_FILE_PATH) = False Then
            MsgBox("Errore nell'esportazione del file XLSX con i testi di lingua !!!!", MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
        Else
            System.Diagnostics.Process.Start(EXPORT_FILE_PATH)
        End If
        f.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Serializes to memory first, so a failed export creates no file at the target path. Returns
    ''' False on any write error, or when the file is missing afterwards.
    ''' </summary>
    Private Function ExportWorkbook(ByVal path As String) As Boolean
        Dim data As New MemoryStream
        Try
            WORKBOOK.Export(data)
        Catch ex As Exception
            Return False
        End Try
        Try
            Using fs As System.IO.FileStream = System.IO.File.Create(path)
                ' CInt fails for streams over Integer.MaxValue bytes; the Catch turns that into
                ' False.
                fs.Write(data.ToArray, 0, CInt(data.Length))
            End Using
        Catch ex As Exception
            data.Dispose()
            Return False
        End Try
        With data
            .Close()
        End With
        data.Dispose()
        If System.IO.File.Exists(path) = False Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Replaces the language data with a file the user picks. Texts are re-applied only when the
    ''' import and reload succeed.
    ''' </summary>
    Public Sub ImportLanguageFile(ByRef f As Form)
        Dim ofd As New OpenFileDialog
        With ofd
            .FileName = EXPORT_FILE_PATH
            .Filter = "File XLSX (*.xlsx)|*.xlsx"
            .FilterIndex = 0
        End With
        If ofd.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        EXPORT_FILE_PATH = ofd.FileName
        f.Cursor = Cursors.WaitCursor
        If ImportWorkbook(EXPORT_FILE_PATH) = False Then
            MsgBox("Errore nell'aggiornamento del file di lingua di la lingua !!!", MsgBoxStyle.Exclamation, Common.PROGRAM_NAME)
        Else
            DEFAULT_TEXT_HANDLER.Invoke()
        End If
        f.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Deletes the current .xlc, encrypts the chosen file into its place, then Open(False) decrypts
    ''' it back into the .dat and reloads everything.
    ''' </summary>
    Private Function ImportWorkbook(ByVal path As String) As Boolean
        CloseDatabase()
        If System.IO.File.Exists(CONFIG_XLS_PATH) Then
            Try
                System.IO.File.Delete(CONFIG_XLS_PATH)
            Catch ex As Exception
                Return False
            End Try
        End If
        Try
            Compress_Encrypt_File_To_File(path, CONFIG_XLS_PATH)
        Catch ex As Exception
            Try
                ' If the chosen file cannot be encrypted, this tries to rebuild the .xlc from the
                ' current .dat, so the encrypted file is not left missing. The import still
                ' reports failure.
                Compress_Encrypt_File_To_File(CONFIG_DAT_PATH, CONFIG_XLS_PATH)
            Catch ex2 As Exception
            End Try
            Return False
        End Try
        If Open(False) = False Then Return False
        IS_MODIFIED = False
        Return True
    End Function

    ''' <summary>
    ''' A cell holding just the developer tag (trimmed, any case) counts as empty. Literal backslash
    ''' sequences become real line breaks, e.g. "A\r\nB" becomes two lines.
    ''' </summary>
    Private Function FormatText(ByVal text As String) As String
        Select Case text.Trim.ToUpper
            Case DeveloperLanguageTag
                Return ""
            Case Else
                text = text.Replace("\r\n", vbCrLf)
                Return text
        End Select
    End Function

    ''' <summary>
    ''' Order of lookup: current language, then the default language, then the id itself.
    ''' GetCellText returns the id when the row or the TEXT_xx column is missing, so that id is
    ''' returned at once; only an empty cell falls through to the default language. Example: current
    ''' EN, TEXT_EN empty and TEXT_IT "Avvio" gives "Avvio".
    ''' </summary>
    Private Function GetText(ByVal id As String, ByVal sheet As String) As String
        If DB_IS_OPEN = False Then Return id
        If CURRENT_LANGUAGE = DeveloperLanguageTag Then Return id
        Dim current_text As String = GetCellText(id, sheet, "TEXT", CURRENT_LANGUAGE)
        If current_text.Trim.Length > 0 Then Return FormatText(current_text)
        If CURRENT_LANGUAGE = DEFAULT_LANGUAGE Then Return id
        current_text = GetCellText(id, sheet, "TEXT", DEFAULT_LANGUAGE)
        If current_text.Trim.Length > 0 Then Return FormatText(current_text)
        Return id
    End Function

    ''' <summary>
    ''' Same fallback as GetText, but a missing row or column gives "" here, so the default language
    ''' is always tried before returning "".
    ''' </summary>
    Private Function GetComment(ByVal id As String, ByVal sheet As String) As String
        If DB_IS_OPEN = False Then Return ""
        If CURRENT_LANGUAGE = DeveloperLanguageTag Then Return ""
        Dim current_text As String = GetCellComment(id, sheet, "COMMENT", CURRENT_LANGUAGE)
        If current_text.Trim.Length > 0 Then Return FormatText(current_text)
        If CURRENT_LANGUAGE = DEFAULT_LANGUAGE Then Return ""
        current_text = GetCellComment(id, sheet, "COMMENT", DEFAULT_LANGUAGE)
        If current_text.Trim.Length > 0 Then Return FormatText(current_text)
        Return ""
    End Function

    'If find id return text for the current language, else for the default language, else return the id
    Public Function GetText_TableLabel(ByVal nome As String) As String
        Return GetText(nome, "TabThesaurus")
    End Function

    Public Function GetText_ComboItem(ByVal nome As String) As String
        Return GetText(nome, "TabComboItem")
    End Function

    Public Function GetText_MainText(ByVal nome As String) As String
        Return GetText(nome, "TabMainText")
    End Function

    'If find id return tips and comment with id_tips for the current language else return empty
    Public Function GetText_TableLabel_Commento(ByVal nome As String) As String
        Return GetComment(nome, "TabThesaurus")
    End Function

    Public Function GetText_ComboItem_Commento(ByVal nome As String) As String
        Return GetComment(nome, "TabComboItem")
    End Function

    Public Function GetText_MainText_Commento(ByVal nome As String) As String
        Return GetComment(nome, "TabMainText")
    End Function

    ''' <summary>
    ''' Adds an empty row for each verbal text id that is not in TabMainText yet. Converters in any
    ''' other mode are skipped.
    ''' </summary>
    Public Sub PopulateDbTableFromConverterList(ByRef converters As tag_ConverterList)
        If DB_IS_OPEN = False Then Exit Sub
        Dim sheet As String = "TabMainText"
        For Each c As tag_Converter In converters.Items
            Select Case c.CurrentMode
                Case ConverterMode.VERBAL
                    For Each id As String In c.VerbalTextIds
                        If id.Length > 0 AndAlso RowExists(id, sheet) = False Then AddIdRow(id, sheet)
                    Next
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Takes ids from the first cell of each grid row and adds the missing ones to TabThesaurus;
    ''' existing rows are left as they are.
    ''' </summary>
    Public Sub PopulateDbTableFromDataRow(ByRef d As DataGridView)
        If DB_IS_OPEN = False Then Exit Sub
        Dim sheet As String = "TabThesaurus"
        For Each r As DataGridViewRow In d.Rows
            Dim id As String = CType(r.Cells(0).Value, String)
            Dim error_id As Boolean = False
            Try
                ' A Nothing cell value throws here, and that row is skipped without a message.
                id = id.Trim
            Catch ex As Exception
                error_id = True
            End Try
            If error_id = True Then Continue For
            Try
                If id.Length > 0 AndAlso RowExists(id, sheet) = False Then AddIdRow(id, sheet)
            Catch ex As Exception
                MsgBox("" & "Errore nella lettura delle label contenute nelle scansioni dei params !" & ControlChars.NewLine & ex.Message, MsgBoxStyle.Critical, NOME_PROGRAMMA)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Ids come from cb.text(1). If a row already has a DOC_TOOLIT text, the user is asked: OK
    ''' overwrites this and all later rows without asking again, No skips this one, and Cancel stops
    ''' the loop, keeping rows already written.
    ''' </summary>
    Public Sub PopulateDbTableFromBlueList(ByRef list As tag_CONTROLLO_BLUE_List)
        If DB_IS_OPEN = False Then Exit Sub
        Dim overwrite_all As Boolean = False
        Dim sheet As String = "TabComboItem"
        For Each cb As tag_CONTROLLO_BLUE In list.Items
            Dim id As String = cb.text(1)
            Try
                id = id.Trim
                If id.Length > 0 Then
                    Dim use_this_combo As Boolean = True
                    If RowExists(id, sheet) = False Then
                        AddIdRow(id, sheet)
                    ElseIf overwrite_all = False AndAlso GetCellTextByHeader(id, sheet, "DOC_TOOLIT").Trim.Length > 0 Then
                        Dim text As String = ""
                        text &= "Text tag: " & id & """."
                        text &= ControlChars.NewLine
                        text &= "Already set for '" & GetCellTextByHeader(id, sheet, "DOC_TOOLIT") & ControlChars.Quote
                        text &= "Original text: " & cb.text(32)
                        Dim dmb As New CommonLibVB.DialogBoxMemory(text, "Testo già presente")
                        Select Case dmb.ShowDialog
                            Case DialogResult.OK
                                overwrite_all = True
                            Case DialogResult.No
                                use_this_combo = False
                            Case DialogResult.Cancel
                                Exit Sub
                        End Select
                    End If
                    If use_this_combo = True Then
                        ' Two groups of fourteen columns: the prefixed group from cb.text(32..45)
                        ' and the DOC_TOOL group from cb.text(46..59).
                        SetTextRow(id, sheet, ASTERISX, cb, 32)
                        SetTextRow(id, sheet, "DOC_TOOL", cb, 46)
                    End If
                End If
            Catch ex As Exception
                MsgBox("" & "Errore nella lettura delle combo contenute nelle scansioni dei params !" & ControlChars.NewLine & ex.Message, MsgBoxStyle.Critical, NOME_PROGRAMMA)
            End Try
        Next
    End Sub

    Private Sub SetTextRowByIndex(ByVal row_index As Integer, ByVal id As String, ByVal header As String, ByVal cb As tag_CONTROLLO_BLUE, ByVal start_index As Integer)
        Throw New SystemException("Nessun parametro")
    End Sub

    ''' <summary>
    ''' Example: header "DOC_TOOL" and start_index 46 write cb.text(46) to DOC_TOOLIT, cb.text(47)
    ''' to DOC_TOOLIT_C, and so on up to cb.text(59) in DOC_TOOLCN_C. Columns not in HEADER_LIST are
    ''' skipped by SetCell.
    ''' </summary>
    Private Sub SetTextRow(ByVal id As String, ByVal sheet As String, ByVal header As String, ByVal cb As tag_CONTROLLO_BLUE, ByVal start_index As Integer)
        For j As Integer = 0 To HEADER_ROW_ELEMENT.Length - 1
            SetText(id, sheet, header & HEADER_ROW_ELEMENT(j), cb.text(start_index + j))
        Next
    End Sub

    ''' <summary>
    ''' Same mapping as SetTextRow, for a tab element instead of a control element.
    ''' </summary>
    Private Sub SetTabTextRow(ByVal id As String, ByVal sheet As String, ByVal header As String, ByVal cb As tag_BLUE_tab, ByVal start_index As Integer)
        For j As Integer = 0 To HEADER_ROW_ELEMENT.Length - 1
            SetText(id, sheet, header & HEADER_ROW_ELEMENT(j), cb.text(start_index + j))
        Next
    End Sub

    Private Function FindConvertedId(ByVal source As String) As String
        Return FindConverterListId(source)
    End Function

    'Convert one set of BLUE tab pannello texts in the converted form and updates converter_list text database
    Public Function ImportConverterPannelloTextsFromBlue(ByVal cb As tag_BLUE_tab) As String
        Dim prefix As String = ASTERISX
        Dim result As String = ""
        If DB_IS_OPEN = True Then
            Dim ref As String = cb.text("REFERENCE").Trim

            'check if same converted text already exists
            Dim converted_id As String = FindConvertedId(ref)
            ' Reuse applies only to ConverterList entries that carry the prefix; any other match
            ' still creates a new row.
            If converted_id <> "" AndAlso converted_id.StartsWith(prefix) Then Return converted_id

            'create identifier
            Dim sheet As String = "TabComboItem"
            Dim suffix_index As Integer = 0
            Dim id As String = prefix & ref
            ' Suffixes pile up on the id that already has one: "*X*R" becomes "*X*R.01", then
            ' "*X*R.01.02", until no row has that id.
            While RowExists(id, sheet)
                suffix_index += 1
                id &= "." & suffix_index.ToString("00")
            End While

            'create record in converter_list text database
            AddIdRow(id, sheet)
            ' Writes the fourteen PANNELLO columns from cb.text(3..16).
            SetTabTextRow(id, sheet, "PANNELLO", cb, 3)

            'return identifier
            result = id
        End If

        Return result

    End Function

    ''' <summary>
    ''' Any mode other than COMBO, ERRORI or AZIONI throws.
    ''' </summary>
    Public Function ImportConverterFromBlue(ByVal cb As tag_CONTROLLO_BLUE, ByVal mode As String) As String
        Select Case mode
            Case "COMBO"
                Return ImportConverterComboTextsFromBlue(cb)
            Case "ERRORI"
                Return ImportConverterErroriTextsFromBlue(cb)
            Case "AZIONI"
                Return ImportConverterAzioniTextsFromBlue(cb)
            Case Else
                Throw New Exception("Modalità converter da BLUE non gestita !!!")
        End Select
    End Function

    'Convert one set of BLUE combo texts in the converted form and updates converter_list text database
    Public Function ImportConverterComboTextsFromBlue(ByVal cb As tag_CONTROLLO_BLUE) As String
        Dim prefix As String = ASTERISX
        Dim result As String = ""
        If DB_IS_OPEN = True Then
            Dim ref As String = cb.text("SHORT-REF").Trim

            'check if same converted text already exists
            Dim converted_id As String = FindConvertedId(ref)
            If converted_id <> "" AndAlso converted_id.StartsWith(prefix) Then Return converted_id

            'create identifier
            Dim sheet As String = "TabComboItem"
            Dim suffix_index As Integer = 0
            ' Example: "$combo.speed" becomes "*X*_speed". A collision adds "_01", then "_01_02",
            ' each appended to the previous id.
            Dim id As String = prefix & ref.Replace("$combo.", "_")
            While RowExists(id, sheet)
                suffix_index += 1
                id &= "_" & suffix_index.ToString("00")
            End While

            'create record in converter_list text database
            AddIdRow(id, sheet)
            ' Fills the fourteen SHORT-REF columns from cb.text(60..73).
            SetTextRow(id, sheet, "SHORT-REF", cb, 60)

            'return identifier
            result = id
        End If

        Return result

    End Function

    'Convert one set of BLUE errori texts in the converted form and updates converter_list text database
    Public Function ImportConverterErroriTextsFromBlue(ByVal cb As tag_CONTROLLO_BLUE) As String
        Dim prefix As String = ASTERISX
        Dim result As String = ""
        If DB_IS_OPEN = True Then
            Dim ref As String = cb.text("ERR_LABEL").Trim

            'check if same converted text already exists
            Dim converted_id As String = FindConvertedId(ref)
            If converted_id <> "" AndAlso converted_id.StartsWith(prefix) Then Return converted_id

            'create identifier
            Dim sheet As String = "TabComboItem"
            Dim suffix_index As Integer = 0
            ' Spaces become underscores, e.g. "Err low" becomes "*X*Err_low"; collision suffixes
            ' pile up as in the combo import.
            Dim id As String = prefix & ref.Replace(" ", "_")
            While RowExists(id, sheet)
                suffix_index += 1
                id &= "_" & suffix_index.ToString("00")
            End While

            'create record in converter_list text database
            AddIdRow(id, sheet)
            ' Fills the fourteen ERR_LIST columns from cb.text(74..87).
            SetTextRow(id, sheet, "ERR_LIST", cb, 74)

            'return identifier
            result = id
        End If

        Return result

    End Function

    'Convert one set of BLUE azioni texts in the converted form and updates converter_list text database
    Public Function ImportConverterAzioniTextsFromBlue(ByVal cb As tag_CONTROLLO_BLUE) As String
        Dim prefix As String = ASTERISX
        Dim result As String = ""
        If DB_IS_OPEN = True Then
            Dim ref As String = cb.text("SHORT-REF").Trim

            'check if same converted text already exists
            Dim converted_id As String = FindConvertedId(ref)
            If converted_id <> "" AndAlso converted_id.StartsWith(prefix) Then Return converted_id

            'create identifier
            Dim sheet As String = "TabComboItem"
            Dim suffix_index As Integer = 0
            ' Dots become underscores, e.g. "a.b" becomes "*X*a_b".
            Dim id As String = prefix & ref.Replace(".", "_")
            While RowExists(id, sheet)
                suffix_index += 1
                id &= "_" & suffix_index.ToString("00")
            End While

            'create record in converter_list text database
            AddIdRow(id, sheet)
            ' Same SHORT-REF columns as the combo import, but from cb.text(88..101).
            SetTextRow(id, sheet, "SHORT-REF", cb, 88)

            'return identifier
            result = id
        End If

        Return result

    End Function

    ''' <summary>
    ''' Matches the source in the CL_id column of ConverterList, ignoring case, and returns column 0
    ''' of the first matching row, or "" when nothing matches.
    ''' </summary>
    Private Function FindConverterListId(ByVal values As String) As String
        Dim sheet As String = "ConverterList"
        Dim row_index As Integer = FindRowByColumn(values, "id", sheet)
        If row_index = -1 Then Return ""
        Dim r As Row = WORKBOOK(sheet)(row_index)
        If r(0).IsEmpty Then Return ""
        Return r(0).Value.ToString
    End Function

    ''' <summary>
    ''' Scans column 0 from row 1 (row 0 is the header) and returns the first match, ignoring case.
    ''' With duplicate ids, later rows are never reached.
    ''' </summary>
    Private Function FindRow(ByVal values As String, ByVal sheet As String) As Integer
        Dim ws As Worksheet = WORKBOOK(sheet)
        For j As Integer = 1 To ws.RowCount - 1
            If FirstCellMatches(ws(j), values) Then
                Return j
            End If
        Next
        ws = Nothing
        Return -1
    End Function

    ''' <summary>
    ''' The column is found by the name "CL_" plus header in HEADER_LIST; a missing column gives -1
    ''' without scanning.
    ''' </summary>
    Private Function FindRowByColumn(ByVal values As String, ByVal header As String, ByVal sheet As String) As Integer
        Dim column_header As String = "CL_" & header
        Dim h As Integer = HEADER_LIST.IndexOf(column_header)
        If h = -1 Then Return -1
        Dim ws As Worksheet = WORKBOOK(sheet)
        For j As Integer = 1 To ws.RowCount - 1
            If CellMatches(ws(j), values, h) Then Return j
        Next
        ws = Nothing
        Return -1
    End Function

    ''' <summary>
    ''' Returns the id when the row or the column is missing, "" for an empty cell, and the cell
    ''' text otherwise. GetText relies on these three outcomes.
    ''' </summary>
    Private Function GetCellText(ByVal id As String, ByVal sheet As String, ByVal header As String, ByVal lang As String) As String
        Dim ws As Worksheet = WORKBOOK(sheet)
        Dim row_index As Integer = FindRow(id, sheet)
        If row_index = -1 Then Return id
        Dim column_header As String = header & "_" & lang
        Dim h As Integer = HEADER_LIST.IndexOf(column_header)
        If h = -1 Then Return id
        If ws(h, row_index).IsEmpty Then Return ""
        Dim text As String
        Try
            text = ws(h, row_index).Value.ToString
        Catch ex As Exception
            text = ""
        End Try
        Return text
    End Function

    ''' <summary>
    ''' Returns "" when the row or column is missing, or the cell is empty or holds Nothing.
    ''' </summary>
    Private Function GetCellTextByHeader(ByVal id As String, ByVal sheet As String, ByVal column_header As String) As String
        Dim row_index As Integer = FindRow(id, sheet)
        Dim h As Integer = HEADER_LIST.IndexOf(column_header)
        If row_index = -1 OrElse h = -1 Then Return ""
        Dim c As Cell = WORKBOOK(sheet)(h, row_index)
        If c.IsEmpty OrElse c.Value Is Nothing Then Return ""
        Return c.Value.ToString
    End Function

    ''' <summary>
    ''' Like GetCellText, except a missing row or column gives "" instead of the id.
    ''' </summary>
    Private Function GetCellComment(ByVal id As String, ByVal sheet As String, ByVal header As String, ByVal lang As String) As String
        Dim ws As Worksheet = WORKBOOK(sheet)
        Dim row_index As Integer = FindRow(id, sheet)
        If row_index = -1 Then Return ""
        Dim column_header As String = header & "_" & lang
        Dim h As Integer = HEADER_LIST.IndexOf(column_header)
        If h = -1 Then Return ""
        If ws(h, row_index).IsEmpty Then Return ""
        Dim text As String
        Try
            text = ws(h, row_index).Value.ToString
        Catch ex As Exception
            text = ""
        End Try
        Return text
    End Function

    ''' <summary>
    ''' Counts rows whose column 0 equals the value, ignoring case; the header row is excluded.
    ''' </summary>
    Private Function CountRows(ByVal values As String, ByVal sheet As String) As Integer
        Dim count As Integer = 0
        Dim ws As Worksheet = WORKBOOK(sheet)
        For j As Integer = 1 To ws.RowCount - 1
            If FirstCellMatches(ws(j), values) Then
                count += 1
            End If
        Next
        ws = Nothing
        Return count
    End Function

    Private Function RowExists(ByVal values As String, ByVal sheet As String) As Boolean
        Dim ws As Worksheet = WORKBOOK(sheet)
        For j As Integer = 1 To ws.RowCount - 1
            If FirstCellMatches(ws(j), values) Then
                Return True
            End If
        Next
        ws = Nothing
        Return False
    End Function

    ''' <summary>
    ''' Empty cells and Nothing never match. The comparison lowercases both sides, so "ABC" matches
    ''' "abc".
    ''' </summary>
    Private Function CellMatches(ByVal row As Row, ByVal values As String, ByVal header_offset As Integer) As Boolean
        If row(header_offset).IsEmpty Then Return False
        If row(header_offset).Value Is Nothing Then Return False
        Select Case row(header_offset).Value.ToString.ToLower
            Case values.ToLower
                Return True
            Case Else
                Return False
        End Select
    End Function

    Private Function FirstCellMatches(ByVal row As Row, ByVal values As String) As Boolean
        Return CellMatches(row, values, 0)
    End Function

    ''' <summary>
    ''' Adds the row at the end of the sheet with the id in column 0. The flag is set even if adding
    ''' the row threw and was ignored.
    ''' </summary>
    Private Sub AddIdRow(ByVal id As String, ByVal sheet As String)
        Try
            Dim r As Row = WORKBOOK(sheet).AddRow
            r(0).Value = id
            r(1).Value = ""
        Catch ex As Exception
        End Try
        IS_MODIFIED = True
    End Sub

    ''' <summary>
    ''' A header not in HEADER_LIST writes nothing and leaves the flag unchanged.
    ''' </summary>
    Private Sub SetCell(ByVal row_index As Integer, ByVal sheet As String, ByVal header As String, ByVal text As String)
        Dim h As Integer = HEADER_LIST.IndexOf(header)
        Select Case h
            Case -1
            Case Else
                WORKBOOK(sheet)(h, row_index).Value = text
                IS_MODIFIED = True
        End Select
    End Sub

    ''' <summary>
    ''' Writes only to the first row with this id; an unknown id is ignored.
    ''' </summary>
    Private Sub SetText(ByVal id As String, ByVal sheet As String, ByVal header As String, ByVal text As String)
        Dim row_index As Integer = FindRow(id, sheet)
        If row_index <> -1 Then
            SetCell(row_index, sheet, header, text)
        End If
    End Sub

    ''' <summary>
    ''' An unreadable header cell is stored as "XXXX", so the indexes of the following columns still
    ''' match their positions.
    ''' </summary>
    Private Sub LoadHeaders()
        HEADER_LIST.Clear()
        Dim r As Row = WS_HEADER(0)
        Dim last_cell As Integer = WS_HEADER.ColumnCount - 1
        For j As Integer = 0 To last_cell
            Dim cell As Cell = r(j)
            Try
                HEADER_LIST.Add(cell.Value.ToString.Trim)
            Catch ex As Exception
                HEADER_LIST.Add("XXXX")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Parses the whole .dat into memory and then closes the file; the four worksheets are fetched
    ''' by fixed tab names. Any error shows a message and leaves the flag false.
    ''' </summary>
    Private Function OpenDatabase() As Boolean
        Try
            Using fs As System.IO.FileStream = System.IO.File.OpenRead(CONFIG_DAT_PATH)
                WORKBOOK = ExcelXmlWorkbook.Import(fs)
            End Using
            If WORKBOOK Is Nothing Then
                DB_IS_OPEN = False
                Return False
            End If
            WS_LANGUAGES = WORKBOOK(IT.LANGUAGES_TAB)
            WS_HEADER = WORKBOOK(IT.HEADER_TAB)
            WS_ASSISTANT = WORKBOOK(IT.ASSISTENTE_TAB)
            WS_UPDATE = WORKBOOK(IT.UPDATE_TAB)

        Catch ex As Exception
            MsgBox("" &
                "Errore apertura del file con le lingue !" & ControlChars.NewLine &
                ex.Message, MsgBoxStyle.Critical, NOME_PROGRAMMA)
            DB_IS_OPEN = False
            Return False
        End Try
        DB_IS_OPEN = True
        Return True
    End Function

    ''' <summary>
    ''' Only clears the flag; WORKBOOK and the worksheets stay loaded, and RebuildXlcFile still
    ''' exports from them.
    ''' </summary>
    Private Sub CloseDatabase()
        If DB_IS_OPEN Then
            DB_IS_OPEN = False
        End If
    End Sub

    ''' <summary>
    ''' Uses the saved language if available, otherwise the default. It returns False, leaving
    ''' CURRENT_LANGUAGE empty, when neither is available, and Open stops there.
    ''' </summary>
    Private Function LoadCurrentLanguage() As Boolean
        CURRENT_LANGUAGE = ""
        Dim d As String = USER_SETTINGS_REF.Load_Language()
        If d = "" Or Not IsLanguageAvailable(d) Then
            d = DEFAULT_LANGUAGE
            If d = "" Or Not IsLanguageAvailable(d) Then
                Return False
            End If
        End If
        CURRENT_LANGUAGE = d
        Return True
    End Function

    ''' <summary>
    ''' The developer tag counts only when developer mode is on. Otherwise the tag must equal column
    ''' 0 of a row after the header in the languages sheet, with matching case.
    ''' </summary>
    Private Function IsLanguageAvailable(ByVal tag As String) As Boolean
        If tag = DeveloperLanguageTag And DEVELOPER Then Return True
        If tag.Trim.Length = 0 Then Return False
        For j As Integer = 1 To WS_LANGUAGES.RowCount - 1
            ' A Nothing cell in column 0 throws here.
            If WS_LANGUAGES(j)(0).Value.ToString = tag Then Return True
        Next
        Return False
    End Function

    Private Function LanguageRowCount() As Integer
        Return WS_LANGUAGES.RowCount - 1
    End Function

    ''' <summary>
    ''' In developer mode a "DEV" entry with code XX comes first. Rows with no value in column 2 are
    ''' skipped. Column 2 holds the menu text, column 3 the image name without ".png", and column 0
    ''' the language code.
    ''' </summary>
    Private Sub LoadLanguages()
        Dim count As Integer = 0
        If DEVELOPER = True Then
            ReDim Preserve LANGUAGE_LIST(count)
            LANGUAGE_LIST(count).the_tag = "DEV"
            LANGUAGE_LIST(count).the_image = "map.png"
            LANGUAGE_LIST(count).the_current_lang = "XX"
            count += 1
        End If
        For j As Integer = 1 To WS_LANGUAGES.RowCount - 1
            Dim r As Row = WS_LANGUAGES(j)
            If r(2).Value Is Nothing Then Continue For
            ReDim Preserve LANGUAGE_LIST(count)
            LANGUAGE_LIST(count).the_tag = r(2).Value.ToString.Trim
            LANGUAGE_LIST(count).the_image = r(3).Value.ToString.Trim & ".png"
            LANGUAGE_LIST(count).the_current_lang = r(0).Value.ToString.Trim
            count += 1
        Next
        LANGUAGE_COUNT = count
    End Sub

    ''' <summary>
    ''' Hidden items stay in the menu, so item index j always equals the LANGUAGE_LIST index that
    ''' HandleDropLanguageClick relies on.
    ''' </summary>
    Private Sub BuildLanguageMenu()
        Dim n As New ToolStripDropDownMenu
        Dim current_index As Integer = -1
        For j As Integer = 0 To LANGUAGE_COUNT - 1
            Dim d As New ToolStripMenuItem(LANGUAGE_LIST(j).the_tag, IMAGELIST_LANG.Images(LANGUAGE_LIST(j).the_image), AddressOf HandleDropLanguageClick)
            Select Case LANGUAGE_LIST(j).the_current_lang
                Case CURRENT_LANGUAGE
                    d.Checked = True
                    current_index = j
                Case Else
                    d.Checked = False
            End Select
            d.CheckOnClick = True
            d.ImageScaling = ToolStripItemImageScaling.None
            If LANGUAGE_SUBSET.Count > 0 AndAlso LANGUAGE_SUBSET.IndexOf(LANGUAGE_LIST(j).the_current_lang) = -1 Then
                d.Visible = False
            End If

            n.Items.Add(d)
        Next
        MENUTOOL_LANG.DropDown = n
        ' Uses the item whose code matches CURRENT_LANGUAGE; if no item matches, current_index
        ' stays -1 and this indexing throws.
        MENUTOOL_LANG.Image = IMAGELIST_LANG.Images(LANGUAGE_LIST(current_index).the_image)
        MENUTOOL_LANG.Visible = True
    End Sub

    ''' <summary>
    ''' The sender's text is the menu caption, mapped back through IndexOfTAG. The choice is saved,
    ''' only the chosen item stays checked, and all texts are refreshed.
    ''' </summary>
    Private Sub HandleDropLanguageClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim sender_tag As String = sender.ToString
        Dim index As Integer = IndexOfTAG(sender_tag)
        Select Case index
            Case Is < 0
            Case Else
                CURRENT_LANGUAGE = LANGUAGE_LIST(index).the_current_lang
                USER_SETTINGS_REF.Save_Language(CURRENT_LANGUAGE)
                MENUTOOL_LANG.Image = IMAGELIST_LANG.Images(LANGUAGE_LIST(index).the_image)
                Dim menu As ToolStripDropDownMenu = CType(MENUTOOL_LANG.DropDown, ToolStripDropDownMenu)
                For j As Integer = 0 To menu.Items.Count - 1
                    CType(menu.Items(j), ToolStripMenuItem).Checked = (j = index)
                Next
                DEFAULT_TEXT_HANDLER.Invoke()
        End Select
    End Sub

    ''' <summary>
    ''' Returns the first entry whose caption matches exactly, or -1.
    ''' </summary>
    Private Function IndexOfTAG(ByVal tag As String) As Integer
        Dim result As Integer = -1
        For j As Integer = 0 To LANGUAGE_LIST.Length - 1
            If LANGUAGE_LIST(j).the_tag = tag Then
                result = j
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' One dropdown entry: caption, image key in the image list, and the language code used for
    ''' column names.
    ''' </summary>
    Private Structure LanguageItem
        Dim the_tag As String
        Dim the_image As String
        Dim the_current_lang As String
    End Structure

    Private Enum LanguageColumn
        IT
        IT_C
        EN
        EN_C
    End Enum
End Class
