<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main_CALRIMEX
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main_CALRIMEX))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel_Right = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripDropDownButton2 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.LicenseLoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LicenseSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseDeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripDropDownButton_About = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TableLayoutPanel_Main = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel_Data = New System.Windows.Forms.TableLayoutPanel()
        Me.Button_CalibEcu = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel_EcuInfo = New System.Windows.Forms.Panel()
        Me.Label_softw_ID = New System.Windows.Forms.Label()
        Me.Label_engcalib_ID = New System.Windows.Forms.Label()
        Me.Label_gearcalib_ID = New System.Windows.Forms.Label()
        Me.Label_pakecode_ID = New System.Windows.Forms.Label()
        Me.Label_hw_ID = New System.Windows.Forms.Label()
        Me.Label_serial_ID = New System.Windows.Forms.Label()
        Me.Label_Device_ID = New System.Windows.Forms.Label()
        Me.Label_devisofw_ID = New System.Windows.Forms.Label()
        Me.Panel_Flasher = New System.Windows.Forms.Panel()
        Me.Button_ReturnBasic = New System.Windows.Forms.Button()
        Me.PictureBox_Flasher = New System.Windows.Forms.PictureBox()
        Me.CustomCar1 = New cyleza.CustomCar()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.LicenseLoad_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CarTimer_Calibration = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1.SuspendLayout()
        Me.TableLayoutPanel_Main.SuspendLayout()
        Me.TableLayoutPanel_Data.SuspendLayout()
        Me.Panel_EcuInfo.SuspendLayout()
        Me.Panel_Flasher.SuspendLayout()
        CType(Me.PictureBox_Flasher, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel_Right, Me.ToolStripDropDownButton1, Me.ToolStripDropDownButton2, Me.ToolStripDropDownButton_About})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 343)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(650, 29)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(442, 24)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel_Right
        '
        Me.ToolStripStatusLabel_Right.AutoSize = False
        Me.ToolStripStatusLabel_Right.BackColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel_Right.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel_Right.ForeColor = System.Drawing.Color.Silver
        Me.ToolStripStatusLabel_Right.Margin = New System.Windows.Forms.Padding(2, 4, 2, 3)
        Me.ToolStripStatusLabel_Right.Name = "ToolStripStatusLabel_Right"
        Me.ToolStripStatusLabel_Right.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripStatusLabel_Right.Text = "Disconnected"
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton1.Enabled = False
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(29, 27)
        Me.ToolStripDropDownButton1.Text = "OpenEsc"
        Me.ToolStripDropDownButton1.Visible = False
        '
        'ToolStripDropDownButton2
        '
        Me.ToolStripDropDownButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LicenseLoadToolStripMenuItem, Me.LicenseSaveToolStripMenuItem, Me.ToolStripSeparator2, Me.LicenseDeleteToolStripMenuItem})
        Me.ToolStripDropDownButton2.Image = CType(resources.GetObject("ToolStripDropDownButton2.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton2.Name = "ToolStripDropDownButton2"
        Me.ToolStripDropDownButton2.Size = New System.Drawing.Size(29, 27)
        Me.ToolStripDropDownButton2.Text = "FileAccess"
        '
        'LicenseLoadToolStripMenuItem
        '
        Me.LicenseLoadToolStripMenuItem.Image = CType(resources.GetObject("LicenseLoadToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LicenseLoadToolStripMenuItem.Name = "LicenseLoadToolStripMenuItem"
        Me.LicenseLoadToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LicenseLoadToolStripMenuItem.Text = "License load"
        '
        'LicenseSaveToolStripMenuItem
        '
        Me.LicenseSaveToolStripMenuItem.Image = CType(resources.GetObject("LicenseSaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LicenseSaveToolStripMenuItem.Name = "LicenseSaveToolStripMenuItem"
        Me.LicenseSaveToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LicenseSaveToolStripMenuItem.Text = "License save"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(177, 6)
        '
        'LicenseDeleteToolStripMenuItem
        '
        Me.LicenseDeleteToolStripMenuItem.Image = CType(resources.GetObject("LicenseDeleteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.LicenseDeleteToolStripMenuItem.Name = "LicenseDeleteToolStripMenuItem"
        Me.LicenseDeleteToolStripMenuItem.Size = New System.Drawing.Size(180, 22)
        Me.LicenseDeleteToolStripMenuItem.Text = "License delete"
        '
        'ToolStripDropDownButton_About
        '
        Me.ToolStripDropDownButton_About.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton_About.Image = CType(resources.GetObject("ToolStripDropDownButton_About.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton_About.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton_About.Name = "ToolStripDropDownButton_About"
        Me.ToolStripDropDownButton_About.ShowDropDownArrow = False
        Me.ToolStripDropDownButton_About.Size = New System.Drawing.Size(20, 27)
        Me.ToolStripDropDownButton_About.Text = "?"
        '
        'TableLayoutPanel_Main
        '
        Me.TableLayoutPanel_Main.ColumnCount = 1
        Me.TableLayoutPanel_Main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_Main.Controls.Add(Me.TableLayoutPanel_Data, 0, 0)
        Me.TableLayoutPanel_Main.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel_Main.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_Main.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TableLayoutPanel_Main.Name = "TableLayoutPanel_Main"
        Me.TableLayoutPanel_Main.RowCount = 1
        Me.TableLayoutPanel_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.TableLayoutPanel_Main.Size = New System.Drawing.Size(650, 105)
        Me.TableLayoutPanel_Main.TabIndex = 38
        '
        'TableLayoutPanel_Data
        '
        Me.TableLayoutPanel_Data.ColumnCount = 2
        Me.TableLayoutPanel_Data.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_Data.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel_Data.Controls.Add(Me.Button_CalibEcu, 0, 0)
        Me.TableLayoutPanel_Data.Controls.Add(Me.Button2, 1, 0)
        Me.TableLayoutPanel_Data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_Data.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_Data.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.TableLayoutPanel_Data.Name = "TableLayoutPanel_Data"
        Me.TableLayoutPanel_Data.RowCount = 1
        Me.TableLayoutPanel_Data.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_Data.Size = New System.Drawing.Size(645, 105)
        Me.TableLayoutPanel_Data.TabIndex = 11
        '
        'Button_CalibEcu
        '
        Me.Button_CalibEcu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button_CalibEcu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_CalibEcu.Enabled = False
        Me.Button_CalibEcu.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_CalibEcu.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_CalibEcu.ImageKey = "BACK_MAIN_MENU.png"
        Me.Button_CalibEcu.ImageList = Me.ImageList1
        Me.Button_CalibEcu.Location = New System.Drawing.Point(5, 5)
        Me.Button_CalibEcu.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Button_CalibEcu.Name = "Button_CalibEcu"
        Me.Button_CalibEcu.Size = New System.Drawing.Size(440, 100)
        Me.Button_CalibEcu.TabIndex = 4
        Me.Button_CalibEcu.Text = "BACK_MAIN_MENU.png"
        Me.Button_CalibEcu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_CalibEcu.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "GO_FLASH.png")
        Me.ImageList1.Images.SetKeyName(1, "BACK_MAIN_MENU.png")
        Me.ImageList1.Images.SetKeyName(2, "GO.png")
        '
        'Button2
        '
        Me.Button2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button2.ImageKey = "GO_FLASH.png"
        Me.Button2.ImageList = Me.ImageList1
        Me.Button2.Location = New System.Drawing.Point(450, 5)
        Me.Button2.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(195, 100)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "GO_FLASH.png"
        Me.Button2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Panel_EcuInfo
        '
        Me.Panel_EcuInfo.AutoSize = True
        Me.Panel_EcuInfo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel_EcuInfo.BackColor = System.Drawing.Color.White
        Me.Panel_EcuInfo.Controls.Add(Me.Label_softw_ID)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_engcalib_ID)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_gearcalib_ID)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_pakecode_ID)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_hw_ID)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_serial_ID)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_Device_ID)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_devisofw_ID)
        Me.Panel_EcuInfo.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel_EcuInfo.Location = New System.Drawing.Point(5, 145)
        Me.Panel_EcuInfo.Margin = New System.Windows.Forms.Padding(0, 15, 5, 5)
        Me.Panel_EcuInfo.Name = "Panel_EcuInfo"
        Me.Panel_EcuInfo.Size = New System.Drawing.Size(472, 94)
        Me.Panel_EcuInfo.TabIndex = 37
        '
        'Label_softw_ID
        '
        Me.Label_softw_ID.AutoSize = True
        Me.Label_softw_ID.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_softw_ID.Location = New System.Drawing.Point(250, 78)
        Me.Label_softw_ID.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_softw_ID.Name = "Label_softw_ID"
        Me.Label_softw_ID.Size = New System.Drawing.Size(219, 16)
        Me.Label_softw_ID.TabIndex = 33
        Me.Label_softw_ID.Text = "Label_softw_ID"
        '
        'Label_engcalib_ID
        '
        Me.Label_engcalib_ID.AutoSize = True
        Me.Label_engcalib_ID.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_engcalib_ID.Location = New System.Drawing.Point(-3, 78)
        Me.Label_engcalib_ID.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_engcalib_ID.Name = "Label_engcalib_ID"
        Me.Label_engcalib_ID.Size = New System.Drawing.Size(149, 16)
        Me.Label_engcalib_ID.TabIndex = 32
        Me.Label_engcalib_ID.Text = "Label_engcalib_ID"
        '
        'Label_gearcalib_ID
        '
        Me.Label_gearcalib_ID.AutoSize = True
        Me.Label_gearcalib_ID.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_gearcalib_ID.Location = New System.Drawing.Point(-3, 57)
        Me.Label_gearcalib_ID.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_gearcalib_ID.Name = "Label_gearcalib_ID"
        Me.Label_gearcalib_ID.Size = New System.Drawing.Size(132, 16)
        Me.Label_gearcalib_ID.TabIndex = 30
        Me.Label_gearcalib_ID.Text = "Label_gearcalib_ID"
        '
        'Label_pakecode_ID
        '
        Me.Label_pakecode_ID.AutoSize = True
        Me.Label_pakecode_ID.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_pakecode_ID.Location = New System.Drawing.Point(250, 57)
        Me.Label_pakecode_ID.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_pakecode_ID.Name = "Label_pakecode_ID"
        Me.Label_pakecode_ID.Size = New System.Drawing.Size(201, 16)
        Me.Label_pakecode_ID.TabIndex = 31
        Me.Label_pakecode_ID.Text = "Label_pakecode_ID"
        '
        'Label_hw_ID
        '
        Me.Label_hw_ID.AutoSize = True
        Me.Label_hw_ID.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_hw_ID.Location = New System.Drawing.Point(-3, 15)
        Me.Label_hw_ID.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.Label_hw_ID.Name = "Label_hw_ID"
        Me.Label_hw_ID.Size = New System.Drawing.Size(123, 16)
        Me.Label_hw_ID.TabIndex = 26
        Me.Label_hw_ID.Text = "Label_hw_ID"
        Me.Label_hw_ID.Visible = False
        '
        'Label_serial_ID
        '
        Me.Label_serial_ID.AutoSize = True
        Me.Label_serial_ID.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_serial_ID.Location = New System.Drawing.Point(-3, 36)
        Me.Label_serial_ID.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_serial_ID.Name = "Label_serial_ID"
        Me.Label_serial_ID.Size = New System.Drawing.Size(134, 16)
        Me.Label_serial_ID.TabIndex = 27
        Me.Label_serial_ID.Text = "Label_serial_ID"
        '
        'Label_Device_ID
        '
        Me.Label_Device_ID.AutoSize = True
        Me.Label_Device_ID.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Device_ID.Location = New System.Drawing.Point(250, 15)
        Me.Label_Device_ID.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_Device_ID.Name = "Label_Device_ID"
        Me.Label_Device_ID.Size = New System.Drawing.Size(188, 16)
        Me.Label_Device_ID.TabIndex = 28
        Me.Label_Device_ID.Text = "Label_Device_ID"
        Me.Label_Device_ID.Visible = False
        '
        'Label_devisofw_ID
        '
        Me.Label_devisofw_ID.AutoSize = True
        Me.Label_devisofw_ID.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_devisofw_ID.Location = New System.Drawing.Point(250, 36)
        Me.Label_devisofw_ID.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_devisofw_ID.Name = "Label_devisofw_ID"
        Me.Label_devisofw_ID.Size = New System.Drawing.Size(201, 16)
        Me.Label_devisofw_ID.TabIndex = 29
        Me.Label_devisofw_ID.Text = "Label_devisofw_ID"
        '
        'Panel_Flasher
        '
        Me.Panel_Flasher.AllowDrop = True
        Me.Panel_Flasher.BackColor = System.Drawing.Color.White
        Me.Panel_Flasher.Controls.Add(Me.Button_ReturnBasic)
        Me.Panel_Flasher.Controls.Add(Me.PictureBox_Flasher)
        Me.Panel_Flasher.Controls.Add(Me.TableLayoutPanel_Main)
        Me.Panel_Flasher.Controls.Add(Me.Panel_EcuInfo)
        Me.Panel_Flasher.Controls.Add(Me.CustomCar1)
        Me.Panel_Flasher.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Flasher.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Flasher.Name = "Panel_Flasher"
        Me.Panel_Flasher.Size = New System.Drawing.Size(650, 343)
        Me.Panel_Flasher.TabIndex = 40
        '
        'Button_ReturnBasic
        '
        Me.Button_ReturnBasic.BackColor = System.Drawing.Color.Red
        Me.Button_ReturnBasic.Enabled = False
        Me.Button_ReturnBasic.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_ReturnBasic.Location = New System.Drawing.Point(5, 108)
        Me.Button_ReturnBasic.Name = "Button_ReturnBasic"
        Me.Button_ReturnBasic.Size = New System.Drawing.Size(440, 34)
        Me.Button_ReturnBasic.TabIndex = 40
        Me.Button_ReturnBasic.Text = "Back to main menu"
        Me.Button_ReturnBasic.UseVisualStyleBackColor = False
        Me.Button_ReturnBasic.Visible = False
        '
        'PictureBox_Flasher
        '
        Me.PictureBox_Flasher.Image = CType(resources.GetObject("PictureBox_Flasher.Image"), System.Drawing.Image)
        Me.PictureBox_Flasher.Location = New System.Drawing.Point(450, 108)
        Me.PictureBox_Flasher.Name = "PictureBox_Flasher"
        Me.PictureBox_Flasher.Size = New System.Drawing.Size(195, 131)
        Me.PictureBox_Flasher.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox_Flasher.TabIndex = 39
        Me.PictureBox_Flasher.TabStop = False
        '
        'CustomCar1
        '
        Me.CustomCar1.AllowDrop = True
        Me.CustomCar1.BackColor = System.Drawing.Color.Transparent
        Me.CustomCar1.BackgroundImage = CType(resources.GetObject("CustomCar1.BackgroundImage"), System.Drawing.Image)
        Me.CustomCar1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CustomCar1.CarEnabled = True
        Me.CustomCar1.CarRunning = False
        Me.CustomCar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CustomCar1.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustomCar1.Location = New System.Drawing.Point(0, 238)
        Me.CustomCar1.Margin = New System.Windows.Forms.Padding(4)
        Me.CustomCar1.Name = "CustomCar1"
        Me.CustomCar1.PanelLinkText = "\cyleZaRem\pluspakrem\GUI\CarCalrimex.png"
        Me.CustomCar1.Size = New System.Drawing.Size(650, 105)
        Me.CustomCar1.TabIndex = 4
        Me.CustomCar1.TabStop = False
        Me.CustomCar1.TipoSfondo = cyleza.CustomCar.EnumTipoSfondo.Prato
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(260, 6)
        '
        'LicenseLoad_ToolStripMenuItem
        '
        Me.LicenseLoad_ToolStripMenuItem.Name = "LicenseLoad_ToolStripMenuItem"
        Me.LicenseLoad_ToolStripMenuItem.Size = New System.Drawing.Size(263, 22)
        Me.LicenseLoad_ToolStripMenuItem.Text = "Stdandard Srvc Managmnt Prog - on-line"
        '
        'Form_Main_CALRIMEX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 372)
        Me.Controls.Add(Me.Panel_Flasher)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_Main_CALRIMEX"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Main_CALRIMEX"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TableLayoutPanel_Main.ResumeLayout(False)
        Me.TableLayoutPanel_Data.ResumeLayout(False)
        Me.Panel_EcuInfo.ResumeLayout(False)
        Me.Panel_EcuInfo.PerformLayout()
        Me.Panel_Flasher.ResumeLayout(False)
        Me.Panel_Flasher.PerformLayout()
        CType(Me.PictureBox_Flasher, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripDropDownButton2 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents LicenseLoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LicenseSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LicenseDeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CarTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel_Right As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel_EcuInfo As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel_Main As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel_Data As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CustomCar1 As cyleza.CustomCar
    Friend WithEvents Panel_Flasher As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LicenseLoad_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton_About As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Label_softw_ID As System.Windows.Forms.Label
    Friend WithEvents Label_engcalib_ID As System.Windows.Forms.Label
    Friend WithEvents Label_pakecode_ID As System.Windows.Forms.Label
    Friend WithEvents Label_gearcalib_ID As System.Windows.Forms.Label
    Friend WithEvents Label_Device_ID As System.Windows.Forms.Label
    Friend WithEvents Label_serial_ID As System.Windows.Forms.Label
    Friend WithEvents Label_hw_ID As System.Windows.Forms.Label
    Friend WithEvents Label_devisofw_ID As System.Windows.Forms.Label
    Friend WithEvents Button_CalibEcu As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents PictureBox_Flasher As System.Windows.Forms.PictureBox
    Friend WithEvents CarTimer_Calibration As System.Windows.Forms.Timer
    Friend WithEvents Button_ReturnBasic As System.Windows.Forms.Button
End Class
