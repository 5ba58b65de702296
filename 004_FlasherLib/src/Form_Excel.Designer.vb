<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Excel
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.BrowseFileButton = New System.Windows.Forms.Button()
        Me.FileOpenDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FilePathTextBox = New System.Windows.Forms.TextBox()
        Me.VersionTextBox = New System.Windows.Forms.TextBox()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.PartNumberTextBox = New System.Windows.Forms.TextBox()
        Me.FilePathLabel = New System.Windows.Forms.Label()
        Me.PartNumberLabel = New System.Windows.Forms.Label()
        Me.SeparatorLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.FolderPathLabel = New System.Windows.Forms.Label()
        Me.FolderPathTextBox = New System.Windows.Forms.TextBox()
        Me.BrowseFolderButton = New System.Windows.Forms.Button()
        Me.FolderBrowseDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BrowseFileButton
        '
        Me.BrowseFileButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseFileButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BrowseFileButton.Location = New System.Drawing.Point(268, 29)
        Me.BrowseFileButton.Name = "BrowseFileButton"
        Me.BrowseFileButton.Size = New System.Drawing.Size(61, 20)
        Me.BrowseFileButton.TabIndex = 2
        Me.BrowseFileButton.Text = "Select..."
        Me.BrowseFileButton.UseVisualStyleBackColor = True
        '
        'FileOpenDialog
        '
        Me.FileOpenDialog.FileName = "BOX_ID_merlin.xlsb"
        '
        'FilePathTextBox
        '
        Me.FilePathTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilePathTextBox.Location = New System.Drawing.Point(8, 29)
        Me.FilePathTextBox.Name = "FilePathTextBox"
        Me.FilePathTextBox.Size = New System.Drawing.Size(254, 20)
        Me.FilePathTextBox.TabIndex = 1
        '
        'VersionTextBox
        '
        Me.VersionTextBox.Location = New System.Drawing.Point(136, 115)
        Me.VersionTextBox.Name = "VersionTextBox"
        Me.VersionTextBox.Size = New System.Drawing.Size(73, 20)
        Me.VersionTextBox.TabIndex = 6
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(173, 154)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 7
        Me.OkButton.Text = "Start"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(254, 154)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 8
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'PartNumberTextBox
        '
        Me.PartNumberTextBox.Location = New System.Drawing.Point(8, 115)
        Me.PartNumberTextBox.Name = "PartNumberTextBox"
        Me.PartNumberTextBox.Size = New System.Drawing.Size(100, 20)
        Me.PartNumberTextBox.TabIndex = 5
        '
        'FilePathLabel
        '
        Me.FilePathLabel.AutoSize = True
        Me.FilePathLabel.Location = New System.Drawing.Point(5, 13)
        Me.FilePathLabel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 0)
        Me.FilePathLabel.Name = "FilePathLabel"
        Me.FilePathLabel.Size = New System.Drawing.Size(92, 13)
        Me.FilePathLabel.TabIndex = 6
        Me.FilePathLabel.Text = "Merlin Excel File :"
        '
        'PartNumberLabel
        '
        Me.PartNumberLabel.AutoSize = True
        Me.PartNumberLabel.Location = New System.Drawing.Point(5, 99)
        Me.PartNumberLabel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 0)
        Me.PartNumberLabel.Name = "PartNumberLabel"
        Me.PartNumberLabel.Size = New System.Drawing.Size(58, 13)
        Me.PartNumberLabel.TabIndex = 7
        Me.PartNumberLabel.Text = "File Name :"
        '
        'SeparatorLabel
        '
        Me.SeparatorLabel.AutoSize = True
        Me.SeparatorLabel.Location = New System.Drawing.Point(114, 118)
        Me.SeparatorLabel.Name = "SeparatorLabel"
        Me.SeparatorLabel.Size = New System.Drawing.Size(16, 13)
        Me.SeparatorLabel.TabIndex = 8
        Me.SeparatorLabel.Text = ".*"
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Location = New System.Drawing.Point(133, 99)
        Me.VersionLabel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 0)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(68, 13)
        Me.VersionLabel.TabIndex = 9
        Me.VersionLabel.Text = "File Extension"
        '
        'FolderPathLabel
        '
        Me.FolderPathLabel.AutoSize = True
        Me.FolderPathLabel.Location = New System.Drawing.Point(5, 56)
        Me.FolderPathLabel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 0)
        Me.FolderPathLabel.Name = "FolderPathLabel"
        Me.FolderPathLabel.Size = New System.Drawing.Size(146, 13)
        Me.FolderPathLabel.TabIndex = 12
        Me.FolderPathLabel.Text = "Hex files & Bin files path :"
        '
        'FolderPathTextBox
        '
        Me.FolderPathTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FolderPathTextBox.Location = New System.Drawing.Point(8, 72)
        Me.FolderPathTextBox.Name = "FolderPathTextBox"
        Me.FolderPathTextBox.Size = New System.Drawing.Size(254, 20)
        Me.FolderPathTextBox.TabIndex = 3
        '
        'BrowseFolderButton
        '
        Me.BrowseFolderButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BrowseFolderButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BrowseFolderButton.Location = New System.Drawing.Point(268, 72)
        Me.BrowseFolderButton.Name = "BrowseFolderButton"
        Me.BrowseFolderButton.Size = New System.Drawing.Size(61, 20)
        Me.BrowseFolderButton.TabIndex = 4
        Me.BrowseFolderButton.Text = "Select..."
        Me.BrowseFolderButton.UseVisualStyleBackColor = True
        '
        'OpenFileButton
        '
        Me.OpenFileButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OpenFileButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.OpenFileButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OpenFileButton.Location = New System.Drawing.Point(8, 154)
        Me.OpenFileButton.Name = "OpenFileButton"
        Me.OpenFileButton.Size = New System.Drawing.Size(110, 23)
        Me.OpenFileButton.TabIndex = 13
        Me.OpenFileButton.Text = "Check Merlin File"
        Me.OpenFileButton.UseVisualStyleBackColor = True
        '
        'Form_Excel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(341, 189)
        Me.Controls.Add(Me.OpenFileButton)
        Me.Controls.Add(Me.FolderPathLabel)
        Me.Controls.Add(Me.FolderPathTextBox)
        Me.Controls.Add(Me.BrowseFolderButton)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.SeparatorLabel)
        Me.Controls.Add(Me.PartNumberLabel)
        Me.Controls.Add(Me.FilePathLabel)
        Me.Controls.Add(Me.PartNumberTextBox)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.VersionTextBox)
        Me.Controls.Add(Me.FilePathTextBox)
        Me.Controls.Add(Me.BrowseFileButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "Form_Excel"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Your Excel File..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BrowseFileButton As Button
    Friend WithEvents FileOpenDialog As OpenFileDialog
    Friend WithEvents FilePathTextBox As TextBox
    Friend WithEvents VersionTextBox As TextBox
    Friend WithEvents OkButton As Button
    Friend WithEvents CancelButton As Button
    Friend WithEvents PartNumberTextBox As TextBox
    Friend WithEvents FilePathLabel As Label
    Friend WithEvents PartNumberLabel As Label
    Friend WithEvents SeparatorLabel As Label
    Friend WithEvents VersionLabel As Label
    Friend WithEvents FolderPathLabel As Label
    Friend WithEvents FolderPathTextBox As TextBox
    Friend WithEvents BrowseFolderButton As Button
    Friend WithEvents FolderBrowseDialog As FolderBrowserDialog
    Friend WithEvents OpenFileButton As Button
End Class
