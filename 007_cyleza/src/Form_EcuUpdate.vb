' Runs a WinForms editor that builds ECU image files from two grids, one for firmware images and
' one for calibration data. Opening an .ecu file loads both grids from EcuUpdater's per-section
' tables. Adding a file reads its bytes, computes a CRC32 and stores the data as Base64 in a new
' row. Saving reopens the target through Updater and imports both grids' rows. The form state
' shared by these steps is EcuFilePath, which is empty while no file is associated. The
' calibration grid is re-sorted and re-coloured after every load and every header click.
Imports CommonLibVB
Imports max_crc
Imports max_Comm
Public Class Form_EcuUpdate
    ''' <summary>
    ''' Holds the path of the associated .ecu file, or an empty string. The save buttons and the
    ''' title rely on the empty string meaning that no file is associated.
    ''' </summary>
    Private Property EcuFilePath As String = ""
    Private Updater As New EcuUpdater()

    ''' <summary>
    ''' Builds the window caption from the file name and revision. For example, a path ending in
    ''' "b.ecu" with rev 3 gives "ECU Firmware Image Builder - b.ecu, Rev 3". An empty path shows
    ''' the bare title.
    ''' </summary>
    Private Sub SetTitle(ByVal path As String, Optional rev As Integer = 0)
        Me.Text = "ECU Firmware Image Builder"
        If path <> "" Then
            Text += " - " & System.IO.Path.GetFileName(path) & ", Rev " & CStr(rev)
        End If
    End Sub

    Private Sub Form_EcuUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ReinitDataGridView()
    End Sub

    ''' <summary>
    ''' Locks or unlocks cells by column index, so the row must already have its eight cells.
    ''' Columns 5–7 (date, CRC32, Base64) are always read-only. Column 0, the file name, can be
    ''' edited only in calibration rows. Any other section value leaves the row untouched.
    ''' </summary>
    Private Sub SetRowsStyle(ByRef dr As DataGridViewRow, set_section As EcuUpdater.Section)
        Select Case set_section
            Case EcuUpdater.Section.SectionFirmware
                dr.Cells(0).ReadOnly = True
                dr.Cells(1).ReadOnly = False
                dr.Cells(2).ReadOnly = False
                dr.Cells(3).ReadOnly = False
                dr.Cells(4).ReadOnly = False
                dr.Cells(5).ReadOnly = True
                dr.Cells(6).ReadOnly = True
                dr.Cells(7).ReadOnly = True
            Case EcuUpdater.Section.SectionCalibration
                dr.Cells(0).ReadOnly = False
                dr.Cells(1).ReadOnly = False
                dr.Cells(2).ReadOnly = False
                dr.Cells(3).ReadOnly = False
                dr.Cells(4).ReadOnly = False
                dr.Cells(5).ReadOnly = True
                dr.Cells(6).ReadOnly = True
                dr.Cells(7).ReadOnly = True
        End Select
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from Updater's table for the section. Cell i receives the table field
    ''' named by SubSectionNames(i), so that name list must follow the grid's column order and must
    ''' have no more entries than the grid has columns.
    ''' </summary>
    Private Sub SetData(ByRef dg As DataGridView, set_section As EcuUpdater.Section)
        Dim rows As DataRowCollection = Updater.TableRows(set_section)
        Dim FieldNames() As String = Updater.SubSectionNames(set_section)
        Dim dr As DataGridViewRow

        dg.Rows.Clear()

        For Each row As DataRow In rows
            dr = New DataGridViewRow()
            dr.CreateCells(dg)
            For i As Integer = 0 To FieldNames.Length - 1
                dr.Cells(i).Value = row.Item(FieldNames(i))
            Next
            ' Styling is applied before the row is added, so the new row arrives in the grid
            ' already locked.
            SetRowsStyle(dr, set_section)
            dg.Rows.Add(dr)
        Next

    End Sub

    Private Sub SetDataSectionFirmware()
        SetData(ecuSection_firmware, EcuUpdater.Section.SectionFirmware)
    End Sub

    Private Sub SetDataSectionCalibration()
        SetData(ecuSection_calibration, EcuUpdater.Section.SectionCalibration)
    End Sub

    ''' <summary>
    ''' Returns the form to its empty state: fresh columns with no rows, no associated path and the
    ''' plain title.
    ''' </summary>
    Private Sub ReinitDataGridView()
        MakeDataGridColumns()
        EcuFilePath = ""
        SetTitle("")
    End Sub

    Private Sub bn_fa_open_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bn_fa_open.Click
        ReinitDataGridView()
    End Sub

    ''' <summary>
    ''' Runs on bn_save clicks. The chosen path is stored before Updater.Open is called, so on
    ''' failure ReinitDataGridView must clear it again.
    ''' </summary>
    Private Sub OpenDialogFile(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bn_save.Click
        With OpenFileDialog
            .FileName = ""
            .Filter = "ECU Image Files|*.ecu"
            .FilterIndex = 0

            ' A cancelled dialog leaves the current grids and path unchanged.
            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
                ' 파일 못 열었음.
            End If
            EcuFilePath = .FileName
        End With ' OpenFileDialog

        If Updater.Open(EcuFilePath) = True Then
            SetTitle(EcuFilePath, Updater.Basic_Rev)
            SetDataSectionFirmware()
            SetDataSectionCalibration()
        Else
            ' FAIL TO OPENING VERSION FILE
            ' -> default(init) state
            ReinitDataGridView()
            MsgBox("Corrupt file.", MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
            Exit Sub
        End If

        ' Column sizing and sorting happen only after a successful load, because the failure
        ' branch has already exited.
        SetColumnsSize()
        ' Sorts the calibration grid by column 0 (File_Name), with reset forcing ascending order
        ' whatever the remembered sort state is. This also applies the row colouring.
        SortCalibNames(0, True)
    End Sub

    Private Sub bn_save_Click(sender As Object, e As EventArgs) Handles bn_save_as.Click
        ' With no associated file, saving falls through to the Save As dialog, which picks a path
        ' first.
        If EcuFilePath = "" Then
            SaveAs()
        Else
            SaveTable()
        End If
    End Sub

    Private Sub bn_save_as_Click(sender As Object, e As EventArgs) Handles bn_clear.Click
        SaveAs()
    End Sub

    ''' <summary>
    ''' Disables the form and shows the wait cursor while it works, then restores both. Updater.Open
    ''' must succeed before the revision is updated and the two grids' rows are imported, firmware
    ''' first and then calibration.
    ''' </summary>
    Private Sub SaveTable()
        Dim EnableBookmark As Boolean = False
        Dim OldCursor As Cursor

        Me.Enabled = EnableBookmark
        OldCursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        If Updater.Open(EcuFilePath) = True Then
            Updater.Basic_Update_Rev()
            SetTitle(EcuFilePath, Updater.Basic_Rev)

            Updater.ImportDataGridRows(Me.ecuSection_firmware.Rows, EcuUpdater.Section.SectionFirmware)
            Updater.ImportDataGridRows(Me.ecuSection_calibration.Rows, EcuUpdater.Section.SectionCalibration)


        Else
            MsgBox("Fail to saving file.", MsgBoxStyle.Critical, max_Comm.Common.PROGRAM_TITLE)
            ' A failed open drops the association, so the next save goes through SaveAs.
            EcuFilePath = "" ' reset ..
            SetTitle("")
        End If
        Me.Cursor = OldCursor
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' The dialog is pre-filled with the current path. Cancelling exits before EcuFilePath or the
    ''' file is touched.
    ''' </summary>
    Private Sub SaveAs()
        With SaveFileDialog
            .FileName = EcuFilePath
            .Filter = "ECU Image Files|*.ecu"
            .FilterIndex = 0

            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
                ' 파일 못 열었음.
            End If
            EcuFilePath = .FileName
        End With ' SaveFileDialog

        SaveTable()
    End Sub


    ''' <summary>
    ''' Fits every column except the last to its cell contents. With 8 columns the loop covers
    ''' indices 0 to 6, so the Base64 column keeps its fixed 100-pixel width.
    ''' </summary>
    Private Sub SetColumnsSize()
        Dim EndColumnOfListView As Integer
        Dim EndColumnOfListView2 As Integer

        EndColumnOfListView = ecuSection_firmware.ColumnCount - 2
        For index As Integer = 0 To EndColumnOfListView
            ecuSection_firmware.AutoResizeColumn(index, DataGridViewAutoSizeColumnMode.AllCells)
        Next

        EndColumnOfListView2 = ecuSection_calibration.ColumnCount - 2
        For index2 As Integer = 0 To EndColumnOfListView2
            ecuSection_calibration.AutoResizeColumn(index2, DataGridViewAutoSizeColumnMode.AllCells)
        Next

    End Sub


    ''' <summary>
    ''' Builds both grids' columns in the fixed order File_Name, Image_Name, FW_Version,
    ''' FW_Revision, Mcu_Type, Update_Date, CRC32, Image_Base_64. The hard-coded cell indices 0–7
    ''' used elsewhere depend on this order, and so does the comparison of Col.Index with
    ''' EcuUpdater.SectionCalibration values in SortCalibNames.
    ''' </summary>
    Private Sub MakeDataGridColumns()
        Dim EndColumnOfListView As Integer
        Dim EndColumnOfListView2 As Integer

        With ecuSection_firmware.Columns
            .Clear()
            ' Clearing the rows along with the columns means a reinit discards all unsaved grid
            ' content.
            ecuSection_firmware.Rows.Clear()
            MakeTextBoxColumn(ecuSection_firmware, EcuUpdater.SectionFirmware.File_Name.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic)
            MakeTextBoxColumn(ecuSection_firmware, EcuUpdater.SectionFirmware.Image_Name.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic)
            ' In the firmware grid the version, revision and MCU columns are right-aligned and not
            ' sortable. In the calibration grid every text column is sortable.
            MakeTextBoxColumn(ecuSection_firmware, EcuUpdater.SectionFirmware.FW_Version.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight)
            MakeTextBoxColumn(ecuSection_firmware, EcuUpdater.SectionFirmware.FW_Revision.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight)
            MakeTextBoxColumn(ecuSection_firmware, EcuUpdater.SectionFirmware.Mcu_Type.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight)
            MakeTextBoxColumn(ecuSection_firmware, EcuUpdater.SectionFirmware.Update_Date.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic)
            MakeClosedTextBoxColumn(ecuSection_firmware, EcuUpdater.SectionFirmware.CRC32.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight)
            MakeClosedTextBoxColumn(ecuSection_firmware, EcuUpdater.SectionFirmware.Image_Base_64.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)

        End With

        With ecuSection_calibration.Columns
            ecuSection_calibration.Columns.Clear()
            ecuSection_calibration.Rows.Clear()
            MakeTextBoxColumn(ecuSection_calibration, EcuUpdater.SectionCalibration.File_Name.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic)
            MakeTextBoxColumn(ecuSection_calibration, EcuUpdater.SectionCalibration.Image_Name.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic)
            MakeTextBoxColumn(ecuSection_calibration, EcuUpdater.SectionCalibration.FW_Version.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic, DataGridViewContentAlignment.MiddleRight)
            MakeTextBoxColumn(ecuSection_calibration, EcuUpdater.SectionCalibration.FW_Revision.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic)
            MakeTextBoxColumn(ecuSection_calibration, EcuUpdater.SectionCalibration.Mcu_Type.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic)
            MakeTextBoxColumn(ecuSection_calibration, EcuUpdater.SectionCalibration.Update_Date.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.Automatic)
            MakeClosedTextBoxColumn(ecuSection_calibration, EcuUpdater.SectionCalibration.CRC32.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleRight)
            MakeClosedTextBoxColumn(ecuSection_calibration, EcuUpdater.SectionCalibration.Image_Base_64.ToString(), System.Windows.Forms.DataGridViewColumnSortMode.NotSortable, DataGridViewContentAlignment.MiddleLeft)

        End With

        ' At this point there are no rows, so columns are sized to their headers only. The last
        ' column is skipped here as well.
        EndColumnOfListView = ecuSection_firmware.ColumnCount - 2
        For index As Integer = 0 To EndColumnOfListView
            ecuSection_firmware.AutoResizeColumn(index, DataGridViewAutoSizeColumnMode.ColumnHeader)
        Next

        EndColumnOfListView2 = ecuSection_calibration.ColumnCount - 2
        For index2 As Integer = 0 To EndColumnOfListView2
            ecuSection_calibration.AutoResizeColumn(index2, DataGridViewAutoSizeColumnMode.ColumnHeader)
        Next


    End Sub

    Private Sub MakeTextBoxColumn(ByRef dg As DataGridView, ByVal name As String,
                                  Optional sortMode As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable,
                                  Optional TextAlign As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)

        Dim newColumn As New DataGridViewTextBoxColumn()

        With newColumn
            .HeaderText = name
            .Name = name
            .SortMode = sortMode
            .DefaultCellStyle.Alignment = TextAlign
        End With

        dg.Columns.Add(newColumn)
    End Sub

    ''' <summary>
    ''' Creates the grey, read-only, fixed-width column used for CRC32 and Base64. AutoSizeMode None
    ''' keeps the grid from widening it on its own.
    ''' </summary>
    Private Sub MakeClosedTextBoxColumn(ByRef dg As DataGridView, ByVal name As String,
                                  Optional sortMode As DataGridViewColumnSortMode = DataGridViewColumnSortMode.NotSortable,
                                  Optional TextAlign As DataGridViewContentAlignment = DataGridViewContentAlignment.MiddleLeft)

        Dim newColumn As New DataGridViewTextBoxColumn()

        With newColumn
            .HeaderText = name
            .Name = name
            .SortMode = sortMode
            .DefaultCellStyle.Alignment = TextAlign
            .DefaultCellStyle.BackColor = Drawing.Color.LightGray
            .Width = 100
            .AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
            .ReadOnly = True
        End With

        dg.Columns.Add(newColumn)
    End Sub

    ''' <summary>
    ''' Runs on bn_new clicks. It adds one firmware row from a chosen .ecufa file.
    ''' </summary>
    Private Sub bn_fa_del_Click(sender As Object, e As EventArgs) Handles bn_new.Click
        With OpenFileDialog
            .FileName = ""
            .Filter = "Firmware Image Files|*.ecufa"
            .FilterIndex = 0

            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            Dim path As String = .FileName
            ' The stored name is the file name without its extension, in upper case. This is the
            ' value that CheckFirmwareName validates.
            Dim fa_name As String = System.IO.Path.GetFileNameWithoutExtension(path).ToUpper()

            ' The extension check is case-insensitive because both sides are upper-cased. Because
            ' the operator is Or rather than OrElse, CheckFirmwareName runs even when the
            ' extension already fails.
            If (System.IO.Path.GetExtension(path).ToUpper <> ".ECUFA") Or (EcuUpdater.CheckFirmwareName(fa_name) = False) Then
                MsgBox(fa_name & ": This is not a FW image file.", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_TITLE)
                Exit Sub
            End If

            Dim img_bin As Byte() = System.IO.File.ReadAllBytes(path)
            Dim crc_32 As UInt32
            Dim crc32_func As New Crc32_Max()

            ' The CRC32 covers every byte of the file. It is stored as a UInt32 next to the Base64
            ' text of the same bytes.
            crc_32 = crc32_func.ComputeChecksum(img_bin, img_bin.Length)

            Dim dr As New DataGridViewRow()

            dr.CreateCells(ecuSection_firmware)

            dr.Cells(0).Value = fa_name
            dr.Cells(1).Value = ""
            ' Cells 2–4 get fixed default values. They remain editable after SetRowsStyle.
            dr.Cells(2).Value = 3745
            dr.Cells(3).Value = &H640
            dr.Cells(4).Value = &H40
            ' The timestamp is UTC text in the form "yyyy-MM-dd HH:mm:ss;UTC", not a Date value.
            dr.Cells(5).Value = Date.UtcNow.ToString("yyyy-MM-dd HH:mm:ss;UTC")
            dr.Cells(6).Value = crc_32
            dr.Cells(7).Value = Base64.EncodeFromBytes(img_bin)

            SetRowsStyle(dr, EcuUpdater.Section.SectionFirmware)

            ecuSection_firmware.Rows.Add(dr)
            SetColumnsSize()

        End With '  OpenFileDialog

    End Sub


    '/////////////////////////////////////////////////////////////////////////////////////////////
    '//
    '//
    '//
    '//  Calibration Section
    '//
    '//
    '//
    '/////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub bn_fa_new_Click(sender As Object, e As EventArgs) Handles bn_fa_del.Click

        ' Runs on bn_fa_del clicks. It adds one calibration row from a chosen .dat file.
        With OpenFileDialog
            .FileName = ""
            .Filter = "Calibration files|*.dat"
            .FilterIndex = 0

            If .ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            Dim path As String = .FileName
            ' Unlike firmware rows, the file name keeps its extension and original case, and it is
            ' not passed to a name check.
            Dim fa_name As String = System.IO.Path.GetFileName(path)

            If System.IO.Path.GetExtension(path).ToUpper <> ".DAT" Then
                MsgBox(path & ": This is not a calibration data file.", MsgBoxStyle.Exclamation, max_Comm.Common.PROGRAM_TITLE)
                Exit Sub
            End If

            Dim img_bin As Byte() = System.IO.File.ReadAllBytes(path)
            Dim crc_32 As UInt32
            Dim crc32_func As New Crc32_Max()

            crc_32 = crc32_func.ComputeChecksum(img_bin, img_bin.Length)

            Dim dr As New DataGridViewRow()

            ' The cells are created from the firmware grid's column layout, which has the same
            ' eight columns as the calibration grid.
            dr.CreateCells(ecuSection_firmware)

            dr.Cells(0).Value = fa_name
            dr.Cells(1).Value = "" ' image name, no check
            dr.Cells(2).Value = 0
            dr.Cells(3).Value = ""
            ' The MCU type is filled with a fixed text value and left editable. It is this column
            ' 4 value that SetCellStyle groups rows by.
            dr.Cells(4).Value = "ATM22"
            dr.Cells(5).Value = Date.UtcNow.ToString("yyyy-MM-dd HH:mm:ss;UTC")
            dr.Cells(6).Value = crc_32
            dr.Cells(7).Value = Base64.EncodeFromBytes(img_bin)

            SetRowsStyle(dr, EcuUpdater.Section.SectionCalibration)

            ecuSection_calibration.Rows.Add(dr)
            ' A new row is appended at the end without re-sorting, so its colour is not set until
            ' the next SortCalibNames call.
            SetColumnsSize()

        End With '  OpenFileDialog
    End Sub

    ''' <summary>
    ''' Gives alternating background colours to runs of consecutive rows that share the same column
    ''' 4 value. For example, values A, A, B, A colour as yellow, yellow, azure, yellow. The result
    ''' therefore depends on the current sort order.
    ''' </summary>
    Private Sub SetCellStyle()
        Dim bgColor As Drawing.Color

        ' TRG
        Dim trg As String = ""
        Dim tg_color As Integer = 0

        For Each dr As DataGridViewRow In ecuSection_calibration.Rows
            ' trg starts empty, so the first non-empty value starts the first colour run. Rows
            ' before it keep bgColor's default value.
            If trg <> dr.Cells(4).Value Then

                trg = dr.Cells(4).Value

                Select Case tg_color
                    Case 0
                        tg_color = 1
                        bgColor = Drawing.Color.LightYellow
                    Case 1
                        tg_color = 0
                        bgColor = Drawing.Color.Azure
                End Select

            End If
            dr.DefaultCellStyle.BackColor = bgColor

            ' Per-cell styles override the row colour, keeping the CRC32 and Base64 cells grey
            ' like their column default.
            dr.Cells(6).Style.BackColor = Drawing.Color.LightGray
            dr.Cells(7).Style.BackColor = Drawing.Color.LightGray
        Next

    End Sub

    Private Sub ecuSection_calibration_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) _
        Handles ecuSection_calibration.ColumnHeaderMouseClick

        ' Every header click goes through the custom sort, so the order toggles according to the
        ' state kept in SortCalibNames.
        SortCalibNames(e.ColumnIndex)

    End Sub

    ''' <summary>
    ''' Sort state is kept in Static locals, so it persists between calls. The first sort is
    ''' ascending. Clicking the same column again toggles the direction, and a different column
    ''' starts ascending. For example, Image_Name gives ascending, Image_Name again gives
    ''' descending, and File_Name gives ascending. Non-sortable columns skip the sort but are still
    ''' re-coloured.
    ''' </summary>
    Private Sub SortCalibNames(ColumnIndex As Integer, Optional reset As Boolean = False)
        Dim Col As DataGridViewColumn = ecuSection_calibration.Columns(ColumnIndex)

        If Col.SortMode <> DataGridViewColumnSortMode.NotSortable Then
            Static s_sortOrder As SortOrder = SortOrder.None
            Static s_lastSortColumnName As String = ""

            ' default -> ascending
            If s_sortOrder = SortOrder.None Then
                s_sortOrder = SortOrder.Ascending

                ' 전에 정렬하던 칼럼 이름과 같으면
            ElseIf s_lastSortColumnName = Col.Name Then
                ' 순서를 뒤집는다.
                ' 다르면 새것이다. 안 뒤집는다.
                If s_sortOrder = SortOrder.Ascending Then
                    s_sortOrder = SortOrder.Descending
                Else
                    s_sortOrder = SortOrder.Ascending
                End If
            Else
                s_sortOrder = SortOrder.Ascending
            End If

            ' The column name is recorded even when reset forces ascending, so the next click on
            ' the same column flips the order to descending.
            s_lastSortColumnName = Col.Name
            If reset = True Then
                s_sortOrder = SortOrder.Ascending
            End If

            Select Case Col.Index
                ' Clicking any of these four columns sorts by the same composite key: image name,
                ' then MCU type, version, revision and file name. Rows sharing an MCU type
                ' therefore stay grouped within each image name.
                Case EcuUpdater.SectionCalibration.Image_Name, _
                    EcuUpdater.SectionCalibration.FW_Version, _
                    EcuUpdater.SectionCalibration.FW_Revision, _
                    EcuUpdater.SectionCalibration.Mcu_Type
                    Dim rank As Integer() = {
                    EcuUpdater.SectionCalibration.Image_Name,
                    EcuUpdater.SectionCalibration.Mcu_Type,
                    EcuUpdater.SectionCalibration.FW_Version,
                    EcuUpdater.SectionCalibration.FW_Revision,
                    EcuUpdater.SectionCalibration.File_Name
                }
                    ecuSection_calibration.Sort(New RowComparer(s_sortOrder, rank))

                Case Else
                    ' Every other sortable column sorts on its own values only.
                    Dim rank As Integer() = {
                    Col.Index
                }
                    ecuSection_calibration.Sort(New RowComparer(s_sortOrder, rank))

            End Select
        End If

        SetCellStyle()
    End Sub

    ''' <summary>
    ''' Compares DataGridView rows on a list of column indices taken in priority order. The first
    ''' column that gives a non-zero result decides the order, and diff flips the sign for
    ''' descending order.
    ''' </summary>
    Private Class RowComparer
        Implements System.Collections.IComparer

        Private diff As Integer = 1
        Private mRank() As Integer

        Public Sub New(sortOrder As SortOrder, rank As Integer())
            ' Any SortOrder other than Descending, including None, leaves the order ascending.
            If sortOrder = SortOrder.Descending Then
                diff = -1
            ElseIf sortOrder = SortOrder.Ascending Then
                diff = 1
            End If
            mRank = rank
        End Sub

        Public Function Compare(rowA As Object, rowB As Object) As Integer Implements System.Collections.IComparer.Compare
            Dim r As Integer

            Try
                Dim dgA As DataGridViewRow = CType(rowA, DataGridViewRow)
                Dim dgB As DataGridViewRow = CType(rowB, DataGridViewRow)

                r = 0
                For i As Integer = 0 To mRank.Length - 1
                    ' for each value on RANK
                    Dim ix As Integer = mRank(i)
                    ' If either cell is Nothing, the two rows count as equal on this column and
                    ' the comparison moves on to the next ranked column.
                    If dgA.Cells(ix).Value IsNot Nothing And dgB.Cells(ix).Value IsNot Nothing Then
                        Select Case dgA.Cells(ix).ValueType.Name
                            Case "Int32"
                                ' Int32 cells are compared by subtraction. For example, versions 1
                                ' and 2 give -1, so in ascending order the row with 1 comes first.
                                ' All other cells are compared as strings with String.Compare.
                                r = dgA.Cells(ix).Value - dgB.Cells(ix).Value
                            Case Else
                                r = String.Compare(dgA.Cells(ix).Value.ToString, dgB.Cells(ix).Value.ToString)
                        End Select

                    Else
                        r = 0
                    End If

                    ' 다른 값 나오면 빠져나온다.
                    If r <> 0 Then
                        Exit For
                    End If
                Next

            Catch ex As Exception
            End Try

            ' If an exception occurs, r keeps its last assigned value, and that value is returned
            ' with the sign applied by diff.
            Return r * diff
        End Function
    End Class

End Class
