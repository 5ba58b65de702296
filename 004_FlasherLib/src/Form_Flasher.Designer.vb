<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Flasher
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Flasher))
        Me.Worker = New System.ComponentModel.BackgroundWorker()
        Me.ConnectIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ModeIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.HexFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FlashButton = New System.Windows.Forms.Button()
        Me.LogBox = New System.Windows.Forms.TextBox()
        Me.CalCheck = New System.Windows.Forms.CheckBox()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.PortDropDown = New System.Windows.Forms.ToolStripDropDownButton()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.CancelButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.SeparatePanel = New System.Windows.Forms.Panel()
        Me.CalFileBrowser = New CommonLibVB.TextBrowseFile()
        Me.SwFileBrowser = New CommonLibVB.TextBrowseFile()
        Me.SwCheck = New System.Windows.Forms.CheckBox()
        Me.CombinedPanel = New System.Windows.Forms.Panel()
        Me.CombinedFileBrowser = New CommonLibVB.TextBrowseFile()
        Me.CombinedStartButton = New System.Windows.Forms.Button()
        Me.CombinedCalCheck = New System.Windows.Forms.CheckBox()
        Me.CombinedSwCheck = New System.Windows.Forms.CheckBox()
        Me.CalAppButton = New System.Windows.Forms.Button()
        Me.MenuBar = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestStatusItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TestStatus37Item = New System.Windows.Forms.ToolStripMenuItem()
        Me.UtilsItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ReservedItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.SerialNumberItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EcuInfoItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutEntry = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReleaseNotesItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppFileBrowser = New CommonLibVB.TextBrowseFile()
        Me.SuperButton = New System.Windows.Forms.Button()
        Me.AppOnlyButton = New System.Windows.Forms.Button()
        Me.CalOnlyButton = New System.Windows.Forms.Button()
        Me.CalApp2Button = New System.Windows.Forms.Button()
        Me.RetryCountBox = New System.Windows.Forms.NumericUpDown()
        Me.BlockSizeBox = New System.Windows.Forms.NumericUpDown()
        Me.RetryCountLabel = New System.Windows.Forms.Label()
        Me.BlockSizeLabel = New System.Windows.Forms.Label()
        Me.LogoPicture = New System.Windows.Forms.PictureBox()
        Me.StatusBar.SuspendLayout()
        Me.SeparatePanel.SuspendLayout()
        Me.CombinedPanel.SuspendLayout()
        Me.MenuBar.SuspendLayout()
        CType(Me.RetryCountBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BlockSizeBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Worker
        '
        Me.Worker.WorkerReportsProgress = True
        Me.Worker.WorkerSupportsCancellation = True
        '
        'ConnectIcons
        '
        Me.ConnectIcons.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ConnectIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ConnectIcons.Images.SetKeyName(0, "onn")
        Me.ConnectIcons.Images.SetKeyName(1, "off")
        '
        'ModeIcons
        '
        Me.ModeIcons.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ModeIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ModeIcons.Images.SetKeyName(0, "F_ON")
        Me.ModeIcons.Images.SetKeyName(1, "glass.gif")
        '
        'HexFileDialog
        '
        Me.HexFileDialog.FileName = "OpenFileDialog1"
        '
        'FlashButton
        '
        Me.FlashButton.BackColor = System.Drawing.Color.DarkOrange
        Me.FlashButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.FlashButton.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.FlashButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.FlashButton.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlashButton.ForeColor = System.Drawing.Color.Black
        Me.FlashButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.FlashButton.Location = New System.Drawing.Point(57, 78)
        Me.FlashButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.FlashButton.Name = "Btn_Seleziona_File_SW"
        Me.FlashButton.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.FlashButton.Size = New System.Drawing.Size(284, 42)
        Me.FlashButton.TabIndex = 5
        Me.FlashButton.Text = "Jump-to-BOOT"
        Me.FlashButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.FlashButton.UseVisualStyleBackColor = False
        '
        'LogBox
        '
        Me.LogBox.AllowDrop = True
        Me.LogBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogBox.Font = New System.Drawing.Font(ResourceStringTable.GetString(43528), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogBox.Location = New System.Drawing.Point(472, 44)
        Me.LogBox.Margin = New System.Windows.Forms.Padding(10, 6, 10, 3)
        Me.LogBox.Multiline = True
        Me.LogBox.Name = "Txt_riepiloga"
        Me.LogBox.ReadOnly = True
        Me.LogBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LogBox.Size = New System.Drawing.Size(398, 378)
        Me.LogBox.TabIndex = 10
        Me.LogBox.Text = "Summary log"
        '
        'CalCheck
        '
        Me.CalCheck.AutoSize = True
        Me.CalCheck.Checked = True
        Me.CalCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CalCheck.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.CalCheck.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.CalCheck.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CalCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CalCheck.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.CalCheck.Location = New System.Drawing.Point(38, 57)
        Me.CalCheck.Name = "ChkBox_2"
        Me.CalCheck.Size = New System.Drawing.Size(12, 11)
        Me.CalCheck.TabIndex = 3
        Me.CalCheck.UseVisualStyleBackColor = True
        '
        'StatusBar
        '
        Me.StatusBar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PortDropDown, Me.StatusLabel, Me.CancelButton, Me.ProgressBar})
        Me.StatusBar.Location = New System.Drawing.Point(0, 709)
        Me.StatusBar.Name = "StatusStrip_Menu"
        Me.StatusBar.Size = New System.Drawing.Size(889, 26)
        Me.StatusBar.SizingGrip = False
        Me.StatusBar.TabIndex = 205
        Me.StatusBar.Text = "StatusStrip_Menu"
        '
        'PortDropDown
        '
        Me.PortDropDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PortDropDown.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.PortDropDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PortDropDown.Name = "ToolStripDropDownButton1"
        Me.PortDropDown.Size = New System.Drawing.Size(106, 24)
        Me.PortDropDown.Text = "ToolStripDropDownButton1"
        '
        'StatusLabel
        '
        Me.StatusLabel.BackColor = System.Drawing.Color.Transparent
        Me.StatusLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.StatusLabel.Name = "ToolStripStatusLabel1"
        Me.StatusLabel.Size = New System.Drawing.Size(542, 21)
        Me.StatusLabel.Spring = True
        Me.StatusLabel.Text = "ToolStripStatusLabel1"
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CancelButton
        '
        Me.CancelButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CancelButton.Enabled = False
        Me.CancelButton.Image = CType(resources.GetObject("Btn_Exit.Image"), System.Drawing.Image)
        Me.CancelButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CancelButton.Name = "Btn_Exit"
        Me.CancelButton.ShowDropDownArrow = False
        Me.CancelButton.Size = New System.Drawing.Size(24, 24)
        Me.CancelButton.Text = "STOP operation (do not use ALL the strongs)"
        '
        'ProgressBar
        '
        Me.ProgressBar.Name = "ToolStripProgressBar1"
        Me.ProgressBar.Size = New System.Drawing.Size(200, 20)
        '
        'SeparatePanel
        '
        Me.SeparatePanel.BackColor = System.Drawing.Color.White
        Me.SeparatePanel.Controls.Add(Me.CalFileBrowser)
        Me.SeparatePanel.Controls.Add(Me.SwFileBrowser)
        Me.SeparatePanel.Controls.Add(Me.SwCheck)
        Me.SeparatePanel.Controls.Add(Me.CalCheck)
        Me.SeparatePanel.Controls.Add(Me.FlashButton)
        Me.SeparatePanel.Location = New System.Drawing.Point(19, 44)
        Me.SeparatePanel.Margin = New System.Windows.Forms.Padding(10)
        Me.SeparatePanel.Name = "Panel_2"
        Me.SeparatePanel.Size = New System.Drawing.Size(440, 140)
        Me.SeparatePanel.TabIndex = 211
        '
        'CalFileBrowser
        '
        Me.CalFileBrowser.AutoSize = True
        Me.CalFileBrowser.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CalFileBrowser.BackColor = System.Drawing.Color.Transparent
        Me.CalFileBrowser.ButtonInfoVisible = False
        Me.CalFileBrowser.DefaultText = "BOOT HEX"
        Me.CalFileBrowser.FileType = CommonLibVB.Dialog.DialogExt.TipoFile.BOOT_HEX
        Me.CalFileBrowser.Location = New System.Drawing.Point(57, 49)
        Me.CalFileBrowser.Name = "Tbr_2_Cal"
        Me.CalFileBrowser.Size = New System.Drawing.Size(342, 26)
        Me.CalFileBrowser.TabIndex = 4
        Me.CalFileBrowser.TextBackColor = System.Drawing.Color.Moccasin
        Me.CalFileBrowser.TextFileName = ""
        '
        'SwFileBrowser
        '
        Me.SwFileBrowser.AutoSize = True
        Me.SwFileBrowser.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.SwFileBrowser.BackColor = System.Drawing.Color.Transparent
        Me.SwFileBrowser.ButtonInfoVisible = True
        Me.SwFileBrowser.DefaultText = "App/SW HEX"
        Me.SwFileBrowser.FileType = CommonLibVB.Dialog.DialogExt.TipoFile.APP_HEX
        Me.SwFileBrowser.Location = New System.Drawing.Point(57, 20)
        Me.SwFileBrowser.Name = "Tbr_1_SW"
        Me.SwFileBrowser.Size = New System.Drawing.Size(342, 26)
        Me.SwFileBrowser.TabIndex = 2
        Me.SwFileBrowser.TextBackColor = System.Drawing.Color.Moccasin
        Me.SwFileBrowser.TextFileName = ""
        '
        'SwCheck
        '
        Me.SwCheck.AutoSize = True
        Me.SwCheck.Checked = True
        Me.SwCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SwCheck.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.SwCheck.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.SwCheck.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.SwCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SwCheck.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.SwCheck.Location = New System.Drawing.Point(38, 28)
        Me.SwCheck.Name = "ChkBox_1_SW"
        Me.SwCheck.Size = New System.Drawing.Size(12, 11)
        Me.SwCheck.TabIndex = 1
        Me.SwCheck.UseVisualStyleBackColor = True
        '
        'CombinedPanel
        '
        Me.CombinedPanel.BackColor = System.Drawing.Color.White
        Me.CombinedPanel.Controls.Add(Me.CombinedFileBrowser)
        Me.CombinedPanel.Controls.Add(Me.CombinedStartButton)
        Me.CombinedPanel.Controls.Add(Me.CombinedCalCheck)
        Me.CombinedPanel.Controls.Add(Me.CombinedSwCheck)
        Me.CombinedPanel.Location = New System.Drawing.Point(19, 197)
        Me.CombinedPanel.Margin = New System.Windows.Forms.Padding(10)
        Me.CombinedPanel.Name = "Panel_1"
        Me.CombinedPanel.Size = New System.Drawing.Size(440, 169)
        Me.CombinedPanel.TabIndex = 212
        '
        'CombinedFileBrowser
        '
        Me.CombinedFileBrowser.AutoSize = True
        Me.CombinedFileBrowser.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CombinedFileBrowser.BackColor = System.Drawing.Color.Transparent
        Me.CombinedFileBrowser.ButtonInfoVisible = True
        Me.CombinedFileBrowser.DefaultText = "App+Calibration for test HEX"
        Me.CombinedFileBrowser.FileType = CommonLibVB.Dialog.DialogExt.TipoFile.APP_HEX
        Me.CombinedFileBrowser.Location = New System.Drawing.Point(57, 20)
        Me.CombinedFileBrowser.Name = "Tbr_3_SW_Cal"
        Me.CombinedFileBrowser.Size = New System.Drawing.Size(342, 26)
        Me.CombinedFileBrowser.TabIndex = 6
        Me.CombinedFileBrowser.TextBackColor = System.Drawing.Color.PowderBlue
        Me.CombinedFileBrowser.TextFileName = ""
        '
        'CombinedStartButton
        '
        Me.CombinedStartButton.BackColor = System.Drawing.Color.DarkCyan
        Me.CombinedStartButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CombinedStartButton.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CombinedStartButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CombinedStartButton.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombinedStartButton.ForeColor = System.Drawing.Color.Black
        Me.CombinedStartButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CombinedStartButton.Location = New System.Drawing.Point(57, 107)
        Me.CombinedStartButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.CombinedStartButton.Name = "Btn_Seleziona_File_Start_Sw_Cal"
        Me.CombinedStartButton.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.CombinedStartButton.Size = New System.Drawing.Size(284, 42)
        Me.CombinedStartButton.TabIndex = 9
        Me.CombinedStartButton.Text = "Jump-to-BOOT"
        Me.CombinedStartButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CombinedStartButton.UseVisualStyleBackColor = False
        '
        'CombinedCalCheck
        '
        Me.CombinedCalCheck.Checked = True
        Me.CombinedCalCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CombinedCalCheck.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.CombinedCalCheck.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.CombinedCalCheck.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CombinedCalCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CombinedCalCheck.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombinedCalCheck.Location = New System.Drawing.Point(38, 78)
        Me.CombinedCalCheck.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.CombinedCalCheck.Name = "ChkBox_1_Cal"
        Me.CombinedCalCheck.Size = New System.Drawing.Size(332, 26)
        Me.CombinedCalCheck.TabIndex = 8
        Me.CombinedCalCheck.Text = "LOAD cal (over SW+cal)"
        Me.CombinedCalCheck.UseVisualStyleBackColor = True
        '
        'CombinedSwCheck
        '
        Me.CombinedSwCheck.Checked = True
        Me.CombinedSwCheck.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CombinedSwCheck.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.CombinedSwCheck.FlatAppearance.CheckedBackColor = System.Drawing.Color.Lime
        Me.CombinedSwCheck.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.CombinedSwCheck.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CombinedSwCheck.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CombinedSwCheck.Location = New System.Drawing.Point(38, 52)
        Me.CombinedSwCheck.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.CombinedSwCheck.Name = "ChkBox_2_Cal"
        Me.CombinedSwCheck.Size = New System.Drawing.Size(332, 26)
        Me.CombinedSwCheck.TabIndex = 7
        Me.CombinedSwCheck.Text = "LOAD SW+cal (clear all before)"
        Me.CombinedSwCheck.UseVisualStyleBackColor = True
        '
        'CalAppButton
        '
        Me.CalAppButton.BackColor = System.Drawing.Color.DarkCyan
        Me.CalAppButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CalAppButton.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CalAppButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CalAppButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CalAppButton.ForeColor = System.Drawing.Color.Black
        Me.CalAppButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CalAppButton.Location = New System.Drawing.Point(47, 504)
        Me.CalAppButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.CalAppButton.Name = "Btn_Seleziona_File_Start_Sw"
        Me.CalAppButton.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.CalAppButton.Size = New System.Drawing.Size(335, 42)
        Me.CalAppButton.TabIndex = 10
        Me.CalAppButton.Text = "Load only App/SW"
        Me.CalAppButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CalAppButton.UseVisualStyleBackColor = False
        '
        'MenuBar
        '
        Me.MenuBar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ToolsMenu, Me.HelpMenu, Me.AboutMenu})
        Me.MenuBar.Location = New System.Drawing.Point(0, 0)
        Me.MenuBar.Margin = New System.Windows.Forms.Padding(0, 0, 0, 10)
        Me.MenuBar.Name = "MenuStrip1"
        Me.MenuBar.Size = New System.Drawing.Size(889, 24)
        Me.MenuBar.TabIndex = 1000
        Me.MenuBar.Text = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitItem})
        Me.FileMenu.Name = "ECUToolStripMenuItem"
        Me.FileMenu.Size = New System.Drawing.Size(37, 20)
        Me.FileMenu.Text = "File"
        '
        'ExitItem
        '
        Me.ExitItem.Name = ResourceStringTable.GetString(43226)
        Me.ExitItem.Size = New System.Drawing.Size(93, 22)
        Me.ExitItem.Text = ResourceStringTable.GetString(43052)
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestStatusItem, Me.TestStatus37Item, Me.UtilsItem, Me.MenuSeparator, Me.ReservedItem})
        Me.ToolsMenu.Name = "CommunicationToolStripMenuItem"
        Me.ToolsMenu.Size = New System.Drawing.Size(46, 20)
        Me.ToolsMenu.Text = "Setup"
        '
        'TestStatusItem
        '
        Me.TestStatusItem.Name = "ToolStripMenuItem4"
        Me.TestStatusItem.Size = New System.Drawing.Size(228, 22)
        Me.TestStatusItem.Text = "Service Mode"
        '
        'TestStatus37Item
        '
        Me.TestStatus37Item.Name = "ResetToBootSWToolStripMenuItem"
        Me.TestStatus37Item.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.TestStatus37Item.Size = New System.Drawing.Size(228, 22)
        Me.TestStatus37Item.Text = "Close"
        '
        'UtilsItem
        '
        Me.UtilsItem.Name = "ToolStripMenuItem3"
        Me.UtilsItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.UtilsItem.Size = New System.Drawing.Size(228, 22)
        Me.UtilsItem.Text = "Update k_rpms"
        '
        'MenuSeparator
        '
        Me.MenuSeparator.Name = "ToolStripSeparator2"
        Me.MenuSeparator.Size = New System.Drawing.Size(225, 6)
        '
        'ReservedItem
        '
        Me.ReservedItem.Enabled = False
        Me.ReservedItem.Name = "ExitToolStripMenuItem"
        Me.ReservedItem.Size = New System.Drawing.Size(228, 22)
        Me.ReservedItem.Text = "Set Language"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SerialNumberItem, Me.EcuInfoItem})
        Me.HelpMenu.Name = "SerialToolStripMenuItem"
        Me.HelpMenu.Size = New System.Drawing.Size(41, 20)
        Me.HelpMenu.Text = "Tests"
        '
        'SerialNumberItem
        '
        Me.SerialNumberItem.Name = "ReadToolStripMenuItem"
        Me.SerialNumberItem.Size = New System.Drawing.Size(165, 22)
        Me.SerialNumberItem.Text = "Test status"
        '
        'EcuInfoItem
        '
        Me.EcuInfoItem.Name = "TestStatusV37ToolStripMenuItem"
        Me.EcuInfoItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.EcuInfoItem.Size = New System.Drawing.Size(165, 22)
        Me.EcuInfoItem.Text = "Test status v0.37"
        '
        'AboutMenu
        '
        Me.AboutMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutEntry, Me.ReleaseNotesItem})
        Me.AboutMenu.Name = "BootToolStripMenuItem"
        Me.AboutMenu.Size = New System.Drawing.Size(24, 20)
        Me.AboutMenu.Text = "?"
        '
        'AboutEntry
        '
        Me.AboutEntry.Enabled = False
        Me.AboutEntry.Name = "ISoftToolStripMenuItem"
        Me.AboutEntry.Size = New System.Drawing.Size(177, 22)
        Me.AboutEntry.Text = "ISOFT on Recovery"
        '
        'ReleaseNotesItem
        '
        Me.ReleaseNotesItem.Enabled = False
        Me.ReleaseNotesItem.Name = "ICalToolStripMenuItem"
        Me.ReleaseNotesItem.Size = New System.Drawing.Size(177, 22)
        Me.ReleaseNotesItem.Text = "ICal on Recovery"
        '
        'AppFileBrowser
        '
        Me.AppFileBrowser.AutoSize = True
        Me.AppFileBrowser.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AppFileBrowser.BackColor = System.Drawing.Color.Transparent
        Me.AppFileBrowser.ButtonInfoVisible = True
        Me.AppFileBrowser.DefaultText = "App+Calibration for tester HEX"
        Me.AppFileBrowser.FileType = CommonLibVB.Dialog.DialogExt.TipoFile.BOOT_S19
        Me.AppFileBrowser.Location = New System.Drawing.Point(47, 401)
        Me.AppFileBrowser.Name = "Tbr_4_app_cal"
        Me.AppFileBrowser.Size = New System.Drawing.Size(342, 26)
        Me.AppFileBrowser.TabIndex = 11
        Me.AppFileBrowser.TextBackColor = System.Drawing.Color.PowderBlue
        Me.AppFileBrowser.TextFileName = ""
        '
        'SuperButton
        '
        Me.SuperButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SuperButton.BackColor = System.Drawing.Color.DarkCyan
        Me.SuperButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.SuperButton.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.SuperButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SuperButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.SuperButton.ForeColor = System.Drawing.Color.Black
        Me.SuperButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.SuperButton.Location = New System.Drawing.Point(741, 476)
        Me.SuperButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.SuperButton.Name = "Btn_special_load"
        Me.SuperButton.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.SuperButton.Size = New System.Drawing.Size(129, 99)
        Me.SuperButton.TabIndex = 1004
        Me.SuperButton.Text = "SPECIAL" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "LOAD"
        Me.SuperButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.SuperButton.UseVisualStyleBackColor = False
        '
        'AppOnlyButton
        '
        Me.AppOnlyButton.BackColor = System.Drawing.Color.DarkCyan
        Me.AppOnlyButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.AppOnlyButton.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.AppOnlyButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AppOnlyButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.AppOnlyButton.ForeColor = System.Drawing.Color.Black
        Me.AppOnlyButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.AppOnlyButton.Location = New System.Drawing.Point(212, 454)
        Me.AppOnlyButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.AppOnlyButton.Name = "Btn_reset_eeprom"
        Me.AppOnlyButton.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.AppOnlyButton.Size = New System.Drawing.Size(170, 42)
        Me.AppOnlyButton.TabIndex = 1005
        Me.AppOnlyButton.Text = "Reset EEPROM"
        Me.AppOnlyButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.AppOnlyButton.UseVisualStyleBackColor = False
        '
        'CalOnlyButton
        '
        Me.CalOnlyButton.BackColor = System.Drawing.Color.DarkCyan
        Me.CalOnlyButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CalOnlyButton.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CalOnlyButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CalOnlyButton.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CalOnlyButton.ForeColor = System.Drawing.Color.Black
        Me.CalOnlyButton.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CalOnlyButton.Location = New System.Drawing.Point(47, 454)
        Me.CalOnlyButton.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.CalOnlyButton.Name = "Btn_enter_bootloader"
        Me.CalOnlyButton.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.CalOnlyButton.Size = New System.Drawing.Size(159, 42)
        Me.CalOnlyButton.TabIndex = 1006
        Me.CalOnlyButton.Text = "Enter-BOOT"
        Me.CalOnlyButton.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CalOnlyButton.UseVisualStyleBackColor = False
        '
        'CalApp2Button
        '
        Me.CalApp2Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CalApp2Button.BackColor = System.Drawing.Color.DarkCyan
        Me.CalApp2Button.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.CalApp2Button.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.CalApp2Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CalApp2Button.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CalApp2Button.ForeColor = System.Drawing.Color.Black
        Me.CalApp2Button.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CalApp2Button.Location = New System.Drawing.Point(741, 578)
        Me.CalApp2Button.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.CalApp2Button.Name = "Btn_reset_ECU"
        Me.CalApp2Button.Padding = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.CalApp2Button.Size = New System.Drawing.Size(129, 99)
        Me.CalApp2Button.TabIndex = 1007
        Me.CalApp2Button.Text = "RESET UNIT"
        Me.CalApp2Button.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.CalApp2Button.UseVisualStyleBackColor = False
        '
        'RetryCountBox
        '
        Me.RetryCountBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RetryCountBox.Location = New System.Drawing.Point(579, 428)
        Me.RetryCountBox.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.RetryCountBox.Name = "NumericUpDown_address"
        Me.RetryCountBox.Size = New System.Drawing.Size(63, 20)
        Me.RetryCountBox.TabIndex = 1008
        Me.RetryCountBox.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'BlockSizeBox
        '
        Me.BlockSizeBox.Increment = New Decimal(New Integer() {512, 0, 0, 0})
        Me.BlockSizeBox.Location = New System.Drawing.Point(234, 586)
        Me.BlockSizeBox.Maximum = New Decimal(New Integer() {32768, 0, 0, 0})
        Me.BlockSizeBox.Minimum = New Decimal(New Integer() {512, 0, 0, 0})
        Me.BlockSizeBox.Name = "NumericUpDown_block_sz"
        Me.BlockSizeBox.Size = New System.Drawing.Size(120, 20)
        Me.BlockSizeBox.TabIndex = 1009
        Me.BlockSizeBox.Value = New Decimal(New Integer() {32768, 0, 0, 0})
        '
        'RetryCountLabel
        '
        Me.RetryCountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RetryCountLabel.AutoSize = True
        Me.RetryCountLabel.Location = New System.Drawing.Point(469, 430)
        Me.RetryCountLabel.Name = "label_flasher_version"
        Me.RetryCountLabel.Size = New System.Drawing.Size(81, 13)
        Me.RetryCountLabel.TabIndex = 1010
        Me.RetryCountLabel.Text = "FLASH Version"
        '
        'BlockSizeLabel
        '
        Me.BlockSizeLabel.AutoSize = True
        Me.BlockSizeLabel.Location = New System.Drawing.Point(231, 570)
        Me.BlockSizeLabel.Name = "Lbl_block_size"
        Me.BlockSizeLabel.Size = New System.Drawing.Size(84, 13)
        Me.BlockSizeLabel.TabIndex = 1011
        Me.BlockSizeLabel.Text = "Stream block size"
        '
        'LogoPicture
        '
        Me.LogoPicture.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogoPicture.Image = My.Resources.Resources.Image
        Me.LogoPicture.Location = New System.Drawing.Point(472, 454)
        Me.LogoPicture.Name = "PictureBox1"
        Me.LogoPicture.Size = New System.Drawing.Size(170, 223)
        Me.LogoPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LogoPicture.TabIndex = 1012
        Me.LogoPicture.TabStop = False
        '
        'Form_Flasher
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(889, 735)
        Me.Controls.Add(Me.LogoPicture)
        Me.Controls.Add(Me.BlockSizeLabel)
        Me.Controls.Add(Me.RetryCountLabel)
        Me.Controls.Add(Me.BlockSizeBox)
        Me.Controls.Add(Me.RetryCountBox)
        Me.Controls.Add(Me.CalApp2Button)
        Me.Controls.Add(Me.CalOnlyButton)
        Me.Controls.Add(Me.AppOnlyButton)
        Me.Controls.Add(Me.SuperButton)
        Me.Controls.Add(Me.CalAppButton)
        Me.Controls.Add(Me.AppFileBrowser)
        Me.Controls.Add(Me.CombinedPanel)
        Me.Controls.Add(Me.SeparatePanel)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.MenuBar)
        Me.Controls.Add(Me.LogBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuBar
        Me.MaximizeBox = False
        Me.Name = "Form_Flasher"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Flasher"
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.SeparatePanel.ResumeLayout(False)
        Me.SeparatePanel.PerformLayout()
        Me.CombinedPanel.ResumeLayout(False)
        Me.CombinedPanel.PerformLayout()
        Me.MenuBar.ResumeLayout(False)
        Me.MenuBar.PerformLayout()
        CType(Me.RetryCountBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BlockSizeBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Worker As System.ComponentModel.BackgroundWorker
    Friend WithEvents ConnectIcons As System.Windows.Forms.ImageList
    Friend WithEvents ModeIcons As System.Windows.Forms.ImageList
    Friend WithEvents HexFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FlashButton As System.Windows.Forms.Button
    Friend WithEvents LogBox As System.Windows.Forms.TextBox
    Friend WithEvents CalCheck As System.Windows.Forms.CheckBox
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents PortDropDown As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SeparatePanel As System.Windows.Forms.Panel
    Friend WithEvents SwCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CombinedPanel As System.Windows.Forms.Panel
    Friend WithEvents CombinedCalCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CombinedSwCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CombinedStartButton As System.Windows.Forms.Button
    Friend WithEvents MenuBar As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UtilsItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TestStatusItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SerialNumberItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutEntry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReleaseNotesItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReservedItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents CancelButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SwFileBrowser As CommonLibVB.TextBrowseFile
    Friend WithEvents CalFileBrowser As CommonLibVB.TextBrowseFile
    Friend WithEvents CombinedFileBrowser As CommonLibVB.TextBrowseFile
    Friend WithEvents EcuInfoItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalAppButton As System.Windows.Forms.Button
    Friend WithEvents AppFileBrowser As CommonLibVB.TextBrowseFile
    Friend WithEvents SuperButton As System.Windows.Forms.Button
    Friend WithEvents AppOnlyButton As System.Windows.Forms.Button
    Friend WithEvents TestStatus37Item As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalOnlyButton As System.Windows.Forms.Button
    Friend WithEvents CalApp2Button As System.Windows.Forms.Button
    Friend WithEvents RetryCountBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents BlockSizeBox As System.Windows.Forms.NumericUpDown
    Friend WithEvents RetryCountLabel As System.Windows.Forms.Label
    Friend WithEvents BlockSizeLabel As System.Windows.Forms.Label
    Friend WithEvents LogoPicture As System.Windows.Forms.PictureBox
End Class
