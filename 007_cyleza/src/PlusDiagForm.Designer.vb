<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PlusDiagForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PlusDiagForm))
        Me.DataGridView_Diag = New System.Windows.Forms.DataGridView()
        Me.CheckBox_EliminaColonneErrore = New System.Windows.Forms.CheckBox()
        Me.Button_ExportXLS = New System.Windows.Forms.Button()
        Me.ContextMenuStrip_Diag = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_Diag = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage_Diag = New System.Windows.Forms.TabPage()
        Me.Button_Locker_Diag = New System.Windows.Forms.Button()
        Me.TabPage_Injectors = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel_Injectors = New System.Windows.Forms.TableLayoutPanel()
        Me.CheckBox_TestInjectors = New System.Windows.Forms.CheckBox()
        Me.TabPage_EcuInfo = New System.Windows.Forms.TabPage()
        Me.Panel_EcuInfo = New System.Windows.Forms.Panel()
        Me.Label_EcuInfo_LogBooksVersionValue = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_LogBooksVersionText = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_TotalTimeLabel = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_TotalTime = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_PetrolTimeLabel = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_GasTimeLabel = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_GasTime = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_PetrolTime = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_EcuTimeLabel = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_EcuTime = New System.Windows.Forms.Label()
        Me.ImageList_Diag = New System.Windows.Forms.ImageList(Me.components)
        Me.Label_EcuInfo_TotalConsTime = New System.Windows.Forms.Label()
        Me.Label_EcuInfo_TotalConsTimeLabel = New System.Windows.Forms.Label()
        CType(Me.DataGridView_Diag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip_Diag.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage_Diag.SuspendLayout()
        Me.TabPage_Injectors.SuspendLayout()
        Me.TableLayoutPanel_Injectors.SuspendLayout()
        Me.TabPage_EcuInfo.SuspendLayout()
        Me.Panel_EcuInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView_Diag
        '
        Me.DataGridView_Diag.AllowUserToAddRows = False
        Me.DataGridView_Diag.AllowUserToDeleteRows = False
        Me.DataGridView_Diag.AllowUserToResizeRows = False
        Me.DataGridView_Diag.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView_Diag.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView_Diag.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView_Diag.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView_Diag.ColumnHeadersVisible = False
        Me.DataGridView_Diag.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.DataGridView_Diag.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView_Diag.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.DataGridView_Diag.MultiSelect = False
        Me.DataGridView_Diag.Name = "DataGridView_Diag"
        Me.DataGridView_Diag.RowHeadersVisible = False
        Me.DataGridView_Diag.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView_Diag.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView_Diag.Size = New System.Drawing.Size(768, 464)
        Me.DataGridView_Diag.TabIndex = 0
        '
        'CheckBox_EliminaColonneErrore
        '
        Me.CheckBox_EliminaColonneErrore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckBox_EliminaColonneErrore.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBox_EliminaColonneErrore.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_EliminaColonneErrore.Location = New System.Drawing.Point(426, 468)
        Me.CheckBox_EliminaColonneErrore.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.CheckBox_EliminaColonneErrore.Name = "CheckBox_EliminaColonneErrore"
        Me.CheckBox_EliminaColonneErrore.Size = New System.Drawing.Size(168, 38)
        Me.CheckBox_EliminaColonneErrore.TabIndex = 3
        Me.CheckBox_EliminaColonneErrore.Text = "MODIFICA AZIONE RIPRISTINO"
        Me.CheckBox_EliminaColonneErrore.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CheckBox_EliminaColonneErrore.UseVisualStyleBackColor = True
        '
        'Button_ExportXLS
        '
        Me.Button_ExportXLS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Button_ExportXLS.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_ExportXLS.Image = CType(resources.GetObject("Button_ExportXLS.Image"), System.Drawing.Image)
        Me.Button_ExportXLS.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_ExportXLS.Location = New System.Drawing.Point(0, 468)
        Me.Button_ExportXLS.Name = "Button_ExportXLS"
        Me.Button_ExportXLS.Size = New System.Drawing.Size(168, 38)
        Me.Button_ExportXLS.TabIndex = 5
        Me.Button_ExportXLS.Text = "Esporta XLS"
        Me.Button_ExportXLS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_ExportXLS.UseVisualStyleBackColor = True
        '
        'ContextMenuStrip_Diag
        '
        Me.ContextMenuStrip_Diag.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_Diag})
        Me.ContextMenuStrip_Diag.Name = "ContextMenuStrip_Diag"
        Me.ContextMenuStrip_Diag.Size = New System.Drawing.Size(235, 26)
        '
        'ToolStripMenuItem_Diag
        '
        Me.ToolStripMenuItem_Diag.Enabled = False
        Me.ToolStripMenuItem_Diag.Name = "ToolStripMenuItem_Diag"
        Me.ToolStripMenuItem_Diag.Size = New System.Drawing.Size(234, 22)
        Me.ToolStripMenuItem_Diag.Text = "ToolStripMenuItem_Diag"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControl1.Controls.Add(Me.TabPage_Diag)
        Me.TabControl1.Controls.Add(Me.TabPage_Injectors)
        Me.TabControl1.Controls.Add(Me.TabPage_EcuInfo)
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(4, 7)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(776, 551)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage_Diag
        '
        Me.TabPage_Diag.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage_Diag.Controls.Add(Me.Button_Locker_Diag)
        Me.TabPage_Diag.Controls.Add(Me.DataGridView_Diag)
        Me.TabPage_Diag.Controls.Add(Me.Button_ExportXLS)
        Me.TabPage_Diag.Controls.Add(Me.CheckBox_EliminaColonneErrore)
        Me.TabPage_Diag.Location = New System.Drawing.Point(4, 41)
        Me.TabPage_Diag.Name = "TabPage_Diag"
        Me.TabPage_Diag.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Diag.Size = New System.Drawing.Size(768, 506)
        Me.TabPage_Diag.TabIndex = 0
        Me.TabPage_Diag.Text = "Diagnosi"
        Me.TabPage_Diag.UseVisualStyleBackColor = True
        '
        'Button_Locker_Diag
        '
        Me.Button_Locker_Diag.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Locker_Diag.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Locker_Diag.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_Locker_Diag.Location = New System.Drawing.Point(600, 468)
        Me.Button_Locker_Diag.Name = "Button_Locker_Diag"
        Me.Button_Locker_Diag.Size = New System.Drawing.Size(168, 38)
        Me.Button_Locker_Diag.TabIndex = 7
        Me.Button_Locker_Diag.Text = "RESET DIAGNOSI"
        Me.Button_Locker_Diag.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Locker_Diag.UseVisualStyleBackColor = True
        '
        'TabPage_Injectors
        '
        Me.TabPage_Injectors.Controls.Add(Me.TableLayoutPanel_Injectors)
        Me.TabPage_Injectors.Location = New System.Drawing.Point(4, 41)
        Me.TabPage_Injectors.Name = "TabPage_Injectors"
        Me.TabPage_Injectors.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_Injectors.Size = New System.Drawing.Size(768, 506)
        Me.TabPage_Injectors.TabIndex = 1
        Me.TabPage_Injectors.Text = "Test Iniettori"
        Me.TabPage_Injectors.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel_Injectors
        '
        Me.TableLayoutPanel_Injectors.ColumnCount = 8
        Me.TableLayoutPanel_Injectors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel_Injectors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel_Injectors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel_Injectors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel_Injectors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel_Injectors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel_Injectors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel_Injectors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.TableLayoutPanel_Injectors.Controls.Add(Me.CheckBox_TestInjectors, 3, 0)
        Me.TableLayoutPanel_Injectors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel_Injectors.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel_Injectors.Name = "TableLayoutPanel_Injectors"
        Me.TableLayoutPanel_Injectors.RowCount = 3
        Me.TableLayoutPanel_Injectors.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel_Injectors.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel_Injectors.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel_Injectors.Size = New System.Drawing.Size(762, 500)
        Me.TableLayoutPanel_Injectors.TabIndex = 10
        '
        'CheckBox_TestInjectors
        '
        Me.CheckBox_TestInjectors.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CheckBox_TestInjectors.AutoSize = True
        Me.TableLayoutPanel_Injectors.SetColumnSpan(Me.CheckBox_TestInjectors, 8)
        Me.CheckBox_TestInjectors.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox_TestInjectors.Location = New System.Drawing.Point(283, 8)
        Me.CheckBox_TestInjectors.Margin = New System.Windows.Forms.Padding(8)
        Me.CheckBox_TestInjectors.Name = "CheckBox_TestInjectors"
        Me.CheckBox_TestInjectors.Size = New System.Drawing.Size(195, 30)
        Me.CheckBox_TestInjectors.TabIndex = 0
        Me.CheckBox_TestInjectors.Text = "CheckBox_TestInjectors"
        Me.CheckBox_TestInjectors.UseVisualStyleBackColor = True
        '
        'TabPage_EcuInfo
        '
        Me.TabPage_EcuInfo.Controls.Add(Me.Panel_EcuInfo)
        Me.TabPage_EcuInfo.Location = New System.Drawing.Point(4, 41)
        Me.TabPage_EcuInfo.Name = "TabPage_EcuInfo"
        Me.TabPage_EcuInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_EcuInfo.Size = New System.Drawing.Size(768, 506)
        Me.TabPage_EcuInfo.TabIndex = 2
        Me.TabPage_EcuInfo.Text = "Informazioni di Sistema"
        Me.TabPage_EcuInfo.UseVisualStyleBackColor = True
        '
        'Panel_EcuInfo
        '
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_TotalConsTime)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_TotalConsTimeLabel)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_LogBooksVersionValue)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_LogBooksVersionText)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_TotalTimeLabel)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_TotalTime)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_PetrolTimeLabel)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_GasTimeLabel)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_GasTime)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_PetrolTime)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_EcuTimeLabel)
        Me.Panel_EcuInfo.Controls.Add(Me.Label_EcuInfo_EcuTime)
        Me.Panel_EcuInfo.Location = New System.Drawing.Point(114, 0)
        Me.Panel_EcuInfo.Name = "Panel_EcuInfo"
        Me.Panel_EcuInfo.Size = New System.Drawing.Size(540, 403)
        Me.Panel_EcuInfo.TabIndex = 16
        '
        'Label_EcuInfo_LogBooksVersionValue
        '
        Me.Label_EcuInfo_LogBooksVersionValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_EcuInfo_LogBooksVersionValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_LogBooksVersionValue.ForeColor = System.Drawing.Color.DarkGray
        Me.Label_EcuInfo_LogBooksVersionValue.Location = New System.Drawing.Point(274, 182)
        Me.Label_EcuInfo_LogBooksVersionValue.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.Label_EcuInfo_LogBooksVersionValue.Name = "Label_EcuInfo_LogBooksVersionValue"
        Me.Label_EcuInfo_LogBooksVersionValue.Size = New System.Drawing.Size(160, 34)
        Me.Label_EcuInfo_LogBooksVersionValue.TabIndex = 17
        Me.Label_EcuInfo_LogBooksVersionValue.Text = "-"
        Me.Label_EcuInfo_LogBooksVersionValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_EcuInfo_LogBooksVersionValue.Visible = False
        '
        'Label_EcuInfo_LogBooksVersionText
        '
        Me.Label_EcuInfo_LogBooksVersionText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_LogBooksVersionText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_EcuInfo_LogBooksVersionText.Location = New System.Drawing.Point(20, 174)
        Me.Label_EcuInfo_LogBooksVersionText.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.Label_EcuInfo_LogBooksVersionText.Name = "Label_EcuInfo_LogBooksVersionText"
        Me.Label_EcuInfo_LogBooksVersionText.Size = New System.Drawing.Size(246, 50)
        Me.Label_EcuInfo_LogBooksVersionText.TabIndex = 16
        Me.Label_EcuInfo_LogBooksVersionText.Text = "Versione Database Log Book"
        Me.Label_EcuInfo_LogBooksVersionText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_EcuInfo_LogBooksVersionText.Visible = False
        '
        'Label_EcuInfo_TotalTimeLabel
        '
        Me.Label_EcuInfo_TotalTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_TotalTimeLabel.Location = New System.Drawing.Point(20, 12)
        Me.Label_EcuInfo_TotalTimeLabel.Margin = New System.Windows.Forms.Padding(20, 20, 8, 0)
        Me.Label_EcuInfo_TotalTimeLabel.Name = "Label_EcuInfo_TotalTimeLabel"
        Me.Label_EcuInfo_TotalTimeLabel.Size = New System.Drawing.Size(246, 50)
        Me.Label_EcuInfo_TotalTimeLabel.TabIndex = 8
        Me.Label_EcuInfo_TotalTimeLabel.Text = "Tempo Totale Funzionamento"
        Me.Label_EcuInfo_TotalTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_EcuInfo_TotalTime
        '
        Me.Label_EcuInfo_TotalTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_EcuInfo_TotalTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_TotalTime.Location = New System.Drawing.Point(274, 128)
        Me.Label_EcuInfo_TotalTime.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.Label_EcuInfo_TotalTime.Name = "Label_EcuInfo_TotalTime"
        Me.Label_EcuInfo_TotalTime.Size = New System.Drawing.Size(160, 34)
        Me.Label_EcuInfo_TotalTime.TabIndex = 15
        Me.Label_EcuInfo_TotalTime.Text = "Undefined"
        Me.Label_EcuInfo_TotalTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_EcuInfo_PetrolTimeLabel
        '
        Me.Label_EcuInfo_PetrolTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_PetrolTimeLabel.Location = New System.Drawing.Point(20, 66)
        Me.Label_EcuInfo_PetrolTimeLabel.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.Label_EcuInfo_PetrolTimeLabel.Name = "Label_EcuInfo_PetrolTimeLabel"
        Me.Label_EcuInfo_PetrolTimeLabel.Size = New System.Drawing.Size(246, 50)
        Me.Label_EcuInfo_PetrolTimeLabel.TabIndex = 9
        Me.Label_EcuInfo_PetrolTimeLabel.Text = "Tempo Funzionamento a Benzina"
        Me.Label_EcuInfo_PetrolTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_EcuInfo_GasTimeLabel
        '
        Me.Label_EcuInfo_GasTimeLabel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_EcuInfo_GasTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_GasTimeLabel.ForeColor = System.Drawing.Color.DarkGray
        Me.Label_EcuInfo_GasTimeLabel.Location = New System.Drawing.Point(274, 236)
        Me.Label_EcuInfo_GasTimeLabel.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.Label_EcuInfo_GasTimeLabel.Name = "Label_EcuInfo_GasTimeLabel"
        Me.Label_EcuInfo_GasTimeLabel.Size = New System.Drawing.Size(160, 34)
        Me.Label_EcuInfo_GasTimeLabel.TabIndex = 14
        Me.Label_EcuInfo_GasTimeLabel.Text = "Undefined"
        Me.Label_EcuInfo_GasTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_EcuInfo_GasTimeLabel.Visible = False
        '
        'Label_EcuInfo_GasTime
        '
        Me.Label_EcuInfo_GasTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_GasTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_EcuInfo_GasTime.Location = New System.Drawing.Point(20, 228)
        Me.Label_EcuInfo_GasTime.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.Label_EcuInfo_GasTime.Name = "Label_EcuInfo_GasTime"
        Me.Label_EcuInfo_GasTime.Size = New System.Drawing.Size(246, 50)
        Me.Label_EcuInfo_GasTime.TabIndex = 10
        Me.Label_EcuInfo_GasTime.Text = "Tempo Funzionamento a Gas"
        Me.Label_EcuInfo_GasTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_EcuInfo_GasTime.Visible = False
        '
        'Label_EcuInfo_PetrolTime
        '
        Me.Label_EcuInfo_PetrolTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_EcuInfo_PetrolTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_PetrolTime.Location = New System.Drawing.Point(274, 74)
        Me.Label_EcuInfo_PetrolTime.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.Label_EcuInfo_PetrolTime.Name = "Label_EcuInfo_PetrolTime"
        Me.Label_EcuInfo_PetrolTime.Size = New System.Drawing.Size(160, 34)
        Me.Label_EcuInfo_PetrolTime.TabIndex = 13
        Me.Label_EcuInfo_PetrolTime.Text = "Undefined"
        Me.Label_EcuInfo_PetrolTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_EcuInfo_EcuTimeLabel
        '
        Me.Label_EcuInfo_EcuTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_EcuTimeLabel.Location = New System.Drawing.Point(20, 120)
        Me.Label_EcuInfo_EcuTimeLabel.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.Label_EcuInfo_EcuTimeLabel.Name = "Label_EcuInfo_EcuTimeLabel"
        Me.Label_EcuInfo_EcuTimeLabel.Size = New System.Drawing.Size(246, 50)
        Me.Label_EcuInfo_EcuTimeLabel.TabIndex = 11
        Me.Label_EcuInfo_EcuTimeLabel.Text = "Tempo Funzionamento Centralina"
        Me.Label_EcuInfo_EcuTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label_EcuInfo_EcuTime
        '
        Me.Label_EcuInfo_EcuTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_EcuInfo_EcuTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_EcuTime.Location = New System.Drawing.Point(274, 20)
        Me.Label_EcuInfo_EcuTime.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.Label_EcuInfo_EcuTime.Name = "Label_EcuInfo_EcuTime"
        Me.Label_EcuInfo_EcuTime.Size = New System.Drawing.Size(160, 34)
        Me.Label_EcuInfo_EcuTime.TabIndex = 12
        Me.Label_EcuInfo_EcuTime.Text = "Undefined"
        Me.Label_EcuInfo_EcuTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ImageList_Diag
        '
        Me.ImageList_Diag.ImageStream = CType(resources.GetObject("ImageList_Diag.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_Diag.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_Diag.Images.SetKeyName(0, "Icon_Off.bmp")
        Me.ImageList_Diag.Images.SetKeyName(1, "Icon_Ready.bmp")
        Me.ImageList_Diag.Images.SetKeyName(2, "Icon_On.bmp")
        '
        'Label_EcuInfo_TotalConsTime
        '
        Me.Label_EcuInfo_TotalConsTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label_EcuInfo_TotalConsTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_TotalConsTime.ForeColor = System.Drawing.Color.DarkGray
        Me.Label_EcuInfo_TotalConsTime.Location = New System.Drawing.Point(274, 290)
        Me.Label_EcuInfo_TotalConsTime.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.Label_EcuInfo_TotalConsTime.Name = "Label_EcuInfo_TotalConsTime"
        Me.Label_EcuInfo_TotalConsTime.Size = New System.Drawing.Size(160, 34)
        Me.Label_EcuInfo_TotalConsTime.TabIndex = 19
        Me.Label_EcuInfo_TotalConsTime.Text = "Undefined"
        Me.Label_EcuInfo_TotalConsTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_EcuInfo_TotalConsTime.Visible = False
        '
        'Label_EcuInfo_TotalConsTimeLabel
        '
        Me.Label_EcuInfo_TotalConsTimeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_EcuInfo_TotalConsTimeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label_EcuInfo_TotalConsTimeLabel.Location = New System.Drawing.Point(20, 283)
        Me.Label_EcuInfo_TotalConsTimeLabel.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.Label_EcuInfo_TotalConsTimeLabel.Name = "Label_EcuInfo_TotalConsTimeLabel"
        Me.Label_EcuInfo_TotalConsTimeLabel.Size = New System.Drawing.Size(246, 50)
        Me.Label_EcuInfo_TotalConsTimeLabel.TabIndex = 18
        Me.Label_EcuInfo_TotalConsTimeLabel.Text = "Consumo Totale"
        Me.Label_EcuInfo_TotalConsTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_EcuInfo_TotalConsTimeLabel.Visible = False
        '
        'PlusDiagForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(784, 562)
        Me.Controls.Add(Me.TabControl1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(10000, 10000)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "PlusDiagForm"
        Me.Text = "max - Plus - Diagnosi Smart (ver 2.0)"
        CType(Me.DataGridView_Diag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip_Diag.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage_Diag.ResumeLayout(False)
        Me.TabPage_Injectors.ResumeLayout(False)
        Me.TableLayoutPanel_Injectors.ResumeLayout(False)
        Me.TableLayoutPanel_Injectors.PerformLayout()
        Me.TabPage_EcuInfo.ResumeLayout(False)
        Me.Panel_EcuInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView_Diag As System.Windows.Forms.DataGridView
    Friend WithEvents CheckBox_EliminaColonneErrore As System.Windows.Forms.CheckBox

    Friend WithEvents Button_ExportXLS As System.Windows.Forms.Button
    Friend WithEvents ContextMenuStrip_Diag As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem_Diag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage_Diag As System.Windows.Forms.TabPage
    Friend WithEvents TabPage_Injectors As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox_TestInjectors As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList_Diag As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanel_Injectors As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button_Locker_Diag As System.Windows.Forms.Button
    Friend WithEvents TabPage_EcuInfo As System.Windows.Forms.TabPage
    Friend WithEvents Label_EcuInfo_TotalTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_PetrolTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_GasTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_EcuTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_EcuTime As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_GasTime As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_PetrolTime As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_TotalTime As System.Windows.Forms.Label
    Friend WithEvents Panel_EcuInfo As System.Windows.Forms.Panel
    Friend WithEvents Label_EcuInfo_LogBooksVersionText As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_LogBooksVersionValue As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_TotalConsTimeLabel As System.Windows.Forms.Label
    Friend WithEvents Label_EcuInfo_TotalConsTime As System.Windows.Forms.Label
End Class
