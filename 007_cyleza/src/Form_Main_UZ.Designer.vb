Imports max_Comm

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main_UZ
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main_UZ))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsslMode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsddbLanguage = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsddbAbout = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.btnGraph = New System.Windows.Forms.Button()
        Me.imlButtons = New System.Windows.Forms.ImageList(Me.components)
        Me.btnUpdateConfig = New System.Windows.Forms.Button()
        Me.btnFlasher = New System.Windows.Forms.Button()
        Me.btnCalibOnline = New System.Windows.Forms.Button()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.lblOnlineCaption = New System.Windows.Forms.Label()
        Me.lblFirmwareCaption = New System.Windows.Forms.Label()
        Me.lblConfigCaption = New System.Windows.Forms.Label()
        Me.lblCalibrationCaption = New System.Windows.Forms.Label()
        Me.lblFirmwareValue = New System.Windows.Forms.Label()
        Me.lblConfigValue = New System.Windows.Forms.Label()
        Me.lblCalibrationValue = New System.Windows.Forms.Label()
        Me.lblOnlineValue = New System.Windows.Forms.Label()
        Me.imlButtonsAlt = New System.Windows.Forms.ImageList(Me.components)
        Me.imlMenu = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.CustomCar1 = New CustomCar()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiDataConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.tlpMain.SuspendLayout()
        Me.tlpButtons.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus, Me.tsslMode, Me.tsddbLanguage, Me.tsddbAbout})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 434)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(650, 29)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tsslStatus
        '
        Me.tsslStatus.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(531, 24)
        Me.tsslStatus.Spring = True
        Me.tsslStatus.Text = "tsslStatus"
        Me.tsslStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsslMode
        '
        Me.tsslMode.AutoSize = False
        Me.tsslMode.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.tsslMode.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsslMode.ForeColor = System.Drawing.Color.Silver
        Me.tsslMode.Margin = New System.Windows.Forms.Padding(2, 4, 2, 3)
        Me.tsslMode.Name = "tsslMode"
        Me.tsslMode.Size = New System.Drawing.Size(80, 22)
        Me.tsslMode.Text = "CTRL+D"
        '
        'tsddbLanguage
        '
        Me.tsddbLanguage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsddbLanguage.Image = CType(resources.GetObject("dtk.Image"), System.Drawing.Image)
        Me.tsddbLanguage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsddbLanguage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbLanguage.Name = "tsddbLanguage"
        Me.tsddbLanguage.Size = New System.Drawing.Size(29, 27)
        Me.tsddbLanguage.Text = "ToolStripDropDownButton1"
        Me.tsddbLanguage.Visible = False
        '
        'tsddbAbout
        '
        Me.tsddbAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsddbAbout.Image = CType(resources.GetObject("dud.Image"), System.Drawing.Image)
        Me.tsddbAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsddbAbout.Name = "tsddbAbout"
        Me.tsddbAbout.ShowDropDownArrow = False
        Me.tsddbAbout.Size = New System.Drawing.Size(20, 27)
        Me.tsddbAbout.Text = "About"
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.tlpButtons, 0, 0)
        Me.tlpMain.Controls.Add(Me.btnCalibOnline, 0, 1)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 2
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 128.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Size = New System.Drawing.Size(650, 224)
        Me.tlpMain.TabIndex = 38
        '
        'tlpButtons
        '
        Me.tlpButtons.ColumnCount = 3
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlpButtons.Controls.Add(Me.btnGraph, 0, 0)
        Me.tlpButtons.Controls.Add(Me.btnUpdateConfig, 0, 0)
        Me.tlpButtons.Controls.Add(Me.btnFlasher, 0, 0)
        Me.tlpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpButtons.Location = New System.Drawing.Point(0, 0)
        Me.tlpButtons.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.tlpButtons.Name = "tlpButtons"
        Me.tlpButtons.RowCount = 1
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Size = New System.Drawing.Size(645, 128)
        Me.tlpButtons.TabIndex = 11
        '
        'btnGraph
        '
        Me.btnGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnGraph.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGraph.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnGraph.ImageKey = "picClose2_UZ.png"
        Me.btnGraph.ImageList = Me.imlButtons
        Me.btnGraph.Location = New System.Drawing.Point(435, 5)
        Me.btnGraph.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btnGraph.Name = "btnGraph"
        Me.btnGraph.Size = New System.Drawing.Size(210, 123)
        Me.btnGraph.TabIndex = 45
        Me.btnGraph.Text = "Close ECU connection"
        Me.btnGraph.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnGraph.UseVisualStyleBackColor = True
        '
        'imlButtons
        '
        Me.imlButtons.ImageStream = CType(resources.GetObject("dua.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlButtons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlButtons.Images.SetKeyName(0, "picMemory2_UZ.png")
        Me.imlButtons.Images.SetKeyName(1, "picChart2_UZ.png")
        Me.imlButtons.Images.SetKeyName(2, "picBus1_UZ.png")
        Me.imlButtons.Images.SetKeyName(3, "pic_config_1_UZ.png")
        Me.imlButtons.Images.SetKeyName(4, "picManufacturing_UZ.png")
        Me.imlButtons.Images.SetKeyName(5, "picFlash_UZ.png")
        Me.imlButtons.Images.SetKeyName(6, "picFlash_Disabled_UZ.png")
        Me.imlButtons.Images.SetKeyName(7, "picBinConverter_UZ.png")
        Me.imlButtons.Images.SetKeyName(8, "picBinConverter_Disabled_UZ.png")
        Me.imlButtons.Images.SetKeyName(9, "picConfig_UZ.png")
        Me.imlButtons.Images.SetKeyName(10, "picBlackBox_UZ.png")
        Me.imlButtons.Images.SetKeyName(11, "pic_darkmode_1_UZ.png")
        Me.imlButtons.Images.SetKeyName(12, "picConfig_Disabled_UZ.png")
        Me.imlButtons.Images.SetKeyName(13, "")
        Me.imlButtons.Images.SetKeyName(14, "pic_config_2_UZ.png")
        Me.imlButtons.Images.SetKeyName(15, "picConfig_1_UZ.png")
        Me.imlButtons.Images.SetKeyName(16, "pic_config_4_UZ.png")
        Me.imlButtons.Images.SetKeyName(17, "pic_sd2_UZ.png")
        Me.imlButtons.Images.SetKeyName(18, "picMemory2f_UZ.png")
        Me.imlButtons.Images.SetKeyName(19, "picClose2_UZ.png")
        Me.imlButtons.Images.SetKeyName(20, "picCar_UZ.png")
        Me.imlButtons.Images.SetKeyName(21, "picBus_fisheye.png")
        Me.imlButtons.Images.SetKeyName(22, "picCar_UZ.png")
        Me.imlButtons.Images.SetKeyName(23, "picClose2_UZ.png")
        '
        'btnUpdateConfig
        '
        Me.btnUpdateConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnUpdateConfig.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdateConfig.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnUpdateConfig.ImageKey = "picCar_UZ.png"
        Me.btnUpdateConfig.ImageList = Me.imlButtons
        Me.btnUpdateConfig.Location = New System.Drawing.Point(220, 5)
        Me.btnUpdateConfig.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btnUpdateConfig.Name = "btnUpdateConfig"
        Me.btnUpdateConfig.Size = New System.Drawing.Size(210, 123)
        Me.btnUpdateConfig.TabIndex = 44
        Me.btnUpdateConfig.Text = "picManufacturing_UZ.png"
        Me.btnUpdateConfig.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnUpdateConfig.UseVisualStyleBackColor = True
        '
        'btnFlasher
        '
        Me.btnFlasher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnFlasher.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlasher.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnFlasher.ImageKey = "pic_sd2_UZ.png"
        Me.btnFlasher.ImageList = Me.imlButtons
        Me.btnFlasher.Location = New System.Drawing.Point(5, 5)
        Me.btnFlasher.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btnFlasher.Name = "btnFlasher"
        Me.btnFlasher.Size = New System.Drawing.Size(210, 123)
        Me.btnFlasher.TabIndex = 42
        Me.btnFlasher.Text = "picChart2_UZ.png"
        Me.btnFlasher.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnFlasher.UseVisualStyleBackColor = True
        '
        'btnCalibOnline
        '
        Me.btnCalibOnline.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCalibOnline.Enabled = False
        Me.btnCalibOnline.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalibOnline.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCalibOnline.ImageKey = "picBus_fisheye.png"
        Me.btnCalibOnline.ImageList = Me.imlButtons
        Me.btnCalibOnline.Location = New System.Drawing.Point(5, 133)
        Me.btnCalibOnline.Margin = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.btnCalibOnline.Name = "btnCalibOnline"
        Me.btnCalibOnline.Size = New System.Drawing.Size(640, 85)
        Me.btnCalibOnline.TabIndex = 10
        Me.btnCalibOnline.Text = "picFlash_UZ.png"
        Me.btnCalibOnline.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCalibOnline.UseVisualStyleBackColor = True
        '
        'pnlInfo
        '
        Me.pnlInfo.AutoSize = True
        Me.pnlInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlInfo.BackColor = System.Drawing.Color.White
        Me.pnlInfo.Controls.Add(Me.lblOnlineCaption)
        Me.pnlInfo.Controls.Add(Me.lblFirmwareCaption)
        Me.pnlInfo.Controls.Add(Me.lblConfigCaption)
        Me.pnlInfo.Controls.Add(Me.lblCalibrationCaption)
        Me.pnlInfo.Controls.Add(Me.lblFirmwareValue)
        Me.pnlInfo.Controls.Add(Me.lblConfigValue)
        Me.pnlInfo.Controls.Add(Me.lblCalibrationValue)
        Me.pnlInfo.Controls.Add(Me.lblOnlineValue)
        Me.pnlInfo.Location = New System.Drawing.Point(5, 229)
        Me.pnlInfo.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(344, 95)
        Me.pnlInfo.TabIndex = 37
        '
        'lblOnlineCaption
        '
        Me.lblOnlineCaption.AutoSize = True
        Me.lblOnlineCaption.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnlineCaption.Location = New System.Drawing.Point(-4, 75)
        Me.lblOnlineCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblOnlineCaption.Name = "lblOnlineCaption"
        Me.lblOnlineCaption.Size = New System.Drawing.Size(125, 20)
        Me.lblOnlineCaption.TabIndex = 18
        Me.lblOnlineCaption.Text = "lblOnlineCaption"
        '
        'lblFirmwareCaption
        '
        Me.lblFirmwareCaption.AutoSize = True
        Me.lblFirmwareCaption.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareCaption.Location = New System.Drawing.Point(-4, 0)
        Me.lblFirmwareCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblFirmwareCaption.Name = "lblFirmwareCaption"
        Me.lblFirmwareCaption.Size = New System.Drawing.Size(125, 20)
        Me.lblFirmwareCaption.TabIndex = 15
        Me.lblFirmwareCaption.Text = "lblFirmwareCaption"
        '
        'lblConfigCaption
        '
        Me.lblConfigCaption.AutoSize = True
        Me.lblConfigCaption.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigCaption.Location = New System.Drawing.Point(-4, 25)
        Me.lblConfigCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblConfigCaption.Name = "lblConfigCaption"
        Me.lblConfigCaption.Size = New System.Drawing.Size(115, 20)
        Me.lblConfigCaption.TabIndex = 16
        Me.lblConfigCaption.Text = "lblConfigCaption"
        '
        'lblCalibrationCaption
        '
        Me.lblCalibrationCaption.AutoSize = True
        Me.lblCalibrationCaption.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalibrationCaption.Location = New System.Drawing.Point(-4, 50)
        Me.lblCalibrationCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblCalibrationCaption.Name = "lblCalibrationCaption"
        Me.lblCalibrationCaption.Size = New System.Drawing.Size(107, 20)
        Me.lblCalibrationCaption.TabIndex = 17
        Me.lblCalibrationCaption.Text = "lblCalibrationCaption"
        '
        'lblFirmwareValue
        '
        Me.lblFirmwareValue.AutoSize = True
        Me.lblFirmwareValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirmwareValue.Location = New System.Drawing.Point(146, 0)
        Me.lblFirmwareValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblFirmwareValue.Name = "lblFirmwareValue"
        Me.lblFirmwareValue.Size = New System.Drawing.Size(194, 20)
        Me.lblFirmwareValue.TabIndex = 19
        Me.lblFirmwareValue.Text = "lblFirmwareValue"
        '
        'lblConfigValue
        '
        Me.lblConfigValue.AutoSize = True
        Me.lblConfigValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigValue.Location = New System.Drawing.Point(146, 25)
        Me.lblConfigValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblConfigValue.Name = "lblConfigValue"
        Me.lblConfigValue.Size = New System.Drawing.Size(184, 20)
        Me.lblConfigValue.TabIndex = 20
        Me.lblConfigValue.Text = "lblConfigValue"
        '
        'lblCalibrationValue
        '
        Me.lblCalibrationValue.AutoSize = True
        Me.lblCalibrationValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalibrationValue.Location = New System.Drawing.Point(146, 50)
        Me.lblCalibrationValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblCalibrationValue.Name = "lblCalibrationValue"
        Me.lblCalibrationValue.Size = New System.Drawing.Size(173, 20)
        Me.lblCalibrationValue.TabIndex = 21
        Me.lblCalibrationValue.Text = "lblCalibrationValue"
        '
        'lblOnlineValue
        '
        Me.lblOnlineValue.AutoSize = True
        Me.lblOnlineValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnlineValue.Location = New System.Drawing.Point(146, 75)
        Me.lblOnlineValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lblOnlineValue.Name = "lblOnlineValue"
        Me.lblOnlineValue.Size = New System.Drawing.Size(195, 20)
        Me.lblOnlineValue.TabIndex = 22
        Me.lblOnlineValue.Text = "lblOnlineValue"
        '
        'imlButtonsAlt
        '
        Me.imlButtonsAlt.ImageStream = CType(resources.GetObject("duh.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlButtonsAlt.TransparentColor = System.Drawing.Color.Transparent
        Me.imlButtonsAlt.Images.SetKeyName(0, "picMemory2_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(1, "picChart2_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(2, "picBus1_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(3, "pic_config_1_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(4, "picManufacturing_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(5, "picFlash_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(6, "picFlash_Disabled_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(7, "picBinConverter_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(8, "picBinConverter_Disabled_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(9, "picConfig_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(10, "picBlackBox_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(11, "pic_darkmode_1_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(12, "picConfig_Disabled_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(13, "")
        Me.imlButtonsAlt.Images.SetKeyName(14, "pic_config_2_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(15, "picConfig_1_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(16, "pic_config_4_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(17, "pic_sd2_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(18, "picMemory2f_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(19, "picClose2_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(20, "picCar_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(21, "picBus_fisheye.png")
        Me.imlButtonsAlt.Images.SetKeyName(22, "picCar_UZ.png")
        Me.imlButtonsAlt.Images.SetKeyName(23, "picClose2_UZ.png")
        '
        'imlMenu
        '
        Me.imlMenu.ImageStream = CType(resources.GetObject("dui.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlMenu.TransparentColor = System.Drawing.Color.Transparent
        Me.imlMenu.Images.SetKeyName(0, "picMenuOpen2.png")
        Me.imlMenu.Images.SetKeyName(1, "picMenuClose2.png")
        '
        'pnlMain
        '
        Me.pnlMain.AllowDrop = True
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.Controls.Add(Me.tlpMain)
        Me.pnlMain.Controls.Add(Me.pnlInfo)
        Me.pnlMain.Controls.Add(Me.CustomCar1)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlMain.Location = New System.Drawing.Point(0, 0)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(650, 434)
        Me.pnlMain.TabIndex = 40
        '
        'CustomCar1
        '
        Me.CustomCar1.AllowDrop = True
        Me.CustomCar1.BackColor = System.Drawing.Color.Transparent
        Me.CustomCar1.BackgroundImage = CType(resources.GetObject("dty.BackgroundImage"), System.Drawing.Image)
        Me.CustomCar1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CustomCar1.CarEnabled = True
        Me.CustomCar1.CarRunning = False
        Me.CustomCar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CustomCar1.Location = New System.Drawing.Point(0, 329)
        Me.CustomCar1.Margin = New System.Windows.Forms.Padding(4)
        Me.CustomCar1.Name = "CustomCar1"
        Me.CustomCar1.PanelLinkText = "To enter DARK MODE go to Threads Model - DARK"
        Me.CustomCar1.Size = New System.Drawing.Size(650, 105)
        Me.CustomCar1.TabIndex = 39
        Me.CustomCar1.TipoSfondo = CustomCar.EnumTipoSfondo.Prato
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(260, 6)
        '
        'tsmiDataConfig
        '
        Me.tsmiDataConfig.Name = "tsmiDataConfig"
        Me.tsmiDataConfig.Size = New System.Drawing.Size(263, 22)
        Me.tsmiDataConfig.Text = "Editable Data Config definitions (DCF)"
        '
        'Form_Main_UZ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 463)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_Main_UZ"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "maxECUa"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.tlpMain.ResumeLayout(False)
        Me.tlpButtons.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfo.PerformLayout()
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnCalibOnline As System.Windows.Forms.Button
    Friend WithEvents tsddbLanguage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents lblOnlineValue As System.Windows.Forms.Label
    Friend WithEvents lblCalibrationValue As System.Windows.Forms.Label
    Friend WithEvents lblConfigValue As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareValue As System.Windows.Forms.Label
    Friend WithEvents lblOnlineCaption As System.Windows.Forms.Label
    Friend WithEvents lblCalibrationCaption As System.Windows.Forms.Label
    Friend WithEvents lblConfigCaption As System.Windows.Forms.Label
    Friend WithEvents lblFirmwareCaption As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents tsslMode As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CustomCar1 As CustomCar
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents imlButtons As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiDataConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsddbAbout As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btnGraph As System.Windows.Forms.Button
    Friend WithEvents btnUpdateConfig As System.Windows.Forms.Button
    Friend WithEvents btnFlasher As System.Windows.Forms.Button
    Friend WithEvents imlButtonsAlt As System.Windows.Forms.ImageList
    Friend WithEvents imlMenu As System.Windows.Forms.ImageList
End Class
