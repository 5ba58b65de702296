<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_TestStatus_37
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LogBox = New System.Windows.Forms.TextBox()
        Me.ApplyStatusButton = New System.Windows.Forms.Button()
        Me.StatusSelector = New System.Windows.Forms.ComboBox()
        Me.StepLabel = New System.Windows.Forms.Label()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.ReadInfoButton = New System.Windows.Forms.Button()
        Me.HelloButton = New System.Windows.Forms.Button()
        Me.ReadStatusButton = New System.Windows.Forms.Button()
        Me.WriteStatusButton = New System.Windows.Forms.Button()
        Me.BootGroup = New System.Windows.Forms.GroupBox()
        Me.FastModeCheck = New System.Windows.Forms.CheckBox()
        Me.DisconnectButton = New System.Windows.Forms.Button()
        Me.SkipResetCheck = New System.Windows.Forms.CheckBox()
        Me.EraseButton = New System.Windows.Forms.Button()
        Me.FlashFileButton = New System.Windows.Forms.Button()
        Me.TestGroup = New System.Windows.Forms.GroupBox()
        Me.TestStepSelector = New System.Windows.Forms.ComboBox()
        Me.CustomMsgLabel = New System.Windows.Forms.Label()
        Me.SendCustomButton = New System.Windows.Forms.Button()
        Me.CustomMsgBox = New System.Windows.Forms.TextBox()
        Me.WriteSerialButton = New System.Windows.Forms.Button()
        Me.NoteLabel = New System.Windows.Forms.Label()
        Me.WarningLabel = New System.Windows.Forms.Label()
        Me.HwDateLabel = New System.Windows.Forms.Label()
        Me.HwRevLabel = New System.Windows.Forms.Label()
        Me.SerialLabel = New System.Windows.Forms.Label()
        Me.PartNumberLabel = New System.Windows.Forms.Label()
        Me.HwDateBox = New System.Windows.Forms.TextBox()
        Me.HwRevBox = New System.Windows.Forms.TextBox()
        Me.SerialBox = New System.Windows.Forms.TextBox()
        Me.PartNumberBox = New System.Windows.Forms.TextBox()
        Me.Worker = New System.ComponentModel.BackgroundWorker()
        Me.GinjStartUpDown = New System.Windows.Forms.NumericUpDown()
        Me.GinjStepUpDown = New System.Windows.Forms.NumericUpDown()
        Me.GinjStartLabel = New System.Windows.Forms.Label()
        Me.GinjStepLabel = New System.Windows.Forms.Label()
        Me.StartGinjButton = New System.Windows.Forms.Button()
        Me.StopGinjButton = New System.Windows.Forms.Button()
        Me.SetCurrentButton = New System.Windows.Forms.Button()
        Me.GinjCurrentUpDown = New System.Windows.Forms.NumericUpDown()
        Me.SetVrefButton = New System.Windows.Forms.Button()
        Me.VrefUpDown = New System.Windows.Forms.NumericUpDown()
        Me.GinjRangeUpDown = New System.Windows.Forms.NumericUpDown()
        Me.BootGroup.SuspendLayout()
        Me.TestGroup.SuspendLayout()
        CType(Me.GinjStartUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GinjStepUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GinjCurrentUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VrefUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GinjRangeUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogBox
        '
        Me.LogBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LogBox.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogBox.Location = New System.Drawing.Point(10, 25)
        Me.LogBox.Multiline = True
        Me.LogBox.Name = "LogBox"
        Me.LogBox.ReadOnly = True
        Me.LogBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LogBox.Size = New System.Drawing.Size(343, 583)
        Me.LogBox.TabIndex = 0
        '
        'ApplyStatusButton
        '
        Me.ApplyStatusButton.Location = New System.Drawing.Point(9, 98)
        Me.ApplyStatusButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.ApplyStatusButton.Name = "ApplyStatusButton"
        Me.ApplyStatusButton.Size = New System.Drawing.Size(150, 26)
        Me.ApplyStatusButton.TabIndex = 3
        Me.ApplyStatusButton.Text = "START OVER"
        Me.ApplyStatusButton.UseVisualStyleBackColor = True
        '
        'StatusSelector
        '
        Me.StatusSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.StatusSelector.FormattingEnabled = True
        Me.StatusSelector.Items.AddRange(New Object() {"SEED KEY REQ", "SEED KEY UNLOCK", "READ STATUS"})
        Me.StatusSelector.Location = New System.Drawing.Point(9, 71)
        Me.StatusSelector.Name = "StatusSelector"
        Me.StatusSelector.Size = New System.Drawing.Size(150, 21)
        Me.StatusSelector.TabIndex = 2
        '
        'StepLabel
        '
        Me.StepLabel.AutoSize = True
        Me.StepLabel.Location = New System.Drawing.Point(7, 9)
        Me.StepLabel.Name = "StepLabel"
        Me.StepLabel.Size = New System.Drawing.Size(28, 13)
        Me.StepLabel.TabIndex = 3
        Me.StepLabel.Text = "CMD"
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(6, 55)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(91, 13)
        Me.StatusLabel.TabIndex = 4
        Me.StatusLabel.Text = "123456789ABCDEF"
        '
        'ReadInfoButton
        '
        Me.ReadInfoButton.Location = New System.Drawing.Point(9, 19)
        Me.ReadInfoButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.ReadInfoButton.Name = "ReadInfoButton"
        Me.ReadInfoButton.Size = New System.Drawing.Size(150, 26)
        Me.ReadInfoButton.TabIndex = 1
        Me.ReadInfoButton.Text = "Test Status R/W"
        Me.ReadInfoButton.UseVisualStyleBackColor = True
        '
        'HelloButton
        '
        Me.HelloButton.Location = New System.Drawing.Point(9, 19)
        Me.HelloButton.Name = "HelloButton"
        Me.HelloButton.Size = New System.Drawing.Size(150, 25)
        Me.HelloButton.TabIndex = 20
        Me.HelloButton.Text = "Read Version(+help)"
        Me.HelloButton.UseVisualStyleBackColor = True
        '
        'ReadStatusButton
        '
        Me.ReadStatusButton.Location = New System.Drawing.Point(9, 50)
        Me.ReadStatusButton.Name = "ReadStatusButton"
        Me.ReadStatusButton.Size = New System.Drawing.Size(150, 25)
        Me.ReadStatusButton.TabIndex = 21
        Me.ReadStatusButton.Text = "Read HW/SN/DATE"
        Me.ReadStatusButton.UseVisualStyleBackColor = True
        '
        'WriteStatusButton
        '
        Me.WriteStatusButton.Location = New System.Drawing.Point(9, 81)
        Me.WriteStatusButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.WriteStatusButton.Name = "WriteStatusButton"
        Me.WriteStatusButton.Size = New System.Drawing.Size(150, 25)
        Me.WriteStatusButton.TabIndex = 22
        Me.WriteStatusButton.Text = "Read App Status"
        Me.WriteStatusButton.UseVisualStyleBackColor = True
        '
        'BootGroup
        '
        Me.BootGroup.Controls.Add(Me.FastModeCheck)
        Me.BootGroup.Controls.Add(Me.DisconnectButton)
        Me.BootGroup.Controls.Add(Me.SkipResetCheck)
        Me.BootGroup.Controls.Add(Me.EraseButton)
        Me.BootGroup.Controls.Add(Me.FlashFileButton)
        Me.BootGroup.Controls.Add(Me.ApplyStatusButton)
        Me.BootGroup.Controls.Add(Me.StatusSelector)
        Me.BootGroup.Controls.Add(Me.StatusLabel)
        Me.BootGroup.Controls.Add(Me.ReadInfoButton)
        Me.BootGroup.Location = New System.Drawing.Point(431, 9)
        Me.BootGroup.Name = "BootGroup"
        Me.BootGroup.Size = New System.Drawing.Size(168, 377)
        Me.BootGroup.TabIndex = 11
        Me.BootGroup.TabStop = False
        Me.BootGroup.Text = "Custom MSG / Routines"
        '
        'FastModeCheck
        '
        Me.FastModeCheck.AutoSize = True
        Me.FastModeCheck.Location = New System.Drawing.Point(9, 229)
        Me.FastModeCheck.Name = "FastModeCheck"
        Me.FastModeCheck.Size = New System.Drawing.Size(138, 17)
        Me.FastModeCheck.TabIndex = 9
        Me.FastModeCheck.Text = "Force Manual TRACE"
        Me.FastModeCheck.UseVisualStyleBackColor = True
        '
        'DisconnectButton
        '
        Me.DisconnectButton.Location = New System.Drawing.Point(9, 183)
        Me.DisconnectButton.Name = "DisconnectButton"
        Me.DisconnectButton.Size = New System.Drawing.Size(150, 40)
        Me.DisconnectButton.TabIndex = 5
        Me.DisconnectButton.Text = "1 - ERASE FLASH"
        Me.DisconnectButton.UseVisualStyleBackColor = True
        '
        'SkipResetCheck
        '
        Me.SkipResetCheck.AutoSize = True
        Me.SkipResetCheck.Location = New System.Drawing.Point(9, 354)
        Me.SkipResetCheck.Name = "SkipResetCheck"
        Me.SkipResetCheck.Size = New System.Drawing.Size(124, 17)
        Me.SkipResetCheck.TabIndex = 8
        Me.SkipResetCheck.Text = "Boot in Fast Mode"
        Me.SkipResetCheck.UseVisualStyleBackColor = True
        '
        'EraseButton
        '
        Me.EraseButton.Location = New System.Drawing.Point(9, 308)
        Me.EraseButton.Name = "EraseButton"
        Me.EraseButton.Size = New System.Drawing.Size(150, 40)
        Me.EraseButton.TabIndex = 7
        Me.EraseButton.Text = "3 - WRITE TRACE DATA"
        Me.EraseButton.UseVisualStyleBackColor = True
        '
        'FlashFileButton
        '
        Me.FlashFileButton.Location = New System.Drawing.Point(9, 262)
        Me.FlashFileButton.Name = "FlashFileButton"
        Me.FlashFileButton.Size = New System.Drawing.Size(150, 40)
        Me.FlashFileButton.TabIndex = 6
        Me.FlashFileButton.Text = "0 - INITIALIZE"
        Me.FlashFileButton.UseVisualStyleBackColor = True
        '
        'TestGroup
        '
        Me.TestGroup.Controls.Add(Me.TestStepSelector)
        Me.TestGroup.Controls.Add(Me.CustomMsgLabel)
        Me.TestGroup.Controls.Add(Me.SendCustomButton)
        Me.TestGroup.Controls.Add(Me.CustomMsgBox)
        Me.TestGroup.Controls.Add(Me.WriteSerialButton)
        Me.TestGroup.Controls.Add(Me.NoteLabel)
        Me.TestGroup.Controls.Add(Me.WarningLabel)
        Me.TestGroup.Controls.Add(Me.HwDateLabel)
        Me.TestGroup.Controls.Add(Me.HwRevLabel)
        Me.TestGroup.Controls.Add(Me.SerialLabel)
        Me.TestGroup.Controls.Add(Me.PartNumberLabel)
        Me.TestGroup.Controls.Add(Me.HwDateBox)
        Me.TestGroup.Controls.Add(Me.HwRevBox)
        Me.TestGroup.Controls.Add(Me.SerialBox)
        Me.TestGroup.Controls.Add(Me.PartNumberBox)
        Me.TestGroup.Controls.Add(Me.WriteStatusButton)
        Me.TestGroup.Controls.Add(Me.HelloButton)
        Me.TestGroup.Controls.Add(Me.ReadStatusButton)
        Me.TestGroup.Location = New System.Drawing.Point(681, 12)
        Me.TestGroup.Name = "TestGroup"
        Me.TestGroup.Size = New System.Drawing.Size(168, 438)
        Me.TestGroup.TabIndex = 12
        Me.TestGroup.TabStop = False
        Me.TestGroup.Text = "Config"
        '
        'TestStepSelector
        '
        Me.TestStepSelector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TestStepSelector.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.TestStepSelector.FormattingEnabled = True
        Me.TestStepSelector.Location = New System.Drawing.Point(9, 332)
        Me.TestStepSelector.Name = "TestStepSelector"
        Me.TestStepSelector.Size = New System.Drawing.Size(150, 23)
        Me.TestStepSelector.TabIndex = 34
        '
        'CustomMsgLabel
        '
        Me.CustomMsgLabel.AutoSize = True
        Me.CustomMsgLabel.Location = New System.Drawing.Point(6, 358)
        Me.CustomMsgLabel.Name = "CustomMsgLabel"
        Me.CustomMsgLabel.Size = New System.Drawing.Size(81, 13)
        Me.CustomMsgLabel.TabIndex = 33
        Me.CustomMsgLabel.Text = "Last CMD ID Cfg."
        '
        'SendCustomButton
        '
        Me.SendCustomButton.Location = New System.Drawing.Point(9, 401)
        Me.SendCustomButton.Name = "SendCustomButton"
        Me.SendCustomButton.Size = New System.Drawing.Size(150, 25)
        Me.SendCustomButton.TabIndex = 31
        Me.SendCustomButton.Text = "Write Trace Data"
        Me.SendCustomButton.UseVisualStyleBackColor = True
        '
        'CustomMsgBox
        '
        Me.CustomMsgBox.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustomMsgBox.Location = New System.Drawing.Point(9, 374)
        Me.CustomMsgBox.Name = "CustomMsgBox"
        Me.CustomMsgBox.Size = New System.Drawing.Size(150, 21)
        Me.CustomMsgBox.TabIndex = 30
        '
        'WriteSerialButton
        '
        Me.WriteSerialButton.Location = New System.Drawing.Point(9, 249)
        Me.WriteSerialButton.Margin = New System.Windows.Forms.Padding(3, 3, 3, 16)
        Me.WriteSerialButton.Name = "WriteSerialButton"
        Me.WriteSerialButton.Size = New System.Drawing.Size(150, 25)
        Me.WriteSerialButton.TabIndex = 27
        Me.WriteSerialButton.Text = "2 - CALIBRATION"
        Me.WriteSerialButton.UseVisualStyleBackColor = True
        '
        'NoteLabel
        '
        Me.NoteLabel.AutoSize = True
        Me.NoteLabel.ForeColor = System.Drawing.Color.Gray
        Me.NoteLabel.Location = New System.Drawing.Point(58, 194)
        Me.NoteLabel.Name = "NoteLabel"
        Me.NoteLabel.Size = New System.Drawing.Size(39, 13)
        Me.NoteLabel.TabIndex = 20
        Me.NoteLabel.Text = "Hexa."
        '
        'WarningLabel
        '
        Me.WarningLabel.AutoSize = True
        Me.WarningLabel.ForeColor = System.Drawing.Color.Gray
        Me.WarningLabel.Location = New System.Drawing.Point(58, 233)
        Me.WarningLabel.Name = "WarningLabel"
        Me.WarningLabel.Size = New System.Drawing.Size(78, 13)
        Me.WarningLabel.TabIndex = 19
        Me.WarningLabel.Text = "Dec (Binary)"
        '
        'HwDateLabel
        '
        Me.HwDateLabel.AutoSize = True
        Me.HwDateLabel.Location = New System.Drawing.Point(6, 213)
        Me.HwDateLabel.Name = "HwDateLabel"
        Me.HwDateLabel.Size = New System.Drawing.Size(49, 13)
        Me.HwDateLabel.TabIndex = 18
        Me.HwDateLabel.Text = "Data Type"
        '
        'HwRevLabel
        '
        Me.HwRevLabel.AutoSize = True
        Me.HwRevLabel.Location = New System.Drawing.Point(6, 174)
        Me.HwRevLabel.Name = "HwRevLabel"
        Me.HwRevLabel.Size = New System.Drawing.Size(46, 13)
        Me.HwRevLabel.TabIndex = 17
        Me.HwRevLabel.Text = "Data PC"
        '
        'SerialLabel
        '
        Me.SerialLabel.AutoSize = True
        Me.SerialLabel.Location = New System.Drawing.Point(6, 148)
        Me.SerialLabel.Name = "SerialLabel"
        Me.SerialLabel.Size = New System.Drawing.Size(27, 13)
        Me.SerialLabel.TabIndex = 16
        Me.SerialLabel.Text = "Data"
        '
        'PartNumberLabel
        '
        Me.PartNumberLabel.AutoSize = True
        Me.PartNumberLabel.Location = New System.Drawing.Point(6, 122)
        Me.PartNumberLabel.Name = "PartNumberLabel"
        Me.PartNumberLabel.Size = New System.Drawing.Size(27, 13)
        Me.PartNumberLabel.TabIndex = 15
        Me.PartNumberLabel.Text = "S/N ID"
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
        'SerialBox
        '
        Me.SerialBox.Location = New System.Drawing.Point(61, 145)
        Me.SerialBox.Name = "SerialBox"
        Me.SerialBox.Size = New System.Drawing.Size(98, 20)
        Me.SerialBox.TabIndex = 24
        '
        'PartNumberBox
        '
        Me.PartNumberBox.Location = New System.Drawing.Point(61, 119)
        Me.PartNumberBox.Name = "PartNumberBox"
        Me.PartNumberBox.Size = New System.Drawing.Size(98, 20)
        Me.PartNumberBox.TabIndex = 23
        '
        'Worker
        '
        Me.Worker.WorkerReportsProgress = True
        Me.Worker.WorkerSupportsCancellation = True
        '
        'GinjStartUpDown
        '
        Me.GinjStartUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GinjStartUpDown.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.GinjStartUpDown.Location = New System.Drawing.Point(748, 472)
        Me.GinjStartUpDown.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.GinjStartUpDown.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.GinjStartUpDown.Name = "GinjStartUpDown"
        Me.GinjStartUpDown.Size = New System.Drawing.Size(101, 26)
        Me.GinjStartUpDown.TabIndex = 54
        Me.GinjStartUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GinjStartUpDown.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.GinjStartUpDown.Value = New Decimal(New Integer() {2500, 0, 0, 0})
        '
        'GinjStepUpDown
        '
        Me.GinjStepUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GinjStepUpDown.Location = New System.Drawing.Point(748, 504)
        Me.GinjStepUpDown.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.GinjStepUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.GinjStepUpDown.Name = "GinjStepUpDown"
        Me.GinjStepUpDown.Size = New System.Drawing.Size(101, 26)
        Me.GinjStepUpDown.TabIndex = 55
        Me.GinjStepUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GinjStepUpDown.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.GinjStepUpDown.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'GinjStartLabel
        '
        Me.GinjStartLabel.AutoSize = True
        Me.GinjStartLabel.ForeColor = System.Drawing.Color.Gray
        Me.GinjStartLabel.Location = New System.Drawing.Point(696, 479)
        Me.GinjStartLabel.Name = "GinjStartLabel"
        Me.GinjStartLabel.Size = New System.Drawing.Size(31, 13)
        Me.GinjStartLabel.TabIndex = 56
        Me.GinjStartLabel.Text = "* 200"
        '
        'GinjStepLabel
        '
        Me.GinjStepLabel.AutoSize = True
        Me.GinjStepLabel.ForeColor = System.Drawing.Color.Gray
        Me.GinjStepLabel.Location = New System.Drawing.Point(696, 511)
        Me.GinjStepLabel.Name = "GinjStepLabel"
        Me.GinjStepLabel.Size = New System.Drawing.Size(45, 13)
        Me.GinjStepLabel.TabIndex = 57
        Me.GinjStepLabel.Text = "* 1 msec"
        '
        'StartGinjButton
        '
        Me.StartGinjButton.Location = New System.Drawing.Point(748, 536)
        Me.StartGinjButton.Name = "StartGinjButton"
        Me.StartGinjButton.Size = New System.Drawing.Size(101, 25)
        Me.StartGinjButton.TabIndex = 56
        Me.StartGinjButton.Text = "START PWM"
        Me.StartGinjButton.UseVisualStyleBackColor = True
        '
        'StopGinjButton
        '
        Me.StopGinjButton.Location = New System.Drawing.Point(748, 567)
        Me.StopGinjButton.Name = "StopGinjButton"
        Me.StopGinjButton.Size = New System.Drawing.Size(101, 25)
        Me.StopGinjButton.TabIndex = 58
        Me.StopGinjButton.Text = "STOP PWM"
        Me.StopGinjButton.UseVisualStyleBackColor = True
        '
        'SetCurrentButton
        '
        Me.SetCurrentButton.Location = New System.Drawing.Point(917, 439)
        Me.SetCurrentButton.Name = "SetCurrentButton"
        Me.SetCurrentButton.Size = New System.Drawing.Size(101, 25)
        Me.SetCurrentButton.TabIndex = 63
        Me.SetCurrentButton.Text = "Setup Vref PWM"
        Me.SetCurrentButton.UseVisualStyleBackColor = True
        '
        'GinjCurrentUpDown
        '
        Me.GinjCurrentUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GinjCurrentUpDown.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.GinjCurrentUpDown.Location = New System.Drawing.Point(917, 407)
        Me.GinjCurrentUpDown.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.GinjCurrentUpDown.Name = "GinjCurrentUpDown"
        Me.GinjCurrentUpDown.Size = New System.Drawing.Size(101, 26)
        Me.GinjCurrentUpDown.TabIndex = 62
        Me.GinjCurrentUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GinjCurrentUpDown.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'SetVrefButton
        '
        Me.SetVrefButton.Location = New System.Drawing.Point(917, 376)
        Me.SetVrefButton.Name = "SetVrefButton"
        Me.SetVrefButton.Size = New System.Drawing.Size(101, 25)
        Me.SetVrefButton.TabIndex = 61
        Me.SetVrefButton.Text = "Setup Ginj I"
        Me.SetVrefButton.UseVisualStyleBackColor = True
        '
        'VrefUpDown
        '
        Me.VrefUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VrefUpDown.Increment = New Decimal(New Integer() {50, 0, 0, 0})
        Me.VrefUpDown.Location = New System.Drawing.Point(917, 344)
        Me.VrefUpDown.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.VrefUpDown.Name = "VrefUpDown"
        Me.VrefUpDown.Size = New System.Drawing.Size(101, 26)
        Me.VrefUpDown.TabIndex = 60
        Me.VrefUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.VrefUpDown.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        Me.VrefUpDown.Value = New Decimal(New Integer() {2500, 0, 0, 0})
        '
        'GinjRangeUpDown
        '
        Me.GinjRangeUpDown.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GinjRangeUpDown.Location = New System.Drawing.Point(868, 344)
        Me.GinjRangeUpDown.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.GinjRangeUpDown.Name = "GinjRangeUpDown"
        Me.GinjRangeUpDown.Size = New System.Drawing.Size(43, 26)
        Me.GinjRangeUpDown.TabIndex = 59
        Me.GinjRangeUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.GinjRangeUpDown.UpDownAlign = System.Windows.Forms.LeftRightAlignment.Left
        '
        'Form_TestStatus_37
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1056, 619)
        Me.Controls.Add(Me.SetCurrentButton)
        Me.Controls.Add(Me.GinjCurrentUpDown)
        Me.Controls.Add(Me.SetVrefButton)
        Me.Controls.Add(Me.VrefUpDown)
        Me.Controls.Add(Me.GinjRangeUpDown)
        Me.Controls.Add(Me.StopGinjButton)
        Me.Controls.Add(Me.StartGinjButton)
        Me.Controls.Add(Me.GinjStepLabel)
        Me.Controls.Add(Me.GinjStartLabel)
        Me.Controls.Add(Me.GinjStepUpDown)
        Me.Controls.Add(Me.GinjStartUpDown)
        Me.Controls.Add(Me.TestGroup)
        Me.Controls.Add(Me.BootGroup)
        Me.Controls.Add(Me.StepLabel)
        Me.Controls.Add(Me.LogBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_TestStatus_37"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_TestStatus_37"
        Me.BootGroup.ResumeLayout(False)
        Me.BootGroup.PerformLayout()
        Me.TestGroup.ResumeLayout(False)
        Me.TestGroup.PerformLayout()
        CType(Me.GinjStartUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GinjStepUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GinjCurrentUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.VrefUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GinjRangeUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LogBox As TextBox
    Friend WithEvents ApplyStatusButton As Button
    Friend WithEvents StatusSelector As ComboBox
    Friend WithEvents StepLabel As Label
    Friend WithEvents StatusLabel As Label
    Friend WithEvents ReadInfoButton As Button
    Friend WithEvents HelloButton As Button
    Friend WithEvents ReadStatusButton As Button
    Friend WithEvents WriteStatusButton As Button
    Friend WithEvents BootGroup As GroupBox
    Friend WithEvents TestGroup As GroupBox
    Friend WithEvents HwDateBox As TextBox
    Friend WithEvents HwRevBox As TextBox
    Friend WithEvents SerialBox As TextBox
    Friend WithEvents PartNumberBox As TextBox
    Friend WithEvents HwDateLabel As Label
    Friend WithEvents HwRevLabel As Label
    Friend WithEvents SerialLabel As Label
    Friend WithEvents PartNumberLabel As Label
    Friend WithEvents WarningLabel As Label
    Friend WithEvents NoteLabel As Label
    Friend WithEvents WriteSerialButton As Button
    Friend WithEvents FlashFileButton As Button
    Friend WithEvents EraseButton As Button
    Friend WithEvents SkipResetCheck As CheckBox
    Friend WithEvents DisconnectButton As Button
    Friend WithEvents FastModeCheck As CheckBox
    Friend WithEvents SendCustomButton As Button
    Friend WithEvents CustomMsgBox As TextBox
    Friend WithEvents CustomMsgLabel As Label
    Friend WithEvents TestStepSelector As ComboBox
    Friend WithEvents Worker As System.ComponentModel.BackgroundWorker
    Friend WithEvents GinjStartUpDown As NumericUpDown
    Friend WithEvents GinjStepUpDown As NumericUpDown
    Friend WithEvents GinjStartLabel As Label
    Friend WithEvents GinjStepLabel As Label
    Friend WithEvents StartGinjButton As Button
    Friend WithEvents StopGinjButton As Button
    Friend WithEvents SetCurrentButton As Button
    Friend WithEvents GinjCurrentUpDown As NumericUpDown
    Friend WithEvents SetVrefButton As Button
    Friend WithEvents VrefUpDown As NumericUpDown
    Friend WithEvents GinjRangeUpDown As NumericUpDown
End Class
