<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_FlasherPS
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_FlasherPS))
        Me.FlashWorker = New System.ComponentModel.BackgroundWorker()
        Me.ButtonImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonHoverImages = New System.Windows.Forms.ImageList(Me.components)
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.HelpToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.FilePathBox = New System.Windows.Forms.TextBox()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.FlashProgress = New System.Windows.Forms.ProgressBar()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.EcuPartNumberBox = New System.Windows.Forms.TextBox()
        Me.EcuSerialBox = New System.Windows.Forms.TextBox()
        Me.HwDateBox = New System.Windows.Forms.TextBox()
        Me.HwRevBox = New System.Windows.Forms.TextBox()
        Me.EcuPartNumberLabel = New System.Windows.Forms.Label()
        Me.EcuSerialLabel = New System.Windows.Forms.Label()
        Me.HwRevLabel = New System.Windows.Forms.Label()
        Me.HwDateLabel = New System.Windows.Forms.Label()
        Me.PortSelector = New System.Windows.Forms.ComboBox()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.StatusBox = New System.Windows.Forms.TextBox()
        Me.InfoGroup = New System.Windows.Forms.GroupBox()
        Me.LogBox = New System.Windows.Forms.TextBox()
        Me.PortGroup = New System.Windows.Forms.GroupBox()
        Me.FilePathLabel = New System.Windows.Forms.Label()
        Me.HeaderPanel.SuspendLayout()
        Me.InfoGroup.SuspendLayout()
        Me.PortGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'FlashWorker
        '
        Me.FlashWorker.WorkerReportsProgress = True
        Me.FlashWorker.WorkerSupportsCancellation = True
        '
        'ButtonImages
        '
        Me.ButtonImages.ImageStream = CType(resources.GetObject("iL_toolbar0.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonImages.Images.SetKeyName(0, "")
        Me.ButtonImages.Images.SetKeyName(1, "")
        '
        'ButtonHoverImages
        '
        Me.ButtonHoverImages.ImageStream = CType(resources.GetObject("iL_toolbar1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ButtonHoverImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ButtonHoverImages.Images.SetKeyName(0, "")
        Me.ButtonHoverImages.Images.SetKeyName(1, "")
        '
        'FileDialog
        '
        Me.FileDialog.FileName = "OpenFileDialog1"
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.HeaderPanel.Name = "Panel_head"
        Me.HeaderPanel.Size = New System.Drawing.Size(412, 50)
        Me.HeaderPanel.TabIndex = 25
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.Gainsboro
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.TitleLabel.Name = "lbl_head_title"
        Me.TitleLabel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TitleLabel.Size = New System.Drawing.Size(412, 50)
        Me.TitleLabel.TabIndex = 9
        Me.TitleLabel.Text = "lbl_head_title"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FilePathBox
        '
        Me.FilePathBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilePathBox.Location = New System.Drawing.Point(13, 21)
        Me.FilePathBox.Margin = New System.Windows.Forms.Padding(10, 5, 0, 3)
        Me.FilePathBox.Name = "TextBox_fwMAIN"
        Me.FilePathBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.FilePathBox.Size = New System.Drawing.Size(149, 21)
        Me.FilePathBox.TabIndex = 1
        Me.FilePathBox.Text = "Main firmware file"
        '
        'StartButton
        '
        Me.StartButton.BackColor = System.Drawing.Color.Green
        Me.StartButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.StartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StartButton.ForeColor = System.Drawing.Color.White
        Me.StartButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.StartButton.ImageList = Me.ButtonHoverImages
        Me.StartButton.Location = New System.Drawing.Point(256, 66)
        Me.StartButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.StartButton.Name = "btn_flash_go"
        Me.StartButton.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.StartButton.Size = New System.Drawing.Size(148, 72)
        Me.StartButton.TabIndex = 7
        Me.StartButton.Text = "Start flash"
        Me.StartButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.StartButton.UseVisualStyleBackColor = False
        '
        'FlashProgress
        '
        Me.FlashProgress.Location = New System.Drawing.Point(9, 150)
        Me.FlashProgress.Margin = New System.Windows.Forms.Padding(3, 3, 3, 1)
        Me.FlashProgress.Name = "ProgressBar1"
        Me.FlashProgress.Size = New System.Drawing.Size(395, 32)
        Me.FlashProgress.Step = 5
        Me.FlashProgress.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.FlashProgress.TabIndex = 13
        '
        'BrowseButton
        '
        Me.BrowseButton.BackColor = System.Drawing.SystemColors.Control
        Me.BrowseButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BrowseButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseButton.ImageKey = "610.png"
        Me.BrowseButton.ImageList = Me.ButtonImages
        Me.BrowseButton.Location = New System.Drawing.Point(165, 21)
        Me.BrowseButton.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.BrowseButton.Name = "btn_fwMAIN"
        Me.BrowseButton.Size = New System.Drawing.Size(63, 21)
        Me.BrowseButton.TabIndex = 3
        Me.BrowseButton.Text = "File"
        Me.BrowseButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BrowseButton.UseVisualStyleBackColor = False
        '
        'EcuPartNumberBox
        '
        Me.EcuPartNumberBox.Location = New System.Drawing.Point(75, 17)
        Me.EcuPartNumberBox.Margin = New System.Windows.Forms.Padding(1)
        Me.EcuPartNumberBox.Name = "TextBox_EcuSN"
        Me.EcuPartNumberBox.ReadOnly = True
        Me.EcuPartNumberBox.Size = New System.Drawing.Size(100, 20)
        Me.EcuPartNumberBox.TabIndex = 100
        '
        'EcuSerialBox
        '
        Me.EcuSerialBox.Location = New System.Drawing.Point(75, 39)
        Me.EcuSerialBox.Margin = New System.Windows.Forms.Padding(1)
        Me.EcuSerialBox.Name = "TextBox_EcuPN"
        Me.EcuSerialBox.ReadOnly = True
        Me.EcuSerialBox.Size = New System.Drawing.Size(100, 20)
        Me.EcuSerialBox.TabIndex = 101
        '
        'HwDateBox
        '
        Me.HwDateBox.Location = New System.Drawing.Point(274, 39)
        Me.HwDateBox.Margin = New System.Windows.Forms.Padding(1)
        Me.HwDateBox.Name = "TextBox_HwDate"
        Me.HwDateBox.ReadOnly = True
        Me.HwDateBox.Size = New System.Drawing.Size(100, 20)
        Me.HwDateBox.TabIndex = 103
        '
        'HwRevBox
        '
        Me.HwRevBox.Location = New System.Drawing.Point(274, 17)
        Me.HwRevBox.Margin = New System.Windows.Forms.Padding(1)
        Me.HwRevBox.Name = "TextBox_HwRev"
        Me.HwRevBox.ReadOnly = True
        Me.HwRevBox.Size = New System.Drawing.Size(100, 20)
        Me.HwRevBox.TabIndex = 102
        '
        'EcuPartNumberLabel
        '
        Me.EcuPartNumberLabel.AutoSize = True
        Me.EcuPartNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EcuPartNumberLabel.Location = New System.Drawing.Point(19, 20)
        Me.EcuPartNumberLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.EcuPartNumberLabel.Name = "Label_EcuSN"
        Me.EcuPartNumberLabel.Size = New System.Drawing.Size(52, 13)
        Me.EcuPartNumberLabel.TabIndex = 30
        Me.EcuPartNumberLabel.Text = "Serial No"
        '
        'EcuSerialLabel
        '
        Me.EcuSerialLabel.AutoSize = True
        Me.EcuSerialLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EcuSerialLabel.Location = New System.Drawing.Point(19, 42)
        Me.EcuSerialLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.EcuSerialLabel.Name = "Label_EcuPN"
        Me.EcuSerialLabel.Size = New System.Drawing.Size(52, 13)
        Me.EcuSerialLabel.TabIndex = 31
        Me.EcuSerialLabel.Text = "Part No"
        '
        'HwRevLabel
        '
        Me.HwRevLabel.AutoSize = True
        Me.HwRevLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HwRevLabel.Location = New System.Drawing.Point(221, 20)
        Me.HwRevLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.HwRevLabel.Name = "Label_HwDate"
        Me.HwRevLabel.Size = New System.Drawing.Size(49, 13)
        Me.HwRevLabel.TabIndex = 32
        Me.HwRevLabel.Text = "Created"
        '
        'HwDateLabel
        '
        Me.HwDateLabel.AutoSize = True
        Me.HwDateLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HwDateLabel.Location = New System.Drawing.Point(218, 42)
        Me.HwDateLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.HwDateLabel.Name = "Label_HwRev"
        Me.HwDateLabel.Size = New System.Drawing.Size(52, 13)
        Me.HwDateLabel.TabIndex = 33
        Me.HwDateLabel.Text = "Revision"
        '
        'PortSelector
        '
        Me.PortSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PortSelector.FormattingEnabled = True
        Me.PortSelector.Location = New System.Drawing.Point(69, 48)
        Me.PortSelector.Name = "ComboBox1"
        Me.PortSelector.Size = New System.Drawing.Size(93, 21)
        Me.PortSelector.TabIndex = 9
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(218, 64)
        Me.StatusLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.StatusLabel.Name = "Label6"
        Me.StatusLabel.Size = New System.Drawing.Size(52, 13)
        Me.StatusLabel.TabIndex = 42
        Me.StatusLabel.Text = "Boot ver"
        '
        'StatusBox
        '
        Me.StatusBox.Location = New System.Drawing.Point(274, 61)
        Me.StatusBox.Margin = New System.Windows.Forms.Padding(1)
        Me.StatusBox.Name = "TextBox_bootversion"
        Me.StatusBox.ReadOnly = True
        Me.StatusBox.Size = New System.Drawing.Size(100, 20)
        Me.StatusBox.TabIndex = 104
        '
        'InfoGroup
        '
        Me.InfoGroup.Controls.Add(Me.HwRevLabel)
        Me.InfoGroup.Controls.Add(Me.EcuPartNumberBox)
        Me.InfoGroup.Controls.Add(Me.EcuSerialBox)
        Me.InfoGroup.Controls.Add(Me.StatusBox)
        Me.InfoGroup.Controls.Add(Me.HwRevBox)
        Me.InfoGroup.Controls.Add(Me.StatusLabel)
        Me.InfoGroup.Controls.Add(Me.HwDateBox)
        Me.InfoGroup.Controls.Add(Me.EcuPartNumberLabel)
        Me.InfoGroup.Controls.Add(Me.EcuSerialLabel)
        Me.InfoGroup.Controls.Add(Me.HwDateLabel)
        Me.InfoGroup.Location = New System.Drawing.Point(9, 190)
        Me.InfoGroup.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.InfoGroup.Name = "GroupBox1"
        Me.InfoGroup.Size = New System.Drawing.Size(395, 92)
        Me.InfoGroup.TabIndex = 201
        Me.InfoGroup.TabStop = False
        Me.InfoGroup.Text = "Hardware"
        '
        'LogBox
        '
        Me.LogBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogBox.Location = New System.Drawing.Point(9, 290)
        Me.LogBox.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.LogBox.Multiline = True
        Me.LogBox.Name = "TextBox_wr_log"
        Me.LogBox.ReadOnly = True
        Me.LogBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LogBox.Size = New System.Drawing.Size(395, 90)
        Me.LogBox.TabIndex = 202
        Me.LogBox.Text = "<<log>>"
        '
        'PortGroup
        '
        Me.PortGroup.Controls.Add(Me.PortSelector)
        Me.PortGroup.Controls.Add(Me.FilePathLabel)
        Me.PortGroup.Controls.Add(Me.FilePathBox)
        Me.PortGroup.Controls.Add(Me.BrowseButton)
        Me.PortGroup.Location = New System.Drawing.Point(9, 61)
        Me.PortGroup.Name = "GroupBox_fwMAIN"
        Me.PortGroup.Size = New System.Drawing.Size(241, 77)
        Me.PortGroup.TabIndex = 203
        Me.PortGroup.TabStop = False
        Me.PortGroup.Text = "Main SW"
        '
        'FilePathLabel
        '
        Me.FilePathLabel.AutoSize = True
        Me.FilePathLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilePathLabel.Location = New System.Drawing.Point(10, 52)
        Me.FilePathLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.FilePathLabel.Name = "Label1"
        Me.FilePathLabel.Size = New System.Drawing.Size(55, 13)
        Me.FilePathLabel.TabIndex = 204
        Me.FilePathLabel.Text = "Variant file"
        '
        'Form_FlasherPS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(412, 388)
        Me.Controls.Add(Me.PortGroup)
        Me.Controls.Add(Me.LogBox)
        Me.Controls.Add(Me.InfoGroup)
        Me.Controls.Add(Me.StartButton)
        Me.Controls.Add(Me.FlashProgress)
        Me.Controls.Add(Me.HeaderPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_Flasher"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Flasher"
        Me.HeaderPanel.ResumeLayout(False)
        Me.InfoGroup.ResumeLayout(False)
        Me.InfoGroup.PerformLayout()
        Me.PortGroup.ResumeLayout(False)
        Me.PortGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FlashWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButtonImages As System.Windows.Forms.ImageList
    Friend WithEvents ButtonHoverImages As System.Windows.Forms.ImageList
    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents HelpToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents FilePathBox As System.Windows.Forms.TextBox
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents FlashProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents EcuPartNumberBox As System.Windows.Forms.TextBox
    Friend WithEvents EcuSerialBox As System.Windows.Forms.TextBox
    Friend WithEvents HwDateBox As System.Windows.Forms.TextBox
    Friend WithEvents HwRevBox As System.Windows.Forms.TextBox
    Friend WithEvents EcuPartNumberLabel As System.Windows.Forms.Label
    Friend WithEvents EcuSerialLabel As System.Windows.Forms.Label
    Friend WithEvents HwRevLabel As System.Windows.Forms.Label
    Friend WithEvents HwDateLabel As System.Windows.Forms.Label
    Friend WithEvents PortSelector As System.Windows.Forms.ComboBox
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents StatusBox As System.Windows.Forms.TextBox
    Friend WithEvents InfoGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LogBox As System.Windows.Forms.TextBox
    Friend WithEvents PortGroup As System.Windows.Forms.GroupBox
    Friend WithEvents FilePathLabel As System.Windows.Forms.Label

End Class
