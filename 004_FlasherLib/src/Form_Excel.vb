' Lets the user pick an .xlsb workbook and a folder of hex/bin files, then find one row of the
' workbook's first sheet either by a 9-character part number in column 7 or by a row number. The
' matching row is turned into hex and bin file paths and seven column values, stored in a single
' EcuFiles object. GetEcuFiles restores the last workbook and folder paths, shows the form modally
' and returns that object when the form closes. Enter or OK validates the input, reads the row and
' shows a summary form. Ready stays True only if that summary is confirmed. The two lookup boxes
' clear each other when edited, and two flags stop their change events from bouncing.
Imports System.IO

Public Class Form_Excel

    ' Class to store thoses Hex & Bin filenames = Alias.
    Public Class EcuFiles
        ''' <summary>
        ''' New String(6) gives indices 0 to 6, seven slots, filled from row columns 1 to 7.
        ''' </summary>
        Public _values() As String = New String(6) {}
        Public HexFile As String = ""
        Public BinFile As String = ""
        Public Ready As Boolean = False
    End Class

    ' Store Excel datareader.
    Private DATA_FILE As String = Application.StartupPath & "\excel.txt"
    ''' <summary>
    ''' The chosen workbook is copied here and read from this copy, so the copy step fails while
    ''' Excel holds the source file locked.
    ''' </summary>
    Private XLSB_FILE As String = Application.StartupPath & "\box_id_merlin.xlsb"
    ''' <summary>
    ''' Replaced on every lookup and kept afterwards.
    ''' </summary>
    Private XlsbContent As CommonLib.ExcelDataReader = Nothing

    Private atXlsbFileLoaded As EcuFiles = New EcuFiles
    ''' <summary>
    ''' Set while one lookup box clears the other, so the cleared box's TextChanged handler returns
    ''' early instead of clearing back.
    ''' </summary>
    Private bCanNotModifyRefText As Boolean = False
    Private bCanNotModifyCurPartNumber As Boolean = False

    Public Sub New()

        InitializeComponent()

    End Sub

    Private Sub LoadXlsbFileInfoAtStartup()

        Try
            Dim sDataFromFile As String = ""
            If File.Exists(DATA_FILE) Then
                sDataFromFile = File.ReadAllText(DATA_FILE)
            Else
                sDataFromFile = My.Resources.Text
            End If

            ' The saved text is path, separator, folder, separator, so the trailing separator
            ' yields exactly three pieces with the last one empty. Any other count leaves both
            ' boxes unchanged.
            Dim asItems() As String = sDataFromFile.Split(New String() {SEPARATOR_EXCEL}, StringSplitOptions.None)
            If asItems.Length <> 3 Then
                Return
            End If

            FilePathTextBox.Text = asItems(0)
            FolderPathTextBox.Text = asItems(1)

        Catch ex As Exception
            ' Any failure, including a missing resource, leaves both paths blank.
            FilePathTextBox.Text = ""
            FolderPathTextBox.Text = ""
        End Try

    End Sub

    ''' <summary>
    ''' Writes the same three-piece format that LoadXlsbFileInfoAtStartup parses, with the third
    ''' piece empty.
    ''' </summary>
    Private Sub SaveXlsbFileInfoAtExit()

        Dim sData As String = ""
        sData += FilePathTextBox.Text.Trim & SEPARATOR_EXCEL
        sData += FolderPathTextBox.Text.Trim & SEPARATOR_EXCEL

        Try
            ' Write failures are ignored, so the paths are simply not remembered.
            File.WriteAllText(DATA_FILE, sData)

        Catch ex As Exception

        End Try

    End Sub

    Public Function GetEcuFiles() As EcuFiles

        ' Paths can then be changed only through the browse buttons, which also save them.
        FilePathTextBox.ReadOnly = True
        FolderPathTextBox.ReadOnly = True

        LoadXlsbFileInfoAtStartup()
        ToEndText(FilePathTextBox)
        ToEndText(FolderPathTextBox)

        Me.ShowDialog()

        ' Returns the same instance on every call. Ready is True only when a summary was
        ' confirmed.
        Return atXlsbFileLoaded

    End Function

    ''' <summary>
    ''' Enter runs the same validation and lookup as the OK button.
    ''' </summary>
    Private Sub Escape_Me(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            Case ChrW(Keys.Return)
                Button_CheckClick()
            Case ChrW(Keys.Escape)
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Always returns False, so validation code can fail with a single Return
    ''' MessageBox_Error(...).
    ''' </summary>
    Private Function MessageBox_Error(sMsg As String) As Boolean

        MsgBox(sMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1, FLASHER_NAME)
        ResetForm()

        Return False

    End Function

    ''' <summary>
    ''' The part number box wins when both boxes hold text.
    ''' </summary>
    Private Sub ResetForm()

        Dim sCurrentPartNumber As String = PartNumberTextBox.Text.Trim
        Dim sReferencePartNumber As String = VersionTextBox.Text.Trim

        If sCurrentPartNumber <> "" Then
            SetFocusTextBox(PartNumberTextBox)
        ElseIf sReferencePartNumber <> "" Then
            SetFocusTextBox(VersionTextBox)
        End If

    End Sub

    ''' <summary>
    ''' Only selects the text, so typing replaces it; focus itself is not moved.
    ''' </summary>
    Private Sub SetFocusTextBox(ByRef textBoxSelect As TextBox)
        textBoxSelect.SelectionStart = 0
        textBoxSelect.SelectionLength = textBoxSelect.TextLength
    End Sub

    Private Function LoadXlsbFileAndUpdateListView() As Boolean

        Try

            Dim sXlsbFile As String = FilePathTextBox.Text.Trim
            Dim sPathHexBinFiles As String = FolderPathTextBox.Text.Trim

            If Not File.Exists(sXlsbFile) Then
                Return MessageBox_Error("File does NOT exist : ")
            End If

            If (Not Directory.Exists(sPathHexBinFiles)) Then
                Return MessageBox_Error("Directory does NOT exist !" & vbCrLf & vbCrLf & "Please select hex and bin file path.")
            End If
            ' File names are appended directly to this folder, so it must end with a backslash.
            If (Not sPathHexBinFiles.EndsWith("\")) Then
                sPathHexBinFiles &= "\"
            End If

            Try
                ' Overwrites the previous copy each time.
                System.IO.File.Copy(sXlsbFile, XLSB_FILE, True)

            Catch ex As Exception
                Return MessageBox_Error("xlsb File locked" & vbCrLf & vbCrLf & "Please quit excel to validate cells.")
            End Try

            Dim sCurrentPartNumber As String = PartNumberTextBox.Text.Trim
            Dim sReferencePartNumber As String = VersionTextBox.Text.Trim

            ' Change events keep at most one box filled, but both may be empty.
            If sCurrentPartNumber = "" And sReferencePartNumber = "" Then
                Return MessageBox_Error("You must select at least the current part number.")
            End If

            If sCurrentPartNumber <> "" Then
                If sCurrentPartNumber.Length <> 9 Then
                    Return MessageBox_Error("Part number lenght must be 9 !")
                End If
            End If

            If sReferencePartNumber <> "" Then
                If Not IsNumeric(sReferencePartNumber) Then
                    Return MessageBox_Error("Reference have to be numeric or the number value of the line in EXCEL file.")
                Else
                    ' "3" is rejected and "4" accepted. A decimal such as "4.7" passes here and
                    ' CInt rounds it to 5 below.
                    If (Val(sReferencePartNumber) < 4) Then
                        Return MessageBox_Error("Reference have to be an excel line number > 4.")
                    End If
                End If
            End If

            ' The stream is closed as soon as the reader is built; everything after this uses only
            ' XlsbContent.WorkbookData.
            Dim xlsbFileStream = New FileStream(XLSB_FILE, FileMode.Open, FileAccess.Read, FileShare.Read)
            Try
                XlsbContent = New CommonLib.ExcelDataReader(xlsbFileStream) 'Backup to reuse for additionnal information.
            Finally
                xlsbFileStream.Close()
            End Try

            If XlsbContent.WorkbookData.Tables.Count = 0 Then
                Return MessageBox_Error("No sheet in EXcel file!")
            Else
                Dim dt As DataTable = XlsbContent.WorkbookData.Tables.Item(0)

                If (sCurrentPartNumber <> "") Then

                    ' The first row whose column 7 equals the part number wins. Rows whose cell
                    ' cannot convert to a string are skipped by the empty Catch.
                    For Each r As DataRow In dt.Rows
                        Try
                            If (CStr(r.Item(7)) = sCurrentPartNumber) Then
                                Return LoadRecordAndUpdateListView(sPathHexBinFiles, r)
                            End If

                        Catch ex As Exception
                        End Try
                    Next

                    Return MessageBox_Error("Part number does NOT exist in excel file.")

                Else

                    ' Counting starts at 1 over dt.Rows, so i = 4 selects the fourth DataRow of
                    ' the table.
                    Dim i As Integer = CInt(Val(sReferencePartNumber))
                    Dim iLine As Integer = 1

                    For Each r As DataRow In dt.Rows
                        If (iLine = i) Then
                            Return LoadRecordAndUpdateListView(sPathHexBinFiles, r)
                        End If
                        iLine += 1
                    Next

                    Return MessageBox_Error("Excel line number : " & i & " does NOT exist.")

                End If

            End If

        Catch ex As Exception

            Return MessageBox_Error("Error while reading the xlsb file." & vbCrLf & vbCrLf & ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Example: sPath "C:\Files\", part number "123456789" and column 5 "A1" give HexFile
    ''' C:\Files\123456789_SW_A1.hex.
    ''' </summary>
    Private Function LoadRecordAndUpdateListView(ByVal sPath As String, r As DataRow) As Boolean

        Try
            ' If column 7 cannot convert to a string, the outer Catch returns False and Ready is
            ' not set.
            Dim PartNumber As String = r.Item(7)

            Try
                atXlsbFileLoaded.HexFile = sPath & PartNumber & "_SW_" & CStr(r.Item(5)) & ".hex"
            Catch ex As Exception
                ' A failure on one file name blanks only that name and the lookup still succeeds.
                atXlsbFileLoaded.HexFile = ""
            End Try

            Try
                atXlsbFileLoaded.BinFile = sPath & PartNumber & "_SW_" & CStr(r.Item(6)) & ".bin"
            Catch ex As Exception
                atXlsbFileLoaded.BinFile = ""
            End Try

            ' Copies columns 1 to 7 into slots 0 to 6. Column 0 is not stored, and an unreadable
            ' cell becomes an empty string.
            For i As Integer = 1 To 7
                Try
                    atXlsbFileLoaded._values(i - 1) = r.Item(i)
                Catch ex As Exception
                    atXlsbFileLoaded._values(i - 1) = ""
                End Try
            Next

        Catch ex As Exception
            Return False
        End Try

        ' Set only after every field above has been filled.
        atXlsbFileLoaded.Ready = True

        Return True

    End Function

    Private Function OpenExcelFile() As Boolean

        Dim MerlinFile As String = FilePathTextBox.Text.Trim

        If Not File.Exists(MerlinFile) Then
            Return MessageBox_Error("File does NOT exist : ")
        End If
        ' Opens the workbook with the application Windows associates with it.
        Process.Start(MerlinFile, "")

    End Function

    Private Sub OpenFileButtonClick(sender As Object, e As EventArgs) Handles OpenFileButton.Click
        OpenExcelFile()
    End Sub

    Private Sub ButtonExcelFileMerlinClick(sender As Object, e As EventArgs) Handles BrowseFileButton.Click

        FileOpenDialog.FileName = FilePathTextBox.Text
        FileOpenDialog.Filter = "box_id_merlin file(*.xlsb)|*.xlsb"
        FileOpenDialog.FilterIndex = 0

        If FileOpenDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            FilePathTextBox.Text = FileOpenDialog.FileName

            Dim t As TextBox = FilePathTextBox
            ToEndText(t)
            FilePathTextBox = t

            ' Save Excel file
            SaveXlsbFileInfoAtExit()
            ' Moves the user on to the folder choice.
            BrowseFolderButton.Focus()
        End If

    End Sub

    Private Sub Select_FileDialog_Path(sender As Object, e As EventArgs) Handles BrowseFolderButton.Click

        FolderBrowseDialog.SelectedPath = FolderPathTextBox.Text
        FolderBrowseDialog.Description = "Select path where hex & bin files are..."
        FolderBrowseDialog.ShowNewFolderButton = False

        If FolderBrowseDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            FolderPathTextBox.Text = FolderBrowseDialog.SelectedPath

            Dim t As TextBox = FolderPathTextBox
            ToEndText(t)
            FolderPathTextBox = t

            ' Save path file
            SaveXlsbFileInfoAtExit()
            ' Moves the user on to entering the part number.
            PartNumberTextBox.Focus()
        End If

    End Sub


    Private Sub Button_CancelClick(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    Private Sub ButtonStartClick(sender As Object, e As EventArgs) Handles OkButton.Click
        Button_CheckClick()
    End Sub

    Private Sub Button_CheckClick()

        If LoadXlsbFileAndUpdateListView() Then
            ' The summary receives the filled EcuFiles object. Confirming it closes this form with
            ' Ready still True.
            Dim Sum As New Form_Summary(atXlsbFileLoaded)
            If Sum.ShowDialog = DialogResult.OK Then
                Me.Close()
                Return
            End If

            ' Cleared so that closing the form later does not report this rejected row as ready.
            atXlsbFileLoaded.Ready = False
            ResetForm()
        End If

    End Sub

    ''' <summary>
    ''' Typing a part number clears the row-number box. The flag stops that clearing from emptying
    ''' this box in turn.
    ''' </summary>
    Private Sub Textbox_NameTextChanged(sender As Object, e As EventArgs) Handles PartNumberTextBox.TextChanged

        If bCanNotModifyCurPartNumber = True Then
            Return
        End If

        bCanNotModifyRefText = True

        VersionTextBox.Text = ""
        bCanNotModifyRefText = False

    End Sub

    ''' <summary>
    ''' Mirrors the part number handler: typing a row number clears the part number box, and the
    ''' flag prevents the echo.
    ''' </summary>
    Private Sub TextBox_ExtensionTextChanged(sender As Object, e As EventArgs) Handles VersionTextBox.TextChanged

        If bCanNotModifyRefText = True Then
            Return
        End If

        bCanNotModifyCurPartNumber = True

        PartNumberTextBox.Text = ""
        bCanNotModifyCurPartNumber = False

    End Sub
End Class
