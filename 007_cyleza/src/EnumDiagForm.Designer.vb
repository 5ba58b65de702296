<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EnumDiagForm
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EnumDiagForm))
        Me.dgvDiag = New System.Windows.Forms.DataGridView()
        Me.cmsDiag = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmiDiag = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabMain = New System.Windows.Forms.TabControl()
        Me.tabDiag = New System.Windows.Forms.TabPage()
        Me.splitDiag = New System.Windows.Forms.SplitContainer()
        Me.txtFreezeFrames = New System.Windows.Forms.TextBox()
        Me.lblNoData = New System.Windows.Forms.Label()
        Me.tabEcuInfo = New System.Windows.Forms.TabPage()
        Me.pnlEcuInfo = New System.Windows.Forms.Panel()
        Me.lblLogBooksVersion = New System.Windows.Forms.Label()
        Me.lblLogBooksCaption = New System.Windows.Forms.Label()
        Me.lblEcuTime = New System.Windows.Forms.Label()
        Me.lblEcuTimeCaption = New System.Windows.Forms.Label()
        Me.lblGasTimeCaption = New System.Windows.Forms.Label()
        Me.lblTotalTime = New System.Windows.Forms.Label()
        Me.lblPetrolTimeCaption = New System.Windows.Forms.Label()
        Me.lblGasConsumption = New System.Windows.Forms.Label()
        Me.lblGasConsumptionCaption = New System.Windows.Forms.Label()
        Me.lblPetrolTime = New System.Windows.Forms.Label()
        Me.lblTotalTimeCaption = New System.Windows.Forms.Label()
        Me.lblGasTime = New System.Windows.Forms.Label()
        Me.imlIcons = New System.Windows.Forms.ImageList(Me.components)
        CType(Me.dgvDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsDiag.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabDiag.SuspendLayout()
        Me.splitDiag.Panel1.SuspendLayout()
        Me.splitDiag.Panel2.SuspendLayout()
        Me.splitDiag.SuspendLayout()
        Me.tabEcuInfo.SuspendLayout()
        Me.pnlEcuInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvDiag
        '
        Me.dgvDiag.AllowUserToAddRows = False
        Me.dgvDiag.AllowUserToDeleteRows = False
        Me.dgvDiag.AllowUserToResizeRows = False
        Me.dgvDiag.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDiag.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvDiag.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDiag.ColumnHeadersVisible = False
        Me.dgvDiag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDiag.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.dgvDiag.Location = New System.Drawing.Point(0, 0)
        Me.dgvDiag.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.dgvDiag.MultiSelect = False
        Me.dgvDiag.Name = "dgvDiag"
        Me.dgvDiag.RowHeadersVisible = False
        Me.dgvDiag.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.dgvDiag.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDiag.Size = New System.Drawing.Size(618, 499)
        Me.dgvDiag.TabIndex = 0
        '
        'cmsDiag
        '
        Me.cmsDiag.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiDiag})
        Me.cmsDiag.Name = "cmsDiag"
        Me.cmsDiag.Size = New System.Drawing.Size(235, 26)
        '
        'tsmiDiag
        '
        Me.tsmiDiag.Enabled = False
        Me.tsmiDiag.Name = "tsmiDiag"
        Me.tsmiDiag.Size = New System.Drawing.Size(234, 22)
        Me.tsmiDiag.Text = "tsmiDiag"
        '
        'tabMain
        '
        Me.tabMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMain.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.tabMain.Controls.Add(Me.tabDiag)
        Me.tabMain.Controls.Add(Me.tabEcuInfo)
        Me.tabMain.Font = New System.Drawing.Font(".Verdana", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMain.Location = New System.Drawing.Point(4, 7)
        Me.tabMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(896, 550)
        Me.tabMain.TabIndex = 6
        '
        'tabDiag
        '
        Me.tabDiag.BackColor = System.Drawing.SystemColors.Control
        Me.tabDiag.Controls.Add(Me.lblNoData)
        Me.tabDiag.Controls.Add(Me.splitDiag)
        Me.tabDiag.Location = New System.Drawing.Point(4, 41)
        Me.tabDiag.Name = "tabDiag"
        Me.tabDiag.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDiag.Size = New System.Drawing.Size(888, 505)
        Me.tabDiag.TabIndex = 0
        Me.tabDiag.Text = ".Diagnosi"
        Me.tabDiag.UseVisualStyleBackColor = True
        '
        'splitDiag
        '
        Me.splitDiag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitDiag.Location = New System.Drawing.Point(3, 3)
        Me.splitDiag.Name = "splitDiag"
        '
        'splitDiag.Panel1
        '
        Me.splitDiag.Panel1.Controls.Add(Me.dgvDiag)
        '
        'splitDiag.Panel2
        '
        Me.splitDiag.Panel2.Controls.Add(Me.txtFreezeFrames)
        Me.splitDiag.Size = New System.Drawing.Size(882, 499)
        Me.splitDiag.SplitterDistance = 618
        Me.splitDiag.TabIndex = 2
        '
        'txtFreezeFrames
        '
        Me.txtFreezeFrames.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtFreezeFrames.Font = New System.Drawing.Font(".Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFreezeFrames.Location = New System.Drawing.Point(0, 0)
        Me.txtFreezeFrames.Multiline = True
        Me.txtFreezeFrames.Name = "txtFreezeFrames"
        Me.txtFreezeFrames.ReadOnly = True
        Me.txtFreezeFrames.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtFreezeFrames.Size = New System.Drawing.Size(260, 499)
        Me.txtFreezeFrames.TabIndex = 0
        Me.txtFreezeFrames.Text = "dypsfdoif ppdspdsd psdpsd "
        '
        'lblNoData
        '
        Me.lblNoData.BackColor = System.Drawing.Color.LightGray
        Me.lblNoData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblNoData.Font = New System.Drawing.Font(".Verdana", 20.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoData.ForeColor = System.Drawing.Color.DimGray
        Me.lblNoData.Location = New System.Drawing.Point(3, 3)
        Me.lblNoData.Margin = New System.Windows.Forms.Padding(0)
        Me.lblNoData.Name = "lblNoData"
        Me.lblNoData.Size = New System.Drawing.Size(882, 499)
        Me.lblNoData.TabIndex = 1
        Me.lblNoData.Text = "lblNoData"
        Me.lblNoData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tabEcuInfo
        '
        Me.tabEcuInfo.Controls.Add(Me.pnlEcuInfo)
        Me.tabEcuInfo.Location = New System.Drawing.Point(4, 41)
        Me.tabEcuInfo.Name = "tabEcuInfo"
        Me.tabEcuInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabEcuInfo.Size = New System.Drawing.Size(888, 505)
        Me.tabEcuInfo.TabIndex = 2
        Me.tabEcuInfo.Text = "ECU INFO"
        Me.tabEcuInfo.UseVisualStyleBackColor = True
        '
        'pnlEcuInfo
        '
        Me.pnlEcuInfo.Controls.Add(Me.lblLogBooksVersion)
        Me.pnlEcuInfo.Controls.Add(Me.lblLogBooksCaption)
        Me.pnlEcuInfo.Controls.Add(Me.lblEcuTime)
        Me.pnlEcuInfo.Controls.Add(Me.lblEcuTimeCaption)
        Me.pnlEcuInfo.Controls.Add(Me.lblGasTimeCaption)
        Me.pnlEcuInfo.Controls.Add(Me.lblTotalTime)
        Me.pnlEcuInfo.Controls.Add(Me.lblPetrolTimeCaption)
        Me.pnlEcuInfo.Controls.Add(Me.lblGasConsumption)
        Me.pnlEcuInfo.Controls.Add(Me.lblGasConsumptionCaption)
        Me.pnlEcuInfo.Controls.Add(Me.lblPetrolTime)
        Me.pnlEcuInfo.Controls.Add(Me.lblTotalTimeCaption)
        Me.pnlEcuInfo.Controls.Add(Me.lblGasTime)
        Me.pnlEcuInfo.Location = New System.Drawing.Point(114, 0)
        Me.pnlEcuInfo.Name = "pnlEcuInfo"
        Me.pnlEcuInfo.Size = New System.Drawing.Size(540, 403)
        Me.pnlEcuInfo.TabIndex = 16
        '
        'lblLogBooksVersion
        '
        Me.lblLogBooksVersion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLogBooksVersion.Font = New System.Drawing.Font(".Verdana", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogBooksVersion.ForeColor = System.Drawing.Color.DarkGray
        Me.lblLogBooksVersion.Location = New System.Drawing.Point(274, 290)
        Me.lblLogBooksVersion.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.lblLogBooksVersion.Name = "lblLogBooksVersion"
        Me.lblLogBooksVersion.Size = New System.Drawing.Size(160, 34)
        Me.lblLogBooksVersion.TabIndex = 19
        Me.lblLogBooksVersion.Text = "13.34.35"
        Me.lblLogBooksVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLogBooksVersion.Visible = False
        '
        'lblLogBooksCaption
        '
        Me.lblLogBooksCaption.Font = New System.Drawing.Font(".Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLogBooksCaption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLogBooksCaption.Location = New System.Drawing.Point(20, 283)
        Me.lblLogBooksCaption.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.lblLogBooksCaption.Name = "lblLogBooksCaption"
        Me.lblLogBooksCaption.Size = New System.Drawing.Size(246, 50)
        Me.lblLogBooksCaption.TabIndex = 18
        Me.lblLogBooksCaption.Text = "Log books version:"
        Me.lblLogBooksCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblLogBooksCaption.Visible = False
        '
        'lblEcuTime
        '
        Me.lblEcuTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEcuTime.Font = New System.Drawing.Font(".Verdana", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEcuTime.ForeColor = System.Drawing.Color.DarkGray
        Me.lblEcuTime.Location = New System.Drawing.Point(274, 182)
        Me.lblEcuTime.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.lblEcuTime.Name = "lblEcuTime"
        Me.lblEcuTime.Size = New System.Drawing.Size(160, 34)
        Me.lblEcuTime.TabIndex = 17
        Me.lblEcuTime.Text = "243, 12, 45"
        Me.lblEcuTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEcuTime.Visible = False
        '
        'lblEcuTimeCaption
        '
        Me.lblEcuTimeCaption.Font = New System.Drawing.Font(".Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEcuTimeCaption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEcuTimeCaption.Location = New System.Drawing.Point(20, 174)
        Me.lblEcuTimeCaption.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.lblEcuTimeCaption.Name = "lblEcuTimeCaption"
        Me.lblEcuTimeCaption.Size = New System.Drawing.Size(246, 50)
        Me.lblEcuTimeCaption.TabIndex = 16
        Me.lblEcuTimeCaption.Text = "L2P Life time: "
        Me.lblEcuTimeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblEcuTimeCaption.Visible = False
        '
        'lblGasTimeCaption
        '
        Me.lblGasTimeCaption.Font = New System.Drawing.Font(".Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGasTimeCaption.Location = New System.Drawing.Point(20, 12)
        Me.lblGasTimeCaption.Margin = New System.Windows.Forms.Padding(20, 20, 8, 0)
        Me.lblGasTimeCaption.Name = "lblGasTimeCaption"
        Me.lblGasTimeCaption.Size = New System.Drawing.Size(246, 50)
        Me.lblGasTimeCaption.TabIndex = 8
        Me.lblGasTimeCaption.Text = "Gasoline life time:"
        Me.lblGasTimeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTime
        '
        Me.lblTotalTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotalTime.Font = New System.Drawing.Font(".Verdana", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTime.Location = New System.Drawing.Point(274, 128)
        Me.lblTotalTime.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.lblTotalTime.Name = "lblTotalTime"
        Me.lblTotalTime.Size = New System.Drawing.Size(160, 34)
        Me.lblTotalTime.TabIndex = 15
        Me.lblTotalTime.Text = "Not available"
        Me.lblTotalTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPetrolTimeCaption
        '
        Me.lblPetrolTimeCaption.Font = New System.Drawing.Font(".Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPetrolTimeCaption.Location = New System.Drawing.Point(20, 66)
        Me.lblPetrolTimeCaption.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.lblPetrolTimeCaption.Name = "lblPetrolTimeCaption"
        Me.lblPetrolTimeCaption.Size = New System.Drawing.Size(246, 50)
        Me.lblPetrolTimeCaption.TabIndex = 9
        Me.lblPetrolTimeCaption.Text = "Total life time:"
        Me.lblPetrolTimeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGasConsumption
        '
        Me.lblGasConsumption.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGasConsumption.Font = New System.Drawing.Font(".Verdana", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGasConsumption.ForeColor = System.Drawing.Color.DarkGray
        Me.lblGasConsumption.Location = New System.Drawing.Point(274, 236)
        Me.lblGasConsumption.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.lblGasConsumption.Name = "lblGasConsumption"
        Me.lblGasConsumption.Size = New System.Drawing.Size(160, 34)
        Me.lblGasConsumption.TabIndex = 14
        Me.lblGasConsumption.Text = "3845 l"
        Me.lblGasConsumption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblGasConsumption.Visible = False
        '
        'lblGasConsumptionCaption
        '
        Me.lblGasConsumptionCaption.Font = New System.Drawing.Font(".Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGasConsumptionCaption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGasConsumptionCaption.Location = New System.Drawing.Point(20, 228)
        Me.lblGasConsumptionCaption.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.lblGasConsumptionCaption.Name = "lblGasConsumptionCaption"
        Me.lblGasConsumptionCaption.Size = New System.Drawing.Size(246, 50)
        Me.lblGasConsumptionCaption.TabIndex = 10
        Me.lblGasConsumptionCaption.Text = "Gas consumption:"
        Me.lblGasConsumptionCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblGasConsumptionCaption.Visible = False
        '
        'lblPetrolTime
        '
        Me.lblPetrolTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPetrolTime.Font = New System.Drawing.Font(".Verdana", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPetrolTime.Location = New System.Drawing.Point(274, 74)
        Me.lblPetrolTime.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.lblPetrolTime.Name = "lblPetrolTime"
        Me.lblPetrolTime.Size = New System.Drawing.Size(160, 34)
        Me.lblPetrolTime.TabIndex = 13
        Me.lblPetrolTime.Text = "Not available"
        Me.lblPetrolTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTotalTimeCaption
        '
        Me.lblTotalTimeCaption.Font = New System.Drawing.Font(".Verdana", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalTimeCaption.Location = New System.Drawing.Point(20, 120)
        Me.lblTotalTimeCaption.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.lblTotalTimeCaption.Name = "lblTotalTimeCaption"
        Me.lblTotalTimeCaption.Size = New System.Drawing.Size(246, 50)
        Me.lblTotalTimeCaption.TabIndex = 11
        Me.lblTotalTimeCaption.Text = "E.C.U. life time:"
        Me.lblTotalTimeCaption.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblGasTime
        '
        Me.lblGasTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGasTime.Font = New System.Drawing.Font(".Verdana", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGasTime.Location = New System.Drawing.Point(274, 20)
        Me.lblGasTime.Margin = New System.Windows.Forms.Padding(0, 20, 20, 0)
        Me.lblGasTime.Name = "lblGasTime"
        Me.lblGasTime.Size = New System.Drawing.Size(160, 34)
        Me.lblGasTime.TabIndex = 12
        Me.lblGasTime.Text = "Not available"
        Me.lblGasTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'imlIcons
        '
        Me.imlIcons.ImageStream = CType(resources.GetObject("imlIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imlIcons.Images.SetKeyName(0, "Video.png")
        Me.imlIcons.Images.SetKeyName(1, "TestVideo_Icon1.gif")
        Me.imlIcons.Images.SetKeyName(2, "TestVideo_Icon1.GIF")
        '
        'EnumDiagForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(904, 561)
        Me.Controls.Add(Me.tabMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(10000, 10000)
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "EnumDiagForm"
        Me.Text = "ENUM Diag"
        CType(Me.dgvDiag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsDiag.ResumeLayout(False)
        Me.tabMain.ResumeLayout(False)
        Me.tabDiag.ResumeLayout(False)
        Me.splitDiag.Panel1.ResumeLayout(False)
        Me.splitDiag.Panel2.ResumeLayout(False)
        Me.splitDiag.Panel2.PerformLayout()
        Me.splitDiag.ResumeLayout(False)
        Me.tabEcuInfo.ResumeLayout(False)
        Me.pnlEcuInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvDiag As System.Windows.Forms.DataGridView
    Friend WithEvents cmsDiag As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsmiDiag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabDiag As System.Windows.Forms.TabPage
    Friend WithEvents imlIcons As System.Windows.Forms.ImageList
    Friend WithEvents tabEcuInfo As System.Windows.Forms.TabPage
    Friend WithEvents lblGasTimeCaption As System.Windows.Forms.Label
    Friend WithEvents lblTotalTimeCaption As System.Windows.Forms.Label
    Friend WithEvents lblGasConsumptionCaption As System.Windows.Forms.Label
    Friend WithEvents lblPetrolTimeCaption As System.Windows.Forms.Label
    Friend WithEvents lblTotalTime As System.Windows.Forms.Label
    Friend WithEvents lblGasConsumption As System.Windows.Forms.Label
    Friend WithEvents lblPetrolTime As System.Windows.Forms.Label
    Friend WithEvents lblGasTime As System.Windows.Forms.Label
    Friend WithEvents pnlEcuInfo As System.Windows.Forms.Panel
    Friend WithEvents lblEcuTime As System.Windows.Forms.Label
    Friend WithEvents lblEcuTimeCaption As System.Windows.Forms.Label
    Friend WithEvents lblLogBooksVersion As System.Windows.Forms.Label
    Friend WithEvents lblLogBooksCaption As System.Windows.Forms.Label
    Friend WithEvents lblNoData As System.Windows.Forms.Label
    Friend WithEvents splitDiag As System.Windows.Forms.SplitContainer
    Friend WithEvents txtFreezeFrames As System.Windows.Forms.TextBox

End Class
