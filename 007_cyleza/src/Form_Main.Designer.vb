<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main))
        Me.ss_Main = New System.Windows.Forms.StatusStrip()
        Me.tsl_EcuStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsl_Connection = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsb_Lang = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsb_About = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tlp_Main = New System.Windows.Forms.TableLayoutPanel()
        Me.tlp_Buttons = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_CustomerCalibration = New System.Windows.Forms.Button()
        Me.il_Buttons = New System.Windows.Forms.ImageList(Me.components)
        Me.btn_UpdateConfig = New System.Windows.Forms.Button()
        Me.btn_ProgramFirmware = New System.Windows.Forms.Button()
        Me.btn_OfflineCalibration = New System.Windows.Forms.Button()
        Me.btn_ReadData = New System.Windows.Forms.Button()
        Me.pnl_EcuInfo = New System.Windows.Forms.Panel()
        Me.lb_VersionCaption = New System.Windows.Forms.Label()
        Me.lb_StateCaption = New System.Windows.Forms.Label()
        Me.lb_UnitCaption = New System.Windows.Forms.Label()
        Me.lb_CalibrationCaption = New System.Windows.Forms.Label()
        Me.lb_StateValue = New System.Windows.Forms.Label()
        Me.lb_ConfigValue = New System.Windows.Forms.Label()
        Me.lb_FirmwareValue = New System.Windows.Forms.Label()
        Me.lb_CalibrationValue = New System.Windows.Forms.Label()
        Me.pnl_Developer = New System.Windows.Forms.Panel()
        Me.btn_ConvertToBinary = New System.Windows.Forms.Button()
        Me.il_Small = New System.Windows.Forms.ImageList(Me.components)
        Me.btn_CompareParameters = New System.Windows.Forms.Button()
        Me.btn_CalibRemote = New System.Windows.Forms.Button()
        Me.btn_OpenCalibBinary = New System.Windows.Forms.Button()
        Me.btn_SaveCalibBinary = New System.Windows.Forms.Button()
        Me.btn_SaveCalibExcel = New System.Windows.Forms.Button()
        Me.pnl_Admin = New System.Windows.Forms.Panel()
        Me.btn_AdminUploadZip2 = New System.Windows.Forms.Button()
        Me.btn_EcuComm = New System.Windows.Forms.Button()
        Me.il_EcuComm = New System.Windows.Forms.ImageList(Me.components)
        Me.btn_AdminFlasher = New System.Windows.Forms.Button()
        Me.btn_AdminUploadZip = New System.Windows.Forms.Button()
        Me.btn_AdminConverterEditor = New System.Windows.Forms.Button()
        Me.btn_AdminConfigList = New System.Windows.Forms.Button()
        Me.btn_AdminEditConfig = New System.Windows.Forms.Button()
        Me.pnl_Main = New System.Windows.Forms.Panel()
        Me.pnl_SerialNumber = New System.Windows.Forms.Panel()
        Me.lb_HwRevCaption = New System.Windows.Forms.Label()
        Me.lb_EcuPNCaption = New System.Windows.Forms.Label()
        Me.lb_EcuSNCaption = New System.Windows.Forms.Label()
        Me.lb_HwDateCaption = New System.Windows.Forms.Label()
        Me.lb_EcuPN = New System.Windows.Forms.Label()
        Me.lb_EcuSN = New System.Windows.Forms.Label()
        Me.lb_HwDate = New System.Windows.Forms.Label()
        Me.lb_HwRev = New System.Windows.Forms.Label()
        Me.pnl_UserEmulation = New System.Windows.Forms.Panel()
        Me.lb_UserMode = New System.Windows.Forms.Label()
        Me.lb_UserModeCaption = New System.Windows.Forms.Label()
        Me.lb_EmulationCaption = New System.Windows.Forms.Label()
        Me.lst_UserEmulation = New System.Windows.Forms.ListBox()
        Me.cc_Car = New cyleza.CustomCar()
        Me.mnu_Admin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_ConfigDiff = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep_Admin1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_UpdateDat = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_ExportLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_ImportLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep_Admin2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ms_Main = New System.Windows.Forms.MenuStrip()
        Me.mnu_Super = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_UcfManager = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_UcfManagerV2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_HexToBin = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep_Super = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_Spare1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_Spare2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnu_AutoSaveDecrypted = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep_Extra = New System.Windows.Forms.ToolStripSeparator()
        Me.mnu_Extra = New System.Windows.Forms.ToolStripMenuItem()
        Me.ss_Main.SuspendLayout()
        Me.tlp_Main.SuspendLayout()
        Me.tlp_Buttons.SuspendLayout()
        Me.pnl_EcuInfo.SuspendLayout()
        Me.pnl_Developer.SuspendLayout()
        Me.pnl_Admin.SuspendLayout()
        Me.pnl_Main.SuspendLayout()
        Me.pnl_SerialNumber.SuspendLayout()
        Me.pnl_UserEmulation.SuspendLayout()
        Me.ms_Main.SuspendLayout()
        Me.SuspendLayout()
        '
        'ss_Main
        '
        Me.ss_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsl_EcuStatus, Me.tsl_Connection, Me.tsb_Lang, Me.tsb_About})
        Me.ss_Main.Location = New System.Drawing.Point(0, 519)
        Me.ss_Main.Name = "sn"
        Me.ss_Main.Size = New System.Drawing.Size(650, 29)
        Me.ss_Main.SizingGrip = False
        Me.ss_Main.TabIndex = 1
        Me.ss_Main.Text = "sn"
        '
        'tsl_EcuStatus
        '
        Me.tsl_EcuStatus.Font = New System.Drawing.Font("Segoe UI Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsl_EcuStatus.Name = "erq"
        Me.tsl_EcuStatus.Size = New System.Drawing.Size(471, 24)
        Me.tsl_EcuStatus.Spring = True
        Me.tsl_EcuStatus.Text = "erq"
        Me.tsl_EcuStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsl_Connection
        '
        Me.tsl_Connection.AutoSize = False
        Me.tsl_Connection.BackColor = System.Drawing.Color.DarkGoldenrod
        Me.tsl_Connection.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsl_Connection.ForeColor = System.Drawing.Color.Silver
        Me.tsl_Connection.Margin = New System.Windows.Forms.Padding(2, 4, 2, 3)
        Me.tsl_Connection.Name = "esj"
        Me.tsl_Connection.Size = New System.Drawing.Size(80, 22)
        Me.tsl_Connection.Text = "esj"
        '
        'tsb_Lang
        '
        Me.tsb_Lang.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_Lang.Image = CType(resources.GetObject("ert.Image"), System.Drawing.Image)
        Me.tsb_Lang.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsb_Lang.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_Lang.Name = "ert"
        Me.tsb_Lang.Size = New System.Drawing.Size(29, 27)
        Me.tsb_Lang.Text = "ert"
        Me.tsb_Lang.Visible = False
        '
        'tsb_About
        '
        Me.tsb_About.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_About.Image = CType(resources.GetObject("ete.Image"), System.Drawing.Image)
        Me.tsb_About.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_About.Name = "ete"
        Me.tsb_About.ShowDropDownArrow = False
        Me.tsb_About.Size = New System.Drawing.Size(20, 27)
        Me.tsb_About.Text = "ere"
        '
        'tlp_Main
        '
        Me.tlp_Main.ColumnCount = 1
        Me.tlp_Main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Main.Controls.Add(Me.tlp_Buttons, 0, 0)
        Me.tlp_Main.Controls.Add(Me.btn_ReadData, 0, 1)
        Me.tlp_Main.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlp_Main.Location = New System.Drawing.Point(0, 0)
        Me.tlp_Main.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.tlp_Main.Name = "esl"
        Me.tlp_Main.RowCount = 2
        Me.tlp_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 115.0!))
        Me.tlp_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Main.Size = New System.Drawing.Size(650, 200)
        Me.tlp_Main.TabIndex = 38
        '
        'tlp_Buttons
        '
        Me.tlp_Buttons.ColumnCount = 4
        Me.tlp_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlp_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlp_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlp_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.tlp_Buttons.Controls.Add(Me.btn_CustomerCalibration, 0, 0)
        Me.tlp_Buttons.Controls.Add(Me.btn_UpdateConfig, 0, 0)
        Me.tlp_Buttons.Controls.Add(Me.btn_ProgramFirmware, 0, 0)
        Me.tlp_Buttons.Controls.Add(Me.btn_OfflineCalibration, 0, 0)
        Me.tlp_Buttons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp_Buttons.Location = New System.Drawing.Point(0, 0)
        Me.tlp_Buttons.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.tlp_Buttons.Name = "esm"
        Me.tlp_Buttons.RowCount = 1
        Me.tlp_Buttons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_Buttons.Size = New System.Drawing.Size(645, 115)
        Me.tlp_Buttons.TabIndex = 11
        '
        'btn_CustomerCalibration
        '
        Me.btn_CustomerCalibration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_CustomerCalibration.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CustomerCalibration.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_CustomerCalibration.ImageKey = "be58"
        Me.btn_CustomerCalibration.ImageList = Me.il_Buttons
        Me.btn_CustomerCalibration.Location = New System.Drawing.Point(327, 5)
        Me.btn_CustomerCalibration.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btn_CustomerCalibration.Name = "etq"
        Me.btn_CustomerCalibration.Size = New System.Drawing.Size(156, 110)
        Me.btn_CustomerCalibration.TabIndex = 45
        Me.btn_CustomerCalibration.Text = "etq"
        Me.btn_CustomerCalibration.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_CustomerCalibration.UseVisualStyleBackColor = True
        '
        'il_Buttons
        '
        Me.il_Buttons.ImageStream = CType(resources.GetObject("ess.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_Buttons.TransparentColor = System.Drawing.Color.Transparent
        Me.il_Buttons.Images.SetKeyName(0, "1x1")
        Me.il_Buttons.Images.SetKeyName(1, "sd")
        Me.il_Buttons.Images.SetKeyName(2, "max")
        Me.il_Buttons.Images.SetKeyName(3, "next")
        Me.il_Buttons.Images.SetKeyName(4, "maxi8")
        Me.il_Buttons.Images.SetKeyName(5, "max_t")
        Me.il_Buttons.Images.SetKeyName(6, "d12")
        Me.il_Buttons.Images.SetKeyName(7, "ud")
        Me.il_Buttons.Images.SetKeyName(8, "dr")
        Me.il_Buttons.Images.SetKeyName(9, "cyleza")
        Me.il_Buttons.Images.SetKeyName(10, "random_test")
        Me.il_Buttons.Images.SetKeyName(11, "Parametro")
        Me.il_Buttons.Images.SetKeyName(12, "prefiltro")
        Me.il_Buttons.Images.SetKeyName(13, "20armc")
        Me.il_Buttons.Images.SetKeyName(14, "setting")
        Me.il_Buttons.Images.SetKeyName(15, "table_dwload")
        Me.il_Buttons.Images.SetKeyName(16, "ce")
        Me.il_Buttons.Images.SetKeyName(17, "lc")
        Me.il_Buttons.Images.SetKeyName(18, "lc02")
        Me.il_Buttons.Images.SetKeyName(19, "be58")
        Me.il_Buttons.Images.SetKeyName(20, "BlankImageTransparent")
        Me.il_Buttons.Images.SetKeyName(21, "kernel_load")
        Me.il_Buttons.Images.SetKeyName(22, "BlankImageTransparent")
        Me.il_Buttons.Images.SetKeyName(23, "be58")
        '
        'btn_UpdateConfig
        '
        Me.btn_UpdateConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_UpdateConfig.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_UpdateConfig.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_UpdateConfig.ImageKey = "BlankImageTransparent"
        Me.btn_UpdateConfig.ImageList = Me.il_Buttons
        Me.btn_UpdateConfig.Location = New System.Drawing.Point(488, 5)
        Me.btn_UpdateConfig.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btn_UpdateConfig.Name = "etr"
        Me.btn_UpdateConfig.Size = New System.Drawing.Size(157, 110)
        Me.btn_UpdateConfig.TabIndex = 44
        Me.btn_UpdateConfig.Text = "maxi8"
        Me.btn_UpdateConfig.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_UpdateConfig.UseVisualStyleBackColor = True
        '
        'btn_ProgramFirmware
        '
        Me.btn_ProgramFirmware.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_ProgramFirmware.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ProgramFirmware.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_ProgramFirmware.ImageKey = "lc"
        Me.btn_ProgramFirmware.ImageList = Me.il_Buttons
        Me.btn_ProgramFirmware.Location = New System.Drawing.Point(5, 5)
        Me.btn_ProgramFirmware.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btn_ProgramFirmware.Name = "ets"
        Me.btn_ProgramFirmware.Size = New System.Drawing.Size(156, 110)
        Me.btn_ProgramFirmware.TabIndex = 42
        Me.btn_ProgramFirmware.Text = "sd"
        Me.btn_ProgramFirmware.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_ProgramFirmware.UseVisualStyleBackColor = True
        '
        'btn_OfflineCalibration
        '
        Me.btn_OfflineCalibration.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_OfflineCalibration.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_OfflineCalibration.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_OfflineCalibration.ImageKey = "lc02"
        Me.btn_OfflineCalibration.ImageList = Me.il_Buttons
        Me.btn_OfflineCalibration.Location = New System.Drawing.Point(166, 5)
        Me.btn_OfflineCalibration.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btn_OfflineCalibration.Name = "ett"
        Me.btn_OfflineCalibration.Size = New System.Drawing.Size(156, 110)
        Me.btn_OfflineCalibration.TabIndex = 32
        Me.btn_OfflineCalibration.Text = "ett"
        Me.btn_OfflineCalibration.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_OfflineCalibration.UseVisualStyleBackColor = True
        '
        'btn_ReadData
        '
        Me.btn_ReadData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_ReadData.Enabled = False
        Me.btn_ReadData.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ReadData.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btn_ReadData.ImageKey = "kernel_load"
        Me.btn_ReadData.ImageList = Me.il_Buttons
        Me.btn_ReadData.Location = New System.Drawing.Point(5, 120)
        Me.btn_ReadData.Margin = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.btn_ReadData.Name = "ers"
        Me.btn_ReadData.Size = New System.Drawing.Size(640, 80)
        Me.btn_ReadData.TabIndex = 10
        Me.btn_ReadData.Text = "max_t"
        Me.btn_ReadData.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn_ReadData.UseVisualStyleBackColor = True
        '
        'pnl_EcuInfo
        '
        Me.pnl_EcuInfo.AutoSize = True
        Me.pnl_EcuInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_EcuInfo.BackColor = System.Drawing.Color.White
        Me.pnl_EcuInfo.Controls.Add(Me.lb_VersionCaption)
        Me.pnl_EcuInfo.Controls.Add(Me.lb_StateCaption)
        Me.pnl_EcuInfo.Controls.Add(Me.lb_UnitCaption)
        Me.pnl_EcuInfo.Controls.Add(Me.lb_CalibrationCaption)
        Me.pnl_EcuInfo.Controls.Add(Me.lb_StateValue)
        Me.pnl_EcuInfo.Controls.Add(Me.lb_ConfigValue)
        Me.pnl_EcuInfo.Controls.Add(Me.lb_FirmwareValue)
        Me.pnl_EcuInfo.Controls.Add(Me.lb_CalibrationValue)
        Me.pnl_EcuInfo.Location = New System.Drawing.Point(5, 316)
        Me.pnl_EcuInfo.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.pnl_EcuInfo.Name = "esk"
        Me.pnl_EcuInfo.Size = New System.Drawing.Size(344, 95)
        Me.pnl_EcuInfo.TabIndex = 37
        '
        'lb_VersionCaption
        '
        Me.lb_VersionCaption.AutoSize = True
        Me.lb_VersionCaption.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_VersionCaption.Location = New System.Drawing.Point(-4, 75)
        Me.lb_VersionCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_VersionCaption.Name = "ery"
        Me.lb_VersionCaption.Size = New System.Drawing.Size(125, 20)
        Me.lb_VersionCaption.TabIndex = 18
        Me.lb_VersionCaption.Text = "ery"
        '
        'lb_StateCaption
        '
        Me.lb_StateCaption.AutoSize = True
        Me.lb_StateCaption.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_StateCaption.Location = New System.Drawing.Point(-4, 0)
        Me.lb_StateCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_StateCaption.Name = "esb"
        Me.lb_StateCaption.Size = New System.Drawing.Size(125, 20)
        Me.lb_StateCaption.TabIndex = 15
        Me.lb_StateCaption.Text = "esb"
        '
        'lb_UnitCaption
        '
        Me.lb_UnitCaption.AutoSize = True
        Me.lb_UnitCaption.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_UnitCaption.Location = New System.Drawing.Point(-4, 25)
        Me.lb_UnitCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_UnitCaption.Name = "esa"
        Me.lb_UnitCaption.Size = New System.Drawing.Size(115, 20)
        Me.lb_UnitCaption.TabIndex = 16
        Me.lb_UnitCaption.Text = "esa"
        '
        'lb_CalibrationCaption
        '
        Me.lb_CalibrationCaption.AutoSize = True
        Me.lb_CalibrationCaption.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_CalibrationCaption.Location = New System.Drawing.Point(-4, 50)
        Me.lb_CalibrationCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_CalibrationCaption.Name = "erz"
        Me.lb_CalibrationCaption.Size = New System.Drawing.Size(107, 20)
        Me.lb_CalibrationCaption.TabIndex = 17
        Me.lb_CalibrationCaption.Text = "erz"
        '
        'lb_StateValue
        '
        Me.lb_StateValue.AutoSize = True
        Me.lb_StateValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_StateValue.Location = New System.Drawing.Point(146, 0)
        Me.lb_StateValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_StateValue.Name = "erx"
        Me.lb_StateValue.Size = New System.Drawing.Size(194, 20)
        Me.lb_StateValue.TabIndex = 19
        Me.lb_StateValue.Text = "erx"
        '
        'lb_ConfigValue
        '
        Me.lb_ConfigValue.AutoSize = True
        Me.lb_ConfigValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_ConfigValue.Location = New System.Drawing.Point(146, 25)
        Me.lb_ConfigValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_ConfigValue.Name = "erw"
        Me.lb_ConfigValue.Size = New System.Drawing.Size(184, 20)
        Me.lb_ConfigValue.TabIndex = 20
        Me.lb_ConfigValue.Text = "erw"
        '
        'lb_FirmwareValue
        '
        Me.lb_FirmwareValue.AutoSize = True
        Me.lb_FirmwareValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_FirmwareValue.Location = New System.Drawing.Point(146, 50)
        Me.lb_FirmwareValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_FirmwareValue.Name = "erv"
        Me.lb_FirmwareValue.Size = New System.Drawing.Size(173, 20)
        Me.lb_FirmwareValue.TabIndex = 21
        Me.lb_FirmwareValue.Text = "erv"
        '
        'lb_CalibrationValue
        '
        Me.lb_CalibrationValue.AutoSize = True
        Me.lb_CalibrationValue.Font = New System.Drawing.Font("Trebuchet MS", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_CalibrationValue.Location = New System.Drawing.Point(146, 75)
        Me.lb_CalibrationValue.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_CalibrationValue.Name = "eru"
        Me.lb_CalibrationValue.Size = New System.Drawing.Size(195, 20)
        Me.lb_CalibrationValue.TabIndex = 22
        Me.lb_CalibrationValue.Text = "eru"
        '
        'pnl_Developer
        '
        Me.pnl_Developer.AutoSize = True
        Me.pnl_Developer.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_Developer.Controls.Add(Me.btn_ConvertToBinary)
        Me.pnl_Developer.Controls.Add(Me.btn_CompareParameters)
        Me.pnl_Developer.Controls.Add(Me.btn_CalibRemote)
        Me.pnl_Developer.Controls.Add(Me.btn_OpenCalibBinary)
        Me.pnl_Developer.Controls.Add(Me.btn_SaveCalibBinary)
        Me.pnl_Developer.Controls.Add(Me.btn_SaveCalibExcel)
        Me.pnl_Developer.Location = New System.Drawing.Point(5, 205)
        Me.pnl_Developer.Margin = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.pnl_Developer.Name = "esh"
        Me.pnl_Developer.Size = New System.Drawing.Size(382, 78)
        Me.pnl_Developer.TabIndex = 36
        '
        'btn_ConvertToBinary
        '
        Me.btn_ConvertToBinary.Font = New System.Drawing.Font("Trebuchet MS", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_ConvertToBinary.ImageKey = "d12"
        Me.btn_ConvertToBinary.ImageList = Me.il_Small
        Me.btn_ConvertToBinary.Location = New System.Drawing.Point(64, 0)
        Me.btn_ConvertToBinary.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btn_ConvertToBinary.Name = "etf"
        Me.btn_ConvertToBinary.Size = New System.Drawing.Size(62, 78)
        Me.btn_ConvertToBinary.TabIndex = 34
        Me.btn_ConvertToBinary.Text = "etf"
        Me.btn_ConvertToBinary.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_ConvertToBinary.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_ConvertToBinary.UseVisualStyleBackColor = True
        Me.btn_ConvertToBinary.Visible = False
        '
        'il_Small
        '
        Me.il_Small.ImageStream = CType(resources.GetObject("eud.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_Small.TransparentColor = System.Drawing.Color.Transparent
        Me.il_Small.Images.SetKeyName(0, "1x1")
        Me.il_Small.Images.SetKeyName(1, "sd")
        Me.il_Small.Images.SetKeyName(2, "max")
        Me.il_Small.Images.SetKeyName(3, "next")
        Me.il_Small.Images.SetKeyName(4, "maxi8")
        Me.il_Small.Images.SetKeyName(5, "max_t")
        Me.il_Small.Images.SetKeyName(6, "d12")
        Me.il_Small.Images.SetKeyName(7, "ud")
        Me.il_Small.Images.SetKeyName(8, "dr")
        Me.il_Small.Images.SetKeyName(9, "cyleza")
        Me.il_Small.Images.SetKeyName(10, "random_test")
        Me.il_Small.Images.SetKeyName(11, "Parametro")
        Me.il_Small.Images.SetKeyName(12, "prefiltro")
        Me.il_Small.Images.SetKeyName(13, "20armc")
        Me.il_Small.Images.SetKeyName(14, "setting")
        Me.il_Small.Images.SetKeyName(15, "table_dwload")
        Me.il_Small.Images.SetKeyName(16, "ce")
        Me.il_Small.Images.SetKeyName(17, "lc")
        Me.il_Small.Images.SetKeyName(18, "lc02")
        Me.il_Small.Images.SetKeyName(19, "be58")
        Me.il_Small.Images.SetKeyName(20, "BlankImageTransparent")
        Me.il_Small.Images.SetKeyName(21, "kernel_load")
        Me.il_Small.Images.SetKeyName(22, "BlankImageTransparent")
        Me.il_Small.Images.SetKeyName(23, "be58")
        '
        'btn_CompareParameters
        '
        Me.btn_CompareParameters.Font = New System.Drawing.Font("Trebuchet MS", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CompareParameters.ImageKey = "max_t"
        Me.btn_CompareParameters.ImageList = Me.il_Small
        Me.btn_CompareParameters.Location = New System.Drawing.Point(0, 0)
        Me.btn_CompareParameters.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btn_CompareParameters.Name = "etg"
        Me.btn_CompareParameters.Size = New System.Drawing.Size(62, 78)
        Me.btn_CompareParameters.TabIndex = 33
        Me.btn_CompareParameters.Text = "etg"
        Me.btn_CompareParameters.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_CompareParameters.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_CompareParameters.UseVisualStyleBackColor = True
        Me.btn_CompareParameters.Visible = False
        '
        'btn_CalibRemote
        '
        Me.btn_CalibRemote.Font = New System.Drawing.Font("Trebuchet MS", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_CalibRemote.ImageKey = "cyleza"
        Me.btn_CalibRemote.ImageList = Me.il_Small
        Me.btn_CalibRemote.Location = New System.Drawing.Point(320, 0)
        Me.btn_CalibRemote.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btn_CalibRemote.Name = "etd"
        Me.btn_CalibRemote.Size = New System.Drawing.Size(62, 78)
        Me.btn_CalibRemote.TabIndex = 32
        Me.btn_CalibRemote.Text = "etd"
        Me.btn_CalibRemote.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_CalibRemote.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_CalibRemote.UseVisualStyleBackColor = True
        Me.btn_CalibRemote.Visible = False
        '
        'btn_OpenCalibBinary
        '
        Me.btn_OpenCalibBinary.Font = New System.Drawing.Font("Trebuchet MS", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_OpenCalibBinary.ImageKey = "prefiltro"
        Me.btn_OpenCalibBinary.ImageList = Me.il_Small
        Me.btn_OpenCalibBinary.Location = New System.Drawing.Point(128, 0)
        Me.btn_OpenCalibBinary.Margin = New System.Windows.Forms.Padding(0)
        Me.btn_OpenCalibBinary.Name = "esd"
        Me.btn_OpenCalibBinary.Size = New System.Drawing.Size(62, 78)
        Me.btn_OpenCalibBinary.TabIndex = 30
        Me.btn_OpenCalibBinary.Text = "esd"
        Me.btn_OpenCalibBinary.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_OpenCalibBinary.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_OpenCalibBinary.UseVisualStyleBackColor = True
        Me.btn_OpenCalibBinary.Visible = False
        '
        'btn_SaveCalibBinary
        '
        Me.btn_SaveCalibBinary.Font = New System.Drawing.Font("Trebuchet MS", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveCalibBinary.ImageKey = "ud"
        Me.btn_SaveCalibBinary.ImageList = Me.il_Small
        Me.btn_SaveCalibBinary.Location = New System.Drawing.Point(192, 0)
        Me.btn_SaveCalibBinary.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btn_SaveCalibBinary.Name = "esc"
        Me.btn_SaveCalibBinary.Size = New System.Drawing.Size(62, 78)
        Me.btn_SaveCalibBinary.TabIndex = 28
        Me.btn_SaveCalibBinary.Text = "esc"
        Me.btn_SaveCalibBinary.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_SaveCalibBinary.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_SaveCalibBinary.UseVisualStyleBackColor = True
        Me.btn_SaveCalibBinary.Visible = False
        '
        'btn_SaveCalibExcel
        '
        Me.btn_SaveCalibExcel.Font = New System.Drawing.Font("Trebuchet MS", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SaveCalibExcel.ImageKey = "dr"
        Me.btn_SaveCalibExcel.ImageList = Me.il_Small
        Me.btn_SaveCalibExcel.Location = New System.Drawing.Point(256, 0)
        Me.btn_SaveCalibExcel.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btn_SaveCalibExcel.Name = "ese"
        Me.btn_SaveCalibExcel.Size = New System.Drawing.Size(62, 78)
        Me.btn_SaveCalibExcel.TabIndex = 31
        Me.btn_SaveCalibExcel.Text = "ese"
        Me.btn_SaveCalibExcel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btn_SaveCalibExcel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_SaveCalibExcel.UseVisualStyleBackColor = True
        Me.btn_SaveCalibExcel.Visible = False
        '
        'pnl_Admin
        '
        Me.pnl_Admin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl_Admin.AutoSize = True
        Me.pnl_Admin.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_Admin.BackColor = System.Drawing.Color.Gainsboro
        Me.pnl_Admin.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnl_Admin.Controls.Add(Me.btn_AdminUploadZip2)
        Me.pnl_Admin.Controls.Add(Me.btn_EcuComm)
        Me.pnl_Admin.Controls.Add(Me.btn_AdminFlasher)
        Me.pnl_Admin.Controls.Add(Me.btn_AdminUploadZip)
        Me.pnl_Admin.Controls.Add(Me.btn_AdminConverterEditor)
        Me.pnl_Admin.Controls.Add(Me.btn_AdminConfigList)
        Me.pnl_Admin.Controls.Add(Me.btn_AdminEditConfig)
        Me.pnl_Admin.Location = New System.Drawing.Point(402, 205)
        Me.pnl_Admin.Margin = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.pnl_Admin.Name = "esg"
        Me.pnl_Admin.Size = New System.Drawing.Size(120, 178)
        Me.pnl_Admin.TabIndex = 35
        '
        'btn_AdminUploadZip2
        '
        Me.btn_AdminUploadZip2.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AdminUploadZip2.Location = New System.Drawing.Point(3, 120)
        Me.btn_AdminUploadZip2.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btn_AdminUploadZip2.Name = "eui"
        Me.btn_AdminUploadZip2.Size = New System.Drawing.Size(110, 22)
        Me.btn_AdminUploadZip2.TabIndex = 36
        Me.btn_AdminUploadZip2.Text = "eui"
        Me.btn_AdminUploadZip2.UseVisualStyleBackColor = True
        '
        'btn_EcuComm
        '
        Me.btn_EcuComm.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_EcuComm.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn_EcuComm.ImageKey = "kernel_load"
        Me.btn_EcuComm.ImageList = Me.il_EcuComm
        Me.btn_EcuComm.Location = New System.Drawing.Point(3, 148)
        Me.btn_EcuComm.Margin = New System.Windows.Forms.Padding(2, 0, 0, 4)
        Me.btn_EcuComm.Name = "eue"
        Me.btn_EcuComm.Size = New System.Drawing.Size(110, 22)
        Me.btn_EcuComm.TabIndex = 35
        Me.btn_EcuComm.Text = "eue"
        Me.btn_EcuComm.UseVisualStyleBackColor = True
        '
        'il_EcuComm
        '
        Me.il_EcuComm.ImageStream = CType(resources.GetObject("euf.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il_EcuComm.TransparentColor = System.Drawing.Color.Transparent
        Me.il_EcuComm.Images.SetKeyName(0, "kernel_load")
        Me.il_EcuComm.Images.SetKeyName(1, "BlankImageTransparent")
        '
        'btn_AdminFlasher
        '
        Me.btn_AdminFlasher.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AdminFlasher.Location = New System.Drawing.Point(3, 52)
        Me.btn_AdminFlasher.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btn_AdminFlasher.Name = "etp"
        Me.btn_AdminFlasher.Size = New System.Drawing.Size(110, 22)
        Me.btn_AdminFlasher.TabIndex = 34
        Me.btn_AdminFlasher.Text = "etp"
        Me.btn_AdminFlasher.UseVisualStyleBackColor = True
        '
        'btn_AdminUploadZip
        '
        Me.btn_AdminUploadZip.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AdminUploadZip.Location = New System.Drawing.Point(3, 96)
        Me.btn_AdminUploadZip.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btn_AdminUploadZip.Name = "esf"
        Me.btn_AdminUploadZip.Size = New System.Drawing.Size(110, 22)
        Me.btn_AdminUploadZip.TabIndex = 33
        Me.btn_AdminUploadZip.Text = "esf"
        Me.btn_AdminUploadZip.UseVisualStyleBackColor = True
        '
        'btn_AdminConverterEditor
        '
        Me.btn_AdminConverterEditor.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AdminConverterEditor.Location = New System.Drawing.Point(3, 76)
        Me.btn_AdminConverterEditor.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btn_AdminConverterEditor.Name = "erp"
        Me.btn_AdminConverterEditor.Size = New System.Drawing.Size(110, 22)
        Me.btn_AdminConverterEditor.TabIndex = 6
        Me.btn_AdminConverterEditor.Text = "erp"
        Me.btn_AdminConverterEditor.UseVisualStyleBackColor = True
        '
        'btn_AdminConfigList
        '
        Me.btn_AdminConfigList.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AdminConfigList.Location = New System.Drawing.Point(3, 28)
        Me.btn_AdminConfigList.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.btn_AdminConfigList.Name = "ero"
        Me.btn_AdminConfigList.Size = New System.Drawing.Size(110, 22)
        Me.btn_AdminConfigList.TabIndex = 5
        Me.btn_AdminConfigList.Text = "ero"
        Me.btn_AdminConfigList.UseVisualStyleBackColor = True
        '
        'btn_AdminEditConfig
        '
        Me.btn_AdminEditConfig.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_AdminEditConfig.Location = New System.Drawing.Point(3, 4)
        Me.btn_AdminEditConfig.Margin = New System.Windows.Forms.Padding(3, 4, 3, 2)
        Me.btn_AdminEditConfig.Name = "ern"
        Me.btn_AdminEditConfig.Size = New System.Drawing.Size(110, 22)
        Me.btn_AdminEditConfig.TabIndex = 3
        Me.btn_AdminEditConfig.Text = "ern"
        Me.btn_AdminEditConfig.UseVisualStyleBackColor = True
        '
        'pnl_Main
        '
        Me.pnl_Main.AllowDrop = True
        Me.pnl_Main.BackColor = System.Drawing.Color.White
        Me.pnl_Main.Controls.Add(Me.pnl_SerialNumber)
        Me.pnl_Main.Controls.Add(Me.pnl_UserEmulation)
        Me.pnl_Main.Controls.Add(Me.tlp_Main)
        Me.pnl_Main.Controls.Add(Me.pnl_Admin)
        Me.pnl_Main.Controls.Add(Me.pnl_EcuInfo)
        Me.pnl_Main.Controls.Add(Me.pnl_Developer)
        Me.pnl_Main.Controls.Add(Me.cc_Car)
        Me.pnl_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_Main.Location = New System.Drawing.Point(0, 24)
        Me.pnl_Main.Name = "eso"
        Me.pnl_Main.Size = New System.Drawing.Size(650, 495)
        Me.pnl_Main.TabIndex = 40
        '
        'pnl_SerialNumber
        '
        Me.pnl_SerialNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl_SerialNumber.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_SerialNumber.BackColor = System.Drawing.Color.White
        Me.pnl_SerialNumber.Controls.Add(Me.lb_HwRevCaption)
        Me.pnl_SerialNumber.Controls.Add(Me.lb_EcuPNCaption)
        Me.pnl_SerialNumber.Controls.Add(Me.lb_EcuSNCaption)
        Me.pnl_SerialNumber.Controls.Add(Me.lb_HwDateCaption)
        Me.pnl_SerialNumber.Controls.Add(Me.lb_EcuPN)
        Me.pnl_SerialNumber.Controls.Add(Me.lb_EcuSN)
        Me.pnl_SerialNumber.Controls.Add(Me.lb_HwDate)
        Me.pnl_SerialNumber.Controls.Add(Me.lb_HwRev)
        Me.pnl_SerialNumber.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnl_SerialNumber.Location = New System.Drawing.Point(525, 355)
        Me.pnl_SerialNumber.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.pnl_SerialNumber.Name = "etu"
        Me.pnl_SerialNumber.Size = New System.Drawing.Size(278, 67)
        Me.pnl_SerialNumber.TabIndex = 38
        Me.pnl_SerialNumber.Visible = False
        '
        'lb_HwRevCaption
        '
        Me.lb_HwRevCaption.AutoSize = True
        Me.lb_HwRevCaption.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_HwRevCaption.Location = New System.Drawing.Point(-4, 54)
        Me.lb_HwRevCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_HwRevCaption.Name = "etv"
        Me.lb_HwRevCaption.Size = New System.Drawing.Size(47, 13)
        Me.lb_HwRevCaption.TabIndex = 18
        Me.lb_HwRevCaption.Text = "etv"
        '
        'lb_EcuPNCaption
        '
        Me.lb_EcuPNCaption.AutoSize = True
        Me.lb_EcuPNCaption.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_EcuPNCaption.Location = New System.Drawing.Point(-4, 0)
        Me.lb_EcuPNCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_EcuPNCaption.Name = "etw"
        Me.lb_EcuPNCaption.Size = New System.Drawing.Size(52, 13)
        Me.lb_EcuPNCaption.TabIndex = 15
        Me.lb_EcuPNCaption.Text = "etw"
        '
        'lb_EcuSNCaption
        '
        Me.lb_EcuSNCaption.AutoSize = True
        Me.lb_EcuSNCaption.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_EcuSNCaption.Location = New System.Drawing.Point(-4, 18)
        Me.lb_EcuSNCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_EcuSNCaption.Name = "etx"
        Me.lb_EcuSNCaption.Size = New System.Drawing.Size(52, 13)
        Me.lb_EcuSNCaption.TabIndex = 16
        Me.lb_EcuSNCaption.Text = "etx"
        '
        'lb_HwDateCaption
        '
        Me.lb_HwDateCaption.AutoSize = True
        Me.lb_HwDateCaption.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_HwDateCaption.Location = New System.Drawing.Point(-4, 36)
        Me.lb_HwDateCaption.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_HwDateCaption.Name = "ety"
        Me.lb_HwDateCaption.Size = New System.Drawing.Size(53, 13)
        Me.lb_HwDateCaption.TabIndex = 17
        Me.lb_HwDateCaption.Text = "ety"
        '
        'lb_EcuPN
        '
        Me.lb_EcuPN.AutoSize = True
        Me.lb_EcuPN.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_EcuPN.Location = New System.Drawing.Point(49, 0)
        Me.lb_EcuPN.Margin = New System.Windows.Forms.Padding(0, 5, 3, 0)
        Me.lb_EcuPN.Name = "etz"
        Me.lb_EcuPN.Size = New System.Drawing.Size(110, 13)
        Me.lb_EcuPN.TabIndex = 19
        Me.lb_EcuPN.Text = "etz"
        '
        'lb_EcuSN
        '
        Me.lb_EcuSN.AutoSize = True
        Me.lb_EcuSN.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_EcuSN.Location = New System.Drawing.Point(49, 18)
        Me.lb_EcuSN.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_EcuSN.Name = "eua"
        Me.lb_EcuSN.Size = New System.Drawing.Size(110, 13)
        Me.lb_EcuSN.TabIndex = 20
        Me.lb_EcuSN.Text = "eua"
        '
        'lb_HwDate
        '
        Me.lb_HwDate.AutoSize = True
        Me.lb_HwDate.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_HwDate.Location = New System.Drawing.Point(49, 36)
        Me.lb_HwDate.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_HwDate.Name = "eub"
        Me.lb_HwDate.Size = New System.Drawing.Size(117, 13)
        Me.lb_HwDate.TabIndex = 21
        Me.lb_HwDate.Text = "eub"
        '
        'lb_HwRev
        '
        Me.lb_HwRev.AutoSize = True
        Me.lb_HwRev.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_HwRev.Location = New System.Drawing.Point(49, 54)
        Me.lb_HwRev.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lb_HwRev.Name = "euc"
        Me.lb_HwRev.Size = New System.Drawing.Size(110, 13)
        Me.lb_HwRev.TabIndex = 22
        Me.lb_HwRev.Text = "euc"
        '
        'pnl_UserEmulation
        '
        Me.pnl_UserEmulation.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnl_UserEmulation.AutoSize = True
        Me.pnl_UserEmulation.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_UserEmulation.BackColor = System.Drawing.Color.Gainsboro
        Me.pnl_UserEmulation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnl_UserEmulation.Controls.Add(Me.lb_UserMode)
        Me.pnl_UserEmulation.Controls.Add(Me.lb_UserModeCaption)
        Me.pnl_UserEmulation.Controls.Add(Me.lb_EmulationCaption)
        Me.pnl_UserEmulation.Controls.Add(Me.lst_UserEmulation)
        Me.pnl_UserEmulation.Location = New System.Drawing.Point(525, 205)
        Me.pnl_UserEmulation.Margin = New System.Windows.Forms.Padding(5, 5, 5, 0)
        Me.pnl_UserEmulation.Name = "esy"
        Me.pnl_UserEmulation.Size = New System.Drawing.Size(120, 134)
        Me.pnl_UserEmulation.TabIndex = 40
        '
        'lb_UserMode
        '
        Me.lb_UserMode.AutoSize = True
        Me.lb_UserMode.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_UserMode.Location = New System.Drawing.Point(0, 114)
        Me.lb_UserMode.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.lb_UserMode.Name = "esz"
        Me.lb_UserMode.Size = New System.Drawing.Size(84, 13)
        Me.lb_UserMode.TabIndex = 41
        Me.lb_UserMode.Text = "esz"
        '
        'lb_UserModeCaption
        '
        Me.lb_UserModeCaption.AutoSize = True
        Me.lb_UserModeCaption.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_UserModeCaption.Location = New System.Drawing.Point(0, 101)
        Me.lb_UserModeCaption.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lb_UserModeCaption.Name = "eta"
        Me.lb_UserModeCaption.Size = New System.Drawing.Size(86, 13)
        Me.lb_UserModeCaption.TabIndex = 40
        Me.lb_UserModeCaption.Text = "eta"
        '
        'lb_EmulationCaption
        '
        Me.lb_EmulationCaption.AutoSize = True
        Me.lb_EmulationCaption.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_EmulationCaption.Location = New System.Drawing.Point(0, 3)
        Me.lb_EmulationCaption.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.lb_EmulationCaption.Name = "etb"
        Me.lb_EmulationCaption.Size = New System.Drawing.Size(81, 26)
        Me.lb_EmulationCaption.TabIndex = 39
        Me.lb_EmulationCaption.Text = "etb"
        '
        'lst_UserEmulation
        '
        Me.lst_UserEmulation.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_UserEmulation.FormattingEnabled = True
        Me.lst_UserEmulation.Location = New System.Drawing.Point(3, 29)
        Me.lst_UserEmulation.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.lst_UserEmulation.Name = "etc"
        Me.lst_UserEmulation.Size = New System.Drawing.Size(110, 69)
        Me.lst_UserEmulation.TabIndex = 38
        '
        'cc_Car
        '
        Me.cc_Car.AllowDrop = True
        Me.cc_Car.BackColor = System.Drawing.Color.Transparent
        Me.cc_Car.BackgroundImage = CType(resources.GetObject("esn.BackgroundImage"), System.Drawing.Image)
        Me.cc_Car.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cc_Car.CarEnabled = True
        Me.cc_Car.CarRunning = False
        Me.cc_Car.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cc_Car.Location = New System.Drawing.Point(0, 390)
        Me.cc_Car.Margin = New System.Windows.Forms.Padding(4)
        Me.cc_Car.Name = "esn"
        Me.cc_Car.PanelLinkText = "max"
        Me.cc_Car.Size = New System.Drawing.Size(650, 105)
        Me.cc_Car.TabIndex = 39
        Me.cc_Car.TipoSfondo = cyleza.CustomCar.EnumTipoSfondo.Prato
        '
        'mnu_Admin
        '
        Me.mnu_Admin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_ConfigDiff, Me.sep_Admin1, Me.mnu_UpdateDat, Me.mnu_ExportLanguage, Me.mnu_ImportLanguage, Me.sep_Admin2})
        Me.mnu_Admin.Name = "esp"
        Me.mnu_Admin.Size = New System.Drawing.Size(55, 20)
        Me.mnu_Admin.Text = "esp"
        '
        'mnu_ConfigDiff
        '
        Me.mnu_ConfigDiff.Name = "esx"
        Me.mnu_ConfigDiff.Size = New System.Drawing.Size(280, 22)
        Me.mnu_ConfigDiff.Text = "esx"
        '
        'sep_Admin1
        '
        Me.sep_Admin1.Name = "esq"
        Me.sep_Admin1.Size = New System.Drawing.Size(277, 6)
        '
        'mnu_UpdateDat
        '
        Me.mnu_UpdateDat.Name = "eto"
        Me.mnu_UpdateDat.Size = New System.Drawing.Size(280, 22)
        Me.mnu_UpdateDat.Text = "eto"
        '
        'mnu_ExportLanguage
        '
        Me.mnu_ExportLanguage.Name = "etj"
        Me.mnu_ExportLanguage.Size = New System.Drawing.Size(280, 22)
        Me.mnu_ExportLanguage.Text = "etj"
        '
        'mnu_ImportLanguage
        '
        Me.mnu_ImportLanguage.Name = "esu"
        Me.mnu_ImportLanguage.Size = New System.Drawing.Size(280, 22)
        Me.mnu_ImportLanguage.Text = "esu"
        '
        'sep_Admin2
        '
        Me.sep_Admin2.Name = "est"
        Me.sep_Admin2.Size = New System.Drawing.Size(277, 6)
        '
        'ms_Main
        '
        Me.ms_Main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_Admin, Me.mnu_Super})
        Me.ms_Main.Location = New System.Drawing.Point(0, 0)
        Me.ms_Main.Name = "esr"
        Me.ms_Main.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ms_Main.Size = New System.Drawing.Size(650, 24)
        Me.ms_Main.TabIndex = 8
        Me.ms_Main.Text = "esr"
        '
        'mnu_Super
        '
        Me.mnu_Super.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnu_UcfManager, Me.mnu_UcfManagerV2, Me.mnu_HexToBin, Me.sep_Super, Me.mnu_Spare1, Me.mnu_Spare2, Me.mnu_AutoSaveDecrypted})
        Me.mnu_Super.Name = "eth"
        Me.mnu_Super.Size = New System.Drawing.Size(49, 20)
        Me.mnu_Super.Text = "eth"
        '
        'mnu_UcfManager
        '
        Me.mnu_UcfManager.Name = "etk"
        Me.mnu_UcfManager.Size = New System.Drawing.Size(238, 22)
        Me.mnu_UcfManager.Text = "etk"
        '
        'mnu_UcfManagerV2
        '
        Me.mnu_UcfManagerV2.Name = "euh"
        Me.mnu_UcfManagerV2.Size = New System.Drawing.Size(238, 22)
        Me.mnu_UcfManagerV2.Text = "euh"
        '
        'mnu_HexToBin
        '
        Me.mnu_HexToBin.Name = "eti"
        Me.mnu_HexToBin.Size = New System.Drawing.Size(238, 22)
        Me.mnu_HexToBin.Text = "eti"
        '
        'sep_Super
        '
        Me.sep_Super.Name = "etn"
        Me.sep_Super.Size = New System.Drawing.Size(235, 6)
        '
        'mnu_Spare1
        '
        Me.mnu_Spare1.Name = "etl"
        Me.mnu_Spare1.Size = New System.Drawing.Size(238, 22)
        Me.mnu_Spare1.Text = "etl"
        '
        'mnu_Spare2
        '
        Me.mnu_Spare2.Name = "etm"
        Me.mnu_Spare2.Size = New System.Drawing.Size(238, 22)
        Me.mnu_Spare2.Text = "etm"
        '
        'mnu_AutoSaveDecrypted
        '
        Me.mnu_AutoSaveDecrypted.CheckOnClick = True
        Me.mnu_AutoSaveDecrypted.Name = "eug"
        Me.mnu_AutoSaveDecrypted.Size = New System.Drawing.Size(238, 22)
        Me.mnu_AutoSaveDecrypted.Text = "eug"
        '
        'sep_Extra
        '
        Me.sep_Extra.Name = "esv"
        Me.sep_Extra.Size = New System.Drawing.Size(260, 6)
        '
        'mnu_Extra
        '
        Me.mnu_Extra.Name = "esw"
        Me.mnu_Extra.Size = New System.Drawing.Size(263, 22)
        Me.mnu_Extra.Text = "esw"
        '
        'Form_Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 548)
        Me.Controls.Add(Me.pnl_Main)
        Me.Controls.Add(Me.ss_Main)
        Me.Controls.Add(Me.ms_Main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.ms_Main
        Me.MaximizeBox = False
        Me.Name = "Form_Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Main"
        Me.ss_Main.ResumeLayout(False)
        Me.ss_Main.PerformLayout()
        Me.tlp_Main.ResumeLayout(False)
        Me.tlp_Buttons.ResumeLayout(False)
        Me.pnl_EcuInfo.ResumeLayout(False)
        Me.pnl_EcuInfo.PerformLayout()
        Me.pnl_Developer.ResumeLayout(False)
        Me.pnl_Admin.ResumeLayout(False)
        Me.pnl_Main.ResumeLayout(False)
        Me.pnl_Main.PerformLayout()
        Me.pnl_SerialNumber.ResumeLayout(False)
        Me.pnl_SerialNumber.PerformLayout()
        Me.pnl_UserEmulation.ResumeLayout(False)
        Me.pnl_UserEmulation.PerformLayout()
        Me.ms_Main.ResumeLayout(False)
        Me.ms_Main.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ss_Main As System.Windows.Forms.StatusStrip
    Friend WithEvents btn_AdminEditConfig As System.Windows.Forms.Button
    Friend WithEvents btn_AdminConfigList As System.Windows.Forms.Button
    Friend WithEvents btn_AdminConverterEditor As System.Windows.Forms.Button
    Friend WithEvents tsl_EcuStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btn_ReadData As System.Windows.Forms.Button
    Friend WithEvents tsb_Lang As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents lb_CalibrationValue As System.Windows.Forms.Label
    Friend WithEvents lb_FirmwareValue As System.Windows.Forms.Label
    Friend WithEvents lb_ConfigValue As System.Windows.Forms.Label
    Friend WithEvents lb_StateValue As System.Windows.Forms.Label
    Friend WithEvents lb_VersionCaption As System.Windows.Forms.Label
    Friend WithEvents lb_CalibrationCaption As System.Windows.Forms.Label
    Friend WithEvents lb_UnitCaption As System.Windows.Forms.Label
    Friend WithEvents lb_StateCaption As System.Windows.Forms.Label
    Friend WithEvents btn_SaveCalibBinary As System.Windows.Forms.Button
    Friend WithEvents btn_OpenCalibBinary As System.Windows.Forms.Button
    Friend WithEvents btn_SaveCalibExcel As System.Windows.Forms.Button
    Friend WithEvents btn_AdminUploadZip As System.Windows.Forms.Button
    Friend WithEvents pnl_Admin As System.Windows.Forms.Panel
    Friend WithEvents pnl_Developer As System.Windows.Forms.Panel
    Friend WithEvents tmr_Main As System.Windows.Forms.Timer
    Friend WithEvents tsl_Connection As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnl_EcuInfo As System.Windows.Forms.Panel
    Friend WithEvents tlp_Main As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlp_Buttons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cc_Car As cyleza.CustomCar
    Friend WithEvents pnl_Main As System.Windows.Forms.Panel
    Friend WithEvents mnu_Admin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sep_Admin1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ms_Main As System.Windows.Forms.MenuStrip
    Friend WithEvents il_Buttons As System.Windows.Forms.ImageList
    Friend WithEvents sep_Admin2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_ImportLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sep_Extra As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_Extra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_ConfigDiff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnl_UserEmulation As System.Windows.Forms.Panel
    Friend WithEvents lb_UserMode As System.Windows.Forms.Label
    Friend WithEvents lb_UserModeCaption As System.Windows.Forms.Label
    Friend WithEvents lb_EmulationCaption As System.Windows.Forms.Label
    Friend WithEvents lst_UserEmulation As System.Windows.Forms.ListBox
    Friend WithEvents btn_CalibRemote As System.Windows.Forms.Button
    Friend WithEvents tsb_About As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents btn_ConvertToBinary As System.Windows.Forms.Button
    Friend WithEvents btn_CompareParameters As System.Windows.Forms.Button
    Friend WithEvents mnu_Super As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_HexToBin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_ExportLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_UcfManager As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Spare1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_Spare2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sep_Super As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnu_UpdateDat As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_AdminFlasher As System.Windows.Forms.Button
    Friend WithEvents btn_CustomerCalibration As System.Windows.Forms.Button
    Friend WithEvents btn_UpdateConfig As System.Windows.Forms.Button
    Friend WithEvents btn_ProgramFirmware As System.Windows.Forms.Button
    Friend WithEvents btn_OfflineCalibration As System.Windows.Forms.Button
    Friend WithEvents pnl_SerialNumber As System.Windows.Forms.Panel
    Friend WithEvents lb_HwRevCaption As System.Windows.Forms.Label
    Friend WithEvents lb_EcuPNCaption As System.Windows.Forms.Label
    Friend WithEvents lb_EcuSNCaption As System.Windows.Forms.Label
    Friend WithEvents lb_HwDateCaption As System.Windows.Forms.Label
    Friend WithEvents lb_EcuPN As System.Windows.Forms.Label
    Friend WithEvents lb_EcuSN As System.Windows.Forms.Label
    Friend WithEvents lb_HwDate As System.Windows.Forms.Label
    Friend WithEvents lb_HwRev As System.Windows.Forms.Label
    Friend WithEvents il_Small As System.Windows.Forms.ImageList
    Friend WithEvents btn_EcuComm As System.Windows.Forms.Button
    Friend WithEvents il_EcuComm As System.Windows.Forms.ImageList
    Friend WithEvents mnu_AutoSaveDecrypted As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnu_UcfManagerV2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btn_AdminUploadZip2 As System.Windows.Forms.Button

End Class
