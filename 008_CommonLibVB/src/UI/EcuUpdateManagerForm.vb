Namespace CommonLibVB
    ''' <summary>
    ''' Editor of ucf2 catalogues, the format EcuUpdateManager reads: one grid row per software.
    ''' "Add" loads a HEX or S19 file and takes the firmware name found in it; "Save" raises the
    ''' catalogue release by one and writes the catalogue packed.
    ''' </summary>
    Public Class EcuUpdateManagerForm
        Inherits Form

        Private WithEvents Grid As DataGridView
        Private WithEvents BtnOpen As Button
        Private WithEvents BtnAdd As Button
        Private WithEvents BtnRemove As Button
        Private WithEvents BtnSave As Button
        ''' <summary>
        ''' The grid is bound to this data set's Software table, so Save writes the user's edits
        ''' along with everything else.
        ''' </summary>
        Private Catalogue As DataSet
        ''' <summary>
        ''' FilePath is empty for a new catalogue and becomes the proposed name in the Save dialog.
        ''' </summary>
        Private FilePath As String = ""

        Public Sub New()
            InitializeComponent()
            ' Starting from an empty catalogue at release 0 lets Add and Save work before any file
            ' is opened.
            ShowCatalogue(NewCatalogue(), "")
        End Sub

        Private Sub InitializeComponent()
            Grid = New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}
            BtnOpen = New Button With {.Text = "Open...", .AutoSize = True}
            BtnAdd = New Button With {.Text = "Add file...", .AutoSize = True}
            BtnRemove = New Button With {.Text = "Remove", .AutoSize = True}
            BtnSave = New Button With {.Text = "Save...", .AutoSize = True}
            Dim bar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
            bar.Controls.AddRange({BtnOpen, BtnAdd, BtnRemove, BtnSave})
            Controls.AddRange({Grid, bar})
            ClientSize = New Size(900, 480)
            StartPosition = FormStartPosition.CenterParent
        End Sub

        ''' <summary>
        ''' Archive gets one row whose Rev is the release. The Software text columns default to "",
        ''' the integer columns default to 0, and Binary holds the whole file.
        ''' </summary>
        Private Shared Function NewCatalogue() As DataSet
            Dim ds As New DataSet("ucf2")
            ds.Tables.Add("Archive").Columns.Add("Rev", GetType(Integer))
            ds.Tables("Archive").Rows.Add(0)
            Dim t As DataTable = ds.Tables.Add("Software")
            For Each c As String In {"Group", "SoftwareName", "CalibName", "FileName", "EcuPN"}
                t.Columns.Add(c).DefaultValue = ""
            Next
            For Each c As String In {"Revision", "ResetEEflag", "NameCalibOffset", "NameCalibLength"}
                t.Columns.Add(c, GetType(Integer)).DefaultValue = 0
            Next
            t.Columns.Add("Binary", GetType(Byte()))
            Return ds
        End Function

        Private Sub ShowCatalogue(ds As DataSet, path As String)
            ' A file without an Archive table gets one at Rev 0, so the title and Save can read
            ' Rows(0).
            If Not ds.Tables.Contains("Archive") Then ds.Tables.Add(NewCatalogue().Tables("Archive").Copy())
            Catalogue = ds
            FilePath = path
            Grid.DataSource = ds.Tables("Software")
            ' For example, the path C:\x\cat.ucf2 with Rev 3 gives the title "ECU software
            ' catalogue - cat.ucf2, rel. 3".
            Text = "ECU software catalogue" & If(path = "", "", " - " & IO.Path.GetFileName(path)) & ", rel. " & CStr(ds.Tables("Archive").Rows(0)("Rev"))
        End Sub

        ''' <summary>The grid makes its columns once shown; the file's content stays out of view.</summary>
        Private Sub Grid_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles Grid.ColumnAdded
            ' The column is hidden but kept, so the bytes stay in the table and are saved with it.
            If e.Column.DataPropertyName = "Binary" Then e.Column.Visible = False
        End Sub

        Private Sub BtnOpen_Click(sender As Object, e As EventArgs) Handles BtnOpen.Click
            Using d As New OpenFileDialog
                If d.ShowDialog() <> DialogResult.OK Then Return
                Try
                    Dim ds As New DataSet
                    DataSetManager.Read(ds, d.FileName)
                    ' A file without a Software table is rejected here, and the catalogue already
                    ' on screen stays in place.
                    If Not ds.Tables.Contains("Software") Then Throw New IO.InvalidDataException("No software table.")
                    ShowCatalogue(ds, d.FileName)
                Catch ex As Exception
                    ' Any read failure only shows its message, so Catalogue and FilePath keep
                    ' their previous values.
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
                End Try
            End Using
        End Sub

        Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
            Using d As New OpenFileDialog With {.Filter = "HEX, S19 (*.hex;*.s19)|*.hex;*.s19"}
                If d.ShowDialog() <> DialogResult.OK Then Return
                Try
                    ' The extension is upper-cased before comparing, so ".s19" and ".S19" both
                    ' mean Motorola S19, and every other extension is read as Intel HEX.
                    Dim isS19 As Boolean = IO.Path.GetExtension(d.FileName).ToUpper() = ".S19"
                    Dim t As DataTable = Catalogue.Tables("Software")
                    Dim r As DataRow = t.NewRow()
                    r("FileName") = IO.Path.GetFileName(d.FileName)
                    ' For S19, the parsed blocks are searched for the firmware name. For HEX, the
                    ' file's binary data is searched.
                    r("SoftwareName") = If(isS19, LC02.Utils.SearchFirmwareName(New CommonLib.FileFormatMotorolaS19Blocks(d.FileName)),
                                           LC02.Utils.SearchFirmwareName(New CommonLib.FileFormatIntelHex(d.FileName).BinaryData()))
                    ' Binary stores the raw file as read from disk, not the parsed data.
                    Dim b As Byte() = IO.File.ReadAllBytes(d.FileName)
                    ' A catalogue read without schema keeps the file as Base64 text.
                    r("Binary") = If(t.Columns("Binary").DataType Is GetType(String), Convert.ToBase64String(b), b)
                    ' The row is added only after every field has been filled, so a failure
                    ' part-way leaves the table unchanged.
                    t.Rows.Add(r)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
                End Try
            End Using
        End Sub

        Private Sub BtnRemove_Click(sender As Object, e As EventArgs) Handles BtnRemove.Click
            For Each row As DataGridViewRow In Grid.SelectedRows
                Grid.Rows.Remove(row)
            Next
        End Sub

        Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
            Using d As New SaveFileDialog With {.FileName = FilePath, .Filter = "ucf2 (*.ucf2)|*.ucf2|All (*.*)|*.*"}
                If d.ShowDialog() <> DialogResult.OK Then Return
                ' EndEdit commits the cell still being edited, so its value is written too.
                Grid.EndEdit()
                Dim archive As DataRow = Catalogue.Tables("Archive").Rows(0)
                ' Rev rises only after the user confirms the dialog. For example, release 3 is
                ' saved as 4, while cancelling leaves it at 3.
                archive("Rev") = CInt(archive("Rev")) + 1
                DataSetManager.Write(Catalogue, d.FileName, False)
                ' Showing the catalogue again puts the new file name and release in the title, and
                ' later saves propose this path.
                ShowCatalogue(Catalogue, d.FileName)
            End Using
        End Sub
    End Class
End Namespace
