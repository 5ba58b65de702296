<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Main_LF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Main_LF))
        Me.StatusStrip_Window = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel_Main_000 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripDropDownButton_Lang = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripDropDownButton_Donator = New System.Windows.Forms.ToolStripDropDownButton()
        Me.TableLayoutPanel_Info_Main = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel_Info_Main_2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button_Info_Main_Flasher_LoadHex = New System.Windows.Forms.Button()
        Me.ImageList_Small_Bitmap = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_Info_Main_ReadEcu = New System.Windows.Forms.Button()
        Me.Button_Info_Main_Graph_LoadGraph = New System.Windows.Forms.Button()
        Me.Panel_Info_Main = New System.Windows.Forms.Panel()
        Me.Label_Info_Main_CalibrationName = New System.Windows.Forms.Label()
        Me.Label_Info_Main_Consult = New System.Windows.Forms.Label()
        Me.Label_Info_Main_FW_Version = New System.Windows.Forms.Label()
        Me.Label_Info_Main_ConfigPC = New System.Windows.Forms.Label()
        Me.Label_Info_Main_Calibration = New System.Windows.Forms.Label()
        Me.Label_Info_Main_Versions = New System.Windows.Forms.Label()
        Me.Panel_Dati_Main = New System.Windows.Forms.Panel()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem_CyleZa_Web = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomCar1 = New cyleza.CustomCar()
        Me.StatusStrip_Window.SuspendLayout()
        Me.TableLayoutPanel_Info_Main.SuspendLayout()
        Me.TableLayoutPanel_Info_Main_2.SuspendLayout()
        Me.Panel_Info_Main.SuspendLayout()
        Me.Panel_Dati_Main.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip_Window
        '
        Me.StatusStrip_Window.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel_Main_000, Me.ToolStripStatusLabel1, Me.ToolStripDropDownButton_Lang, Me.ToolStripDropDownButton_Donator})
        Me.StatusStrip_Window.Location = New System.Drawing.Point(0, 343)
        Me.StatusStrip_Window.Name = "StatusStrip_Window"
        Me.StatusStrip_Window.Size = New System.Drawing.Size(650, 29)
        Me.StatusStrip_Window.SizingGrip = False
        Me.StatusStrip_Window.TabIndex = 1
        Me.StatusStrip_Window.Text = "StatusStrip_Window"
        '
        'ToolStripStatusLabel_Main_000
        '
        Me.ToolStripStatusLabel_Main_000.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel_Main_000.Name = "ToolStripStatusLabel_Main_000"
        Me.ToolStripStatusLabel_Main_000.Size = New System.Drawing.Size(531, 24)
        Me.ToolStripStatusLabel_Main_000.Spring = True
        Me.ToolStripStatusLabel_Main_000.Text = "ToolStripStatusLabel_Main_000"
        Me.ToolStripStatusLabel_Main_000.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.BackColor = System.Drawing.Color.Red
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.Color.Silver
        Me.ToolStripStatusLabel1.Margin = New System.Windows.Forms.Padding(2, 4, 2, 3)
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(80, 22)
        Me.ToolStripStatusLabel1.Text = "ECU"
        '
        'ToolStripDropDownButton_Lang
        '
        Me.ToolStripDropDownButton_Lang.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton_Lang.Image = CType(resources.GetObject("ToolStripDropDownButton_Lang.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton_Lang.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ToolStripDropDownButton_Lang.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton_Lang.Name = "ToolStripDropDownButton_Lang"
        Me.ToolStripDropDownButton_Lang.Size = New System.Drawing.Size(29, 27)
        Me.ToolStripDropDownButton_Lang.Text = "ToolStripDropDownButton_Lang"
        Me.ToolStripDropDownButton_Lang.Visible = False
        '
        'ToolStripDropDownButton_Donator
        '
        Me.ToolStripDropDownButton_Donator.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton_Donator.Image = CType(resources.GetObject("ToolStripDropDownButton_Donator.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton_Donator.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton_Donator.Name = "ToolStripDropDownButton_Donator"
        Me.ToolStripDropDownButton_Donator.ShowDropDownArrow = False
        Me.ToolStripDropDownButton_Donator.Size = New System.Drawing.Size(20, 27)
        Me.ToolStripDropDownButton_Donator.Text = "ToolStripDropDownButton_Donator"
        '
        'TableLayoutPanel_Info_Main
        '
        Me.TableLayoutPanel_Info_Main.ColumnCount = 1
        Me.TableLayoutPanel_Info_Main.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_Info_Main.Controls.Add(Me.TableLayoutPanel_Info_Main_2, 0, 0)
        Me.TableLayoutPanel_Info_Main.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel_Info_Main.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_Info_Main.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.TableLayoutPanel_Info_Main.Name = "TableLayoutPanel_Info_Main"
        Me.TableLayoutPanel_Info_Main.RowCount = 1
        Me.TableLayoutPanel_Info_Main.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 105.0!))
        Me.TableLayoutPanel_Info_Main.Size = New System.Drawing.Size(650, 105)
        Me.TableLayoutPanel_Info_Main.TabIndex = 38
        '
        'TableLayoutPanel_Info_Main_2
        '
        Me.TableLayoutPanel_Info_Main_2.ColumnCount = 3
        Me.TableLayoutPanel_Info_Main_2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.TableLayoutPanel_Info_Main_2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.TableLayoutPanel_Info_Main_2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 23.80953!))
        Me.TableLayoutPanel_Info_Main_2.Controls.Add(Me.Button_Info_Main_Flasher_LoadHex, 0, 0)
        Me.TableLayoutPanel_Info_Main_2.Controls.Add(Me.Button_Info_Main_ReadEcu, 2, 0)
        Me.TableLayoutPanel_Info_Main_2.Controls.Add(Me.Button_Info_Main_Graph_LoadGraph, 1, 0)
        Me.TableLayoutPanel_Info_Main_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_Info_Main_2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_Info_Main_2.Margin = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.TableLayoutPanel_Info_Main_2.Name = "TableLayoutPanel_Info_Main_2"
        Me.TableLayoutPanel_Info_Main_2.RowCount = 1
        Me.TableLayoutPanel_Info_Main_2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_Info_Main_2.Size = New System.Drawing.Size(645, 105)
        Me.TableLayoutPanel_Info_Main_2.TabIndex = 11
        '
        'Button_Info_Main_Flasher_LoadHex
        '
        Me.Button_Info_Main_Flasher_LoadHex.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button_Info_Main_Flasher_LoadHex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Info_Main_Flasher_LoadHex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Info_Main_Flasher_LoadHex.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_Info_Main_Flasher_LoadHex.ImageKey = "Flasher_LoadHex_check.ico"
        Me.Button_Info_Main_Flasher_LoadHex.ImageList = Me.ImageList_Small_Bitmap
        Me.Button_Info_Main_Flasher_LoadHex.Location = New System.Drawing.Point(5, 5)
        Me.Button_Info_Main_Flasher_LoadHex.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Button_Info_Main_Flasher_LoadHex.Name = "Button_Info_Main_Flasher_LoadHex"
        Me.Button_Info_Main_Flasher_LoadHex.Size = New System.Drawing.Size(210, 100)
        Me.Button_Info_Main_Flasher_LoadHex.TabIndex = 1
        Me.Button_Info_Main_Flasher_LoadHex.Text = "Button_Info_Main_Flasher_LoadHex"
        Me.Button_Info_Main_Flasher_LoadHex.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_Info_Main_Flasher_LoadHex.UseVisualStyleBackColor = True
        '
        'ImageList_Small_Bitmap
        '
        Me.ImageList_Small_Bitmap.ImageStream = CType(resources.GetObject("ImageList_Small_Bitmap.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Small_Bitmap.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Small_Bitmap.Images.SetKeyName(0, "Graph_16x16_32bpp.bmp")
        Me.ImageList_Small_Bitmap.Images.SetKeyName(1, "Consult_16x16_32bpp.bmp")
        Me.ImageList_Small_Bitmap.Images.SetKeyName(2, "Flasher_LoadHex_check.ico")
        '
        'Button_Info_Main_ReadEcu
        '
        Me.Button_Info_Main_ReadEcu.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button_Info_Main_ReadEcu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Info_Main_ReadEcu.Enabled = False
        Me.Button_Info_Main_ReadEcu.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Info_Main_ReadEcu.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_Info_Main_ReadEcu.ImageKey = "Consult_16x16_32bpp.bmp"
        Me.Button_Info_Main_ReadEcu.ImageList = Me.ImageList_Small_Bitmap
        Me.Button_Info_Main_ReadEcu.Location = New System.Drawing.Point(435, 5)
        Me.Button_Info_Main_ReadEcu.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Button_Info_Main_ReadEcu.Name = "Button_Info_Main_ReadEcu"
        Me.Button_Info_Main_ReadEcu.Size = New System.Drawing.Size(210, 100)
        Me.Button_Info_Main_ReadEcu.TabIndex = 3
        Me.Button_Info_Main_ReadEcu.Text = "Consult_16x16_32bpp.bmp"
        Me.Button_Info_Main_ReadEcu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_Info_Main_ReadEcu.UseVisualStyleBackColor = True
        '
        'Button_Info_Main_Graph_LoadGraph
        '
        Me.Button_Info_Main_Graph_LoadGraph.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.Button_Info_Main_Graph_LoadGraph.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Info_Main_Graph_LoadGraph.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Info_Main_Graph_LoadGraph.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Button_Info_Main_Graph_LoadGraph.ImageKey = "Graph_16x16_32bpp.bmp"
        Me.Button_Info_Main_Graph_LoadGraph.ImageList = Me.ImageList_Small_Bitmap
        Me.Button_Info_Main_Graph_LoadGraph.Location = New System.Drawing.Point(220, 5)
        Me.Button_Info_Main_Graph_LoadGraph.Margin = New System.Windows.Forms.Padding(5, 5, 0, 0)
        Me.Button_Info_Main_Graph_LoadGraph.Name = "Button_Info_Main_Graph_LoadGraph"
        Me.Button_Info_Main_Graph_LoadGraph.Size = New System.Drawing.Size(210, 100)
        Me.Button_Info_Main_Graph_LoadGraph.TabIndex = 2
        Me.Button_Info_Main_Graph_LoadGraph.Text = "Graph_16x16_32bpp.bmp"
        Me.Button_Info_Main_Graph_LoadGraph.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Button_Info_Main_Graph_LoadGraph.UseVisualStyleBackColor = True
        '
        'Panel_Info_Main
        '
        Me.Panel_Info_Main.AutoSize = True
        Me.Panel_Info_Main.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel_Info_Main.BackColor = System.Drawing.Color.White
        Me.Panel_Info_Main.Controls.Add(Me.Label_Info_Main_CalibrationName)
        Me.Panel_Info_Main.Controls.Add(Me.Label_Info_Main_Consult)
        Me.Panel_Info_Main.Controls.Add(Me.Label_Info_Main_FW_Version)
        Me.Panel_Info_Main.Controls.Add(Me.Label_Info_Main_ConfigPC)
        Me.Panel_Info_Main.Controls.Add(Me.Label_Info_Main_Calibration)
        Me.Panel_Info_Main.Controls.Add(Me.Label_Info_Main_Versions)
        Me.Panel_Info_Main.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel_Info_Main.Location = New System.Drawing.Point(5, 120)
        Me.Panel_Info_Main.Margin = New System.Windows.Forms.Padding(0, 15, 5, 5)
        Me.Panel_Info_Main.Name = "Panel_Info_Main"
        Me.Panel_Info_Main.Size = New System.Drawing.Size(462, 73)
        Me.Panel_Info_Main.TabIndex = 37
        '
        'Label_Info_Main_CalibrationName
        '
        Me.Label_Info_Main_CalibrationName.AutoSize = True
        Me.Label_Info_Main_CalibrationName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Info_Main_CalibrationName.Location = New System.Drawing.Point(-3, 57)
        Me.Label_Info_Main_CalibrationName.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_Info_Main_CalibrationName.Name = "Label_Info_Main_CalibrationName"
        Me.Label_Info_Main_CalibrationName.Size = New System.Drawing.Size(139, 16)
        Me.Label_Info_Main_CalibrationName.TabIndex = 30
        Me.Label_Info_Main_CalibrationName.Text = "Label_Info_Main_CalibrationName"
        '
        'Label_Info_Main_Consult
        '
        Me.Label_Info_Main_Consult.AutoSize = True
        Me.Label_Info_Main_Consult.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Info_Main_Consult.Location = New System.Drawing.Point(250, 57)
        Me.Label_Info_Main_Consult.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_Info_Main_Consult.Name = "Label_Info_Main_Consult"
        Me.Label_Info_Main_Consult.Size = New System.Drawing.Size(209, 16)
        Me.Label_Info_Main_Consult.TabIndex = 31
        Me.Label_Info_Main_Consult.Text = "Label_Info_Main_Consult"
        '
        'Label_Info_Main_FW_Version
        '
        Me.Label_Info_Main_FW_Version.AutoSize = True
        Me.Label_Info_Main_FW_Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Info_Main_FW_Version.Location = New System.Drawing.Point(-3, 15)
        Me.Label_Info_Main_FW_Version.Margin = New System.Windows.Forms.Padding(3, 15, 3, 0)
        Me.Label_Info_Main_FW_Version.Name = "Label_Info_Main_FW_Version"
        Me.Label_Info_Main_FW_Version.Size = New System.Drawing.Size(130, 16)
        Me.Label_Info_Main_FW_Version.TabIndex = 26
        Me.Label_Info_Main_FW_Version.Text = "Label_Info_Main_FW_Version"
        '
        'Label_Info_Main_ConfigPC
        '
        Me.Label_Info_Main_ConfigPC.AutoSize = True
        Me.Label_Info_Main_ConfigPC.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Info_Main_ConfigPC.Location = New System.Drawing.Point(-3, 36)
        Me.Label_Info_Main_ConfigPC.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_Info_Main_ConfigPC.Name = "Label_Info_Main_ConfigPC"
        Me.Label_Info_Main_ConfigPC.Size = New System.Drawing.Size(119, 16)
        Me.Label_Info_Main_ConfigPC.TabIndex = 27
        Me.Label_Info_Main_ConfigPC.Text = "Label_Info_Main_ConfigPC"
        '
        'Label_Info_Main_Calibration
        '
        Me.Label_Info_Main_Calibration.AutoSize = True
        Me.Label_Info_Main_Calibration.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Info_Main_Calibration.Location = New System.Drawing.Point(250, 15)
        Me.Label_Info_Main_Calibration.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_Info_Main_Calibration.Name = "Label_Info_Main_Calibration"
        Me.Label_Info_Main_Calibration.Size = New System.Drawing.Size(196, 16)
        Me.Label_Info_Main_Calibration.TabIndex = 28
        Me.Label_Info_Main_Calibration.Text = "Label_Info_Main_Calibration"
        '
        'Label_Info_Main_Versions
        '
        Me.Label_Info_Main_Versions.AutoSize = True
        Me.Label_Info_Main_Versions.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Info_Main_Versions.Location = New System.Drawing.Point(250, 36)
        Me.Label_Info_Main_Versions.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label_Info_Main_Versions.Name = "Label_Info_Main_Versions"
        Me.Label_Info_Main_Versions.Size = New System.Drawing.Size(183, 16)
        Me.Label_Info_Main_Versions.TabIndex = 29
        Me.Label_Info_Main_Versions.Text = "Label_Info_Main_Versions"
        '
        'Panel_Dati_Main
        '
        Me.Panel_Dati_Main.AllowDrop = True
        Me.Panel_Dati_Main.BackColor = System.Drawing.Color.White
        Me.Panel_Dati_Main.Controls.Add(Me.TableLayoutPanel_Info_Main)
        Me.Panel_Dati_Main.Controls.Add(Me.Panel_Info_Main)
        Me.Panel_Dati_Main.Controls.Add(Me.CustomCar1)
        Me.Panel_Dati_Main.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Dati_Main.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Dati_Main.Name = "Panel_Dati_Main"
        Me.Panel_Dati_Main.Size = New System.Drawing.Size(650, 343)
        Me.Panel_Dati_Main.TabIndex = 40
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(260, 6)
        '
        'ToolStripMenuItem_CyleZa_Web
        '
        Me.ToolStripMenuItem_CyleZa_Web.Name = "ToolStripMenuItem_CyleZa_Web"
        Me.ToolStripMenuItem_CyleZa_Web.Size = New System.Drawing.Size(263, 22)
        Me.ToolStripMenuItem_CyleZa_Web.Text = "CyleZa_Web"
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
        Me.CustomCar1.PanelLinkText = "www.plus-max.net"
        Me.CustomCar1.Size = New System.Drawing.Size(650, 105)
        Me.CustomCar1.TabIndex = 4
        Me.CustomCar1.TabStop = False
        Me.CustomCar1.TipoSfondo = cyleza.CustomCar.EnumTipoSfondo.Prato
        '
        'Form_Main_LF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 372)
        Me.Controls.Add(Me.Panel_Dati_Main)
        Me.Controls.Add(Me.StatusStrip_Window)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_Main_LF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Main_LF"
        Me.StatusStrip_Window.ResumeLayout(False)
        Me.StatusStrip_Window.PerformLayout()
        Me.TableLayoutPanel_Info_Main.ResumeLayout(False)
        Me.TableLayoutPanel_Info_Main_2.ResumeLayout(False)
        Me.Panel_Info_Main.ResumeLayout(False)
        Me.Panel_Info_Main.PerformLayout()
        Me.Panel_Dati_Main.ResumeLayout(False)
        Me.Panel_Dati_Main.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip_Window As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel_Main_000 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripDropDownButton_Lang As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel_Info_Main As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel_Info_Main As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel_Info_Main_2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CustomCar1 As cyleza.CustomCar
    Friend WithEvents Panel_Dati_Main As System.Windows.Forms.Panel
    Friend WithEvents ImageList_Small_Bitmap As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem_CyleZa_Web As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripDropDownButton_Donator As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents Label_Info_Main_CalibrationName As System.Windows.Forms.Label
    Friend WithEvents Label_Info_Main_Consult As System.Windows.Forms.Label
    Friend WithEvents Label_Info_Main_FW_Version As System.Windows.Forms.Label
    Friend WithEvents Label_Info_Main_ConfigPC As System.Windows.Forms.Label
    Friend WithEvents Label_Info_Main_Calibration As System.Windows.Forms.Label
    Friend WithEvents Label_Info_Main_Versions As System.Windows.Forms.Label
    Friend WithEvents Button_Info_Main_Graph_LoadGraph As System.Windows.Forms.Button
    Friend WithEvents Button_Info_Main_Flasher_LoadHex As System.Windows.Forms.Button
    Friend WithEvents Button_Info_Main_ReadEcu As System.Windows.Forms.Button

End Class
