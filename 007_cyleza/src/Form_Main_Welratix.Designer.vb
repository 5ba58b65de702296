<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main_Welratix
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main_Welratix))
        Me.ss_main = New System.Windows.Forms.StatusStrip()
        Me.tsl_connection = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsl_status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsb_language = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsb_about = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tlp_main = New System.Windows.Forms.TableLayoutPanel()
        Me.tlp_buttons = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_load_hex = New System.Windows.Forms.Button()
        Me.img_buttons = New System.Windows.Forms.ImageList(Me.components)
        Me.btn_calib_online = New System.Windows.Forms.Button()
        Me.btn_flash_hex = New System.Windows.Forms.Button()
        Me.pnl_info = New System.Windows.Forms.Panel()
        Me.lbl_config_pc = New System.Windows.Forms.Label()
        Me.lbl_config_pc_value = New System.Windows.Forms.Label()
        Me.lbl_group = New System.Windows.Forms.Label()
        Me.lbl_chassis = New System.Windows.Forms.Label()
        Me.lbl_group_value = New System.Windows.Forms.Label()
        Me.lbl_chassis_value = New System.Windows.Forms.Label()
        Me.lbl_calib_version_value = New System.Windows.Forms.Label()
        Me.lbl_calib_version = New System.Windows.Forms.Label()
        Me.lbl_ecu_software = New System.Windows.Forms.Label()
        Me.lbl_ecu_software_value = New System.Windows.Forms.Label()
        Me.pnl_main = New System.Windows.Forms.Panel()
        Me.pnl_info_new = New System.Windows.Forms.Panel()
        Me.lbl_config_pc_new = New System.Windows.Forms.Label()
        Me.lbl_config_pc_new_value = New System.Windows.Forms.Label()
        Me.lbl_sw_number = New System.Windows.Forms.Label()
        Me.lbl_firmware = New System.Windows.Forms.Label()
        Me.lbl_sw_number_value = New System.Windows.Forms.Label()
        Me.lbl_firmware_value = New System.Windows.Forms.Label()
        Me.car_panel = New cyleza.CustomCar()
        Me.tss_separator = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmi_restore_defaults = New System.Windows.Forms.ToolStripMenuItem()
        Me.ss_main.SuspendLayout()
        Me.tlp_main.SuspendLayout()
        Me.tlp_buttons.SuspendLayout()
        Me.pnl_info.SuspendLayout()
        Me.pnl_main.SuspendLayout()
        Me.pnl_info_new.SuspendLayout()
        Me.SuspendLayout()
        '
        'ss_main
        '
        Me.ss_main.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsl_connection, Me.tsl_status, Me.tsb_language, Me.tsb_about})
        Me.ss_main.Location = New System.Drawing.Point(0, 414)
        Me.ss_main.Name = "ss_main"
        Me.ss_main.Size = New System.Drawing.Size(650, 29)
        Me.ss_main.SizingGrip = False
        Me.ss_main.TabIndex = 1
        Me.ss_main.Text = "ss_main"
        '
        'tsl_connection
        '
        Me.tsl_connection.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsl_connection.Name = "tsl_connection"
        Me.tsl_connection.Size = New System.Drawing.Size(531, 24)
        Me.tsl_connection.Spring = True
        Me.tsl_connection.Text = "tsl_connection"
        Me.tsl_connection.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsl_status
        '
        Me.tsl_status.AutoSize = False
        Me.tsl_status.BackColor = System.Drawing.Color.Red
        Me.tsl_status.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tsl_status.ForeColor = System.Drawing.Color.Silver
        Me.tsl_status.Margin = New System.Windows.Forms.Padding(2, 4, 2, 3)
        Me.tsl_status.Name = "tsl_status"
        Me.tsl_status.Size = New System.Drawing.Size(80, 22)
        Me.tsl_status.Text = "Inactive"
        '
        'tsb_language
        '
        Me.tsb_language.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_language.Image = CType(resources.GetObject("eay.Image"), System.Drawing.Image)
        Me.tsb_language.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsb_language.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_language.Name = "tsb_language"
        Me.tsb_language.Size = New System.Drawing.Size(29, 27)
        Me.tsb_language.Text = "Language"
        Me.tsb_language.Visible = False
        '
        'tsb_about
        '
        Me.tsb_about.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsb_about.Image = CType(resources.GetObject("ebk.Image"), System.Drawing.Image)
        Me.tsb_about.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsb_about.Name = "tsb_about"
        Me.tsb_about.ShowDropDownArrow = False
        Me.tsb_about.Size = New System.Drawing.Size(20, 27)
        Me.tsb_about.Text = "About"
        '
        'tlp_main
        '
        Me.tlp_main.ColumnCount = 1
        Me.tlp_main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_main.Controls.Add(Me.tlp_buttons, 0, 0)
        Me.tlp_main.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlp_main.Location = New System.Drawing.Point(0, 0)
        Me.tlp_main.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.tlp_main.Name = "tlp_main"
        Me.tlp_main.RowCount = 1
        Me.tlp_main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.tlp_main.Size = New System.Drawing.Size(650, 105)
        Me.tlp_main.TabIndex = 38
        '
        'tlp_buttons
        '
        Me.tlp_buttons.ColumnCount = 3
        Me.tlp_buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.tlp_buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.tlp_buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.tlp_buttons.Controls.Add(Me.btn_load_hex, 0, 0)
        Me.tlp_buttons.Controls.Add(Me.btn_calib_online, 2, 0)
        Me.tlp_buttons.Controls.Add(Me.btn_flash_hex, 1, 0)
        Me.tlp_buttons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlp_buttons.Location = New System.Drawing.Point(0, 0)
        Me.tlp_buttons.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.tlp_buttons.Name = "tlp_buttons"
        Me.tlp_buttons.RowCount = 1
        Me.tlp_buttons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlp_buttons.Size = New System.Drawing.Size(645, 105)
        Me.tlp_buttons.TabIndex = 11
        '
        'btn_load_hex
        '
        Me.btn_load_hex.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_load_hex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_load_hex.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_load_hex.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_load_hex.ImageKey = "open_fw.png"
        Me.btn_load_hex.ImageList = Me.img_buttons
        Me.btn_load_hex.Location = New System.Drawing.Point(5, 5)
        Me.btn_load_hex.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btn_load_hex.Name = "btn_load_hex"
        Me.btn_load_hex.Size = New System.Drawing.Size(210, 100)
        Me.btn_load_hex.TabIndex = 1
        Me.btn_load_hex.Text = "Load Firmware"
        Me.btn_load_hex.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_load_hex.UseVisualStyleBackColor = True
        '
        'img_buttons
        '
        Me.img_buttons.ImageStream = CType(resources.GetObject("ebh.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img_buttons.TransparentColor = System.Drawing.Color.Transparent
        Me.img_buttons.Images.SetKeyName(0, "flash_to_ecu.png")
        Me.img_buttons.Images.SetKeyName(1, "upload_calib.png")
        Me.img_buttons.Images.SetKeyName(2, "open_fw.png")
        '
        'btn_calib_online
        '
        Me.btn_calib_online.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_calib_online.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_calib_online.Enabled = False
        Me.btn_calib_online.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_calib_online.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_calib_online.ImageKey = "upload_calib.png"
        Me.btn_calib_online.ImageList = Me.img_buttons
        Me.btn_calib_online.Location = New System.Drawing.Point(435, 5)
        Me.btn_calib_online.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btn_calib_online.Name = "btn_calib_online"
        Me.btn_calib_online.Size = New System.Drawing.Size(210, 100)
        Me.btn_calib_online.TabIndex = 3
        Me.btn_calib_online.Text = "upload_calib.png"
        Me.btn_calib_online.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_calib_online.UseVisualStyleBackColor = True
        '
        'btn_flash_hex
        '
        Me.btn_flash_hex.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btn_flash_hex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btn_flash_hex.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_flash_hex.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btn_flash_hex.ImageKey = "flash_to_ecu.png"
        Me.btn_flash_hex.ImageList = Me.img_buttons
        Me.btn_flash_hex.Location = New System.Drawing.Point(220, 5)
        Me.btn_flash_hex.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.btn_flash_hex.Name = "btn_flash_hex"
        Me.btn_flash_hex.Size = New System.Drawing.Size(210, 100)
        Me.btn_flash_hex.TabIndex = 2
        Me.btn_flash_hex.Text = "flash_to_ecu.png"
        Me.btn_flash_hex.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btn_flash_hex.UseVisualStyleBackColor = True
        '
        'pnl_info
        '
        Me.pnl_info.AutoSize = True
        Me.pnl_info.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_info.BackColor = System.Drawing.Color.White
        Me.pnl_info.Controls.Add(Me.lbl_config_pc)
        Me.pnl_info.Controls.Add(Me.lbl_config_pc_value)
        Me.pnl_info.Controls.Add(Me.lbl_group)
        Me.pnl_info.Controls.Add(Me.lbl_chassis)
        Me.pnl_info.Controls.Add(Me.lbl_group_value)
        Me.pnl_info.Controls.Add(Me.lbl_chassis_value)
        Me.pnl_info.Controls.Add(Me.lbl_calib_version_value)
        Me.pnl_info.Controls.Add(Me.lbl_calib_version)
        Me.pnl_info.Controls.Add(Me.lbl_ecu_software)
        Me.pnl_info.Controls.Add(Me.lbl_ecu_software_value)
        Me.pnl_info.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnl_info.Location = New System.Drawing.Point(5, 120)
        Me.pnl_info.Margin = New System.Windows.Forms.Padding(0, 15, 5, 5)
        Me.pnl_info.Name = "pnl_info"
        Me.pnl_info.Size = New System.Drawing.Size(513, 125)
        Me.pnl_info.TabIndex = 37
        '
        'lbl_config_pc
        '
        Me.lbl_config_pc.AutoSize = True
        Me.lbl_config_pc.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_config_pc.Location = New System.Drawing.Point(-3, 109)
        Me.lbl_config_pc.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_config_pc.Name = "lbl_config_pc"
        Me.lbl_config_pc.Size = New System.Drawing.Size(139, 16)
        Me.lbl_config_pc.TabIndex = 30
        Me.lbl_config_pc.Text = "lbl_config_pc"
        '
        'lbl_config_pc_value
        '
        Me.lbl_config_pc_value.AutoSize = True
        Me.lbl_config_pc_value.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_config_pc_value.Location = New System.Drawing.Point(250, 109)
        Me.lbl_config_pc_value.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_config_pc_value.Name = "lbl_config_pc_value"
        Me.lbl_config_pc_value.Size = New System.Drawing.Size(209, 16)
        Me.lbl_config_pc_value.TabIndex = 31
        Me.lbl_config_pc_value.Text = "lbl_config_pc_value"
        '
        'lbl_group
        '
        Me.lbl_group.AutoSize = True
        Me.lbl_group.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_group.Location = New System.Drawing.Point(-3, 67)
        Me.lbl_group.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.lbl_group.Name = "lbl_group"
        Me.lbl_group.Size = New System.Drawing.Size(102, 16)
        Me.lbl_group.TabIndex = 26
        Me.lbl_group.Text = "lbl_group"
        '
        'lbl_chassis
        '
        Me.lbl_chassis.AutoSize = True
        Me.lbl_chassis.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_chassis.Location = New System.Drawing.Point(-3, 88)
        Me.lbl_chassis.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_chassis.Name = "lbl_chassis"
        Me.lbl_chassis.Size = New System.Drawing.Size(119, 16)
        Me.lbl_chassis.TabIndex = 27
        Me.lbl_chassis.Text = "lbl_chassis"
        '
        'lbl_group_value
        '
        Me.lbl_group_value.AutoSize = True
        Me.lbl_group_value.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_group_value.Location = New System.Drawing.Point(250, 67)
        Me.lbl_group_value.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_group_value.Name = "lbl_group_value"
        Me.lbl_group_value.Size = New System.Drawing.Size(165, 16)
        Me.lbl_group_value.TabIndex = 28
        Me.lbl_group_value.Text = "lbl_group_value"
        '
        'lbl_chassis_value
        '
        Me.lbl_chassis_value.AutoSize = True
        Me.lbl_chassis_value.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_chassis_value.Location = New System.Drawing.Point(250, 88)
        Me.lbl_chassis_value.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_chassis_value.Name = "lbl_chassis_value"
        Me.lbl_chassis_value.Size = New System.Drawing.Size(183, 16)
        Me.lbl_chassis_value.TabIndex = 29
        Me.lbl_chassis_value.Text = "lbl_chassis_value"
        '
        'lbl_calib_version_value
        '
        Me.lbl_calib_version_value.AutoSize = True
        Me.lbl_calib_version_value.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_calib_version_value.Location = New System.Drawing.Point(250, 36)
        Me.lbl_calib_version_value.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_calib_version_value.Name = "lbl_calib_version_value"
        Me.lbl_calib_version_value.Size = New System.Drawing.Size(260, 16)
        Me.lbl_calib_version_value.TabIndex = 25
        Me.lbl_calib_version_value.Text = "lbl_calib_version_value"
        '
        'lbl_calib_version
        '
        Me.lbl_calib_version.AutoSize = True
        Me.lbl_calib_version.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_calib_version.Location = New System.Drawing.Point(-3, 36)
        Me.lbl_calib_version.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_calib_version.Name = "lbl_calib_version"
        Me.lbl_calib_version.Size = New System.Drawing.Size(185, 16)
        Me.lbl_calib_version.TabIndex = 24
        Me.lbl_calib_version.Text = "lbl_calib_version"
        '
        'lbl_ecu_software
        '
        Me.lbl_ecu_software.AutoSize = True
        Me.lbl_ecu_software.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ecu_software.Location = New System.Drawing.Point(-3, 15)
        Me.lbl_ecu_software.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.lbl_ecu_software.Name = "lbl_ecu_software"
        Me.lbl_ecu_software.Size = New System.Drawing.Size(176, 16)
        Me.lbl_ecu_software.TabIndex = 23
        Me.lbl_ecu_software.Text = "lbl_ecu_software"
        '
        'lbl_ecu_software_value
        '
        Me.lbl_ecu_software_value.AutoSize = True
        Me.lbl_ecu_software_value.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ecu_software_value.Location = New System.Drawing.Point(250, 15)
        Me.lbl_ecu_software_value.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_ecu_software_value.Name = "lbl_ecu_software_value"
        Me.lbl_ecu_software_value.Size = New System.Drawing.Size(246, 16)
        Me.lbl_ecu_software_value.TabIndex = 22
        Me.lbl_ecu_software_value.Text = "lbl_ecu_software_value"
        '
        'pnl_main
        '
        Me.pnl_main.AllowDrop = True
        Me.pnl_main.BackColor = System.Drawing.Color.White
        Me.pnl_main.Controls.Add(Me.pnl_info)
        Me.pnl_main.Controls.Add(Me.pnl_info_new)
        Me.pnl_main.Controls.Add(Me.tlp_main)
        Me.pnl_main.Controls.Add(Me.car_panel)
        Me.pnl_main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_main.Location = New System.Drawing.Point(0, 0)
        Me.pnl_main.Name = "pnl_main"
        Me.pnl_main.Size = New System.Drawing.Size(650, 414)
        Me.pnl_main.TabIndex = 40
        '
        'pnl_info_new
        '
        Me.pnl_info_new.AutoSize = True
        Me.pnl_info_new.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_info_new.BackColor = System.Drawing.Color.White
        Me.pnl_info_new.Controls.Add(Me.lbl_config_pc_new)
        Me.pnl_info_new.Controls.Add(Me.lbl_config_pc_new_value)
        Me.pnl_info_new.Controls.Add(Me.lbl_sw_number)
        Me.pnl_info_new.Controls.Add(Me.lbl_firmware)
        Me.pnl_info_new.Controls.Add(Me.lbl_sw_number_value)
        Me.pnl_info_new.Controls.Add(Me.lbl_firmware_value)
        Me.pnl_info_new.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnl_info_new.Location = New System.Drawing.Point(5, 145)
        Me.pnl_info_new.Margin = New System.Windows.Forms.Padding(0, 15, 5, 5)
        Me.pnl_info_new.Name = "pnl_info_new"
        Me.pnl_info_new.Size = New System.Drawing.Size(510, 125)
        Me.pnl_info_new.TabIndex = 38
        Me.pnl_info_new.Visible = False
        '
        'lbl_config_pc_new
        '
        Me.lbl_config_pc_new.AutoSize = True
        Me.lbl_config_pc_new.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_config_pc_new.Location = New System.Drawing.Point(-3, 109)
        Me.lbl_config_pc_new.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_config_pc_new.Name = "lbl_config_pc_new"
        Me.lbl_config_pc_new.Size = New System.Drawing.Size(180, 16)
        Me.lbl_config_pc_new.TabIndex = 30
        Me.lbl_config_pc_new.Text = "lbl_config_pc_new"
        '
        'lbl_config_pc_new_value
        '
        Me.lbl_config_pc_new_value.AutoSize = True
        Me.lbl_config_pc_new_value.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_config_pc_new_value.Location = New System.Drawing.Point(250, 109)
        Me.lbl_config_pc_new_value.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_config_pc_new_value.Name = "lbl_config_pc_new_value"
        Me.lbl_config_pc_new_value.Size = New System.Drawing.Size(257, 16)
        Me.lbl_config_pc_new_value.TabIndex = 31
        Me.lbl_config_pc_new_value.Text = "lbl_config_pc_new_value"
        '
        'lbl_sw_number
        '
        Me.lbl_sw_number.AutoSize = True
        Me.lbl_sw_number.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sw_number.Location = New System.Drawing.Point(-3, 67)
        Me.lbl_sw_number.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.lbl_sw_number.Name = "lbl_sw_number"
        Me.lbl_sw_number.Size = New System.Drawing.Size(167, 16)
        Me.lbl_sw_number.TabIndex = 26
        Me.lbl_sw_number.Text = "lbl_sw_number"
        '
        'lbl_firmware
        '
        Me.lbl_firmware.AutoSize = True
        Me.lbl_firmware.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_firmware.Location = New System.Drawing.Point(-3, 88)
        Me.lbl_firmware.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_firmware.Name = "lbl_firmware"
        Me.lbl_firmware.Size = New System.Drawing.Size(177, 16)
        Me.lbl_firmware.TabIndex = 27
        Me.lbl_firmware.Text = "lbl_firmware"
        '
        'lbl_sw_number_value
        '
        Me.lbl_sw_number_value.AutoSize = True
        Me.lbl_sw_number_value.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sw_number_value.Location = New System.Drawing.Point(250, 67)
        Me.lbl_sw_number_value.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_sw_number_value.Name = "lbl_sw_number_value"
        Me.lbl_sw_number_value.Size = New System.Drawing.Size(240, 16)
        Me.lbl_sw_number_value.TabIndex = 28
        Me.lbl_sw_number_value.Text = "lbl_sw_number_value"
        '
        'lbl_firmware_value
        '
        Me.lbl_firmware_value.AutoSize = True
        Me.lbl_firmware_value.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_firmware_value.Location = New System.Drawing.Point(250, 88)
        Me.lbl_firmware_value.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.lbl_firmware_value.Name = "lbl_firmware_value"
        Me.lbl_firmware_value.Size = New System.Drawing.Size(254, 16)
        Me.lbl_firmware_value.TabIndex = 29
        Me.lbl_firmware_value.Text = "lbl_firmware_value"
        '
        'car_panel
        '
        Me.car_panel.AllowDrop = True
        Me.car_panel.BackColor = System.Drawing.Color.Transparent
        Me.car_panel.BackgroundImage = CType(resources.GetObject("ebf.BackgroundImage"), System.Drawing.Image)
        Me.car_panel.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.car_panel.CarEnabled = True
        Me.car_panel.CarRunning = False
        Me.car_panel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.car_panel.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.car_panel.Location = New System.Drawing.Point(0, 309)
        Me.car_panel.Margin = New System.Windows.Forms.Padding(4)
        Me.car_panel.Name = "car_panel"
        Me.car_panel.PanelLinkText = "http://www.tool.example"
        Me.car_panel.Size = New System.Drawing.Size(650, 105)
        Me.car_panel.TabIndex = 4
        Me.car_panel.TabStop = False
        Me.car_panel.TipoSfondo = cyleza.CustomCar.EnumTipoSfondo.Prato
        '
        'tss_separator
        '
        Me.tss_separator.Name = "tss_separator"
        Me.tss_separator.Size = New System.Drawing.Size(260, 6)
        '
        'tsmi_restore_defaults
        '
        Me.tsmi_restore_defaults.Name = "tsmi_restore_defaults"
        Me.tsmi_restore_defaults.Size = New System.Drawing.Size(263, 22)
        Me.tsmi_restore_defaults.Text = "Restore default settings and exit"
        '
        'Form_Main_Welratix
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 443)
        Me.Controls.Add(Me.pnl_main)
        Me.Controls.Add(Me.ss_main)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_Main_Welratix"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Main_Welratix"
        Me.ss_main.ResumeLayout(False)
        Me.ss_main.PerformLayout()
        Me.tlp_main.ResumeLayout(False)
        Me.tlp_buttons.ResumeLayout(False)
        Me.pnl_info.ResumeLayout(False)
        Me.pnl_info.PerformLayout()
        Me.pnl_main.ResumeLayout(False)
        Me.pnl_main.PerformLayout()
        Me.pnl_info_new.ResumeLayout(False)
        Me.pnl_info_new.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ss_main As System.Windows.Forms.StatusStrip
    Friend WithEvents tsl_connection As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsb_language As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents lbl_ecu_software_value As System.Windows.Forms.Label
    Friend WithEvents tmr_main As System.Windows.Forms.Timer
    Friend WithEvents tsl_status As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents pnl_info As System.Windows.Forms.Panel
    Friend WithEvents tlp_main As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlp_buttons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents car_panel As cyleza.CustomCar
    Friend WithEvents pnl_main As System.Windows.Forms.Panel
    Friend WithEvents img_buttons As System.Windows.Forms.ImageList
    Friend WithEvents tss_separator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmi_restore_defaults As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsb_about As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents lbl_ecu_software As System.Windows.Forms.Label
    Friend WithEvents lbl_calib_version_value As System.Windows.Forms.Label
    Friend WithEvents lbl_calib_version As System.Windows.Forms.Label
    Friend WithEvents lbl_group As System.Windows.Forms.Label
    Friend WithEvents lbl_chassis As System.Windows.Forms.Label
    Friend WithEvents lbl_group_value As System.Windows.Forms.Label
    Friend WithEvents lbl_chassis_value As System.Windows.Forms.Label
    Friend WithEvents lbl_config_pc As System.Windows.Forms.Label
    Friend WithEvents lbl_config_pc_value As System.Windows.Forms.Label
    Friend WithEvents btn_calib_online As System.Windows.Forms.Button
    Friend WithEvents btn_load_hex As System.Windows.Forms.Button
    Friend WithEvents btn_flash_hex As System.Windows.Forms.Button
    Friend WithEvents pnl_info_new As System.Windows.Forms.Panel
    Friend WithEvents lbl_config_pc_new As System.Windows.Forms.Label
    Friend WithEvents lbl_config_pc_new_value As System.Windows.Forms.Label
    Friend WithEvents lbl_sw_number As System.Windows.Forms.Label
    Friend WithEvents lbl_firmware As System.Windows.Forms.Label
    Friend WithEvents lbl_sw_number_value As System.Windows.Forms.Label
    Friend WithEvents lbl_firmware_value As System.Windows.Forms.Label

End Class
