<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_TestStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LogTextBox = New System.Windows.Forms.TextBox()
        Me.SendTestStatusButton = New System.Windows.Forms.Button()
        Me.TestStatusCombo = New System.Windows.Forms.ComboBox()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.TestStatusLabel = New System.Windows.Forms.Label()
        Me.ReadEcuInfoButton = New System.Windows.Forms.Button()
        Me.HelloButton = New System.Windows.Forms.Button()
        Me.ReadStatusButton = New System.Windows.Forms.Button()
        Me.WriteStatusButton = New System.Windows.Forms.Button()
        Me.BootGroup = New System.Windows.Forms.GroupBox()
        Me.EepromCheckBox = New System.Windows.Forms.CheckBox()
        Me.BackupEepromButton = New System.Windows.Forms.Button()
        Me.SkipBootCheckBox = New System.Windows.Forms.CheckBox()
        Me.EraseBlocksButton = New System.Windows.Forms.Button()
        Me.ReadDumpButton = New System.Windows.Forms.Button()
        Me.FlashHexButton = New System.Windows.Forms.Button()
        Me.TestGroup = New System.Windows.Forms.GroupBox()
        Me.TestCommandCombo = New System.Windows.Forms.ComboBox()
        Me.TestCommandLabel = New System.Windows.Forms.Label()
        Me.SendCustomButton = New System.Windows.Forms.Button()
        Me.CustomMessageBox = New System.Windows.Forms.TextBox()
        Me.WriteSerialButton = New System.Windows.Forms.Button()
        Me.HwRevHint = New System.Windows.Forms.Label()
        Me.HwDateHint = New System.Windows.Forms.Label()
        Me.HwDateLabel = New System.Windows.Forms.Label()
        Me.HwRevLabel = New System.Windows.Forms.Label()
        Me.SnLabel = New System.Windows.Forms.Label()
        Me.PnLabel = New System.Windows.Forms.Label()
        Me.HwDateBox = New System.Windows.Forms.TextBox()
        Me.HwRevBox = New System.Windows.Forms.TextBox()
        Me.SnBox = New System.Windows.Forms.TextBox()
        Me.PnBox = New System.Windows.Forms.TextBox()
        Me.ProgramTestButton = New System.Windows.Forms.Button()
        Me.ResetToBootButton = New System.Windows.Forms.Button()
        Me.ExtraGroup = New System.Windows.Forms.GroupBox()
        Me.VerifyImageButton = New System.Windows.Forms.Button()
        Me.SetGinjCurrentButton = New System.Windows.Forms.Button()
        Me.GinjCurrentNumeric = New System.Windows.Forms.NumericUpDown()
        Me.SetVrefButton = New System.Windows.Forms.Button()
        Me.VrefPwmNumeric = New System.Windows.Forms.NumericUpDown()
        Me.GinjChannelNumeric = New System.Windows.Forms.NumericUpDown()
        Me.JumpToBootButton = New System.Windows.Forms.Button()
        Me.VrefHint = New System.Windows.Forms.Label()
        Me.VrefLabel = New System.Windows.Forms.Label()
        Me.UnlockKeyBox = New System.Windows.Forms.TextBox()
        Me.WriteSerialGmButton = New System.Windows.Forms.Button()
        Me.GmRevHint = New System.Windows.Forms.Label()
        Me.GmDateHint = New System.Windows.Forms.Label()
        Me.GmDateLabel = New System.Windows.Forms.Label()
        Me.GmRevLabel = New System.Windows.Forms.Label()
        Me.GmSnLabel = New System.Windows.Forms.Label()
        Me.GmPnLabel = New System.Windows.Forms.Label()
        Me.GmDateBox = New System.Windows.Forms.TextBox()
        Me.GmRevBox = New System.Windows.Forms.TextBox()
        Me.GmSnBox = New System.Windows.Forms.TextBox()
        Me.GmPnBox = New System.Windows.Forms.TextBox()
        Me.SecurityGroup = New System.Windows.Forms.GroupBox()
        Me.GmKeyButton = New System.Windows.Forms.Button()
        Me.WriteTestPatternButton = New System.Windows.Forms.Button()
        Me.DiagGroup = New System.Windows.Forms.GroupBox()
        Me.FreezeFrameButton = New System.Windows.Forms.Button()
        Me.DtcButton = New System.Windows.Forms.Button()
        Me.DiagDataButton = New System.Windows.Forms.Button()
        Me.SendResetDiagButton = New System.Windows.Forms.Button()
        Me.FirmwareGroup = New System.Windows.Forms.GroupBox()
        Me.LoadSerialFileButton = New System.Windows.Forms.Button()
        Me.RadioDefaultFirmware = New System.Windows.Forms.RadioButton()
        Me.RadioFromFile = New System.Windows.Forms.RadioButton()
        Me.BrowseRsaButton = New System.Windows.Forms.Button()
        Me.RsaFileBox = New System.Windows.Forms.TextBox()
        Me.RsaRevHint = New System.Windows.Forms.Label()
        Me.RsaDateHint = New System.Windows.Forms.Label()
        Me.RsaDateLabel = New System.Windows.Forms.Label()
        Me.RsaSnLabel = New System.Windows.Forms.Label()
        Me.RsaRevLabel = New System.Windows.Forms.Label()
        Me.RsaPnLabel = New System.Windows.Forms.Label()
        Me.RsaDateBox = New System.Windows.Forms.TextBox()
        Me.RsaRevBox = New System.Windows.Forms.TextBox()
        Me.RsaSnBox = New System.Windows.Forms.TextBox()
        Me.RsaPnBox = New System.Windows.Forms.TextBox()
        Me.ProgramFirmwareButton = New System.Windows.Forms.Button()
        Me.Worker = New System.ComponentModel.BackgroundWorker()
        Me.GinjTestCurrentNumeric = New System.Windows.Forms.NumericUpDown()
        Me.GinjTestDurationNumeric = New System.Windows.Forms.NumericUpDown()
        Me.GinjCurrentLabel = New System.Windows.Forms.Label()
        Me.GinjDurationLabel = New System.Windows.Forms.Label()
        Me.GinjStartButton = New System.Windows.Forms.Button()
        Me.GinjStopButton = New System.Windows.Forms.Button()
        Me.BootGroup.SuspendLayout()
        Me.TestGroup.SuspendLayout()
        Me.ExtraGroup.SuspendLayout()
        CType(Me.GinjCurrentNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VrefPwmNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GinjChannelNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SecurityGroup.SuspendLayout()
        Me.DiagGroup.SuspendLayout()
        Me.FirmwareGroup.SuspendLayout()
        CType(Me.GinjTestCurrentNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GinjTestDurationNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogTextBox
        '
        Me.LogTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LogTextBox.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogTextBox.Location = New System.Drawing.Point(10, 25)
        Me.LogTextBox.Multiline = True
        Me.LogTextBox.Name = "LogTextBox"
        Me.LogTextBox.ReadOnly = True
        Me.LogTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LogTextBox.Size = New System.Drawing.Size(343, 583)
        Me.LogTextBox.TabIndex = 0
        '
        'SendTestStatusButton
        '
        Me.SendTestStatusButton.Location = New System.Drawing.Point(9, 98)
        Me.SendTestStatusButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.SendTestStatusButton.Name = "SendTestStatusButton"
        Me.SendTestStatusButton.Size = New System.Drawing.Size(150, 26)
        Me.SendTestStatusButton.TabIndex = 3
        Me.SendTestStatusButton.Text = "Clear"
        Me.SendTestStatusButton.UseVisualStyleBackColor = True
        '
        'TestStatusCombo
        '
        Me.TestStatusCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TestStatusCombo.FormattingEnabled = True
        Me.TestStatusCombo.Items.AddRange(New Object() {"None", "Valid", "Invalid"})
        Me.TestStatusCombo.Location = New System.Drawing.Point(9, 71)
        Me.TestStatusCombo.Name = "TestStatusCombo"
        Me.TestStatusCombo.Size = New System.Drawing.Size(150, 21)
        Me.TestStatusCombo.TabIndex = 2
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Location = New System.Drawing.Point(7, 9)
        Me.TitleLabel.Name = "TitleLabel"
        Me.TitleLabel.Size = New System.Drawing.Size(28, 13)
        Me.TitleLabel.TabIndex = 3
        Me.TitleLabel.Text = "Port"
        '
        'TestStatusLabel
        '
        Me.TestStatusLabel.AutoSize = True
        Me.TestStatusLabel.Location = New System.Drawing.Point(6, 55)
        Me.TestStatusLabel.Name = "TestStatusLabel"
        Me.TestStatusLabel.Size = New System.Drawing.Size(91, 13)
        Me.TestStatusLabel.TabIndex = 4
        Me.TestStatusLabel.Text = "List of commands"
        '
        'ReadEcuInfoButton
        '
        Me.ReadEcuInfoButton.Location = New System.Drawing.Point(9, 19)
        Me.ReadEcuInfoButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.ReadEcuInfoButton.Name = "ReadEcuInfoButton"
        Me.ReadEcuInfoButton.Size = New System.Drawing.Size(150, 26)
        Me.ReadEcuInfoButton.TabIndex = 1
        Me.ReadEcuInfoButton.Text = "Return ID"
        Me.ReadEcuInfoButton.UseVisualStyleBackColor = True
        '
        'HelloButton
        '
        Me.HelloButton.Location = New System.Drawing.Point(9, 19)
        Me.HelloButton.Name = "HelloButton"
        Me.HelloButton.Size = New System.Drawing.Size(150, 25)
        Me.HelloButton.TabIndex = 20
        Me.HelloButton.Text = "Jump In Boot"
        Me.HelloButton.UseVisualStyleBackColor = True
        '
        'ReadStatusButton
        '
        Me.ReadStatusButton.Location = New System.Drawing.Point(9, 50)
        Me.ReadStatusButton.Name = "ReadStatusButton"
        Me.ReadStatusButton.Size = New System.Drawing.Size(150, 25)
        Me.ReadStatusButton.TabIndex = 21
        Me.ReadStatusButton.Text = "Read Test Status"
        Me.ReadStatusButton.UseVisualStyleBackColor = True
        '
        'WriteStatusButton
        '
        Me.WriteStatusButton.Location = New System.Drawing.Point(9, 81)
        Me.WriteStatusButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.WriteStatusButton.Name = "WriteStatusButton"
        Me.WriteStatusButton.Size = New System.Drawing.Size(150, 25)
        Me.WriteStatusButton.TabIndex = 22
        Me.WriteStatusButton.Text = "Force * EOL Pass *"
        Me.WriteStatusButton.UseVisualStyleBackColor = True
        '
        'BootGroup
        '
        Me.BootGroup.Controls.Add(Me.EepromCheckBox)
        Me.BootGroup.Controls.Add(Me.BackupEepromButton)
        Me.BootGroup.Controls.Add(Me.SkipBootCheckBox)
        Me.BootGroup.Controls.Add(Me.EraseBlocksButton)
        Me.BootGroup.Controls.Add(Me.ReadDumpButton)
        Me.BootGroup.Controls.Add(Me.FlashHexButton)
        Me.BootGroup.Controls.Add(Me.SendTestStatusButton)
        Me.BootGroup.Controls.Add(Me.TestStatusCombo)
        Me.BootGroup.Controls.Add(Me.TestStatusLabel)
        Me.BootGroup.Controls.Add(Me.ReadEcuInfoButton)
        Me.BootGroup.Location = New System.Drawing.Point(359, 9)
        Me.BootGroup.Name = "BootGroup"
        Me.BootGroup.Size = New System.Drawing.Size(168, 377)
        Me.BootGroup.TabIndex = 11
        Me.BootGroup.TabStop = False
        Me.BootGroup.Text = "Communication"
        '
        'EepromCheckBox
        '
        Me.EepromCheckBox.AutoSize = True
        Me.EepromCheckBox.Location = New System.Drawing.Point(9, 229)
        Me.EepromCheckBox.Name = "EepromCheckBox"
        Me.EepromCheckBox.Size = New System.Drawing.Size(138, 17)
        Me.EepromCheckBox.TabIndex = 9
        Me.EepromCheckBox.Text = "Prepare For Fast Mode"
        Me.EepromCheckBox.UseVisualStyleBackColor = True
        '
        'BackupEepromButton
        '
        Me.BackupEepromButton.Location = New System.Drawing.Point(9, 183)
        Me.BackupEepromButton.Name = "BackupEepromButton"
        Me.BackupEepromButton.Size = New System.Drawing.Size(150, 40)
        Me.BackupEepromButton.TabIndex = 5
        Me.BackupEepromButton.Text = "ECU RESET"
        Me.BackupEepromButton.UseVisualStyleBackColor = True
        '
        'SkipBootCheckBox
        '
        Me.SkipBootCheckBox.AutoSize = True
        Me.SkipBootCheckBox.Location = New System.Drawing.Point(9, 354)
        Me.SkipBootCheckBox.Name = "SkipBootCheckBox"
        Me.SkipBootCheckBox.Size = New System.Drawing.Size(124, 17)
        Me.SkipBootCheckBox.TabIndex = 8
        Me.SkipBootCheckBox.Text = ResourceStringTable.GetString(46638)
        Me.SkipBootCheckBox.UseVisualStyleBackColor = True
        '
        'EraseBlocksButton
        '
        Me.EraseBlocksButton.Location = New System.Drawing.Point(9, 308)
        Me.EraseBlocksButton.Name = "EraseBlocksButton"
        Me.EraseBlocksButton.Size = New System.Drawing.Size(150, 40)
        Me.EraseBlocksButton.TabIndex = 7
        Me.EraseBlocksButton.Text = "Clear DTC"
        Me.EraseBlocksButton.UseVisualStyleBackColor = True
        '
        'ReadDumpButton
        '
        Me.ReadDumpButton.Location = New System.Drawing.Point(9, 262)
        Me.ReadDumpButton.Name = "ReadDumpButton"
        Me.ReadDumpButton.Size = New System.Drawing.Size(150, 40)
        Me.ReadDumpButton.TabIndex = 6
        Me.ReadDumpButton.Text = "Read DTC"
        Me.ReadDumpButton.UseVisualStyleBackColor = True
        '
        'FlashHexButton
        '
        Me.FlashHexButton.Location = New System.Drawing.Point(9, 137)
        Me.FlashHexButton.Name = "FlashHexButton"
        Me.FlashHexButton.Size = New System.Drawing.Size(150, 40)
        Me.FlashHexButton.TabIndex = 4
        Me.FlashHexButton.Text = ResourceStringTable.GetString(46665)
        Me.FlashHexButton.UseVisualStyleBackColor = True
        '
        'TestGroup
        '
        Me.TestGroup.Controls.Add(Me.TestCommandCombo)
        Me.TestGroup.Controls.Add(Me.TestCommandLabel)
        Me.TestGroup.Controls.Add(Me.SendCustomButton)
        Me.TestGroup.Controls.Add(Me.CustomMessageBox)
        Me.TestGroup.Controls.Add(Me.WriteSerialButton)
        Me.TestGroup.Controls.Add(Me.HwRevHint)
        Me.TestGroup.Controls.Add(Me.HwDateHint)
        Me.TestGroup.Controls.Add(Me.HwDateLabel)
        Me.TestGroup.Controls.Add(Me.HwRevLabel)
        Me.TestGroup.Controls.Add(Me.SnLabel)
        Me.TestGroup.Controls.Add(Me.PnLabel)
        Me.TestGroup.Controls.Add(Me.HwDateBox)
        Me.TestGroup.Controls.Add(Me.HwRevBox)
        Me.TestGroup.Controls.Add(Me.SnBox)
        Me.TestGroup.Controls.Add(Me.PnBox)
        Me.TestGroup.Controls.Add(Me.WriteStatusButton)
        Me.TestGroup.Controls.Add(Me.HelloButton)
        Me.TestGroup.Controls.Add(Me.ReadStatusButton)
        Me.TestGroup.Location = New System.Drawing.Point(533, 9)
        Me.TestGroup.Name = "TestGroup"
        Me.TestGroup.Size = New System.Drawing.Size(168, 438)
        Me.TestGroup.TabIndex = 12
        Me.TestGroup.TabStop = False
        Me.TestGroup.Text = "FWs"
        '
        'TestCommandCombo
        '
        Me.TestCommandCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TestCommandCombo.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.TestCommandCombo.FormattingEnabled = True
        Me.TestCommandCombo.Location = New System.Drawing.Point(9, 332)
        Me.TestCommandCombo.Name = "TestCommandCombo"
        Me.TestCommandCombo.Size = New System.Drawing.Size(150, 23)
        Me.TestCommandCombo.TabIndex = 34
        '
        'TestCommandLabel
        '
        Me.TestCommandLabel.AutoSize = True
        Me.TestCommandLabel.Location = New System.Drawing.Point(6, 358)
        Me.TestCommandLabel.Name = "TestCommandLabel"
        Me.TestCommandLabel.Size = New System.Drawing.Size(81, 13)
        Me.TestCommandLabel.TabIndex = 33
        Me.TestCommandLabel.Text = ResourceStringTable.GetString(46471)
        '
        'SendCustomButton
        '
        Me.SendCustomButton.Location = New System.Drawing.Point(9, 401)
        Me.SendCustomButton.Name = "SendCustomButton"
        Me.SendCustomButton.Size = New System.Drawing.Size(150, 25)
        Me.SendCustomButton.TabIndex = 31
        Me.SendCustomButton.Text = ResourceStringTable.GetString(46571)
        Me.SendCustomButton.UseVisualStyleBackColor = True
        '
        'CustomMessageBox
        '
        Me.CustomMessageBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustomMessageBox.Location = New System.Drawing.Point(9, 374)
        Me.CustomMessageBox.Name = "CustomMessageBox"
        Me.CustomMessageBox.Size = New System.Drawing.Size(150, 21)
        Me.CustomMessageBox.TabIndex = 30
        '
        'WriteSerialButton
        '
        Me.WriteSerialButton.Location = New System.Drawing.Point(9, 249)
        Me.WriteSerialButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 16)
        Me.WriteSerialButton.Name = "WriteSerialButton"
        Me.WriteSerialButton.Size = New System.Drawing.Size(150, 25)
        Me.WriteSerialButton.TabIndex = 27
        Me.WriteSerialButton.Text = ResourceStringTable.GetString(46556)
        Me.WriteSerialButton.UseVisualStyleBackColor = True
        '
        'HwRevHint
        '
        Me.HwRevHint.AutoSize = True
        Me.HwRevHint.ForeColor = System.Drawing.Color.Gray
        Me.HwRevHint.Location = New System.Drawing.Point(58, 194)
        Me.HwRevHint.Name = "HwRevHint"
        Me.HwRevHint.Size = New System.Drawing.Size(39, 13)
        Me.HwRevHint.TabIndex = 20
        Me.HwRevHint.Text = "[MSB]"
        '
        'HwDateHint
        '
        Me.HwDateHint.AutoSize = True
        Me.HwDateHint.ForeColor = System.Drawing.Color.Gray
        Me.HwDateHint.Location = New System.Drawing.Point(58, 233)
        Me.HwDateHint.Name = "HwDateHint"
        Me.HwDateHint.Size = New System.Drawing.Size(78, 13)
        Me.HwDateHint.TabIndex = 19
        Me.HwDateHint.Text = ResourceStringTable.GetString(46394)
        '
        'HwDateLabel
        '
        Me.HwDateLabel.AutoSize = True
        Me.HwDateLabel.Location = New System.Drawing.Point(6, 213)
        Me.HwDateLabel.Name = "HwDateLabel"
        Me.HwDateLabel.Size = New System.Drawing.Size(49, 13)
        Me.HwDateLabel.TabIndex = 18
        Me.HwDateLabel.Text = ResourceStringTable.GetString(46336)
        '
        'HwRevLabel
        '
        Me.HwRevLabel.AutoSize = True
        Me.HwRevLabel.Location = New System.Drawing.Point(6, 174)
        Me.HwRevLabel.Name = "HwRevLabel"
        Me.HwRevLabel.Size = New System.Drawing.Size(46, 13)
        Me.HwRevLabel.TabIndex = 17
        Me.HwRevLabel.Text = "HW Date"
        '
        'SnLabel
        '
        Me.SnLabel.AutoSize = True
        Me.SnLabel.Location = New System.Drawing.Point(6, 148)
        Me.SnLabel.Name = "SnLabel"
        Me.SnLabel.Size = New System.Drawing.Size(27, 13)
        Me.SnLabel.TabIndex = 16
        Me.SnLabel.Text = "RSA"
        '
        'PnLabel
        '
        Me.PnLabel.AutoSize = True
        Me.PnLabel.Location = New System.Drawing.Point(6, 122)
        Me.PnLabel.Name = "PnLabel"
        Me.PnLabel.Size = New System.Drawing.Size(27, 13)
        Me.PnLabel.TabIndex = 15
        Me.PnLabel.Text = ResourceStringTable.GetString(46456)
        '
        'HwDateBox
        '
        Me.HwDateBox.Location = New System.Drawing.Point(61, 210)
        Me.HwDateBox.Name = "HwDateBox"
        Me.HwDateBox.Size = New System.Drawing.Size(98, 20)
        Me.HwDateBox.TabIndex = 26
        '
        'HwRevBox
        '
        Me.HwRevBox.Location = New System.Drawing.Point(61, 171)
        Me.HwRevBox.Name = "HwRevBox"
        Me.HwRevBox.Size = New System.Drawing.Size(98, 20)
        Me.HwRevBox.TabIndex = 25
        '
        'SnBox
        '
        Me.SnBox.Location = New System.Drawing.Point(61, 145)
        Me.SnBox.Name = "SnBox"
        Me.SnBox.Size = New System.Drawing.Size(98, 20)
        Me.SnBox.TabIndex = 24
        '
        'PnBox
        '
        Me.PnBox.Location = New System.Drawing.Point(61, 119)
        Me.PnBox.Name = "PnBox"
        Me.PnBox.Size = New System.Drawing.Size(98, 20)
        Me.PnBox.TabIndex = 23
        '
        'ProgramTestButton
        '
        Me.ProgramTestButton.Location = New System.Drawing.Point(9, 50)
        Me.ProgramTestButton.Name = "ProgramTestButton"
        Me.ProgramTestButton.Size = New System.Drawing.Size(150, 25)
        Me.ProgramTestButton.TabIndex = 41
        Me.ProgramTestButton.Text = "Manufacturer reset"
        Me.ProgramTestButton.UseVisualStyleBackColor = True
        '
        'ResetToBootButton
        '
        Me.ResetToBootButton.Location = New System.Drawing.Point(9, 19)
        Me.ResetToBootButton.Name = "ResetToBootButton"
        Me.ResetToBootButton.Size = New System.Drawing.Size(150, 25)
        Me.ResetToBootButton.TabIndex = 40
        Me.ResetToBootButton.Text = "Get Ver"
        Me.ResetToBootButton.UseVisualStyleBackColor = True
        '
        'ExtraGroup
        '
        Me.ExtraGroup.Controls.Add(Me.VerifyImageButton)
        Me.ExtraGroup.Controls.Add(Me.SetGinjCurrentButton)
        Me.ExtraGroup.Controls.Add(Me.GinjCurrentNumeric)
        Me.ExtraGroup.Controls.Add(Me.SetVrefButton)
        Me.ExtraGroup.Controls.Add(Me.VrefPwmNumeric)
        Me.ExtraGroup.Controls.Add(Me.GinjChannelNumeric)
        Me.ExtraGroup.Controls.Add(Me.JumpToBootButton)
        Me.ExtraGroup.Controls.Add(Me.VrefHint)
        Me.ExtraGroup.Controls.Add(Me.VrefLabel)
        Me.ExtraGroup.Controls.Add(Me.UnlockKeyBox)
        Me.ExtraGroup.Controls.Add(Me.WriteSerialGmButton)
        Me.ExtraGroup.Controls.Add(Me.GmRevHint)
        Me.ExtraGroup.Controls.Add(Me.GmDateHint)
        Me.ExtraGroup.Controls.Add(Me.GmDateLabel)
        Me.ExtraGroup.Controls.Add(Me.GmRevLabel)
        Me.ExtraGroup.Controls.Add(Me.GmSnLabel)
        Me.ExtraGroup.Controls.Add(Me.GmPnLabel)
        Me.ExtraGroup.Controls.Add(Me.GmDateBox)
        Me.ExtraGroup.Controls.Add(Me.GmRevBox)
        Me.ExtraGroup.Controls.Add(Me.GmSnBox)
        Me.ExtraGroup.Controls.Add(Me.GmPnBox)
        Me.ExtraGroup.Controls.Add(Me.ProgramTestButton)
        Me.ExtraGroup.Controls.Add(Me.ResetToBootButton)
        Me.ExtraGroup.Location = New System.Drawing.Point(707, 9)
        Me.ExtraGroup.Name = "ExtraGroup"
        Me.ExtraGroup.Size = New System.Drawing.Size(168, 599)
        Me.ExtraGroup.TabIndex = 13
        Me.ExtraGroup.TabStop = False
        Me.ExtraGroup.Text = "Diag TX Serial Number"
        '
        'VerifyImageButton
        '
        Me.VerifyImageButton.Location = New System.Drawing.Point(9, 525)
        Me.VerifyImageButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 16)
        Me.VerifyImageButton.Name = "VerifyImageButton"
        Me.VerifyImageButton.Size = New System.Drawing.Size(150, 56)
        Me.VerifyImageButton.TabIndex = 55
        Me.VerifyImageButton.Text = "0x20"
        Me.VerifyImageButton.UseVisualStyleBackColor = True
        '
        'SetGinjCurrentButton
        '
        Me.SetGinjCurrentButton.Location = New System.Drawing.Point(58, 427)
        Me.SetGinjCurrentButton.Name = "SetGinjCurrentButton"
        Me.SetGinjCurrentButton.Size = New System.Drawing.Size(101, 25)
        Me.SetGinjCurrentButton.TabIndex = 54
        Me.SetGinjCurrentButton.Text = "Connect"
        Me.SetGinjCurrentButton.UseVisualStyleBackColor = True
        '
        'GinjCurrentNumeric
        '
        Me.GinjCurrentNumeric.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GinjCurrentNumeric.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.GinjCurrentNumeric.Location = New System.Drawing.Point(58, 395)
        Me.GinjCurrentNumeric.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.GinjCurrentNumeric.Name = "GinjCurrentNumeric"
        Me.GinjCurrentNumeric.Size = New System.Drawing.Size(101, 26)
        Me.GinjCurrentNumeric.TabIndex = 53
        Me.GinjCurrentNumeric.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GinjCurrentNumeric.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'SetVrefButton
        '
        Me.SetVrefButton.Location = New System.Drawing.Point(58, 364)
        Me.SetVrefButton.Name = "SetVrefButton"
        Me.SetVrefButton.Size = New System.Drawing.Size(101, 25)
        Me.SetVrefButton.TabIndex = 51
        Me.SetVrefButton.Text = ResourceStringTable.GetString(46192)
        Me.SetVrefButton.UseVisualStyleBackColor = True
        '
        'VrefPwmNumeric
        '
        Me.VrefPwmNumeric.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VrefPwmNumeric.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.VrefPwmNumeric.Location = New System.Drawing.Point(58, 332)
        Me.VrefPwmNumeric.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.VrefPwmNumeric.Name = "VrefPwmNumeric"
        Me.VrefPwmNumeric.Size = New System.Drawing.Size(101, 26)
        Me.VrefPwmNumeric.TabIndex = 50
        Me.VrefPwmNumeric.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.VrefPwmNumeric.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.VrefPwmNumeric.Value = New Decimal(New Integer() {2500, 0, 0, 0})
        '
        'GinjChannelNumeric
        '
        Me.GinjChannelNumeric.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GinjChannelNumeric.Location = New System.Drawing.Point(9, 332)
        Me.GinjChannelNumeric.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.GinjChannelNumeric.Name = "GinjChannelNumeric"
        Me.GinjChannelNumeric.Size = New System.Drawing.Size(43, 26)
        Me.GinjChannelNumeric.TabIndex = 49
        Me.GinjChannelNumeric.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GinjChannelNumeric.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'JumpToBootButton
        '
        Me.JumpToBootButton.Location = New System.Drawing.Point(9, 81)
        Me.JumpToBootButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.JumpToBootButton.Name = "JumpToBootButton"
        Me.JumpToBootButton.Size = New System.Drawing.Size(150, 25)
        Me.JumpToBootButton.TabIndex = 48
        Me.JumpToBootButton.Text = ResourceStringTable.GetString(48053)
        Me.JumpToBootButton.UseVisualStyleBackColor = True
        '
        'VrefHint
        '
        Me.VrefHint.AutoSize = True
        Me.VrefHint.ForeColor = System.Drawing.Color.Gray
        Me.VrefHint.Location = New System.Drawing.Point(58, 272)
        Me.VrefHint.Name = "VrefHint"
        Me.VrefHint.Size = New System.Drawing.Size(59, 13)
        Me.VrefHint.TabIndex = 36
        Me.VrefHint.Text = "ECU PN (>)"
        '
        'VrefLabel
        '
        Me.VrefLabel.AutoSize = True
        Me.VrefLabel.Location = New System.Drawing.Point(6, 252)
        Me.VrefLabel.Name = "VrefLabel"
        Me.VrefLabel.Size = New System.Drawing.Size(45, 13)
        Me.VrefLabel.TabIndex = 35
        Me.VrefLabel.Text = "ECU PN"
        '
        'UnlockKeyBox
        '
        Me.UnlockKeyBox.Location = New System.Drawing.Point(61, 249)
        Me.UnlockKeyBox.Name = "UnlockKeyBox"
        Me.UnlockKeyBox.Size = New System.Drawing.Size(98, 20)
        Me.UnlockKeyBox.TabIndex = 46
        '
        'WriteSerialGmButton
        '
        Me.WriteSerialGmButton.Location = New System.Drawing.Point(9, 288)
        Me.WriteSerialGmButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 16)
        Me.WriteSerialGmButton.Name = "WriteSerialGmButton"
        Me.WriteSerialGmButton.Size = New System.Drawing.Size(150, 25)
        Me.WriteSerialGmButton.TabIndex = 47
        Me.WriteSerialGmButton.Text = ResourceStringTable.GetString(46556)
        Me.WriteSerialGmButton.UseVisualStyleBackColor = True
        '
        'GmRevHint
        '
        Me.GmRevHint.AutoSize = True
        Me.GmRevHint.ForeColor = System.Drawing.Color.Gray
        Me.GmRevHint.Location = New System.Drawing.Point(58, 194)
        Me.GmRevHint.Name = "GmRevHint"
        Me.GmRevHint.Size = New System.Drawing.Size(39, 13)
        Me.GmRevHint.TabIndex = 33
        Me.GmRevHint.Text = "[MSB]"
        '
        'GmDateHint
        '
        Me.GmDateHint.AutoSize = True
        Me.GmDateHint.ForeColor = System.Drawing.Color.Gray
        Me.GmDateHint.Location = New System.Drawing.Point(58, 233)
        Me.GmDateHint.Name = "GmDateHint"
        Me.GmDateHint.Size = New System.Drawing.Size(78, 13)
        Me.GmDateHint.TabIndex = 32
        Me.GmDateHint.Text = ResourceStringTable.GetString(46394)
        '
        'GmDateLabel
        '
        Me.GmDateLabel.AutoSize = True
        Me.GmDateLabel.Location = New System.Drawing.Point(6, 213)
        Me.GmDateLabel.Name = "GmDateLabel"
        Me.GmDateLabel.Size = New System.Drawing.Size(49, 13)
        Me.GmDateLabel.TabIndex = 31
        Me.GmDateLabel.Text = ResourceStringTable.GetString(46336)
        '
        'GmRevLabel
        '
        Me.GmRevLabel.AutoSize = True
        Me.GmRevLabel.Location = New System.Drawing.Point(6, 174)
        Me.GmRevLabel.Name = "GmRevLabel"
        Me.GmRevLabel.Size = New System.Drawing.Size(46, 13)
        Me.GmRevLabel.TabIndex = 30
        Me.GmRevLabel.Text = "HW Date"
        '
        'GmSnLabel
        '
        Me.GmSnLabel.AutoSize = True
        Me.GmSnLabel.Location = New System.Drawing.Point(6, 148)
        Me.GmSnLabel.Name = "GmSnLabel"
        Me.GmSnLabel.Size = New System.Drawing.Size(27, 13)
        Me.GmSnLabel.TabIndex = 29
        Me.GmSnLabel.Text = "RSA"
        '
        'GmPnLabel
        '
        Me.GmPnLabel.AutoSize = True
        Me.GmPnLabel.Location = New System.Drawing.Point(6, 122)
        Me.GmPnLabel.Name = "GmPnLabel"
        Me.GmPnLabel.Size = New System.Drawing.Size(27, 13)
        Me.GmPnLabel.TabIndex = 28
        Me.GmPnLabel.Text = ResourceStringTable.GetString(46456)
        '
        'GmDateBox
        '
        Me.GmDateBox.Location = New System.Drawing.Point(61, 210)
        Me.GmDateBox.Name = "GmDateBox"
        Me.GmDateBox.Size = New System.Drawing.Size(98, 20)
        Me.GmDateBox.TabIndex = 45
        '
        'GmRevBox
        '
        Me.GmRevBox.Location = New System.Drawing.Point(61, 171)
        Me.GmRevBox.Name = "GmRevBox"
        Me.GmRevBox.Size = New System.Drawing.Size(98, 20)
        Me.GmRevBox.TabIndex = 44
        '
        'GmSnBox
        '
        Me.GmSnBox.Location = New System.Drawing.Point(61, 145)
        Me.GmSnBox.Name = "GmSnBox"
        Me.GmSnBox.Size = New System.Drawing.Size(98, 20)
        Me.GmSnBox.TabIndex = 43
        '
        'GmPnBox
        '
        Me.GmPnBox.Location = New System.Drawing.Point(61, 119)
        Me.GmPnBox.Name = "GmPnBox"
        Me.GmPnBox.Size = New System.Drawing.Size(98, 20)
        Me.GmPnBox.TabIndex = 42
        '
        'SecurityGroup
        '
        Me.SecurityGroup.Controls.Add(Me.GmKeyButton)
        Me.SecurityGroup.Controls.Add(Me.WriteTestPatternButton)
        Me.SecurityGroup.Location = New System.Drawing.Point(359, 392)
        Me.SecurityGroup.Name = "SecurityGroup"
        Me.SecurityGroup.Size = New System.Drawing.Size(168, 84)
        Me.SecurityGroup.TabIndex = 23
        Me.SecurityGroup.TabStop = False
        Me.SecurityGroup.Text = ResourceStringTable.GetString(47996)
        '
        'GmKeyButton
        '
        Me.GmKeyButton.Location = New System.Drawing.Point(9, 50)
        Me.GmKeyButton.Name = "GmKeyButton"
        Me.GmKeyButton.Size = New System.Drawing.Size(150, 25)
        Me.GmKeyButton.TabIndex = 10
        Me.GmKeyButton.Text = "Write"
        Me.GmKeyButton.UseVisualStyleBackColor = True
        '
        'WriteTestPatternButton
        '
        Me.WriteTestPatternButton.Location = New System.Drawing.Point(9, 19)
        Me.WriteTestPatternButton.Name = "WriteTestPatternButton"
        Me.WriteTestPatternButton.Size = New System.Drawing.Size(150, 25)
        Me.WriteTestPatternButton.TabIndex = 9
        Me.WriteTestPatternButton.Text = "Reverse"
        Me.WriteTestPatternButton.UseVisualStyleBackColor = True
        '
        'DiagGroup
        '
        Me.DiagGroup.Controls.Add(Me.FreezeFrameButton)
        Me.DiagGroup.Controls.Add(Me.DtcButton)
        Me.DiagGroup.Controls.Add(Me.DiagDataButton)
        Me.DiagGroup.Controls.Add(Me.SendResetDiagButton)
        Me.DiagGroup.Location = New System.Drawing.Point(533, 453)
        Me.DiagGroup.Name = "DiagGroup"
        Me.DiagGroup.Size = New System.Drawing.Size(168, 155)
        Me.DiagGroup.TabIndex = 24
        Me.DiagGroup.TabStop = False
        Me.DiagGroup.Text = ResourceStringTable.GetString(47749)
        '
        'FreezeFrameButton
        '
        Me.FreezeFrameButton.Location = New System.Drawing.Point(9, 112)
        Me.FreezeFrameButton.Name = "FreezeFrameButton"
        Me.FreezeFrameButton.Size = New System.Drawing.Size(150, 25)
        Me.FreezeFrameButton.TabIndex = 12
        Me.FreezeFrameButton.Text = ResourceStringTable.GetString(47849)
        Me.FreezeFrameButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.FreezeFrameButton.UseVisualStyleBackColor = True
        '
        'DtcButton
        '
        Me.DtcButton.Location = New System.Drawing.Point(9, 81)
        Me.DtcButton.Name = "DtcButton"
        Me.DtcButton.Size = New System.Drawing.Size(150, 25)
        Me.DtcButton.TabIndex = 11
        Me.DtcButton.Text = ResourceStringTable.GetString(47816)
        Me.DtcButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DtcButton.UseVisualStyleBackColor = True
        '
        'DiagDataButton
        '
        Me.DiagDataButton.Location = New System.Drawing.Point(9, 50)
        Me.DiagDataButton.Name = "DiagDataButton"
        Me.DiagDataButton.Size = New System.Drawing.Size(150, 25)
        Me.DiagDataButton.TabIndex = 10
        Me.DiagDataButton.Text = ResourceStringTable.GetString(47662)
        Me.DiagDataButton.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.DiagDataButton.UseVisualStyleBackColor = True
        '
        'SendResetDiagButton
        '
        Me.SendResetDiagButton.Location = New System.Drawing.Point(9, 19)
        Me.SendResetDiagButton.Name = "SendResetDiagButton"
        Me.SendResetDiagButton.Size = New System.Drawing.Size(150, 25)
        Me.SendResetDiagButton.TabIndex = 9
        Me.SendResetDiagButton.Text = ResourceStringTable.GetString(47631)
        Me.SendResetDiagButton.UseVisualStyleBackColor = True
        '
        'FirmwareGroup
        '
        Me.FirmwareGroup.Controls.Add(Me.LoadSerialFileButton)
        Me.FirmwareGroup.Controls.Add(Me.RadioDefaultFirmware)
        Me.FirmwareGroup.Controls.Add(Me.RadioFromFile)
        Me.FirmwareGroup.Controls.Add(Me.BrowseRsaButton)
        Me.FirmwareGroup.Controls.Add(Me.RsaFileBox)
        Me.FirmwareGroup.Controls.Add(Me.RsaRevHint)
        Me.FirmwareGroup.Controls.Add(Me.RsaDateHint)
        Me.FirmwareGroup.Controls.Add(Me.RsaDateLabel)
        Me.FirmwareGroup.Controls.Add(Me.RsaSnLabel)
        Me.FirmwareGroup.Controls.Add(Me.RsaRevLabel)
        Me.FirmwareGroup.Controls.Add(Me.RsaPnLabel)
        Me.FirmwareGroup.Controls.Add(Me.RsaDateBox)
        Me.FirmwareGroup.Controls.Add(Me.RsaRevBox)
        Me.FirmwareGroup.Controls.Add(Me.RsaSnBox)
        Me.FirmwareGroup.Controls.Add(Me.RsaPnBox)
        Me.FirmwareGroup.Controls.Add(Me.ProgramFirmwareButton)
        Me.FirmwareGroup.Location = New System.Drawing.Point(881, 9)
        Me.FirmwareGroup.Name = "FirmwareGroup"
        Me.FirmwareGroup.Size = New System.Drawing.Size(168, 599)
        Me.FirmwareGroup.TabIndex = 25
        Me.FirmwareGroup.TabStop = False
        Me.FirmwareGroup.Text = ResourceStringTable.GetString(47638)
        '
        'LoadSerialFileButton
        '
        Me.LoadSerialFileButton.Location = New System.Drawing.Point(11, 432)
        Me.LoadSerialFileButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.LoadSerialFileButton.Name = "LoadSerialFileButton"
        Me.LoadSerialFileButton.Size = New System.Drawing.Size(150, 25)
        Me.LoadSerialFileButton.TabIndex = 41
        Me.LoadSerialFileButton.Text = "Run EPT Sequence"
        Me.LoadSerialFileButton.UseVisualStyleBackColor = True
        '
        'RadioDefaultFirmware
        '
        Me.RadioDefaultFirmware.AutoSize = True
        Me.RadioDefaultFirmware.Checked = True
        Me.RadioDefaultFirmware.Location = New System.Drawing.Point(11, 226)
        Me.RadioDefaultFirmware.Name = "RadioDefaultFirmware"
        Me.RadioDefaultFirmware.Size = New System.Drawing.Size(89, 17)
        Me.RadioDefaultFirmware.TabIndex = 40
        Me.RadioDefaultFirmware.TabStop = True
        Me.RadioDefaultFirmware.Text = ResourceStringTable.GetString(47706)
        Me.RadioDefaultFirmware.UseVisualStyleBackColor = True
        '
        'RadioFromFile
        '
        Me.RadioFromFile.AutoSize = True
        Me.RadioFromFile.Location = New System.Drawing.Point(11, 203)
        Me.RadioFromFile.Name = "RadioFromFile"
        Me.RadioFromFile.Size = New System.Drawing.Size(81, 17)
        Me.RadioFromFile.TabIndex = 39
        Me.RadioFromFile.Text = ResourceStringTable.GetString(47539)
        Me.RadioFromFile.UseVisualStyleBackColor = True
        '
        'BrowseRsaButton
        '
        Me.BrowseRsaButton.Location = New System.Drawing.Point(11, 151)
        Me.BrowseRsaButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.BrowseRsaButton.Name = "BrowseRsaButton"
        Me.BrowseRsaButton.Size = New System.Drawing.Size(150, 26)
        Me.BrowseRsaButton.TabIndex = 38
        Me.BrowseRsaButton.Text = "Send Custom Msg"
        Me.BrowseRsaButton.UseVisualStyleBackColor = True
        '
        'RsaFileBox
        '
        Me.RsaFileBox.Location = New System.Drawing.Point(11, 19)
        Me.RsaFileBox.Multiline = True
        Me.RsaFileBox.Name = "RsaFileBox"
        Me.RsaFileBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.RsaFileBox.Size = New System.Drawing.Size(150, 126)
        Me.RsaFileBox.TabIndex = 37
        '
        'RsaRevHint
        '
        Me.RsaRevHint.AutoSize = True
        Me.RsaRevHint.ForeColor = System.Drawing.Color.Gray
        Me.RsaRevHint.Location = New System.Drawing.Point(60, 377)
        Me.RsaRevHint.Name = "RsaRevHint"
        Me.RsaRevHint.Size = New System.Drawing.Size(39, 13)
        Me.RsaRevHint.TabIndex = 32
        Me.RsaRevHint.Text = "[MSB]"
        '
        'RsaDateHint
        '
        Me.RsaDateHint.AutoSize = True
        Me.RsaDateHint.ForeColor = System.Drawing.Color.Gray
        Me.RsaDateHint.Location = New System.Drawing.Point(60, 416)
        Me.RsaDateHint.Name = "RsaDateHint"
        Me.RsaDateHint.Size = New System.Drawing.Size(78, 13)
        Me.RsaDateHint.TabIndex = 31
        Me.RsaDateHint.Text = ResourceStringTable.GetString(46394)
        '
        'RsaDateLabel
        '
        Me.RsaDateLabel.AutoSize = True
        Me.RsaDateLabel.Location = New System.Drawing.Point(8, 396)
        Me.RsaDateLabel.Name = "RsaDateLabel"
        Me.RsaDateLabel.Size = New System.Drawing.Size(49, 13)
        Me.RsaDateLabel.TabIndex = 30
        Me.RsaDateLabel.Text = ResourceStringTable.GetString(46336)
        '
        'RsaSnLabel
        '
        Me.RsaSnLabel.AutoSize = True
        Me.RsaSnLabel.Location = New System.Drawing.Point(8, 357)
        Me.RsaSnLabel.Name = "RsaSnLabel"
        Me.RsaSnLabel.Size = New System.Drawing.Size(46, 13)
        Me.RsaSnLabel.TabIndex = 29
        Me.RsaSnLabel.Text = "HW Date"
        '
        'RsaRevLabel
        '
        Me.RsaRevLabel.AutoSize = True
        Me.RsaRevLabel.Location = New System.Drawing.Point(8, 331)
        Me.RsaRevLabel.Name = "RsaRevLabel"
        Me.RsaRevLabel.Size = New System.Drawing.Size(27, 13)
        Me.RsaRevLabel.TabIndex = 28
        Me.RsaRevLabel.Text = "RSA"
        '
        'RsaPnLabel
        '
        Me.RsaPnLabel.AutoSize = True
        Me.RsaPnLabel.Location = New System.Drawing.Point(8, 305)
        Me.RsaPnLabel.Name = "RsaPnLabel"
        Me.RsaPnLabel.Size = New System.Drawing.Size(27, 13)
        Me.RsaPnLabel.TabIndex = 27
        Me.RsaPnLabel.Text = ResourceStringTable.GetString(46456)
        '
        'RsaDateBox
        '
        Me.RsaDateBox.Location = New System.Drawing.Point(63, 393)
        Me.RsaDateBox.Name = "RsaDateBox"
        Me.RsaDateBox.Size = New System.Drawing.Size(98, 20)
        Me.RsaDateBox.TabIndex = 36
        '
        'RsaRevBox
        '
        Me.RsaRevBox.Location = New System.Drawing.Point(63, 354)
        Me.RsaRevBox.Name = "RsaRevBox"
        Me.RsaRevBox.Size = New System.Drawing.Size(98, 20)
        Me.RsaRevBox.TabIndex = 35
        '
        'RsaSnBox
        '
        Me.RsaSnBox.Location = New System.Drawing.Point(63, 328)
        Me.RsaSnBox.Name = "RsaSnBox"
        Me.RsaSnBox.Size = New System.Drawing.Size(98, 20)
        Me.RsaSnBox.TabIndex = 34
        '
        'RsaPnBox
        '
        Me.RsaPnBox.Location = New System.Drawing.Point(63, 302)
        Me.RsaPnBox.Name = "RsaPnBox"
        Me.RsaPnBox.Size = New System.Drawing.Size(98, 20)
        Me.RsaPnBox.TabIndex = 33
        '
        'ProgramFirmwareButton
        '
        Me.ProgramFirmwareButton.Location = New System.Drawing.Point(11, 249)
        Me.ProgramFirmwareButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.ProgramFirmwareButton.Name = "ProgramFirmwareButton"
        Me.ProgramFirmwareButton.Size = New System.Drawing.Size(150, 40)
        Me.ProgramFirmwareButton.TabIndex = 2
        Me.ProgramFirmwareButton.Text = ResourceStringTable.GetString(47457)
        Me.ProgramFirmwareButton.UseVisualStyleBackColor = True
        '
        'Worker
        '
        Me.Worker.WorkerReportsProgress = True
        Me.Worker.WorkerSupportsCancellation = True
        '
        'GinjTestCurrentNumeric
        '
        Me.GinjTestCurrentNumeric.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GinjTestCurrentNumeric.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.GinjTestCurrentNumeric.Location = New System.Drawing.Point(417, 488)
        Me.GinjTestCurrentNumeric.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.GinjTestCurrentNumeric.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.GinjTestCurrentNumeric.Name = "GinjTestCurrentNumeric"
        Me.GinjTestCurrentNumeric.Size = New System.Drawing.Size(101, 26)
        Me.GinjTestCurrentNumeric.TabIndex = 54
        Me.GinjTestCurrentNumeric.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GinjTestCurrentNumeric.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.GinjTestCurrentNumeric.Value = New Decimal(New Integer() {2500, 0, 0, 0})
        '
        'GinjTestDurationNumeric
        '
        Me.GinjTestDurationNumeric.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GinjTestDurationNumeric.Location = New System.Drawing.Point(417, 520)
        Me.GinjTestDurationNumeric.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.GinjTestDurationNumeric.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.GinjTestDurationNumeric.Name = "GinjTestDurationNumeric"
        Me.GinjTestDurationNumeric.Size = New System.Drawing.Size(101, 26)
        Me.GinjTestDurationNumeric.TabIndex = 55
        Me.GinjTestDurationNumeric.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GinjTestDurationNumeric.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.GinjTestDurationNumeric.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'GinjCurrentLabel
        '
        Me.GinjCurrentLabel.AutoSize = True
        Me.GinjCurrentLabel.ForeColor = System.Drawing.Color.Gray
        Me.GinjCurrentLabel.Location = New System.Drawing.Point(365, 495)
        Me.GinjCurrentLabel.Name = "GinjCurrentLabel"
        Me.GinjCurrentLabel.Size = New System.Drawing.Size(31, 13)
        Me.GinjCurrentLabel.TabIndex = 56
        Me.GinjCurrentLabel.Text = ResourceStringTable.GetString(47269)
        '
        'GinjDurationLabel
        '
        Me.GinjDurationLabel.AutoSize = True
        Me.GinjDurationLabel.ForeColor = System.Drawing.Color.Gray
        Me.GinjDurationLabel.Location = New System.Drawing.Point(365, 527)
        Me.GinjDurationLabel.Name = "GinjDurationLabel"
        Me.GinjDurationLabel.Size = New System.Drawing.Size(45, 13)
        Me.GinjDurationLabel.TabIndex = 57
        Me.GinjDurationLabel.Text = ResourceStringTable.GetString(47289)
        '
        'GinjStartButton
        '
        Me.GinjStartButton.Location = New System.Drawing.Point(417, 552)
        Me.GinjStartButton.Name = "GinjStartButton"
        Me.GinjStartButton.Size = New System.Drawing.Size(101, 25)
        Me.GinjStartButton.TabIndex = 56
        Me.GinjStartButton.Text = ResourceStringTable.GetString(47263)
        Me.GinjStartButton.UseVisualStyleBackColor = True
        '
        'GinjStopButton
        '
        Me.GinjStopButton.Location = New System.Drawing.Point(417, 583)
        Me.GinjStopButton.Name = "GinjStopButton"
        Me.GinjStopButton.Size = New System.Drawing.Size(101, 25)
        Me.GinjStopButton.TabIndex = 58
        Me.GinjStopButton.Text = ResourceStringTable.GetString(47358)
        Me.GinjStopButton.UseVisualStyleBackColor = True
        '
        'Form_TestStatus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1056, 619)
        Me.Controls.Add(Me.GinjStopButton)
        Me.Controls.Add(Me.GinjStartButton)
        Me.Controls.Add(Me.GinjDurationLabel)
        Me.Controls.Add(Me.GinjCurrentLabel)
        Me.Controls.Add(Me.GinjTestDurationNumeric)
        Me.Controls.Add(Me.GinjTestCurrentNumeric)
        Me.Controls.Add(Me.FirmwareGroup)
        Me.Controls.Add(Me.DiagGroup)
        Me.Controls.Add(Me.SecurityGroup)
        Me.Controls.Add(Me.ExtraGroup)
        Me.Controls.Add(Me.TestGroup)
        Me.Controls.Add(Me.BootGroup)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.LogTextBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_TestStatus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Diagnostic"
        Me.BootGroup.ResumeLayout(False)
        Me.BootGroup.PerformLayout()
        Me.TestGroup.ResumeLayout(False)
        Me.TestGroup.PerformLayout()
        Me.ExtraGroup.ResumeLayout(False)
        Me.ExtraGroup.PerformLayout()
        CType(Me.GinjCurrentNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VrefPwmNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GinjChannelNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SecurityGroup.ResumeLayout(False)
        Me.DiagGroup.ResumeLayout(False)
        Me.FirmwareGroup.ResumeLayout(False)
        Me.FirmwareGroup.PerformLayout()
        CType(Me.GinjTestCurrentNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GinjTestDurationNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LogTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SendTestStatusButton As System.Windows.Forms.Button
    Friend WithEvents TestStatusCombo As System.Windows.Forms.ComboBox
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents TestStatusLabel As System.Windows.Forms.Label
    Friend WithEvents ReadEcuInfoButton As System.Windows.Forms.Button
    Friend WithEvents HelloButton As System.Windows.Forms.Button
    Friend WithEvents ReadStatusButton As System.Windows.Forms.Button
    Friend WithEvents WriteStatusButton As System.Windows.Forms.Button
    Friend WithEvents BootGroup As System.Windows.Forms.GroupBox
    Friend WithEvents TestGroup As System.Windows.Forms.GroupBox
    Friend WithEvents HwDateBox As System.Windows.Forms.TextBox
    Friend WithEvents HwRevBox As System.Windows.Forms.TextBox
    Friend WithEvents SnBox As System.Windows.Forms.TextBox
    Friend WithEvents PnBox As System.Windows.Forms.TextBox
    Friend WithEvents HwDateLabel As System.Windows.Forms.Label
    Friend WithEvents HwRevLabel As System.Windows.Forms.Label
    Friend WithEvents SnLabel As System.Windows.Forms.Label
    Friend WithEvents PnLabel As System.Windows.Forms.Label
    Friend WithEvents HwDateHint As System.Windows.Forms.Label
    Friend WithEvents HwRevHint As System.Windows.Forms.Label
    Friend WithEvents WriteSerialButton As System.Windows.Forms.Button
    Friend WithEvents FlashHexButton As System.Windows.Forms.Button
    Friend WithEvents ReadDumpButton As System.Windows.Forms.Button
    Friend WithEvents EraseBlocksButton As System.Windows.Forms.Button
    Friend WithEvents ResetToBootButton As System.Windows.Forms.Button
    Friend WithEvents SkipBootCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ProgramTestButton As System.Windows.Forms.Button
    Friend WithEvents BackupEepromButton As System.Windows.Forms.Button
    Friend WithEvents ExtraGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SecurityGroup As System.Windows.Forms.GroupBox
    Friend WithEvents GmKeyButton As System.Windows.Forms.Button
    Friend WithEvents WriteTestPatternButton As System.Windows.Forms.Button
    Friend WithEvents WriteSerialGmButton As System.Windows.Forms.Button
    Friend WithEvents GmRevHint As System.Windows.Forms.Label
    Friend WithEvents GmDateHint As System.Windows.Forms.Label
    Friend WithEvents GmDateLabel As System.Windows.Forms.Label
    Friend WithEvents GmRevLabel As System.Windows.Forms.Label
    Friend WithEvents GmSnLabel As System.Windows.Forms.Label
    Friend WithEvents GmPnLabel As System.Windows.Forms.Label
    Friend WithEvents GmDateBox As System.Windows.Forms.TextBox
    Friend WithEvents GmRevBox As System.Windows.Forms.TextBox
    Friend WithEvents GmSnBox As System.Windows.Forms.TextBox
    Friend WithEvents GmPnBox As System.Windows.Forms.TextBox
    Friend WithEvents VrefHint As System.Windows.Forms.Label
    Friend WithEvents VrefLabel As System.Windows.Forms.Label
    Friend WithEvents UnlockKeyBox As System.Windows.Forms.TextBox
    Friend WithEvents EepromCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SendCustomButton As System.Windows.Forms.Button
    Friend WithEvents CustomMessageBox As System.Windows.Forms.TextBox
    Friend WithEvents JumpToBootButton As System.Windows.Forms.Button
    Friend WithEvents TestCommandLabel As System.Windows.Forms.Label
    Friend WithEvents TestCommandCombo As System.Windows.Forms.ComboBox
    Friend WithEvents SetVrefButton As System.Windows.Forms.Button
    Friend WithEvents VrefPwmNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents GinjChannelNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents SetGinjCurrentButton As System.Windows.Forms.Button
    Friend WithEvents GinjCurrentNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents DiagGroup As System.Windows.Forms.GroupBox
    Friend WithEvents SendResetDiagButton As System.Windows.Forms.Button
    Friend WithEvents FirmwareGroup As System.Windows.Forms.GroupBox
    Friend WithEvents RsaRevHint As System.Windows.Forms.Label
    Friend WithEvents RsaDateHint As System.Windows.Forms.Label
    Friend WithEvents RsaDateLabel As System.Windows.Forms.Label
    Friend WithEvents RsaSnLabel As System.Windows.Forms.Label
    Friend WithEvents RsaRevLabel As System.Windows.Forms.Label
    Friend WithEvents RsaPnLabel As System.Windows.Forms.Label
    Friend WithEvents RsaDateBox As System.Windows.Forms.TextBox
    Friend WithEvents RsaRevBox As System.Windows.Forms.TextBox
    Friend WithEvents RsaSnBox As System.Windows.Forms.TextBox
    Friend WithEvents RsaPnBox As System.Windows.Forms.TextBox
    Friend WithEvents ProgramFirmwareButton As System.Windows.Forms.Button
    Friend WithEvents Worker As System.ComponentModel.BackgroundWorker
    Friend WithEvents RsaFileBox As System.Windows.Forms.TextBox
    Friend WithEvents BrowseRsaButton As System.Windows.Forms.Button
    Friend WithEvents RadioDefaultFirmware As System.Windows.Forms.RadioButton
    Friend WithEvents RadioFromFile As System.Windows.Forms.RadioButton
    Friend WithEvents LoadSerialFileButton As System.Windows.Forms.Button
    Friend WithEvents FreezeFrameButton As System.Windows.Forms.Button
    Friend WithEvents DtcButton As System.Windows.Forms.Button
    Friend WithEvents DiagDataButton As System.Windows.Forms.Button
    Friend WithEvents VerifyImageButton As System.Windows.Forms.Button
    Friend WithEvents GinjTestCurrentNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents GinjTestDurationNumeric As System.Windows.Forms.NumericUpDown
    Friend WithEvents GinjCurrentLabel As System.Windows.Forms.Label
    Friend WithEvents GinjDurationLabel As System.Windows.Forms.Label
    Friend WithEvents GinjStartButton As System.Windows.Forms.Button
    Friend WithEvents GinjStopButton As System.Windows.Forms.Button
End Class
