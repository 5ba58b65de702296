<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_FlasherRE
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_FlasherRE))
        Me.Worker = New System.ComponentModel.BackgroundWorker()
        Me.ToolbarIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ActionIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.FirmwareFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Tips = New System.Windows.Forms.ToolTip(Me.components)
        Me.HeaderPanel = New System.Windows.Forms.Panel()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.FilePathBox = New System.Windows.Forms.TextBox()
        Me.FlashButton = New System.Windows.Forms.Button()
        Me.ProgressIndicator = New System.Windows.Forms.ProgressBar()
        Me.BrowseButton = New System.Windows.Forms.Button()
        Me.EcuPartNumberBox = New System.Windows.Forms.TextBox()
        Me.EcuSerialBox = New System.Windows.Forms.TextBox()
        Me.HwDateBox = New System.Windows.Forms.TextBox()
        Me.HwRevBox = New System.Windows.Forms.TextBox()
        Me.PartNumberLabel = New System.Windows.Forms.Label()
        Me.SerialNumberLabel = New System.Windows.Forms.Label()
        Me.RevisionLabel = New System.Windows.Forms.Label()
        Me.DateLabel = New System.Windows.Forms.Label()
        Me.PortComboBox = New System.Windows.Forms.ComboBox()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.StatusBox = New System.Windows.Forms.TextBox()
        Me.EcuInfoGroup = New System.Windows.Forms.GroupBox()
        Me.LogBox = New System.Windows.Forms.TextBox()
        Me.PortGroup = New System.Windows.Forms.GroupBox()
        Me.PortLabel = New System.Windows.Forms.Label()
        Me.HeaderPanel.SuspendLayout()
        Me.EcuInfoGroup.SuspendLayout()
        Me.PortGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'Worker
        '
        Me.Worker.WorkerReportsProgress = True
        Me.Worker.WorkerSupportsCancellation = True
        '
        'ToolbarIcons
        '
        Me.ToolbarIcons.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ToolbarIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ToolbarIcons.Images.SetKeyName(0, "UpArrow50.gif")
        Me.ToolbarIcons.Images.SetKeyName(1, "DownArrow50.gif")
        '
        'ActionIcons
        '
        Me.ActionIcons.ImageStream = CType(resources.GetObject("ImagesStateButtons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ActionIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ActionIcons.Images.SetKeyName(0, "LightRed.gif")
        Me.ActionIcons.Images.SetKeyName(1, "LightGreen.gif")
        '
        'FirmwareFileDialog
        '
        Me.FirmwareFileDialog.FileName = "OpenFileDialog1"
        '
        'HeaderPanel
        '
        Me.HeaderPanel.BackColor = System.Drawing.Color.FromArgb(CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(219, Byte), Integer))
        Me.HeaderPanel.Controls.Add(Me.TitleLabel)
        Me.HeaderPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.HeaderPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HeaderPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeaderPanel.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.HeaderPanel.Name = "Panel_Title"
        Me.HeaderPanel.Size = New System.Drawing.Size(412, 50)
        Me.HeaderPanel.TabIndex = 25
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.Gainsboro
        Me.TitleLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleLabel.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(0, 0)
        Me.TitleLabel.Margin = New System.Windows.Forms.Padding(0)
        Me.TitleLabel.Name = "Label_Title"
        Me.TitleLabel.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.TitleLabel.Size = New System.Drawing.Size(412, 50)
        Me.TitleLabel.TabIndex = 9
        Me.TitleLabel.Text = "Label_Title"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FilePathBox
        '
        Me.FilePathBox.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FilePathBox.Location = New System.Drawing.Point(13, 21)
        Me.FilePathBox.Margin = New System.Windows.Forms.Padding(10, 5, 0, 3)
        Me.FilePathBox.Name = "TextBox_MainFilePath"
        Me.FilePathBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.FilePathBox.Size = New System.Drawing.Size(149, 21)
        Me.FilePathBox.TabIndex = 1
        Me.FilePathBox.Text = "TextBox1"
        '
        'FlashButton
        '
        Me.FlashButton.BackColor = System.Drawing.Color.Green
        Me.FlashButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.FlashButton.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlashButton.ForeColor = System.Drawing.Color.White
        Me.FlashButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FlashButton.ImageList = Me.ActionIcons
        Me.FlashButton.Location = New System.Drawing.Point(256, 66)
        Me.FlashButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.FlashButton.Name = "Button_Program"
        Me.FlashButton.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.FlashButton.Size = New System.Drawing.Size(148, 72)
        Me.FlashButton.TabIndex = 7
        Me.FlashButton.Text = "Program"
        Me.FlashButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FlashButton.UseVisualStyleBackColor = False
        '
        'ProgressIndicator
        '
        Me.ProgressIndicator.Location = New System.Drawing.Point(9, 150)
        Me.ProgressIndicator.Margin = New System.Windows.Forms.Padding(3, 3, 3, 1)
        Me.ProgressIndicator.Name = "ProgressBar1"
        Me.ProgressIndicator.Size = New System.Drawing.Size(395, 32)
        Me.ProgressIndicator.Step = 5
        Me.ProgressIndicator.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressIndicator.TabIndex = 13
        '
        'BrowseButton
        '
        Me.BrowseButton.BackColor = System.Drawing.SystemColors.Control
        Me.BrowseButton.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BrowseButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BrowseButton.ImageKey = "UpArrow50.gif"
        Me.BrowseButton.ImageList = Me.ToolbarIcons
        Me.BrowseButton.Location = New System.Drawing.Point(165, 21)
        Me.BrowseButton.Margin = New System.Windows.Forms.Padding(3, 3, 10, 3)
        Me.BrowseButton.Name = "Button_Browse_MainHex"
        Me.BrowseButton.Size = New System.Drawing.Size(63, 21)
        Me.BrowseButton.TabIndex = 3
        Me.BrowseButton.Text = "Browse"
        Me.BrowseButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.BrowseButton.UseVisualStyleBackColor = False
        '
        'EcuPartNumberBox
        '
        Me.EcuPartNumberBox.Location = New System.Drawing.Point(75, 17)
        Me.EcuPartNumberBox.Margin = New System.Windows.Forms.Padding(1)
        Me.EcuPartNumberBox.Name = "TextBox_PN"
        Me.EcuPartNumberBox.ReadOnly = True
        Me.EcuPartNumberBox.Size = New System.Drawing.Size(100, 20)
        Me.EcuPartNumberBox.TabIndex = 100
        '
        'EcuSerialBox
        '
        Me.EcuSerialBox.Location = New System.Drawing.Point(75, 39)
        Me.EcuSerialBox.Margin = New System.Windows.Forms.Padding(1)
        Me.EcuSerialBox.Name = "TextBox_SN"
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
        'PartNumberLabel
        '
        Me.PartNumberLabel.AutoSize = True
        Me.PartNumberLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PartNumberLabel.Location = New System.Drawing.Point(19, 20)
        Me.PartNumberLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.PartNumberLabel.Name = "Label_PN"
        Me.PartNumberLabel.Size = New System.Drawing.Size(52, 13)
        Me.PartNumberLabel.TabIndex = 30
        Me.PartNumberLabel.Text = "Label_PN"
        '
        'SerialNumberLabel
        '
        Me.SerialNumberLabel.AutoSize = True
        Me.SerialNumberLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SerialNumberLabel.Location = New System.Drawing.Point(19, 42)
        Me.SerialNumberLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.SerialNumberLabel.Name = "Label_SN"
        Me.SerialNumberLabel.Size = New System.Drawing.Size(52, 13)
        Me.SerialNumberLabel.TabIndex = 31
        Me.SerialNumberLabel.Text = "Label_SN"
        '
        'RevisionLabel
        '
        Me.RevisionLabel.AutoSize = True
        Me.RevisionLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RevisionLabel.Location = New System.Drawing.Point(221, 20)
        Me.RevisionLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.RevisionLabel.Name = "Label_HwDate"
        Me.RevisionLabel.Size = New System.Drawing.Size(49, 13)
        Me.RevisionLabel.TabIndex = 32
        Me.RevisionLabel.Text = "Label1"
        '
        'DateLabel
        '
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateLabel.Location = New System.Drawing.Point(218, 42)
        Me.DateLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.DateLabel.Name = "Label_HwRev"
        Me.DateLabel.Size = New System.Drawing.Size(52, 13)
        Me.DateLabel.TabIndex = 33
        Me.DateLabel.Text = "Label5"
        '
        'PortComboBox
        '
        Me.PortComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PortComboBox.FormattingEnabled = True
        Me.PortComboBox.Location = New System.Drawing.Point(69, 48)
        Me.PortComboBox.Name = "ComboBox_ComPort"
        Me.PortComboBox.Size = New System.Drawing.Size(93, 21)
        Me.PortComboBox.TabIndex = 9
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(218, 64)
        Me.StatusLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.StatusLabel.Name = "Label_AppVer"
        Me.StatusLabel.Size = New System.Drawing.Size(52, 13)
        Me.StatusLabel.TabIndex = 42
        Me.StatusLabel.Text = "Label13"
        '
        'StatusBox
        '
        Me.StatusBox.Location = New System.Drawing.Point(274, 61)
        Me.StatusBox.Margin = New System.Windows.Forms.Padding(1)
        Me.StatusBox.Name = "TextBox_AppVer"
        Me.StatusBox.ReadOnly = True
        Me.StatusBox.Size = New System.Drawing.Size(100, 20)
        Me.StatusBox.TabIndex = 104
        '
        'EcuInfoGroup
        '
        Me.EcuInfoGroup.Controls.Add(Me.RevisionLabel)
        Me.EcuInfoGroup.Controls.Add(Me.EcuPartNumberBox)
        Me.EcuInfoGroup.Controls.Add(Me.EcuSerialBox)
        Me.EcuInfoGroup.Controls.Add(Me.StatusBox)
        Me.EcuInfoGroup.Controls.Add(Me.HwRevBox)
        Me.EcuInfoGroup.Controls.Add(Me.StatusLabel)
        Me.EcuInfoGroup.Controls.Add(Me.HwDateBox)
        Me.EcuInfoGroup.Controls.Add(Me.PartNumberLabel)
        Me.EcuInfoGroup.Controls.Add(Me.SerialNumberLabel)
        Me.EcuInfoGroup.Controls.Add(Me.DateLabel)
        Me.EcuInfoGroup.Location = New System.Drawing.Point(9, 190)
        Me.EcuInfoGroup.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.EcuInfoGroup.Name = "GroupBox1"
        Me.EcuInfoGroup.Size = New System.Drawing.Size(395, 92)
        Me.EcuInfoGroup.TabIndex = 201
        Me.EcuInfoGroup.TabStop = False
        Me.EcuInfoGroup.Text = "Appl.Firmware File*"
        '
        'LogBox
        '
        Me.LogBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogBox.Location = New System.Drawing.Point(9, 290)
        Me.LogBox.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.LogBox.Multiline = True
        Me.LogBox.Name = "TextBox_Message"
        Me.LogBox.ReadOnly = True
        Me.LogBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LogBox.Size = New System.Drawing.Size(395, 90)
        Me.LogBox.TabIndex = 202
        Me.LogBox.Text = "SW History..."
        '
        'PortGroup
        '
        Me.PortGroup.Controls.Add(Me.PortComboBox)
        Me.PortGroup.Controls.Add(Me.PortLabel)
        Me.PortGroup.Controls.Add(Me.FilePathBox)
        Me.PortGroup.Controls.Add(Me.BrowseButton)
        Me.PortGroup.Location = New System.Drawing.Point(9, 61)
        Me.PortGroup.Name = "GroupBox_ComVars"
        Me.PortGroup.Size = New System.Drawing.Size(241, 77)
        Me.PortGroup.TabIndex = 203
        Me.PortGroup.TabStop = False
        Me.PortGroup.Text = "Settings*"
        '
        'PortLabel
        '
        Me.PortLabel.AutoSize = True
        Me.PortLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortLabel.Location = New System.Drawing.Point(10, 52)
        Me.PortLabel.Margin = New System.Windows.Forms.Padding(1)
        Me.PortLabel.Name = "Label2"
        Me.PortLabel.Size = New System.Drawing.Size(55, 13)
        Me.PortLabel.TabIndex = 204
        Me.PortLabel.Text = "COM Port"
        '
        'Form_FlasherRE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(412, 388)
        Me.Controls.Add(Me.PortGroup)
        Me.Controls.Add(Me.LogBox)
        Me.Controls.Add(Me.EcuInfoGroup)
        Me.Controls.Add(Me.FlashButton)
        Me.Controls.Add(Me.ProgressIndicator)
        Me.Controls.Add(Me.HeaderPanel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_FlasherRE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_FlasherRE"
        Me.HeaderPanel.ResumeLayout(False)
        Me.EcuInfoGroup.ResumeLayout(False)
        Me.EcuInfoGroup.PerformLayout()
        Me.PortGroup.ResumeLayout(False)
        Me.PortGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Worker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolbarIcons As System.Windows.Forms.ImageList
    Friend WithEvents ActionIcons As System.Windows.Forms.ImageList
    Friend WithEvents FirmwareFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Tips As System.Windows.Forms.ToolTip
    Friend WithEvents HeaderPanel As System.Windows.Forms.Panel
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents FilePathBox As System.Windows.Forms.TextBox
    Friend WithEvents FlashButton As System.Windows.Forms.Button
    Friend WithEvents ProgressIndicator As System.Windows.Forms.ProgressBar
    Friend WithEvents BrowseButton As System.Windows.Forms.Button
    Friend WithEvents EcuPartNumberBox As System.Windows.Forms.TextBox
    Friend WithEvents EcuSerialBox As System.Windows.Forms.TextBox
    Friend WithEvents HwDateBox As System.Windows.Forms.TextBox
    Friend WithEvents HwRevBox As System.Windows.Forms.TextBox
    Friend WithEvents PartNumberLabel As System.Windows.Forms.Label
    Friend WithEvents SerialNumberLabel As System.Windows.Forms.Label
    Friend WithEvents RevisionLabel As System.Windows.Forms.Label
    Friend WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents PortComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents StatusBox As System.Windows.Forms.TextBox
    Friend WithEvents EcuInfoGroup As System.Windows.Forms.GroupBox
    Friend WithEvents LogBox As System.Windows.Forms.TextBox
    Friend WithEvents PortGroup As System.Windows.Forms.GroupBox
    Friend WithEvents PortLabel As System.Windows.Forms.Label

End Class
