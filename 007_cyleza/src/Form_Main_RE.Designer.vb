<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main_RE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main_RE))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolLabelStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelColorMode = New System.Windows.Forms.ToolStripStatusLabel()
        Me.BottoneLingua = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolLabelConfig = New System.Windows.Forms.ToolStripDropDownButton()
        Me.AboutToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuitem_License_Load = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuitem_License_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator410 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuitem_License_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.BottoneHelp = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.gpbox_Buttons = New System.Windows.Forms.TableLayoutPanel()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.gpbox_Main = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel_Kia = New System.Windows.Forms.Panel()
        Me.CustomCar1 = New cyleza.CustomCar()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuitem_Help_checkver = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblProgramVer = New System.Windows.Forms.Label()
        Me.StatusStrip1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.gpbox_Buttons.SuspendLayout()
        Me.gpbox_Main.SuspendLayout()
        Me.Panel_Kia.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolLabelStatus, Me.ToolStripStatusLabelColorMode, Me.BottoneLingua, Me.ToolLabelConfig, Me.BottoneHelp})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 343)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(650, 29)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolLabelStatus
        '
        Me.ToolLabelStatus.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolLabelStatus.Name = "ToolLabelStatus"
        Me.ToolLabelStatus.Size = New System.Drawing.Size(502, 24)
        Me.ToolLabelStatus.Spring = True
        Me.ToolLabelStatus.Text = "ToolLabelStatus"
        Me.ToolLabelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabelColorMode
        '
        Me.ToolStripStatusLabelColorMode.AutoSize = False
        Me.ToolStripStatusLabelColorMode.BackColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabelColorMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabelColorMode.ForeColor = System.Drawing.Color.Silver
        Me.ToolStripStatusLabelColorMode.Margin = New System.Windows.Forms.Padding(2, 4, 2, 3)
        Me.ToolStripStatusLabelColorMode.Name = "ToolStripStatusLabelColorMode"
        Me.ToolStripStatusLabelColorMode.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripStatusLabelColorMode.Text = "ColorMode"
        '
        'BottoneLingua
        '
        Me.BottoneLingua.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BottoneLingua.Image = CType(resources.GetObject("BottoneLingua.Image"), System.Drawing.Image)
        Me.BottoneLingua.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BottoneLingua.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BottoneLingua.Name = "BottoneLingua"
        Me.BottoneLingua.Size = New System.Drawing.Size(29, 27)
        Me.BottoneLingua.Text = "ToolLabel1"
        Me.BottoneLingua.Visible = False
        '
        'ToolLabelConfig
        '
        Me.ToolLabelConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolLabelConfig.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem1, Me.menuitem_License_Load, Me.menuitem_License_Save, Me.ToolStripSeparator410, Me.menuitem_License_Delete})
        Me.ToolLabelConfig.Image = CType(resources.GetObject("ToolLabelConfig.Image"), System.Drawing.Image)
        Me.ToolLabelConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolLabelConfig.Name = "ToolLabelConfig"
        Me.ToolLabelConfig.Size = New System.Drawing.Size(29, 27)
        Me.ToolLabelConfig.Text = "Config"
        '
        'AboutToolStripMenuItem1
        '
        Me.AboutToolStripMenuItem1.Image = CType(resources.GetObject("AboutToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.AboutToolStripMenuItem1.Name = "AboutToolStripMenuItem1"
        Me.AboutToolStripMenuItem1.Size = New System.Drawing.Size(127, 22)
        Me.AboutToolStripMenuItem1.Text = "About"
        '
        'menuitem_License_Load
        '
        Me.menuitem_License_Load.Image = CType(resources.GetObject("menuitem_License_Load.Image"), System.Drawing.Image)
        Me.menuitem_License_Load.Name = "menuitem_License_Load"
        Me.menuitem_License_Load.Size = New System.Drawing.Size(127, 22)
        Me.menuitem_License_Load.Text = "Carica"
        '
        'menuitem_License_Save
        '
        Me.menuitem_License_Save.Image = CType(resources.GetObject("menuitem_License_Save.Image"), System.Drawing.Image)
        Me.menuitem_License_Save.Name = "menuitem_License_Save"
        Me.menuitem_License_Save.Size = New System.Drawing.Size(127, 22)
        Me.menuitem_License_Save.Text = "Salva"
        '
        'ToolStripSeparator410
        '
        Me.ToolStripSeparator410.Name = "ToolStripSeparator410"
        Me.ToolStripSeparator410.Size = New System.Drawing.Size(124, 6)
        '
        'menuitem_License_Delete
        '
        Me.menuitem_License_Delete.Image = CType(resources.GetObject("menuitem_License_Delete.Image"), System.Drawing.Image)
        Me.menuitem_License_Delete.Name = "menuitem_License_Delete"
        Me.menuitem_License_Delete.Size = New System.Drawing.Size(127, 22)
        Me.menuitem_License_Delete.Text = "Cancella"
        '
        'BottoneHelp
        '
        Me.BottoneHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BottoneHelp.Image = CType(resources.GetObject("BottoneHelp.Image"), System.Drawing.Image)
        Me.BottoneHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BottoneHelp.Name = "BottoneHelp"
        Me.BottoneHelp.ShowDropDownArrow = False
        Me.BottoneHelp.Size = New System.Drawing.Size(20, 27)
        Me.BottoneHelp.Text = "Help"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.gpbox_Buttons, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(650, 105)
        Me.TableLayoutPanel2.TabIndex = 38
        '
        'gpbox_Buttons
        '
        Me.gpbox_Buttons.ColumnCount = 3
        Me.gpbox_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.gpbox_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.gpbox_Buttons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.gpbox_Buttons.Controls.Add(Me.Button5, 0, 0)
        Me.gpbox_Buttons.Controls.Add(Me.Button4, 2, 0)
        Me.gpbox_Buttons.Controls.Add(Me.Button6, 1, 0)
        Me.gpbox_Buttons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpbox_Buttons.Location = New System.Drawing.Point(0, 0)
        Me.gpbox_Buttons.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.gpbox_Buttons.Name = "gpbox_Buttons"
        Me.gpbox_Buttons.RowCount = 1
        Me.gpbox_Buttons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.gpbox_Buttons.Size = New System.Drawing.Size(645, 105)
        Me.gpbox_Buttons.TabIndex = 11
        '
        'Button5
        '
        Me.Button5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button5.ImageKey = "Page"
        Me.Button5.ImageList = Me.ImageList1
        Me.Button5.Location = New System.Drawing.Point(5, 5)
        Me.Button5.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(210, 100)
        Me.Button5.TabIndex = 1
        Me.Button5.Text = "Calibration"
        Me.Button5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button5.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Refresh")
        Me.ImageList1.Images.SetKeyName(1, "Home")
        Me.ImageList1.Images.SetKeyName(2, "Page")
        '
        'Button4
        '
        Me.Button4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button4.Enabled = False
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button4.ImageKey = "Home"
        Me.Button4.ImageList = Me.ImageList1
        Me.Button4.Location = New System.Drawing.Point(435, 5)
        Me.Button4.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(210, 100)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "Home"
        Me.Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button6.ImageKey = "Refresh"
        Me.Button6.ImageList = Me.ImageList1
        Me.Button6.Location = New System.Drawing.Point(220, 5)
        Me.Button6.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(210, 100)
        Me.Button6.TabIndex = 2
        Me.Button6.Text = "Refresh"
        Me.Button6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button6.UseVisualStyleBackColor = True
        '
        'gpbox_Main
        '
        Me.gpbox_Main.AutoSize = True
        Me.gpbox_Main.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gpbox_Main.BackColor = System.Drawing.Color.White
        Me.gpbox_Main.Controls.Add(Me.Label6)
        Me.gpbox_Main.Controls.Add(Me.Label7)
        Me.gpbox_Main.Controls.Add(Me.Label4)
        Me.gpbox_Main.Controls.Add(Me.Label5)
        Me.gpbox_Main.Controls.Add(Me.Label2)
        Me.gpbox_Main.Controls.Add(Me.Label3)
        Me.gpbox_Main.Controls.Add(Me.Label1)
        Me.gpbox_Main.Controls.Add(Me.Label8)
        Me.gpbox_Main.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gpbox_Main.Location = New System.Drawing.Point(5, 120)
        Me.gpbox_Main.Margin = New System.Windows.Forms.Padding(0, 15, 5, 5)
        Me.gpbox_Main.Name = "gpbox_Main"
        Me.gpbox_Main.Size = New System.Drawing.Size(473, 94)
        Me.gpbox_Main.TabIndex = 37
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(250, 78)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(220, 16)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Label6"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(-3, 78)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 16)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Label7"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(-3, 57)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(133, 16)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Label4"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(250, 57)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(202, 16)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "Label5"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(-3, 15)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 16)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(-3, 36)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 16)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Label3"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(250, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(189, 16)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(250, 36)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(202, 16)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Label8"
        '
        'Panel_Kia
        '
        Me.Panel_Kia.AllowDrop = True
        Me.Panel_Kia.BackColor = System.Drawing.Color.White
        Me.Panel_Kia.Controls.Add(Me.TableLayoutPanel2)
        Me.Panel_Kia.Controls.Add(Me.gpbox_Main)
        Me.Panel_Kia.Controls.Add(Me.CustomCar1)
        Me.Panel_Kia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Kia.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Kia.Name = "Panel_Kia"
        Me.Panel_Kia.Size = New System.Drawing.Size(650, 343)
        Me.Panel_Kia.TabIndex = 40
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
        Me.CustomCar1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CustomCar1.Location = New System.Drawing.Point(0, 238)
        Me.CustomCar1.Margin = New System.Windows.Forms.Padding(4)
        Me.CustomCar1.Name = "CustomCar1"
        Me.CustomCar1.PanelLinkText = "Logo"
        Me.CustomCar1.Size = New System.Drawing.Size(650, 105)
        Me.CustomCar1.TabIndex = 4
        Me.CustomCar1.TabStop = False
        Me.CustomCar1.TipoSfondo = cyleza.CustomCar.EnumTipoSfondo.Prato
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(260, 6)
        '
        'menuitem_Help_checkver
        '
        Me.menuitem_Help_checkver.Name = "menuitem_Help_checkver"
        Me.menuitem_Help_checkver.Size = New System.Drawing.Size(263, 22)
        Me.menuitem_Help_checkver.Text = "Controlla Aggiornamenti"
        '
        'lblProgramVer
        '
        Me.lblProgramVer.BackColor = System.Drawing.Color.White
        Me.lblProgramVer.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgramVer.ForeColor = System.Drawing.Color.DarkGray
        Me.lblProgramVer.Location = New System.Drawing.Point(5, 105)
        Me.lblProgramVer.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
        Me.lblProgramVer.Name = "lblProgramVer"
        Me.lblProgramVer.Size = New System.Drawing.Size(210, 12)
        Me.lblProgramVer.TabIndex = 34
        Me.lblProgramVer.Text = "ver."
        Me.lblProgramVer.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblProgramVer.Visible = False
        '
        'Form_Main_RE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 372)
        Me.Controls.Add(Me.lblProgramVer)
        Me.Controls.Add(Me.Panel_Kia)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_Main_RE"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Main_RE"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.gpbox_Buttons.ResumeLayout(False)
        Me.gpbox_Main.ResumeLayout(False)
        Me.gpbox_Main.PerformLayout()
        Me.Panel_Kia.ResumeLayout(False)
        Me.Panel_Kia.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolLabelStatus As ToolStripStatusLabel
    Friend WithEvents BottoneLingua As ToolStripDropDownButton
    Friend WithEvents ToolLabelConfig As ToolStripDropDownButton
    Friend WithEvents AboutToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents menuitem_License_Load As ToolStripMenuItem
    Friend WithEvents menuitem_License_Save As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator410 As ToolStripSeparator
    Friend WithEvents menuitem_License_Delete As ToolStripMenuItem
    Friend WithEvents TimerMain As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabelColorMode As ToolStripStatusLabel
    Friend WithEvents Panel_Kia As Panel
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents gpbox_Buttons As TableLayoutPanel
    Friend WithEvents CustomCar1 As CustomCar
    Friend WithEvents gpbox_Main As Panel
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents menuitem_Help_checkver As ToolStripMenuItem
    Friend WithEvents BottoneHelp As ToolStripDropDownButton
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Button5 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Label6 As Label
    Friend WithEvents lblProgramVer As Label
End Class
