Imports max_Ex
Imports max_Comm
Imports CommonLibVB
Imports cx = CommonLibVB.Utils
Imports CommonLib
Imports ZedGraph

''' <summary>
''' Extends ConfigManager_Base with the per-section save and load code. Every method works on the
''' inherited DataSet _ds, the IsEditing flag and NomeFile. Every Save method ends by calling
''' WriteDataSet, so the file on disk follows each change immediately rather than at program exit.
''' </summary>
Public Class ConfigManager_Ex : Inherits ConfigManager_Base
    ' Prefixes of the function-key images in My.Resources.dnm: F1..F12, then the Ctrl+F1..F12 row.
    Private Const csF As String = "F"
    Private Const csN As String = "N"

    ''' <summary>
    ''' Passed as the last argument of DataSetManager.Write in WriteDataSet. It is False unless a
    ''' caller sets SaveDecryptedConfig, and it is read on every write, so a change takes effect
    ''' with the next Save call of any section.
    ''' </summary>
    Private mSaveDecryptedConfig As Boolean = False

    ''' <summary>
    ''' Read and written only through mSaveDecryptedConfig; setting it writes nothing by itself, and
    ''' the value is used at the next WriteDataSet.
    ''' </summary>
    Public Property SaveDecryptedConfig() As Boolean
        Set(ByVal value As Boolean)
            mSaveDecryptedConfig = value
        End Set
        Get
            Return mSaveDecryptedConfig
        End Get
    End Property

    Public Sub New(ByVal program_release As String _
                   , ByVal config_folder_dat As String _
                   , ByRef lic As LicenseManager _
                   )
        ' Only forwards the release text, the config folder and the license manager to the base
        ' constructor. No section is created or loaded here, so each section table exists only as
        ' far as the base or a later MakeDefaultSection builds it.
        MyBase.New(program_release, config_folder_dat, lic)
    End Sub

    ''' <summary>
    ''' Rebuild table sorting correctly numbers
    ''' </summary>
    ''' <param name="s">section</param>
    ''' <param name="sort_field">SortString</param>
    Private Sub RebuildSortedTable(ByVal s As ConfigManager_Base.Section _
                       , ByVal sort_field As String _
                       )
        ' Sorts by a round trip. The view's sort order is applied to a copy, the table is emptied,
        ' and the sorted copy is imported back. As a result the table's Rows collection itself,
        ' which is what gets written, follows the sort order, not only its DefaultView.
        Dim my_table_name As String
        my_table_name = s.ToString
        ' DataView.Sort needs the named column to exist. A TABLE or DIAG table without an OFFSET
        ' column makes this assignment throw, and no file is written.
        _ds.Tables(my_table_name).DefaultView.Sort = sort_field
        Dim temp_ds As New DataSet

        ' Clone copies the schema only, giving an empty table with the same name and columns, so
        ' ImportRow below keeps every column value of each row.
        temp_ds.Tables.Add(_ds.Tables(my_table_name).Clone)
        ' DefaultView.ToTable returns the rows in the order set by Sort above. For example, OFFSET
        ' values 8, 2, 5 in the table come out as 2, 5, 8 in the copy.
        For Each dr In _ds.Tables(my_table_name).DefaultView.ToTable.Rows
            temp_ds.Tables(my_table_name).ImportRow(dr)
        Next
        ' Clear removes all rows but keeps the columns, so the re-import below fits the same
        ' schema. The Sort set on DefaultView stays on the table afterwards.
        _ds.Tables(my_table_name).Clear()
        For Each dr In temp_ds.Tables(my_table_name).DefaultView.ToTable.Rows
            _ds.Tables(my_table_name).ImportRow(dr)
        Next
    End Sub

    ''' <summary>
    ''' Stamps the setup fields, then puts the TABLE and DIAG rows in OFFSET order (LAYOUT has no such field), then
    ''' writes. Both steps must come before Write, or the file keeps the previous stamps and order.
    ''' </summary>
    Public Sub WriteDataSet()
        Set_SetupProgramRelease()
        Set_SetupUtcDateCreation()
        Set_SetupUtcDateModification()
        ' DIAG is sorted by the same column name, taken from the tag_CONTROLLO_MAX field list, so
        ' both tables must have a column with that name for the sort to run. WINDOWS, BUTTONBAR
        ' and LAYOUT are not reordered, so their rows are written in the order they were added.
        RebuildSortedTable(Section.TABLE, tag_CONTROLLO_MAX.CTRL_ID.OFFSET.ToString)
        RebuildSortedTable(Section.DIAG, tag_CONTROLLO_MAX.CTRL_ID.OFFSET.ToString)

        ' The whole dataset is written, every section at once. A Save for one section therefore
        ' also writes whatever the other sections hold in memory at that moment.
        CommonLibVB.DataSetManager.Write(_ds, NomeFile, mSaveDecryptedConfig)

    End Sub


#Region "MAX CONTROLS"

    ''' <summary>
    ''' Must set top/left position before
    ''' </summary>
    Public Sub SaveTable(ByRef d As DataGridView)
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.TABLE
        Dim table_name As String = s.ToString
        ' If the table doesn't exist yet, reading its Rows throws. The catch then builds the
        ' section through MakeDefaultSection, and the loop below assumes the table exists
        ' afterwards.
        Try   'must be first to init header column
            _ds.Tables(table_name).Rows.Clear()
        Catch ex As Exception
            MakeDefaultSection(ConfigManager_Base.Section.TABLE)
        End Try

        For Each r As DataGridViewRow In d.Rows
            ' Rows whose first cell, the id, is empty or blank are skipped; this includes the
            ' grid's new-row line. VB Trim turns a Nothing value into an empty string, so empty
            ' cells don't throw here.
            If Trim(r.Cells(0).Value) = "" Then Continue For
            ' The grid row becomes a field list whose names and values run in parallel:
            ' CTRL_NAME(i) names the column that receives value(i).
            Dim tcm As tag_CONTROLLO_MAX = DataGridRow_To_MaxCtrl(r)

            Dim nr As DataRow = _ds.Tables(table_name).NewRow

            ' Columns are created on demand. Assigning to an unknown column name throws, and the
            ' catch adds the column as a String column and assigns again. A field added to
            ' tag_CONTROLLO_MAX therefore reaches the file at the next save without any change to
            ' the table setup here.
            For i = 0 To tcm.CTRL_NAME.Length - 1
                Try
                    nr(tcm.CTRL_NAME(i)) = tcm.value(i)
                Catch ex As Exception
                    _ds.Tables(table_name).Columns.Add(tcm.CTRL_NAME(i), GetType(String))
                    nr(tcm.CTRL_NAME(i)) = tcm.value(i)
                End Try

            Next
            ' Rows are added in grid order, and WriteDataSet then reorders them by OFFSET, so the
            ' file does not keep the grid order.
            _ds.Tables(table_name).Rows.Add(nr)
        Next
        ' WriteDataSet runs once after all rows are in. A grid with no filled row therefore writes
        ' an empty TABLE section rather than keeping the old rows.
        WriteDataSet()

    End Sub

    ''' <summary>
    ''' Same steps as the grid overload, but for definitions that are already built, so every item
    ''' is saved with no blank-id filter. The list reference is never reassigned here.
    ''' </summary>
    Public Sub SaveTable(ByRef lista As tag_CONTROLLO_MAX_List)
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.TABLE
        Dim table_name As String = s.ToString
        Try   'must be first to init header colum
            _ds.Tables(table_name).Rows.Clear()
        Catch ex As Exception
            MakeDefaultSection(ConfigManager_Base.Section.TABLE)
        End Try

        For Each t In lista.Items

            Dim tcm As tag_CONTROLLO_MAX = t

            Dim nr As DataRow = _ds.Tables(table_name).NewRow

            For i = 0 To tcm.CTRL_NAME.Length - 1
                Try
                    nr(tcm.CTRL_NAME(i)) = tcm.value(i)
                Catch ex As Exception
                    ' Same on-demand column creation as the grid overload: a missing column is
                    ' added as String and the assignment is repeated.
                    _ds.Tables(table_name).Columns.Add(tcm.CTRL_NAME(i), GetType(String))
                    nr(tcm.CTRL_NAME(i)) = tcm.value(i)
                End Try

            Next
            _ds.Tables(table_name).Rows.Add(nr)
        Next
        WriteDataSet()

    End Sub

    ''' <summary>
    ''' Maps fixed grid column positions to definition fields. Cell 0 is the id, cell 2 the
    ''' component and cell 3 the note; cells 4 to 6 hold type, sign and operator, and cells 7 to 9
    ''' the bit address choice. Cells 10 to 27 hold ranges, units, decimals, thresholds, models,
    ''' graph limits and messages. Cell 1 is not read. Reordering the grid's columns means changing
    ''' these indexes to match.
    ''' </summary>
    Public Shared Function DataGridRow_To_MaxCtrl(ByVal r As DataGridViewRow) As tag_CONTROLLO_MAX

        ' The license's HasPowerLimits flag is handed to the new definition, so the result depends
        ' on the license loaded in cyleza.Common at call time.
        Dim cm As New tag_CONTROLLO_MAX(cyleza.Common.lic.HasPowerLimits)

        cm.add(max_Lang.CONTROLLO_MAX.NOME_ID, r.Cells(0).Value)
        cm.add(max_Lang.CONTROLLO_MAX.NOME_COMPONENTE, r.Cells(2).Value)
        ' A note that can't be read or added, for instance in a grid with fewer columns, is stored
        ' as an empty string instead of aborting the whole row.
        Try
            cm.add(max_Lang.CONTROLLO_MAX.NOTE, r.Cells(3).Value)
        Catch ex As Exception
            cm.add(max_Lang.CONTROLLO_MAX.NOTE, "")
        End Try

        ' Cells 4 to 6 hold display texts. Only the results of the SysVar lookups for those texts
        ' reach the definition, so the text shown in the grid and the value stored can differ.
        cm.add(max_Lang.CONTROLLO_MAX.CTRL_ADDR, SysVarType.FindLen(r.Cells(4).Value))
        cm.add(max_Lang.CONTROLLO_MAX.CTRL_SIGN, SysVarSign.FindId(r.Cells(5).Value))
        cm.add(max_Lang.CONTROLLO_MAX.OPERATORE, SysVarOper.FindId(r.Cells(6).Value))

        ' Cell 7 chooses which column holds the bit address. When it equals max_Lang.NO the value
        ' comes from cell 8, and any other value uses cell 9. Either way the text goes through
        ' SysVarCtrl.FindId and is stored as an Integer.
        If r.Cells(7).Value = max_Lang.NO Then
            cm.add(max_Lang.CONTROLLO_MAX.CTRL_BIT_ADDR, CInt(SysVarCtrl.FindId(r.Cells(8).Value)))
        Else
            cm.add(max_Lang.CONTROLLO_MAX.CTRL_BIT_ADDR, CInt(SysVarCtrl.FindId(r.Cells(9).Value)))
        End If

        cm.add(max_Lang.CONTROLLO_MAX.FLOAT_MIN, r.Cells(10).Value)
        cm.add(max_Lang.CONTROLLO_MAX.FLOAT_MAX, r.Cells(11).Value)

        cm.add(max_Lang.CONTROLLO_MAX.LISTA_UNITS, r.Cells(12).Value)
        cm.add(max_Lang.CONTROLLO_MAX.CIFRE_DECIMALI, r.Cells(13).Value)
        cm.add(max_Lang.CONTROLLO_MAX.FLOAT_TH1, r.Cells(14).Value)

        cm.add(max_Lang.CONTROLLO_MAX.INT_MIN, r.Cells(15).Value)
        cm.add(max_Lang.CONTROLLO_MAX.INT_MAX, r.Cells(16).Value)

        cm.add(max_Lang.CONTROLLO_MAX.MODELLO_PULSANTE, r.Cells(17).Value)
        cm.add(max_Lang.CONTROLLO_MAX.MODELLO_INDICATORE, r.Cells(18).Value)
        cm.add(max_Lang.CONTROLLO_MAX.LISTA_INDICATORI, r.Cells(19).Value)

        cm.add(max_Lang.CONTROLLO_MAX.GRAFICO_MIN, r.Cells(20).Value)
        cm.add(max_Lang.CONTROLLO_MAX.GRAFICO_MAX, r.Cells(21).Value)
        cm.add(max_Lang.CONTROLLO_MAX.GRAFICO_N_PTS, r.Cells(22).Value)

        cm.add(max_Lang.CONTROLLO_MAX.TH1_VALUE, r.Cells(23).Value)

        cm.add(max_Lang.CONTROLLO_MAX.LISTA_MESSAGGI, r.Cells(24).Value)
        cm.add(max_Lang.CONTROLLO_MAX.MESSAGGIO, r.Cells(25).Value)
        cm.add(max_Lang.CONTROLLO_MAX.HELP_MSG, r.Cells(26).Value)
        cm.add(max_Lang.CONTROLLO_MAX.FORMULA, r.Cells(27).Value)
        Return cm
    End Function
#End Region

#Region "DIAG"

    ''' <summary>
    ''' Must set top/left position before
    ''' </summary>
    Public Sub SaveDiag(ByRef d As DataGridView)
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.DIAG
        Dim table_name = s.ToString

        ' Clear-or-create step as in SaveTable: a missing DIAG table makes the Rows access throw,
        ' and MakeDefaultSection builds it before any row is made.
        Try   'must be first to init header column
            _ds.Tables(table_name).Rows.Clear()
        Catch ex As Exception
            MakeDefaultSection(ConfigManager_Base.Section.DIAG)
        End Try

        ' Mirrors SaveTable for DIAG: blank ids in cell 0 are skipped, missing columns are added
        ' as String, and the whole dataset is written once at the end.
        For Each r As DataGridViewRow In d.Rows
            If Trim(r.Cells(0).Value) = "" Then Continue For

            ' Each grid row becomes a field list with parallel names and values, written column by
            ' column below.
            Dim cd As tag_CONTROLLO_DIAG = DataGridRow_To_MaxDiag(r)
            Dim nr As DataRow = _ds.Tables(table_name).NewRow

            For i = 0 To cd.CTRL_NAME.Length - 1
                Try
                    nr(cd.CTRL_NAME(i)) = cd.value(i)
                Catch ex As Exception
                    _ds.Tables(table_name).Columns.Add(cd.CTRL_NAME(i), GetType(String))
                    nr(cd.CTRL_NAME(i)) = cd.value(i)
                End Try
            Next
            _ds.Tables(table_name).Rows.Add(nr)
        Next
        ' DIAG rows are reordered by OFFSET inside WriteDataSet, like TABLE, so the grid order is
        ' not kept in the file.
        WriteDataSet()

    End Sub


    ''' <summary>
    ''' Cell 0 is the id. Cells 1 to 3 (description, default value, thousands separator) are
    ''' optional: each falls back to an empty string when it can't be read or added. Cells 4 to 7
    ''' pass through the SysVar lookups, and cells 8 to 12 are copied as they are.
    ''' </summary>
    Public Shared Function DataGridRow_To_MaxDiag(ByVal r As DataGridViewRow) As tag_CONTROLLO_DIAG

        Dim cd As New tag_CONTROLLO_DIAG

        cd.add(max_Lang.CONTROLLO_DIAG.DIAG_ID, r.Cells(0).Value)
        Try
            cd.add(max_Lang.CONTROLLO_DIAG.DESCRIPTION, r.Cells(1).Value)
        Catch ex As Exception
            cd.add(max_Lang.CONTROLLO_DIAG.DESCRIPTION, "")
        End Try

        Try
            cd.add(max_Lang.CONTROLLO_DIAG.DEFAULT_VALUE, r.Cells(2).Value)
        Catch ex As Exception
            cd.add(max_Lang.CONTROLLO_DIAG.DEFAULT_VALUE, "")
        End Try

        Try
            cd.add(max_Lang.CONTROLLO_DIAG.MILLE_SEPARATOR, r.Cells(3).Value)
        Catch ex As Exception
            cd.add(max_Lang.CONTROLLO_DIAG.MILLE_SEPARATOR, "")
        End Try

        ' As in DataGridRow_To_MaxCtrl, the stored values are the lookup results for the texts
        ' shown in cells 4 to 7, not the texts themselves.
        cd.add(max_Lang.CONTROLLO_DIAG.CTRL_ADDR, SysVarType.FindLen(r.Cells(4).Value))
        cd.add(max_Lang.CONTROLLO_DIAG.CTRL_SIGN, SysVarSign.FindId(r.Cells(5).Value))

        cd.add(max_Lang.CONTROLLO_DIAG.OPERATORE, SysVarOper.FindId(r.Cells(6).Value))
        cd.add(max_Lang.CONTROLLO_DIAG.DIAG_ERROR, SysVarDiag.FindId(r.Cells(7).Value))
        cd.add(max_Lang.CONTROLLO_DIAG.MODULE_NUMBER, r.Cells(8).Value)
        cd.add(max_Lang.CONTROLLO_DIAG.NUM_VARS_FOR_MODULE, r.Cells(9).Value)
        cd.add(max_Lang.CONTROLLO_DIAG.MODULE_INDEX, r.Cells(10).Value)
        cd.add(max_Lang.CONTROLLO_DIAG.MESSAGE_INDEX, r.Cells(11).Value)
        cd.add(max_Lang.CONTROLLO_DIAG.HELP_MSG, r.Cells(12).Value)

        Return cd
    End Function
#End Region

#Region "WINDOWS"

    Public Sub LoadWindows(ByRef float_list As Form_FloatList)
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.WINDOWS
        Dim table_name As String = s.ToString

        ' The window list and its list box are emptied first, so a second call rebuilds the
        ' windows instead of adding duplicates.
        float_list.Windows.Clear()
        float_list.ListBoxFloatForm.Items.Clear()

        ' One Form_Float is made per WINDOWS row, in row order. This method creates and configures
        ' each window but never calls Show on it.
        For Each r As DataRow In _ds.Tables(table_name).Rows

            Dim f As New Form_Float

            With f
                ' EditMode comes from the same IsEditing flag that later picks the text shown in
                ' the list box.
                .EditMode = IsEditing
                .Name = WindowsRowItemGet(r, FieldsSectionWindows.NAME)
                .Text = WindowsRowItemGet(r, FieldsSectionWindows.TEXT)

                ' Colour and flags use the tolerant getters. A missing or unparsable colour gives
                ' White, and a missing or unparsable flag gives True.
                .PanelBackColor = WindowsRowItemGetColor(r, FieldsSectionWindows.PANELBACKCOLOR)
                .SizableBorder = WindowsRowItemGetBool(r, FieldsSectionWindows.SIZEABLEBORDER)
                .FormOnTop = WindowsRowItemGetBool(r, FieldsSectionWindows.FORMONTOP)
                .MoveOnMousePass = WindowsRowItemGetBool(r, FieldsSectionWindows.MOVEONMOUSEPASS)

                ' Position and size are read as strings and converted to Integer implicitly.
                Dim x As Integer = WindowsRowItemGet(r, FieldsSectionWindows.X)
                Dim y As Integer = WindowsRowItemGet(r, FieldsSectionWindows.Y)
                Dim w As Integer = WindowsRowItemGet(r, FieldsSectionWindows.WIDTH)
                Dim h As Integer = WindowsRowItemGet(r, FieldsSectionWindows.HEIGHT)

                ' Negative coordinates are first pulled to 0. Then a window that would run past
                ' the right or bottom edge of the primary screen's working area is moved back so
                ' that it ends at that edge. For example, with a working width of 1920, x 1800 and
                ' w 400 give x 1520. The size itself is never reduced.
                If x < 0 Then x = 0
                If y < 0 Then y = 0

                If x + w > Screen.PrimaryScreen.WorkingArea.Width Then x = Screen.PrimaryScreen.WorkingArea.Width - w
                If y + h > Screen.PrimaryScreen.WorkingArea.Height Then y = Screen.PrimaryScreen.WorkingArea.Height - h

                ' With a Manual start position the form uses Location exactly as given instead of
                ' a place chosen by the system.
                .StartPosition = FormStartPosition.Manual
                .Location = New Point(x, y)
                .Size = New Size(w, h)

            End With

            ' The window list and the list box are filled in the same order, so list-box index i
            ' names Windows(i). In edit mode the list shows the form's Name, otherwise its caption
            ' Text.
            float_list.Windows.Add(f)
            If IsEditing Then
                float_list.ListBoxFloatForm.Items.Add(f.Name)
            Else
                float_list.ListBoxFloatForm.Items.Add(f.Text)
            End If

        Next


    End Sub


    Public Sub SaveWindows(ByRef float_list As Form_FloatList)

        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.WINDOWS
        Dim table_name As String = s.ToString
        ' Clear-or-create as in SaveTable. Because the table is emptied first, a window removed
        ' from the list leaves no row behind.
        Try   'must be first to init header colum
            _ds.Tables(table_name).Rows.Clear()
        Catch ex As Exception
            MakeDefaultSection(ConfigManager_Base.Section.WINDOWS)
        End Try


        For d As Integer = 0 To float_list.Windows.Count - 1

            Dim nr As DataRow = _ds.Tables(table_name).NewRow
            Dim f As Form_Float = float_list.Windows(d)
            ' A hidden window is shown while its geometry and flags are read and hidden again
            ' afterwards, so each window ends the save with the visibility it had before.
            Dim myvisible As Boolean = f.Visible
            If Not myvisible Then f.Show()
            ' Integers and Booleans reach the String overload by implicit conversion. For example,
            ' Left 40 becomes "40" and True becomes "True", which CBool in WindowsRowItemGetBool
            ' reads back.
            WindowsRowItemAdd(nr, FieldsSectionWindows.NAME, f.Name)
            WindowsRowItemAdd(nr, FieldsSectionWindows.TEXT, f.Text)
            WindowsRowItemAdd(nr, FieldsSectionWindows.X, f.Left)
            WindowsRowItemAdd(nr, FieldsSectionWindows.Y, f.Top)
            WindowsRowItemAdd(nr, FieldsSectionWindows.WIDTH, f.Width)
            WindowsRowItemAdd(nr, FieldsSectionWindows.HEIGHT, f.Height)

            WindowsRowItemAdd(nr, FieldsSectionWindows.FORMONTOP, f.FormOnTop)
            WindowsRowItemAdd(nr, FieldsSectionWindows.SIZEABLEBORDER, f.SizableBorder)
            WindowsRowItemAdd(nr, FieldsSectionWindows.MOVEONMOUSEPASS, f.MoveOnMousePass)
            ' The colour goes through the Color overload, which stores converter text such as
            ' "Red" or "255, 128, 0"; WindowsRowItemGetColor parses that text back.
            WindowsRowItemAdd(nr, FieldsSectionWindows.PANELBACKCOLOR, f.PanelBackColor)

            If Not myvisible Then f.Hide()

            ' WINDOWS is not among the sections WriteDataSet reorders, so the rows in the file
            ' keep the order of float_list.Windows.
            _ds.Tables(table_name).Rows.Add(nr)

        Next

        WriteDataSet()

    End Sub

    ''' <summary>
    ''' Base writer for WINDOWS fields. The enum member's name is the column name, so every
    ''' FieldsSectionWindows member written here needs a matching column in the table, otherwise the
    ''' assignment throws.
    ''' </summary>
    Private Sub WindowsRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionWindows, ByVal value As String)
        r(id.ToString) = value
    End Sub

    ''' <summary>
    ''' Colours are stored as text through the standard Color type converter, the same converter
    ''' WindowsRowItemGetColor uses for the reverse step.
    ''' </summary>
    Private Sub WindowsRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionWindows, ByVal value As Color)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Color)).ConvertToString(value)

        WindowsRowItemAdd(r, id, s)
    End Sub

    ''' <summary>
    ''' Returns an empty string for a missing column, for a DBNull value, which can't convert to
    ''' String, and for any other read error, because the conversion happens inside the Try.
    ''' </summary>
    Public Function WindowsRowItemGet(ByRef r As DataRow, ByVal id As FieldsSectionWindows) As String
        Dim key As String = id.ToString
        Try
            Return r(key)
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Parses the stored colour text with the Color type converter. An empty or unparsable value
    ''' makes the panel background White.
    ''' </summary>
    Public Function WindowsRowItemGetColor(ByRef r As DataRow, ByVal id As FieldsSectionWindows) As Color
        Dim s As String = WindowsRowItemGet(r, id)
        Try
            Return System.ComponentModel.TypeDescriptor.GetConverter(GetType(Color)).ConvertFromString(s)
        Catch ex As Exception
            Return Color.White
        End Try
    End Function

    ''' <summary>
    ''' Missing or unparsable text counts as True, so "" and "yes" both give True, while "0" and
    ''' "False" give False. A row without that column therefore loads with the flag on.
    ''' </summary>
    Public Function WindowsRowItemGetBool(ByRef r As DataRow, ByVal id As FieldsSectionWindows) As Boolean
        Dim s As String = WindowsRowItemGet(r, id)

        Try
            Return CBool(s)
        Catch ex As Exception
            Return True
        End Try

    End Function

#End Region

#Region "MAXBAR"

    ''' <summary>
    ''' Same tolerant read as WindowsRowItemGet, but for BUTTONBAR columns: any failure gives an
    ''' empty string.
    ''' </summary>
    Private Function MaxBarRowItemGet(ByRef r As DataRow, ByVal id As FieldsSectionButtonBar) As String
        Dim key = id.ToString

        Try
            Return r(key)
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Maps a 1-based bar position to a resource name. Positions 1 to 12 look up "F" plus the
    ''' number, and 13 to 24 look up "N" plus the number minus 12, so 14 gives "N2". Above 24, or
    ''' when no key matches, the result is Nothing.
    ''' </summary>
    Public Shared Function GetFuncKeyImage(ByVal i As Integer) As Image
        Try
            If i > 24 Then Return Nothing
            ' Each resource key is compared with the wanted name, and GetObject is called only for
            ' a match. Any exception during the lookup is swallowed, and the method then returns
            ' Nothing.
            For Each entry As DictionaryEntry In My.Resources.dnm.GetResourceSet(System.Globalization.CultureInfo.CurrentCulture, False, True)
                Dim key As String = CStr(entry.Key)
                Select Case i
                    Case Is <= 12
                        If key = csF & CStr(i) Then Return My.Resources.dnm.GetObject(key)
                    Case Is <= 24
                        If key = csN & CStr(i - 12) Then Return My.Resources.dnm.GetObject(key)
                End Select
            Next
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Must set top/left position before
    ''' </summary>
    Public Sub LoadMaxBar(ByRef b As MaxTabbedPanelBase _
                          , ByRef panel_main As Panel,
                          ByRef imgList As ImageList _
                          )
        ' Builds one tab item and one CustomPanel per BUTTONBAR row, in row order. The panel is
        ' named CS.PANELNAME plus the item key, and LoadLayout uses that name to route the row's
        ' controls and lines to it.
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.BUTTONBAR
        Dim table_name As String = s.ToString

        ' The text shown when the bar has no items comes from the language table; its key is a
        ' constant of the Lang class at the end of this file.
        b.LabelNoButtonsText = max_Lang.GetText_MainText(Lang.Text_MainText.PANEL_LABEL_NO_BUTTONS)
        b.Items.Clear()

        Dim i As Integer = 0

        For Each r As DataRow In _ds.Tables(table_name).Rows

            ' Colours go through String2Color on the stored text. Gradient and user level go
            ' through Val, so an empty or non-numeric field counts as 0; for example, "" gives
            ' gradient 0 and user level 0.
            Dim back_color As Color = String2Color(MaxBarRowItemGet(r, FieldsSectionButtonBar.BGCOLOR1))
            Dim back_color2 As Color = String2Color(MaxBarRowItemGet(r, FieldsSectionButtonBar.BGCOLOR2))
            Dim grad_mode As Integer = CInt(Val(MaxBarRowItemGet(r, FieldsSectionButtonBar.GRADIENTE)))
            ' CByte accepts only 0 to 255; a stored level outside that range throws an
            ' OverflowException.
            Dim user_level As Byte = CByte(Val(MaxBarRowItemGet(r, FieldsSectionButtonBar.Utente)))

            Dim f As MaxTabbedItem = New MaxTabbedItem
            ' In edit mode the raw stored text is shown so it can be edited; at run time the text
            ' is translated through GetText_ComboItem.
            If IsEditing Then
                f.Text = MaxBarRowItemGet(r, FieldsSectionButtonBar.TEXT)
            Else
                f.Text = max_Lang.GetText_ComboItem(MaxBarRowItemGet(r, FieldsSectionButtonBar.TEXT))
            End If

            f.Key = MaxBarRowItemGet(r, FieldsSectionButtonBar.NAME)
            f.StringaImmagine = MaxBarRowItemGet(r, FieldsSectionButtonBar.IMAGE)

            ' The counter counts every row, so the image depends on row position. The first row
            ' gets image F1, the 13th row gets N1, and rows after the 24th get no image.
            f.BackGroundImmagine = GetFuncKeyImage(i + 1)
            i = i + 1

            ' At run time an item is visible only if the license allows its stored user level. In
            ' edit mode every item is visible so that all of them can be arranged.
            If IsEditing Then
                f.Visibile = True
            Else
                f.Visibile = Common.lic.IsControlloUtente(user_level)
            End If

            b.Items.Add(f, True)

            ' This name must match what LoadLayout builds from a row's panel id, CS.PANELNAME plus
            ' the id, or the layout rows for this button find no panel.
            Dim npanel As String = CS.PANELNAME & f.Key
            Dim t As New CustomPanel
            With t
                .Name = npanel
                .IsEditing = IsEditing
                .BackColor = back_color
                .BackColor2 = back_color2
                .GradientMode = CType(grad_mode, max_Comm.LinearGradientMode)
                .Utente = user_level

                ' The panel fills the main panel and is brought to the front. Each row adds one
                ' more such panel to panel_main, and panel_main is not emptied here.
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Fill
                .CurveMode = CornerCurveMode.None
                .Visible = True
                .BringToFront()
            End With

            panel_main.Controls.Add(t)
        Next


    End Sub

    ''' <summary>
    ''' Must set top/left position before
    ''' </summary>
    Public Sub SaveMaxBar(ByRef b As MaxTabbedPanelBase _
                          , ByRef panel_main As Panel _
                          )

        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.BUTTONBAR
        Dim table_name = s.ToString

        ' BUTTONBAR is rebuilt through MakeDefaultSection unconditionally before the loop, instead
        ' of the clear-or-create step used for TABLE, DIAG and WINDOWS.
        MakeDefaultSection(ConfigManager_Base.Section.BUTTONBAR)

        Dim ir As Integer = 0
        For ir = 0 To b.Items.Count - 1
            ' The item keyed CS.BTN_MED_PLUS is never written to the file.
            If b.Items(ir).Key = max_Comm.CS.BTN_MED_PLUS Then Continue For

            Dim nr As DataRow = _ds.Tables(table_name).NewRow
            ' ID is the item's position in b.Items, with skipped items counted, so IDs can have
            ' gaps. With the plus item at position 2, the saved IDs are 0, 1, 3.
            nr(FieldsSectionButtonBar.ID.ToString) = ir
            Dim s2 = FieldsSectionButtonBar.NAME
            nr(s2.ToString) = b.Items(ir).Key

            Dim s3 = FieldsSectionButtonBar.TEXT
            nr(s3.ToString) = b.Items(ir).Text

            Dim s4 = FieldsSectionButtonBar.IMAGE
            nr(s4.ToString) = b.Items(ir).StringaImmagine

            ' Colours, gradient and user level come from panels inside panel_main. Each helper
            ' searches by its own name prefix plus the item key.
            Dim tmp_bc() As Color = GetPanelColors(panel_main, b.Items(ir).Key)
            Dim s5 = FieldsSectionButtonBar.BGCOLOR1
            nr(s5.ToString) = Color2String(tmp_bc(0))
            Dim s6 = FieldsSectionButtonBar.BGCOLOR2
            nr(s6.ToString) = Color2String(tmp_bc(1))

            ' A gradient panel that isn't found gives 4, and a user panel that isn't found gives
            ' level 0.
            Dim tmp_type As Integer = GetGradientMode(panel_main, b.Items(ir).Key)
            Dim s7 = FieldsSectionButtonBar.GRADIENTE
            nr(s7.ToString) = tmp_type
            Dim s8 = FieldsSectionButtonBar.Utente
            nr(s8.ToString) = GetUtente(panel_main, b.Items(ir).Key)

            _ds.Tables(table_name).Rows.Add(nr)

        Next
        WriteDataSet()
    End Sub
#End Region

#Region "LAYOUT"

    ''' <summary>
    ''' Creates the fixed panel from the fixed-panel settings, adds it to b.PanelFixed and returns
    ''' it, so the caller can pass the same object to LoadLayout and SaveFixedPanel.
    ''' </summary>
    Public Function LoadFixedPanel(ByRef b As MaxTabbedPanelBase) As CustomPanel
        Dim panel_fixd As New CustomPanel
        With panel_fixd
            .Name = CS.PANEL_FIXED
            .IsEditing = IsEditing
            .BackColor = String2Color(FixedPanel(FieldsSectionFixedPanel.BGCOLOR1))
            .BackColor2 = String2Color(FixedPanel(FieldsSectionFixedPanel.BGCOLOR2))
            .GradientMode = CInt(Val(FixedPanel(FieldsSectionFixedPanel.GRADIENTE)))
            ' HEIGHT sets b.PanelSplitter's splitter distance. Val turns an empty or non-numeric
            ' value into 0.
            b.PanelSplitter.SplitterDistance = CInt(Val(FixedPanel(FieldsSectionFixedPanel.HEIGHT)))

            .BorderStyle = BorderStyle.None
            .Dock = DockStyle.Fill
            .CurveMode = CornerCurveMode.None
            .Visible = True
            .BringToFront()
        End With
        b.PanelFixed.Controls.Add(panel_fixd)
        Return panel_fixd

    End Function

    Public Sub SaveFixedPanel(ByRef panel_fixd As CustomPanel)

        ' With no fixed panel nothing is stored, and the file is not written either.
        If panel_fixd Is Nothing Then Exit Sub
        With panel_fixd
            FixedPanel(FieldsSectionFixedPanel.BGCOLOR1) = Color2String(.BackColor)
            FixedPanel(FieldsSectionFixedPanel.BGCOLOR2) = Color2String(.BackColor2)
            FixedPanel(FieldsSectionFixedPanel.GRADIENTE) = CInt(.GradientMode)
            ' HEIGHT stores the parent's height, not the panel's own, and LoadFixedPanel puts it
            ' back as the splitter distance. For example, a parent 150 pixels high is saved as 150
            ' and reloaded as SplitterDistance 150.
            FixedPanel(FieldsSectionFixedPanel.HEIGHT) = CInt(.Parent.Height)
        End With
        WriteDataSet()
    End Sub

    ''' <summary>
    ''' Looks for a control named CS.PANELNAME plus CS.PANELLEFTNAME plus the key. When found, it
    ''' returns a two-element array: index 0 is BackColor and index 1 is BackColor2. When no control
    ''' has that name the result is Nothing.
    ''' </summary>
    Private Function GetPanelColors(ByRef form_layout As Panel, ByVal nome_panel_left As String) As Color()
        Dim backColor(1) As Color
        Dim t As String = CS.PANELNAME & CS.PANELLEFTNAME & nome_panel_left
        Dim t_mem As New CustomPanel
        With form_layout
            ' The colours are read from t_mem after a successful search, so they are those of the
            ' control that FindControlByName matched.
            If cx.FindControlByName(form_layout, t, t_mem) Then
                backColor(0) = t_mem.BackColor
                backColor(1) = t_mem.BackColor2
                Return backColor
            Else
                Return Nothing
            End If

        End With

    End Function

    ''' <summary>
    ''' Same kind of search as GetPanelColors, with the CS.TYPENAME prefix. When no panel matches,
    ''' the result is 4.
    ''' </summary>
    Private Function GetGradientMode(ByRef form_layout As Panel, ByVal nome_panel_left As String) As Integer
        Dim GradientMode As Integer
        Dim t As String = CS.TYPENAME & CS.PANELLEFTNAME & nome_panel_left
        Dim t_mem As New CustomPanel
        With form_layout
            If cx.FindControlByName(form_layout, t, t_mem) Then
                GradientMode = t_mem.GradientMode
                Return GradientMode
            Else
                Return 4
            End If

        End With

    End Function

    ''' <summary>
    ''' Same kind of search as GetPanelColors, with the CS.USERNAME prefix. When no panel matches,
    ''' the user level is 0.
    ''' </summary>
    Private Function GetUtente(ByRef form_layout As Panel, ByVal nome_panel_left As String) As Byte
        Dim utente As Byte
        Dim t As String = CS.USERNAME & CS.PANELLEFTNAME & nome_panel_left
        Dim t_mem As New CustomPanel
        With form_layout
            If cx.FindControlByName(form_layout, t, t_mem) Then
                utente = t_mem.Utente
                Return utente
            Else
                Return 0
            End If

        End With

    End Function

    ''' <summary>
    ''' Encodes the list image under key t as PNG bytes and returns them as Base64 text;
    ''' LoadAddImage does the reverse.
    ''' </summary>
    Private Function LoadGetImage(ByRef svImlst As ImageList, ByVal t As String) As String

        Dim ms As New System.IO.MemoryStream()

        Dim st As System.Drawing.Imaging.ImageFormat = System.Drawing.Imaging.ImageFormat.Png
        svImlst.Images(t).Save(ms, st)

        Dim str64 As String = Base64.EncodeFromBytes(ms.ToArray)
        Return str64

    End Function

    ''' <summary>
    ''' Decodes Base64 text to bytes and adds the resulting image to the list under key t. The
    ''' stream is not closed here: an Image made by Image.FromStream needs its stream open for as
    ''' long as the image is used.
    ''' </summary>
    Private Sub LoadAddImage(ByRef svImlst As ImageList, ByVal t As String, ByVal str64 As String)

        Dim byteval() As Byte = Base64.DecodeToBytes(str64)
        Dim ms As New System.IO.MemoryStream()
        ms.Write(byteval, 0, byteval.Length)
        Dim new_Img As Image
        new_Img = Image.FromStream(ms)
        svImlst.Images.Add(t, new_Img)
    End Sub



    ''' <summary>
    ''' Turns one LAYOUT row into the controls to place. The NAME column is parsed by maxObjG, and
    ''' panel labels are built directly from the row. Any other name must match a definition in
    ''' cmList by both id and component type; otherwise the method returns Nothing and LoadLayout
    ''' skips the row.
    ''' </summary>
    Private Function LoadBuildComponents(ByRef r As DataRow _
                                                  , ByRef cmList As tag_CONTROLLO_MAX_List _
                                                  , ByRef el_local As CalibraEvent _
                                                  ) As Control()
        Dim mobj As New maxObjG(GraphicalControl.LayoutRowItemGet(r, FieldsSectionLayout.NAME))
        Dim GObj As New GraphicalControl(el_local, r, IsEditing)        'controlli grafici gestione colori

        If mobj.IsPanelLabel Then
            Return GObj.ToPanelLabel(mobj.NomePanelLabel, r) 'CREA ETICHETTA
        End If

        Dim tmp_cm As tag_CONTROLLO_MAX = cmList.SearchItem(mobj.NomeID)
        If tmp_cm Is Nothing Then   'forse è lab aggiunto adesso
            Return Nothing
        End If
        ' In edit mode the control is built with edt_enabled set to False. At run time the value
        ' is the negation of the license check on the definition's Operatore value.
        Dim edt_enabled As Boolean
        If IsEditing Then
            edt_enabled = False
        Else
            edt_enabled = (Not Common.lic.IsControlloUtente(tmp_cm.Operatore))
        End If
        ' A definition whose component type differs from the type encoded in the layout name is
        ' not built. Changing a control's type in TABLE therefore drops its old placement when the
        ' layout loads.
        If tmp_cm.ObjG.NomeComponente <> mobj.NomeComponente Then   'BUG2 fix
            Return Nothing
        End If

        GObj.CONTROLLO_MAX = tmp_cm
        ' The result holds the control and its label; LoadLayout skips any Nothing entries in the
        ' array.
        Return GObj.ToControlloConEtichetta(r, edt_enabled, False)    'CREA CONTROLLO

    End Function

    ''' <summary>
    ''' Build controls without aux components
    ''' </summary>
    Public Shared Function BuildControlInfo(ByRef row As DataRow, _
                               ByRef cm_list As tag_CONTROLLO_MAX_List, _
                               ByRef my_events As CalibraEvent) As ControlInfo
        ' Like LoadBuildComponents, but with edit mode off and without labels. Panel labels and
        ' variables return Nothing, as do rows whose id or component type doesn't match a
        ' definition; any other row gives the built control paired with its definition.
        Dim mobj As New maxObjG(GraphicalControl.LayoutRowItemGet(row, FieldsSectionLayout.NAME))
        Dim GObj As New GraphicalControl(my_events, row, False)        'controlli grafici gestione colori

        If mobj.IsPanelLabel Then
            Return Nothing
        End If
        If mobj.IsVariabile Then
            Return Nothing
        End If

        Dim tmp_cm As tag_CONTROLLO_MAX = cm_list.SearchItem(mobj.NomeID)
        If tmp_cm Is Nothing Then   'forse è lab aggiunto adesso
            Return Nothing
        Else
            If tmp_cm.ObjG.NomeComponente <> mobj.NomeComponente Then   'BUG2 fix
                Return Nothing
            End If
        End If

        GObj.CONTROLLO_MAX = tmp_cm
        Dim c As Control = GObj.ToControllo(row)    'CREA CONTROLLO

        Return New ControlInfo(c, tmp_cm)
    End Function

    ''' <summary>
    ''' Reads one line row into a max_Line and adds it to the panel's LineList unless the line is
    ''' unusable. A line is skipped when its id is 0, its name is empty, its length is zero (p0
    ''' equal to p1, for example both (10, 5)) or its width is 0.
    ''' </summary>
    Private Sub DisegnaLinea(ByRef r As DataRow, ByRef p As CustomPanel)
        Dim l As New max_Line
        Try
            Dim skip As Boolean = False
            With l
                .ID = GraphicalControl.LayoutRowItemGetInt(r, FieldsSectionLayout.PANEL_LINE_ID)
                .Name = GraphicalControl.LayoutRowItemGet(r, FieldsSectionLayout.PANEL_LINE_NAME)
                .p0 = GraphicalControl.LayoutRowItemGetPoint(r, FieldsSectionLayout.PANEL_LINE_P0)
                .p1 = GraphicalControl.LayoutRowItemGetPoint(r, FieldsSectionLayout.PANEL_LINE_P1)
                .Width = GraphicalControl.LayoutRowItemGetInt(r, FieldsSectionLayout.PANEL_LINE_WIDTH)
                .ForeColor = GraphicalControl.LayoutRowItemGetColor(r, FieldsSectionLayout.PANEL_LINE_FORECOLOR)
                ' Any exception while reading the row, including a Nothing panel, drops the line
                ' silently through the empty catch below.
                If .ID = 0 Then skip = True
                If .Name = "" Then skip = True
                If .p0.X - .p1.X = 0 And .p0.Y - .p1.Y = 0 Then skip = True
                If .Width = 0 Then skip = True
            End With
            If Not skip Then p.LineList.Add(l)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Holds the three routing columns of a LAYOUT row. BUTTON_NAME holds the panel id (a button
    ''' key, CS.PANEL_FIXED or CS.CONTEST), WINDOW holds CS.CONTROLNAME or a floating window's name,
    ''' and NAME holds the encoded control name or CS.TABLE_LAYOUT_LINE.
    ''' </summary>
    Private Class LayoutRowInfo
        Public IdPanel As String
        Public TipoComponente As String
        Public Name As String
        Public Sub New(ByRef r As DataRow)
            IdPanel = GraphicalControl.LayoutRowItemGet(r, FieldsSectionLayout.BUTTON_NAME)
            TipoComponente = GraphicalControl.LayoutRowItemGet(r, FieldsSectionLayout.WINDOW)
            Name = GraphicalControl.LayoutRowItemGet(r, FieldsSectionLayout.NAME)
        End Sub
    End Class

    ''' <summary>
    ''' Batches the controls for one panel. The constructor hides the panel and suspends its layout,
    ''' LinkToControl only collects controls, and MyPanelInit adds them all with one AddRange and
    ''' shows the panel. MyPanelInit must run for each instance, otherwise the panel stays hidden
    ''' with its layout suspended.
    ''' </summary>
    Private Class PanelControls
        Public MyPanel As CustomPanel
        Public Controls As List(Of Control)
        Public Sub New(ByRef p As CustomPanel)
            MyPanel = p
            MyPanel.Visible = False
            MyPanel.SuspendLayout()
            Controls = New List(Of Control)
        End Sub
        Public ReadOnly Property MyPanelName() As String
            Get
                Return MyPanel.Name
            End Get
        End Property
        Public Sub MyPanelInit()
            With MyPanel.Controls
                ' All collected controls are added in one call, in the order they were linked,
                ' which is the order of the LAYOUT rows.
                Dim tt As Control() = Controls.ToArray
                .AddRange(tt)
            End With
            ' ResumeLayout(False) resumes layout without forcing an immediate layout pass; the
            ' panel is made visible afterwards.
            MyPanel.ResumeLayout(False)
            MyPanel.Visible = True

        End Sub
        Public Sub LinkToControl(ByRef c As Control)
            Controls.Add(c)
        End Sub
    End Class

    ''' <summary>
    ''' The panels that can receive layout controls: the fixed panel first when one is given, then
    ''' each direct child of form_layout whose name starts with CS.PANELLEFTNAME.
    ''' </summary>
    Private Class PanelControlsList
        Public PanelList As List(Of PanelControls)
        Public Sub New(ByRef form_layout As Panel, ByRef panel_fixd As CustomPanel)
            PanelList = New List(Of PanelControls)
            If panel_fixd IsNot Nothing Then
                PanelList.Add(New PanelControls(panel_fixd))
            End If
            For Each x As Control In form_layout.Controls
                If x.Name.StartsWith(CS.PANELLEFTNAME) Then
                    PanelList.Add(New PanelControls(x))
                End If
            Next

        End Sub
        ''' <summary>
        ''' Controls go to the first panel whose name equals parent_name, and Nothing entries are
        ''' skipped. When no panel matches, the controls are not placed anywhere.
        ''' </summary>
        Public Sub LinkControlToPanel(ByRef cc() As Control _
                              , ByVal parent_name As String _
                              )
            For Each p In PanelList
                If p.MyPanelName = parent_name Then
                    For Each c In cc
                        If c IsNot Nothing Then p.LinkToControl(c)
                    Next
                    Exit For
                End If
            Next
        End Sub
        ''' <summary>
        ''' Adds the gathered controls to each panel and shows it. LoadLayout calls this once, after
        ''' every row has been read.
        ''' </summary>
        Public Sub ShowPanels()
            For Each p In PanelList
                p.MyPanelInit()
            Next
        End Sub


    End Class

    ''' <summary>
    ''' Must set top/left position before
    ''' </summary>
    Public Sub LoadLayout(ByRef cm_list As tag_CONTROLLO_MAX_List _
                               , ByRef panel_main As Panel _
                               , ByRef panel_fixed As CustomPanel _
                               , ByRef float_list As Form_FloatList _
                               , ByRef my_events As CalibraEvent _
                               )
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.LAYOUT
        Dim table_name As String = s.ToString
        ' Panels are collected and hidden before the rows are read, so each panel receives its
        ' controls in one batch at the end instead of one at a time.
        Dim cmp As New PanelControlsList(panel_main, panel_fixed)
        For Each r As DataRow In _ds.Tables(table_name).Rows
            Dim l As New LayoutRowInfo(r)

            ' Line rows are drawn, never built as controls, and only those typed CS.CONTROLNAME
            ' are used. A line for the fixed panel goes there directly; any other goes to the
            ' panel named CS.PANELNAME plus the id, if a one-level search of panel_main finds it.
            If l.Name = CS.TABLE_LAYOUT_LINE Then
                If l.TipoComponente <> CS.CONTROLNAME Then Continue For
                If l.IdPanel = CS.PANEL_FIXED Then
                    DisegnaLinea(r, panel_fixed)
                    Continue For
                End If
                Dim pc As New CustomPanel
                If cx.FindControlByName1level(panel_main, CS.PANELNAME & l.IdPanel, pc) Then
                    DisegnaLinea(r, pc)
                End If
                Continue For
            End If

            ' Rows that yield no controls, such as unknown ids or changed component types, are
            ' skipped.
            Dim cc() As Control = LoadBuildComponents(r, cm_list, my_events)
            If cc Is Nothing Then Continue For

            ' The rows of a floating window carry CS.CONTEST as panel id and the window's name as
            ' component type (SaveLayout); their controls go into that window.
            If l.TipoComponente = CS.CONTROLNAME Then
                ' A CS.PANEL_FIXED row goes to the fixed panel by its own name, and any other id
                ' goes to CS.PANELNAME plus the id. For example, id "K1" goes to the panel
                ' LoadMaxBar made for key "K1".
                If l.IdPanel = CS.PANEL_FIXED Then
                    cmp.LinkControlToPanel(cc, panel_fixed.Name)
                Else
                    cmp.LinkControlToPanel(cc, CS.PANELNAME & l.IdPanel)
                End If
            ElseIf l.IdPanel = CS.CONTEST Then
                ' The window is matched by Name, and when no window has that name the row's
                ' controls are dropped. Unlike the main panels, a window receives its controls at
                ' once.
                Dim w As Form_Float = float_list.Windows.Find(Function(f) f.Name = l.TipoComponente)
                If w IsNot Nothing Then w.objs.Controls.AddRange(cc.Where(Function(c) c IsNot Nothing).ToArray())
            End If

        Next

        cmp.ShowPanels()

        ' Each floating window's Update_Obj_MouseMove_Handler runs only after every row has been
        ' placed, so it sees the window's final set of controls.
        For i As Integer = 0 To float_list.Windows.Count - 1
            Dim f As Form_Float = float_list.Windows(i)
            f.Update_Obj_MouseMove_Handler()

        Next

    End Sub

    ''' <summary>
    ''' Must set top/left position before
    ''' </summary>
    Public Sub SaveLayout(ByRef panel_main As Panel _
                               , ByRef panel_fixed As CustomPanel _
                               , ByRef float_list As Form_FloatList _
                               )
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.LAYOUT
        Dim table_name As String = s.ToString

        ' Rebuilds LAYOUT from what is on screen: the fixed panel's controls and lines, then each
        ' CustomPanel in panel_main, then each floating window. The rows stay in that order
        ' because WriteDataSet does not sort LAYOUT.
        MakeDefaultSection(ConfigManager_Base.Section.LAYOUT)

        If panel_fixed IsNot Nothing Then
            ' Each control goes through saveControl_in_datarow first, and only the controls it
            ' accepts get base columns and a row. Labels and unparsable names therefore leave no
            ' row of their own.
            For Each c As Control In panel_fixed.Controls
                Dim nr As DataRow = _ds.Tables(table_name).NewRow

                If saveControl_in_datarow(panel_fixed, c, nr) Then
                    saveBase_in_datarow(nr, CS.PANEL_FIXED, CS.CONTROLNAME, c)
                    _ds.Tables(table_name).Rows.Add(nr)
                End If
            Next
            ' Lines are saved after the controls of the same panel and tagged CS.PANEL_FIXED, so
            ' LoadLayout draws them on the fixed panel again.
            For Each l As max_Line In panel_fixed.LineList
                Dim nr As DataRow = _ds.Tables(table_name).NewRow
                saveLine_in_datarow(nr, CS.PANEL_FIXED, panel_fixed.Name, l)
                _ds.Tables(table_name).Rows.Add(nr)
            Next

        End If
        For Each Item In panel_main.Controls
            ' Main panels are picked by type name equal to CS.CUSTOM_PANEL; other children of
            ' panel_main are ignored.
            If Item.GetType.Name = CS.CUSTOM_PANEL Then

                Dim pannello As CustomPanel = Item
                ' The panel id is the name with the CS.PANELNAME text removed wherever it occurs,
                ' and LoadLayout adds the prefix back. A panel named CS.PANELNAME & "K1" is saved
                ' with id "K1".
                Dim id_panel As String = pannello.Name.Replace(CS.PANELNAME, "")

                For Each c As Control In pannello.Controls
                    Dim nr As DataRow = _ds.Tables(table_name).NewRow

                    If saveControl_in_datarow(Item, c, nr) Then
                        saveBase_in_datarow(nr, id_panel, CS.CONTROLNAME, c)
                        _ds.Tables(table_name).Rows.Add(nr)
                    End If
                Next

                For Each l As max_Line In pannello.LineList
                    Dim nr As DataRow = _ds.Tables(table_name).NewRow
                    saveLine_in_datarow(nr, id_panel, Item.Name, l)
                    _ds.Tables(table_name).Rows.Add(nr)
                Next

            End If
        Next

        For d As Integer = 0 To float_list.Windows.Count - 1

            Dim f As Form_Float = float_list.Windows(d)
            Dim myvisible As Boolean = f.Visible
            ' A hidden window is shown for the duration of the walk and hidden again, as in
            ' SaveWindows.
            If Not myvisible Then f.Show()

            For Each c As Control In f.objs.Controls
                Dim nr As DataRow = _ds.Tables(table_name).NewRow

                If saveControl_in_datarow(f.objs, c, nr) Then
                    ' Floating-window rows use CS.CONTEST as panel id and the window name as type,
                    ' the pair that LoadLayout recognises.
                    saveBase_in_datarow(nr, CS.CONTEST, f.Name, c)
                    _ds.Tables(table_name).Rows.Add(nr)
                End If
            Next

            If Not myvisible Then f.Hide()

        Next

        WriteDataSet()

    End Sub

    ''' <summary>
    ''' Writes the columns common to every control row: the routing pair (panel id and type), the
    ''' parent's name, the control's name and its bounds as integer text.
    ''' </summary>
    Private Sub saveBase_in_datarow(ByRef r As DataRow, ByVal id_panel As String, ByVal tipo_componente As String, ByVal c As Control)
        LayoutRowItemAdd(r, FieldsSectionLayout.BUTTON_NAME, id_panel)
        LayoutRowItemAdd(r, FieldsSectionLayout.WINDOW, tipo_componente)
        LayoutRowItemAdd(r, FieldsSectionLayout.PARENT, c.Parent.Name)
        LayoutRowItemAdd(r, FieldsSectionLayout.NAME, c.Name)
        LayoutRowItemAdd(r, FieldsSectionLayout.X, CStr(c.Left))
        LayoutRowItemAdd(r, FieldsSectionLayout.Y, CStr(c.Top))
        LayoutRowItemAdd(r, FieldsSectionLayout.WIDTH, CStr(c.Width))
        LayoutRowItemAdd(r, FieldsSectionLayout.HEIGHT, CStr(c.Height))
    End Sub

    ''' <summary>
    ''' Line rows reuse the control columns with zero bounds and the fixed name
    ''' CS.TABLE_LAYOUT_LINE, which is how LoadLayout and UniqueControls tell them apart from
    ''' controls. The line's own data goes into the PANEL_LINE columns, with points and colour
    ''' stored as converter text.
    ''' </summary>
    Private Sub saveLine_in_datarow(ByRef r As DataRow, ByVal id_panel As String, ByVal parent_name As String, ByVal l As max_Line)
        LayoutRowItemAdd(r, FieldsSectionLayout.BUTTON_NAME, id_panel)
        LayoutRowItemAdd(r, FieldsSectionLayout.WINDOW, CS.CONTROLNAME)
        LayoutRowItemAdd(r, FieldsSectionLayout.PARENT, parent_name)
        LayoutRowItemAdd(r, FieldsSectionLayout.NAME, CS.TABLE_LAYOUT_LINE)
        LayoutRowItemAdd(r, FieldsSectionLayout.X, CStr(0))
        LayoutRowItemAdd(r, FieldsSectionLayout.Y, CStr(0))
        LayoutRowItemAdd(r, FieldsSectionLayout.WIDTH, CStr(0))
        LayoutRowItemAdd(r, FieldsSectionLayout.HEIGHT, CStr(0))
        LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LINE_ID, CStr(l.ID))
        LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LINE_NAME, l.Name)
        LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LINE_P0, l.p0)
        LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LINE_P1, l.p1)
        LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LINE_WIDTH, CStr(l.Width))
        LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LINE_FORECOLOR, l.ForeColor)
    End Sub

    ''' <summary>
    ''' Fills the style columns for one control and returns whether it gets a row. The result is
    ''' False for names maxObjG can't parse and for labels, because a label's data is stored in its
    ''' owner's row. It is True otherwise, even when no style case below matches.
    ''' </summary>
    Private Function saveControl_in_datarow(ByRef panel As CustomPanel, ByRef c As Control, ByRef r As DataRow) As Boolean
        Dim m As New maxObjG(c.Name)
        If Not m.IsValid Or m.IsEtichetta Then
            Return False
        End If

        Dim f As Control = Nothing
        ' A panel label keeps its style in the PANEL_LBL columns. If no label control is found
        ' under NomePanelLabel, the row still counts but carries only the base columns.
        If m.IsPanelLabel Then
            If cx.FindControlByName(panel, m.NomePanelLabel, f) Then
                Dim panel_label As MaxLabelPlus = f
                LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LBL_FONT, panel_label.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LBL_FORECOLOR, panel_label.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LBL_BACKCOLOR, panel_label.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LBL_TEXTDIR, panel_label.TextDrawMode)
                LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LBL_MIDDLEGROW, CStr(panel_label.MiddleGrow))
                LayoutRowItemAdd(r, FieldsSectionLayout.PANEL_LBL_LABELTEXT, panel_label.LabelText)
            End If
            Return True
        End If

        ' A regular control's label is found under the name maxObjG derives, and its position and
        ' style go into the LBL columns of the control's own row.
        If cx.FindControlByName(panel, m.NomeEtichetta, f) Then
            Dim etichetta As MaxLabelPlus = f
            LayoutRowItemAdd(r, FieldsSectionLayout.LBL_X, CStr(etichetta.Left))
            LayoutRowItemAdd(r, FieldsSectionLayout.LBL_Y, CStr(etichetta.Top))
            LayoutRowItemAdd(r, FieldsSectionLayout.LBL_FONT, etichetta.Font)
            LayoutRowItemAdd(r, FieldsSectionLayout.LBL_FORECOLOR, etichetta.ForeColor)
            LayoutRowItemAdd(r, FieldsSectionLayout.LBL_BACKCOLOR, etichetta.BackColor)
            LayoutRowItemAdd(r, FieldsSectionLayout.LBL_TEXTDIR, etichetta.TextDrawMode)
            LayoutRowItemAdd(r, FieldsSectionLayout.LBL_MIDDLEGROW, CStr(etichetta.MiddleGrow))
        End If

        ' The component type comes from the control's name, not its runtime type, and is compared
        ' with each class name. A name whose type matches no case still saves the base and label
        ' columns.
        Select Case m.TipoComponente
            Case GetType(CustomGrid).Name
                Dim grid As CustomGrid = c
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTWIDTH, CStr(grid.DotWidth))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLORSECONDARY, grid.DotColorSecondary)
                ' The ten dot colours, indexes 0 to 9, each have their own column.
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR0, grid.DotColor(0))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR1, grid.DotColor(1))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR2, grid.DotColor(2))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR3, grid.DotColor(3))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR4, grid.DotColor(4))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR5, grid.DotColor(5))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR6, grid.DotColor(6))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR7, grid.DotColor(7))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR8, grid.DotColor(8))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTCOLOR9, grid.DotColor(9))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTGRADIENTMODE, grid.DotGradientMode)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTBORDERWIDTH, CStr(grid.DotBorderWidth))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_DOTBORDERCOLOR, grid.DotBorderColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_ROWSHEADERBACKCOLOR, grid.RowsHeaderBackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_ROWSHEADERFORECOLOR, grid.RowsHeaderForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_COLSHEADERBACKCOLOR, grid.ColsHeaderBackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_COLSHEADERFORECOLOR, grid.ColsHeaderForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_ROWSHEADERFONT, grid.RowsHeaderFont)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_COLSHEADERFONT, grid.ColsHeaderFont)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLTOUCHEDCOLOR, grid.CellTouchedColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLTOUCHEDTIMEOUT, CStr(grid.CellTouchedTimeout))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLTOUCHEDENABLED, CStr(grid.CellTouchedEnabled))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLSFORECOLOR, grid.CellsForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLSBACKCOLOR, grid.CellsBackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLSBACKCOLORALT, grid.CellsBackColorAlt)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLSFONT, grid.CellsFont)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_GRIDCOLOR, grid.GridColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLSSFUMATOENABLED, CStr(grid.CellsSfumatoEnabled))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLSSFUMATOCOLOR, grid.CellsSfumatoColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLSSFUMATOMINGRAD, CStr(grid.CellsSfumatoMinGrad))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_CELLSSFUMATOMAXGRAD, CStr(grid.CellsSfumatoMaxGrad))
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_AUTOSETUPMODE, grid.AutoSetupMode)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_POINTSCOLLECTIONMODE, grid.PointsCollectionMode)
                LayoutRowItemAdd(r, FieldsSectionLayout.TABLE_EDITABLEHEADERS, grid.EditableHeaders)

            Case GetType(ExtComboBox).Name
                Dim combo As ExtComboBox = c
                LayoutRowItemAdd(r, FieldsSectionLayout.COMBO_FONT, combo.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.COMBO_FORECOLOR, combo.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.COMBO_BACKCOLOR, combo.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.COMBO_FLATSTYLE, combo.FlatStyle)
                ' Dependency settings: the enabled flag and the priority as text, plus the
                ' dependency list serialised by ItemsToText, which RenameLayoutControl parses
                ' again with ItemsFromText.
                LayoutRowItemAdd(r, FieldsSectionLayout.COMBO_DEP_ENABLED, CStr(combo.myDO.Enabled))
                LayoutRowItemAdd(r, FieldsSectionLayout.COMBO_DEP_PRIORITY, combo.myDO.Priority)
                LayoutRowItemAdd(r, FieldsSectionLayout.COMBO_DEP_LIST, combo.myDO.ItemsToText())

            Case GetType(CustomTextBox).Name
                Dim text_box As CustomTextBox = c
                LayoutRowItemAdd(r, FieldsSectionLayout.TEXTBOX_FONT, text_box.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.TEXTBOX_FORECOLOR, text_box.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TEXTBOX_BACKCOLOR, text_box.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TEXTBOX_TEXTALIGN, text_box.TextAlign)
                LayoutRowItemAdd(r, FieldsSectionLayout.TEXTBOX_BORDERSTYLE, text_box.BorderStyle)

            Case GetType(NumericUpDown).Name
                Dim numeric As NumericUpDown = c
                LayoutRowItemAdd(r, FieldsSectionLayout.UPDOWN_FONT, numeric.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.UPDOWN_FORECOLOR, numeric.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.UPDOWN_BACKCOLOR, numeric.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.UPDOWN_TEXTALIGN, CType(numeric.TextAlign, LeftRightAlignment))
                LayoutRowItemAdd(r, FieldsSectionLayout.UPDOWN_UPDOWNALIGN, numeric.UpDownAlign)
                LayoutRowItemAdd(r, FieldsSectionLayout.UPDOWN_BORDERSTYLE, numeric.BorderStyle)

            Case GetType(MaxMetersV).Name
                Dim meter As MaxMetersV = c
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_FONT, meter.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_FORECOLOR, meter.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_TEXTCOLOR, meter.TextColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_TEXTDESCRIPTION, meter.TextDescription)
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_STARTANGLE, CStr(meter.StartAngle))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_STOPANGLE, CStr(meter.StopAngle))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_ARROWANGLESPAN, CStr(meter.ArrowAngleSpan))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_BACKCOLOR, meter.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_BARHEIGHT, CStr(meter.BarHeight))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_BARINNERMARGIN, CStr(meter.BarInnerMargin))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_BAROUTERMARGIN, CStr(meter.BarOuterMargin))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_BORDERWIDTH, CStr(meter.BorderWidth))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_DECIMALS, CStr(meter.Decimals))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_ARROWCOLOR, meter.ArrowColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_NUMBARS, CStr(meter.NumBars))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_NUMSUBBARS, CStr(meter.NumSubBars))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_BACKCOLOROVERTH, meter.BackColor_OverTh)
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_ENABLECHANGEBACKCOLOR, CStr(meter.EnableChangeBackColor))
                LayoutRowItemAdd(r, FieldsSectionLayout.VMETER_THCHANGEBACKCOLOR, CStr(meter.ThChangeBackColor))

            Case GetType(MaxMetersThermo).Name
                Dim thermo As MaxMetersThermo = c
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_FONT, thermo.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_FORECOLOR, thermo.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_TEXTCOLOR, thermo.TextColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_TEXTDESCRIPTION, thermo.TextDescription)
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_STARTANGLE, CStr(thermo.StartAngle))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_STOPANGLE, CStr(thermo.StopAngle))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_ARROWANGLESPAN, CStr(thermo.ArrowAngleSpan))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_BACKCOLOR, thermo.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_BARHEIGHT, CStr(thermo.BarHeight))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_BARINNERMARGIN, CStr(thermo.BarInnerMargin))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_BAROUTERMARGIN, CStr(thermo.BarOuterMargin))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_BORDERWIDTH, CStr(thermo.BorderWidth))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_DECIMALS, CStr(thermo.Decimals))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_ARROWCOLOR, thermo.ArrowColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_NUMBARS, CStr(thermo.NumBars))
                LayoutRowItemAdd(r, FieldsSectionLayout.THERMO_NUMSUBBARS, CStr(thermo.NumSubBars))

            Case GetType(MaxMetersLeft).Name
                Dim meter_left As MaxMetersLeft = c
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_FONT, meter_left.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_FORECOLOR, meter_left.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_TEXTCOLOR, meter_left.TextColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_STARTANGLE, CStr(meter_left.StartAngle))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_STOPANGLE, CStr(meter_left.StopAngle))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_ARROWANGLESPAN, CStr(meter_left.ArrowAngleSpan))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_BARHEIGHT, CStr(meter_left.BarHeight))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_BARINNERMARGIN, CStr(meter_left.BarInnerMargin))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_BAROUTERMARGIN, CStr(meter_left.BarOuterMargin))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_BORDERWIDTH, CStr(meter_left.BorderWidth))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_DECIMALS, CStr(meter_left.Decimals))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_ARROWCOLOR, meter_left.ArrowColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_NUMBARS, CStr(meter_left.NumBars))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_NUMSUBBARS, CStr(meter_left.NumSubBars))
                LayoutRowItemAdd(r, FieldsSectionLayout.LEFTMETER_DIVIDERARROWBASE, meter_left.DividerArrowBase)

            Case GetType(System.Windows.Forms.Label).Name
                Dim text_label As System.Windows.Forms.Label = c
                LayoutRowItemAdd(r, FieldsSectionLayout.LABEL_FONT, text_label.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.LABEL_FORECOLOR, text_label.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.LABEL_BACKCOLOR, text_label.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.LABEL_BORDERSTYLE, text_label.BorderStyle)
                LayoutRowItemAdd(r, FieldsSectionLayout.LABEL_TEXTALIGN, text_label.TextAlign)

            Case GetType(ExtCheckBoxPlus).Name
                Dim check_box As ExtCheckBoxPlus = c
                LayoutRowItemAdd(r, FieldsSectionLayout.CHECK_FONT, check_box.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.CHECK_FORECOLOR, check_box.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.CHECK_BACKCOLOR, check_box.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.CHECK_CHECKALIGN, check_box.CheckAlign)
                LayoutRowItemAdd(r, FieldsSectionLayout.CHECK_DEP_ENABLED, CStr(check_box.myDO.Enabled))
                LayoutRowItemAdd(r, FieldsSectionLayout.CHECK_DEP_PRIORITY, check_box.myDO.Priority)
                LayoutRowItemAdd(r, FieldsSectionLayout.CHECK_DEP_LIST, check_box.myDO.ItemsToText())

            Case GetType(CustomPushButton).Name
                Dim push_button As CustomPushButton = c
                LayoutRowItemAdd(r, FieldsSectionLayout.PUSHBUTTON_FONT, push_button.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.PUSHBUTTON_FORECOLORUP, push_button.ForeColorUP)
                LayoutRowItemAdd(r, FieldsSectionLayout.PUSHBUTTON_FORECOLORDOWN, push_button.ForeColorDOWN)
                LayoutRowItemAdd(r, FieldsSectionLayout.PUSHBUTTON_BACKCOLORUP, push_button.BackColorUP)
                LayoutRowItemAdd(r, FieldsSectionLayout.PUSHBUTTON_BACKCOLORDOWN, push_button.BackColorDOWN)
                LayoutRowItemAdd(r, FieldsSectionLayout.PUSHBUTTON_TEXTALIGN, push_button.TextAlign)

            Case GetType(Button).Name
                Dim btn As Button = c
                LayoutRowItemAdd(r, FieldsSectionLayout.CMDBUTTON_FONT, btn.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.CMDBUTTON_FORECOLOR, btn.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.CMDBUTTON_BACKCOLOR, btn.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.CMDBUTTON_TEXTALIGN, btn.TextAlign)

            Case GetType(CustomResetButton).Name
                Dim reset_button As CustomResetButton = c
                LayoutRowItemAdd(r, FieldsSectionLayout.RESET_FONT, reset_button.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.RESET_FORECOLOR, reset_button.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.RESET_BACKCOLOR, reset_button.BackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.RESET_TEXTALIGN, reset_button.TextAlign)
                LayoutRowItemAdd(r, FieldsSectionLayout.RESET_VALUE, CStr(reset_button.ResetValue))
                LayoutRowItemAdd(r, FieldsSectionLayout.RESET_DELAY, CStr(reset_button.ResetDelay))

            Case GetType(MaxLed).Name
                Dim led As MaxLed = c
                LayoutRowItemAdd(r, FieldsSectionLayout.LED_COLORON, led.ColorOn)
                LayoutRowItemAdd(r, FieldsSectionLayout.LED_COLOROFF, led.ColorOff)

            Case GetType(ProgressBarVertical).Name
                Dim progress_v As ProgressBarVertical = c
                LayoutRowItemAdd(r, FieldsSectionLayout.VBAR_COLOR, progress_v.Color)
                LayoutRowItemAdd(r, FieldsSectionLayout.VBAR_STYLE, progress_v.Style)

            Case GetType(ProgressBarEx).Name
                Dim progress As ProgressBarEx = c
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_CAPTIONCOLOR, progress.CaptionColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_CAPTIONSHADOWCOLOR, progress.CaptionShadowColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_FONT, progress.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_EDGE, progress.Edge)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_EDGECOLOR, progress.EdgeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_EDGELIGHTCOLOR, progress.EdgeLightColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_EDGEWIDTH, CStr(progress.EdgeWidth))
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_ORIENTATION, progress.Orientation)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_INVERT, CStr(progress.Invert))
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_BAROFFSET, CStr(progress.BarOffset))
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_DASHSPACE, CStr(progress.DashSpace))
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_DASHWIDTH, CStr(progress.DashWidth))
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_FLOODPERC, progress.FloodPercentage)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_FLOODSTYLE, progress.FloodStyle)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_BARMAINCOLOR, progress.MainColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_BARMAINCOLORNEGATIVE, progress.MainColorNegative)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_VALUETH, CStr(progress.ValueTh))
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_BAR2NDCOLOR, progress.SecondColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_PROGRESSBACKCOLOR, progress.ProgressBackColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.EXTBAR_PROGRESSBARSTYLE, progress.ProgressBarStyle)

            Case GetType(AquaGauge).Name
                Dim gauge As AquaGauge = c
                LayoutRowItemAdd(r, FieldsSectionLayout.TACHO_FONT, gauge.Font)
                LayoutRowItemAdd(r, FieldsSectionLayout.TACHO_FORECOLOR, gauge.ForeColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TACHO_DIALCOLOR, gauge.DialColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.TACHO_NOOFDIV, CStr(gauge.NoOfDivisions))
                LayoutRowItemAdd(r, FieldsSectionLayout.TACHO_NOOFSUBDIV, CStr(gauge.NoOfSubDivisions))

            Case GetType(ZedGraphControl).Name
                Dim graph As ZedGraphControl = c
                Dim pane As GraphPane = graph.GraphPane
                ' Axis title fonts are taken at scale factor 1.0, so the stored size is the
                ' unscaled one.
                Dim font_x As Font = pane.XAxis.Title.FontSpec.GetFont(1.0F)
                Dim font_y As Font = pane.YAxis.Title.FontSpec.GetFont(1.0F)
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_XFONT, font_x)
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_YFONT, font_y)
                Dim color_x As Color = pane.XAxis.Title.FontSpec.FontColor
                Dim color_y As Color = pane.YAxis.Title.FontSpec.FontColor
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_XCOLOR, color_x)
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_YCOLOR, color_y)
                ' FILLCOLOR1 stores the chart fill's SecondaryValueGradientColor, and FILLCOLOR2
                ' stores its Color.
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_FILLCOLOR1, pane.Chart.Fill.SecondaryValueGradientColor)
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_FILLCOLOR2, pane.Chart.Fill.Color)
                Dim x_scale As ZedGraph.Scale = pane.XAxis.Scale
                ' The time span is the width of the x scale: for example, Min 0 and Max 60 store
                ' "60".
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_TIMESPAN, CStr(x_scale.Max - x_scale.Min))
                ' Curve settings come from the first curve, so the graph needs at least one curve
                ' and that curve must be a LineItem for this cast.
                Dim curve As LineItem = pane.CurveList(0)
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_CURVECOLOR, curve.Color)
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_CURVESYMBOL, curve.Symbol.Type)
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_BORDERSTYLE, graph.BorderStyle)
                LayoutRowItemAdd(r, FieldsSectionLayout.GRAPH_DOCK, graph.Dock)

        End Select

        Return True
    End Function

    ''' <summary>
    ''' Final writer for every overload; the enum member's name is the column. An unknown column
    ''' shows the ERRORE_NOME_COLONNE message box and that one value is left out, while the rest of
    ''' the save goes on.
    ''' </summary>
    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal value As String)
        Dim s As String = id.ToString

        Try
            r(s) = value
        Catch ex As Exception
            MsgBox(max_Lang.ERRORE_NOME_COLONNE)
        End Try

    End Sub
    ''' <summary>
    ''' ConvertToString without a culture formats with the current culture, so 2.5 can be written as
    ''' "2,5" where the decimal mark is a comma.
    ''' </summary>
    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal value As Double)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Double)).ConvertToString(value)

        LayoutRowItemAdd(r, id, s)
    End Sub

    ''' <summary>
    ''' Fonts are stored as the Font converter's text, a family name followed by a size, such as
    ''' "Arial, 8.25pt".
    ''' </summary>
    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As Font)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Font)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    ''' <summary>
    ''' This overload and the enum overloads below store the text the enum's type converter gives,
    ''' normally the member name, so renaming a member changes what is written.
    ''' </summary>
    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As MaxLabelPlus.DrawMode)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(MaxLabelPlus.DrawMode)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As PriorityEnum)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(PriorityEnum)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    ''' <summary>
    ''' Colours are stored as converter text such as "Red" or "255, 128, 0", the same form WINDOWS
    ''' uses.
    ''' </summary>
    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As Color)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Color)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As GridAutoSetupMode)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(GridAutoSetupMode)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As CustomGrid.EditableHeadersMode)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(CustomGrid.EditableHeadersMode)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As GridPointsCollectionMode)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(GridPointsCollectionMode)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    ''' <summary>
    ''' Points become text such as "10, 20", with the current culture's list separator.
    ''' </summary>
    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As Point)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(Point)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As FlatStyle)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(FlatStyle)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As System.Drawing.ContentAlignment)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(ContentAlignment)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As HorizontalAlignment)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(HorizontalAlignment)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As LeftRightAlignment)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(LeftRightAlignment)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As BorderStyle)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(BorderStyle)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As DockStyle)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(DockStyle)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As ProgressBarVertical.Styles)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(ProgressBarVertical.Styles)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As SymbolType)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(SymbolType)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As ProgressBarEx.ProgressBarEdge)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(ProgressBarEx.ProgressBarEdge)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As ProgressBarEx.ProgressBarDirection)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(ProgressBarEx.ProgressBarDirection)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As ProgressBarEx.ProgressFloodStyle)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(ProgressBarEx.ProgressFloodStyle)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As ProgressBarEx.ProgressStyle)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(ProgressBarEx.ProgressStyle)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    Private Sub LayoutRowItemAdd(ByRef r As DataRow, ByVal id As FieldsSectionLayout, ByVal col As max_Comm.LinearGradientMode)
        Dim s As String
        s = System.ComponentModel.TypeDescriptor.GetConverter(GetType(max_Comm.LinearGradientMode)).ConvertToString(col)

        LayoutRowItemAdd(r, id, s)
    End Sub

    ''' <summary>
    ''' Solo un controllo per volta
    ''' </summary>
    Public Sub RenameLayoutControl(ByVal nome_id_new As String, ByVal nome_id_old As String)
        ' Renames one control id across LAYOUT. Each row whose parsed id matches gets its NAME
        ' rebuilt with the new id, and every dependency list that names the old id is rewritten.
        ' The dataset is written afterwards even when nothing matched.
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.LAYOUT
        Dim table_name As String = s.ToString
        For Each dr As DataRow In _ds.Tables(table_name).Rows
            Dim nome_id As String = GraphicalControl.LayoutRowItemGet(dr, FieldsSectionLayout.NAME)
            Dim obj As New maxObjG(nome_id)
            ' Only rows whose parsed id equals the old id are renamed; the stored name is
            ' NomeOggetto, read after NomeID has been replaced.
            If obj.NomeID = nome_id_old Then
                obj.NomeID = nome_id_new
                LayoutRowItemAdd(dr, FieldsSectionLayout.NAME, obj.NomeOggetto)
            End If

            ' Dependency lists are checked in every row that can carry them, including rows
            ' renamed just above, and only when COMBO_DEP_ENABLED reads True; a missing or
            ' unreadable flag counts as False.
            If Not (obj.CanHaveDep) Then Continue For
            If GraphicalControl.LayoutRowItemGetBool(dr, FieldsSectionLayout.COMBO_DEP_ENABLED, False) Then
                Dim ds As New DepOptions()
                ds.ItemsFromText(GraphicalControl.LayoutRowItemGet(dr, FieldsSectionLayout.COMBO_DEP_LIST))

                ' Each dependency item lists controls by full name. A referenced name whose id
                ' matches is rebuilt with the new id, and all other references stay as they are.
                For Each z In ds.Items
                    For Each w In z.Controlli
                        Dim c_dep As New maxObjG(w.NomeControllo)
                        If c_dep.NomeID = nome_id_old Then
                            c_dep.NomeID = nome_id_new
                            w.NomeControllo = c_dep.NomeOggetto
                        End If
                    Next
                Next

                ' The list is serialised again and written back whole, even when none of its
                ' references changed.
                Dim newdepString As String = ds.ItemsToText()
                LayoutRowItemAdd(dr, FieldsSectionLayout.COMBO_DEP_LIST, newdepString)
            End If

        Next

        WriteDataSet()
    End Sub

    ''' <summary>
    ''' Gives each control placed in LAYOUT once, paired with its definition, sorted by offset, then
    ''' mask, then name.
    ''' </summary>
    Public Function GetUniqueControls(ByRef cm_list As tag_CONTROLLO_MAX_List _
                                      , ByRef my_events As CalibraEvent _
                                      ) As UniqueControls
        Dim s As ConfigManager_Base.Section = ConfigManager_Base.Section.LAYOUT
        Dim table_name As String = s.ToString
        Dim rows As DataRowCollection = _ds.Tables(table_name).Rows
        Dim res As New UniqueControls(rows, cm_list, my_events)

        res.Sort()
        Return res
    End Function

    ''' <summary>
    ''' Pairs a built control with its definition and caches the definition's id, offset and mask. A
    ''' Nothing control gives name "", offset -1 and mask 0.
    ''' </summary>
    Public Class ControlInfo
        Implements IComparable, IEquatable(Of ConfigManager_Ex.ControlInfo)
        Public GObj As Control
        Public CMax As tag_CONTROLLO_MAX
        Private mNome As String
        Private mOffset As Integer
        Private mMask As UInteger
        Public Sub New(ByRef p_gobj As Control, ByRef p_cmax As tag_CONTROLLO_MAX)
            GObj = p_gobj
            CMax = p_cmax
            If GObj Is Nothing Then
                mNome = ""
                mOffset = -1
                mMask = 0
            Else
                mNome = CMax.NomeID
                mOffset = CMax.Offset
                mMask = CMax.Mask
            End If

        End Sub

        ReadOnly Property Nome() As String
            Get
                Return mNome
            End Get
        End Property

        ''' <summary>
        ''' Offset and Mask are exposed as text, and CompareTo relies on VB converting them back to
        ''' numbers when it subtracts them.
        ''' </summary>
        ReadOnly Property Offset() As String
            Get
                Return CStr(mOffset)
            End Get
        End Property

        ReadOnly Property Mask() As String
            Get
                Return CStr(mMask)
            End Get
        End Property

        ''' <summary>
        ''' Two entries are equal when their names match, whatever their control, offset or mask;
        ''' List.Contains in UniqueControls uses this test.
        ''' </summary>
        Public Overloads Function Equals(ByVal other As ControlInfo) _
           As Boolean Implements IEquatable(Of ControlInfo).Equals
            If other.Nome = Me.Nome Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Orders by numeric offset, then numeric mask, then name. The equality tests compare text,
        ''' and the differences subtract numerically. For example, offsets "9" and "10" differ as
        ''' text and 9 - 10 gives -1, so offset 9 sorts first.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer _
            Implements IComparable.CompareTo
            Dim temp As ControlInfo
            temp = CType(obj, ControlInfo)
            Dim cn As Integer
            If temp.Offset = Offset Then
                If temp.Mask = Mask Then
                    cn = String.Compare(Nome, temp.Nome)
                Else
                    cn = Mask - temp.Mask
                End If
            Else
                cn = Offset - temp.Offset
            End If

            Return cn
        End Function

    End Class

    ''' <summary>
    ''' Builds the de-duplicated list from LAYOUT rows, skipping line rows, rows BuildControlInfo
    ''' rejects and names already present. The first row for a control wins, so a control placed on
    ''' two panels appears once.
    ''' </summary>
    Public Class UniqueControls
        Public Items As List(Of ControlInfo)
        Public Sub New(ByRef rows As DataRowCollection _
                       , ByRef cm_list As tag_CONTROLLO_MAX_List _
                       , ByRef my_events As CalibraEvent)
            Items = New List(Of ControlInfo)
            For Each r As DataRow In rows
                Dim l As New LayoutRowInfo(r)

                If l.Name <> CS.TABLE_LAYOUT_LINE Then

                    Dim c As ControlInfo = BuildControlInfo(r, cm_list, my_events)
                    If c Is Nothing Then Continue For
                    ' Contains uses ControlInfo.Equals, so only the name decides what counts as a
                    ' duplicate.
                    If Items.Contains(c) Then Continue For
                    Items.Add(c)
                End If
            Next

        End Sub

        ''' <summary>
        ''' Sort uses ControlInfo.CompareTo; GetUniqueControls calls it right after construction,
        ''' and until then Items are in row order.
        ''' </summary>
        Public Sub Sort()
            Items.Sort()
        End Sub

    End Class


#End Region

End Class

''' <summary>Keys of the language table used by the layout code.</summary>
Friend Class Lang
    ''' <summary>
    ''' Holds key texts for the language table. Each constant's value equals its name, and
    ''' LoadMaxBar passes this one to max_Lang.GetText_MainText.
    ''' </summary>
    Friend Class Text_MainText
        Public Const PANEL_LABEL_NO_BUTTONS As String = "PANEL_LABEL_NO_BUTTONS"
    End Class
End Class
