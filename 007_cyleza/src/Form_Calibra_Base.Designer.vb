<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Calibra_Base
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Calibra_Base))
        Me.bgwComm = New System.ComponentModel.BackgroundWorker()
        Me.bgwAux = New System.ComponentModel.BackgroundWorker()
        Me.imlToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.Button3 = New System.Windows.Forms.Button()
        Me.CalibraPanelContent = New System.Windows.Forms.Panel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.pnlGearList = New System.Windows.Forms.Panel()
        Me.btnAnalyze = New System.Windows.Forms.Button()
        Me.btnSaveParam = New System.Windows.Forms.Button()
        Me.flpCalibraCommand = New System.Windows.Forms.FlowLayoutPanel()
        Me.BtnStopAll = New System.Windows.Forms.Button()
        Me.BtnStartAll = New System.Windows.Forms.Button()
        Me.BtnMMC = New System.Windows.Forms.Button()
        Me.btnViewLoadedParams = New System.Windows.Forms.Button()
        Me.btnResetParam = New System.Windows.Forms.Button()
        Me.btnDtcMgr = New System.Windows.Forms.Button()
        Me.btnSetup = New System.Windows.Forms.Button()
        Me.btnCompleteList = New System.Windows.Forms.Button()
        Me.BtnPlot = New System.Windows.Forms.Button()
        Me.lblECUid = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.imlTip = New System.Windows.Forms.ImageList(Me.components)
        Me.btnTip = New System.Windows.Forms.Button()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.TipLabel = New CommonLibVB.TipLabel()
        Me.pnlGearList.SuspendLayout()
        Me.flpCalibraCommand.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'bgwComm
        '
        Me.bgwComm.WorkerReportsProgress = True
        '
        'bgwAux
        '
        Me.bgwAux.WorkerReportsProgress = True
        '
        'imlToolbar
        '
        Me.imlToolbar.ImageStream = CType(resources.GetObject("bwl.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.imlToolbar.Images.SetKeyName(0, "mmplayer-p-slow.png")
        Me.imlToolbar.Images.SetKeyName(1, "mmplayer-p.png")
        Me.imlToolbar.Images.SetKeyName(2, "MMD_64.png")
        Me.imlToolbar.Images.SetKeyName(3, "MMC_64.png")
        Me.imlToolbar.Images.SetKeyName(4, "document-save-5.png")
        Me.imlToolbar.Images.SetKeyName(5, "view-file.png")
        Me.imlToolbar.Images.SetKeyName(6, "trash-empty.png")
        Me.imlToolbar.Images.SetKeyName(7, "analyze.png")
        Me.imlToolbar.Images.SetKeyName(8, "plot-1.png")
        Me.imlToolbar.Images.SetKeyName(9, "gear.png")
        Me.imlToolbar.Images.SetKeyName(10, "preferences.png")
        Me.imlToolbar.Images.SetKeyName(11, "study-case.png")
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(1576, 10)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(85, 42)
        Me.Button3.TabIndex = 0
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'CalibraPanelContent
        '
        Me.CalibraPanelContent.Location = New System.Drawing.Point(19, 79)
        Me.CalibraPanelContent.Name = "CalibraPanelContent"
        Me.CalibraPanelContent.Size = New System.Drawing.Size(587, 579)
        Me.CalibraPanelContent.TabIndex = 17
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(253, 2)
        Me.lblStatus.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.lblStatus.Size = New System.Drawing.Size(58, 23)
        Me.lblStatus.TabIndex = 31
        Me.lblStatus.Text = "lblStatus"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlGearList
        '
        Me.pnlGearList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlGearList.Controls.Add(Me.btnAnalyze)
        Me.pnlGearList.Location = New System.Drawing.Point(564, 438)
        Me.pnlGearList.Name = "pnlGearList"
        Me.pnlGearList.Size = New System.Drawing.Size(144, 71)
        Me.pnlGearList.TabIndex = 26
        Me.pnlGearList.Visible = False
        '
        'btnAnalyze
        '
        Me.btnAnalyze.FlatAppearance.BorderSize = 0
        Me.btnAnalyze.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAnalyze.ImageKey = "analyze.png"
        Me.btnAnalyze.ImageList = Me.imlToolbar
        Me.btnAnalyze.Location = New System.Drawing.Point(3, 3)
        Me.btnAnalyze.Name = "btnAnalyze"
        Me.btnAnalyze.Size = New System.Drawing.Size(22, 22)
        Me.btnAnalyze.TabIndex = 25
        Me.btnAnalyze.UseVisualStyleBackColor = True
        '
        'btnSaveParam
        '
        Me.btnSaveParam.FlatAppearance.BorderSize = 0
        Me.btnSaveParam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveParam.ImageKey = "document-save-5.png"
        Me.btnSaveParam.ImageList = Me.imlToolbar
        Me.btnSaveParam.Location = New System.Drawing.Point(79, 2)
        Me.btnSaveParam.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btnSaveParam.Name = "btnSaveParam"
        Me.btnSaveParam.Size = New System.Drawing.Size(23, 23)
        Me.btnSaveParam.TabIndex = 21
        Me.btnSaveParam.UseVisualStyleBackColor = True
        '
        'flpCalibraCommand
        '
        Me.flpCalibraCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpCalibraCommand.AutoSize = True
        Me.flpCalibraCommand.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpCalibraCommand.BackColor = System.Drawing.Color.Khaki
        Me.flpCalibraCommand.Controls.Add(Me.BtnStopAll)
        Me.flpCalibraCommand.Controls.Add(Me.BtnStartAll)
        Me.flpCalibraCommand.Controls.Add(Me.BtnMMC)
        Me.flpCalibraCommand.Controls.Add(Me.btnSaveParam)
        Me.flpCalibraCommand.Controls.Add(Me.btnViewLoadedParams)
        Me.flpCalibraCommand.Controls.Add(Me.btnResetParam)
        Me.flpCalibraCommand.Controls.Add(Me.btnDtcMgr)
        Me.flpCalibraCommand.Controls.Add(Me.btnSetup)
        Me.flpCalibraCommand.Controls.Add(Me.btnCompleteList)
        Me.flpCalibraCommand.Controls.Add(Me.BtnPlot)
        Me.flpCalibraCommand.Controls.Add(Me.lblStatus)
        Me.flpCalibraCommand.Controls.Add(Me.lblECUid)
        Me.flpCalibraCommand.Location = New System.Drawing.Point(588, 41)
        Me.flpCalibraCommand.Name = "flpCalibraCommand"
        Me.flpCalibraCommand.Padding = New System.Windows.Forms.Padding(2)
        Me.flpCalibraCommand.Size = New System.Drawing.Size(316, 29)
        Me.flpCalibraCommand.TabIndex = 28
        '
        'BtnStopAll
        '
        Me.BtnStopAll.FlatAppearance.BorderSize = 0
        Me.BtnStopAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnStopAll.ImageKey = "mmplayer-p-slow.png"
        Me.BtnStopAll.ImageList = Me.imlToolbar
        Me.BtnStopAll.Location = New System.Drawing.Point(4, 2)
        Me.BtnStopAll.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.BtnStopAll.Name = "BtnStopAll"
        Me.BtnStopAll.Size = New System.Drawing.Size(23, 23)
        Me.BtnStopAll.TabIndex = 33
        Me.BtnStopAll.UseVisualStyleBackColor = True
        '
        'BtnStartAll
        '
        Me.BtnStartAll.FlatAppearance.BorderSize = 0
        Me.BtnStartAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnStartAll.ImageKey = "mmplayer-p.png"
        Me.BtnStartAll.ImageList = Me.imlToolbar
        Me.BtnStartAll.Location = New System.Drawing.Point(29, 2)
        Me.BtnStartAll.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.BtnStartAll.Name = "BtnStartAll"
        Me.BtnStartAll.Size = New System.Drawing.Size(23, 23)
        Me.BtnStartAll.TabIndex = 23
        Me.BtnStartAll.UseVisualStyleBackColor = True
        '
        'BtnMMC
        '
        Me.BtnMMC.FlatAppearance.BorderSize = 0
        Me.BtnMMC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMMC.ImageKey = "MMC_64.png"
        Me.BtnMMC.ImageList = Me.imlToolbar
        Me.BtnMMC.Location = New System.Drawing.Point(54, 2)
        Me.BtnMMC.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.BtnMMC.Name = "BtnMMC"
        Me.BtnMMC.Size = New System.Drawing.Size(23, 23)
        Me.BtnMMC.TabIndex = 24
        Me.BtnMMC.UseVisualStyleBackColor = True
        '
        'btnViewLoadedParams
        '
        Me.btnViewLoadedParams.FlatAppearance.BorderSize = 0
        Me.btnViewLoadedParams.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewLoadedParams.ImageKey = "view-file.png"
        Me.btnViewLoadedParams.ImageList = Me.imlToolbar
        Me.btnViewLoadedParams.Location = New System.Drawing.Point(104, 2)
        Me.btnViewLoadedParams.Margin = New System.Windows.Forms.Padding(2, 0, 0, 2)
        Me.btnViewLoadedParams.Name = "btnViewLoadedParams"
        Me.btnViewLoadedParams.Size = New System.Drawing.Size(23, 23)
        Me.btnViewLoadedParams.TabIndex = 30
        Me.btnViewLoadedParams.UseVisualStyleBackColor = True
        '
        'btnResetParam
        '
        Me.btnResetParam.FlatAppearance.BorderSize = 0
        Me.btnResetParam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnResetParam.ImageKey = "trash-empty.png"
        Me.btnResetParam.ImageList = Me.imlToolbar
        Me.btnResetParam.Location = New System.Drawing.Point(129, 2)
        Me.btnResetParam.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btnResetParam.Name = "btnResetParam"
        Me.btnResetParam.Size = New System.Drawing.Size(23, 23)
        Me.btnResetParam.TabIndex = 29
        Me.btnResetParam.UseVisualStyleBackColor = True
        '
        'btnDtcMgr
        '
        Me.btnDtcMgr.FlatAppearance.BorderSize = 0
        Me.btnDtcMgr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDtcMgr.ImageKey = "preferences.png"
        Me.btnDtcMgr.ImageList = Me.imlToolbar
        Me.btnDtcMgr.Location = New System.Drawing.Point(154, 2)
        Me.btnDtcMgr.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btnDtcMgr.Name = "btnDtcMgr"
        Me.btnDtcMgr.Size = New System.Drawing.Size(23, 23)
        Me.btnDtcMgr.TabIndex = 28
        Me.btnDtcMgr.UseVisualStyleBackColor = True
        '
        'btnSetup
        '
        Me.btnSetup.FlatAppearance.BorderSize = 0
        Me.btnSetup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSetup.ImageKey = "gear.png"
        Me.btnSetup.ImageList = Me.imlToolbar
        Me.btnSetup.Location = New System.Drawing.Point(179, 2)
        Me.btnSetup.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btnSetup.Name = "btnSetup"
        Me.btnSetup.Padding = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.btnSetup.Size = New System.Drawing.Size(23, 23)
        Me.btnSetup.TabIndex = 22
        Me.btnSetup.UseVisualStyleBackColor = True
        '
        'btnCompleteList
        '
        Me.btnCompleteList.FlatAppearance.BorderSize = 0
        Me.btnCompleteList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCompleteList.ImageKey = "study-case.png"
        Me.btnCompleteList.ImageList = Me.imlToolbar
        Me.btnCompleteList.Location = New System.Drawing.Point(204, 2)
        Me.btnCompleteList.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btnCompleteList.Name = "btnCompleteList"
        Me.btnCompleteList.Size = New System.Drawing.Size(22, 22)
        Me.btnCompleteList.TabIndex = 32
        Me.btnCompleteList.UseVisualStyleBackColor = True
        '
        'BtnPlot
        '
        Me.BtnPlot.FlatAppearance.BorderSize = 0
        Me.BtnPlot.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnPlot.ImageKey = "plot-1.png"
        Me.BtnPlot.ImageList = Me.imlToolbar
        Me.BtnPlot.Location = New System.Drawing.Point(228, 2)
        Me.BtnPlot.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.BtnPlot.Name = "BtnPlot"
        Me.BtnPlot.Size = New System.Drawing.Size(23, 23)
        Me.BtnPlot.TabIndex = 26
        Me.BtnPlot.UseVisualStyleBackColor = True
        '
        'lblECUid
        '
        Me.lblECUid.Location = New System.Drawing.Point(311, 2)
        Me.lblECUid.Margin = New System.Windows.Forms.Padding(0)
        Me.lblECUid.Name = "lblECUid"
        Me.lblECUid.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.lblECUid.Size = New System.Drawing.Size(3, 23)
        Me.lblECUid.TabIndex = 34
        Me.lblECUid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'imlTip
        '
        Me.imlTip.ImageStream = CType(resources.GetObject("bxb.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlTip.TransparentColor = System.Drawing.Color.Transparent
        Me.imlTip.Images.SetKeyName(0, "mmplayer-p-slow.png")
        Me.imlTip.Images.SetKeyName(1, "mmplayer-p.png")
        Me.imlTip.Images.SetKeyName(2, "MMD_64.png")
        Me.imlTip.Images.SetKeyName(3, "MMC_64.png")
        Me.imlTip.Images.SetKeyName(4, "document-save-5.png")
        Me.imlTip.Images.SetKeyName(5, "view-file.png")
        Me.imlTip.Images.SetKeyName(6, "trash-empty.png")
        Me.imlTip.Images.SetKeyName(7, "preferences.png")
        Me.imlTip.Images.SetKeyName(8, "gear.png")
        Me.imlTip.Images.SetKeyName(9, "analyze.png")
        Me.imlTip.Images.SetKeyName(10, "plot-1.png")
        Me.imlTip.Images.SetKeyName(11, "study-case.png")
        '
        'btnTip
        '
        Me.btnTip.BackColor = System.Drawing.Color.Yellow
        Me.btnTip.FlatAppearance.BorderColor = System.Drawing.Color.DarkGray
        Me.btnTip.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTip.ImageKey = "trash-empty.png"
        Me.btnTip.ImageList = Me.imlTip
        Me.btnTip.Location = New System.Drawing.Point(165, 185)
        Me.btnTip.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.btnTip.Name = "btnTip"
        Me.btnTip.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.btnTip.Size = New System.Drawing.Size(48, 48)
        Me.btnTip.TabIndex = 31
        Me.btnTip.UseVisualStyleBackColor = False
        Me.btnTip.Visible = False
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.TipLabel)
        Me.pnlMain.Controls.Add(Me.pnlGearList)
        Me.pnlMain.Controls.Add(Me.btnTip)
        Me.pnlMain.Controls.Add(Me.flpCalibraCommand)
        Me.pnlMain.Location = New System.Drawing.Point(84, 47)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(1000, 700)
        Me.pnlMain.TabIndex = 33
        '
        'TipLabel
        '
        Me.TipLabel.AutoSize = True
        Me.TipLabel.BackColor = System.Drawing.Color.Yellow
        Me.TipLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.TipLabel.Font = New System.Drawing.Font("MS Reference Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TipLabel.Location = New System.Drawing.Point(104, 185)
        Me.TipLabel.Name = "TipLabel"
        Me.TipLabel.Padding = New System.Windows.Forms.Padding(3)
        Me.TipLabel.Size = New System.Drawing.Size(56, 26)
        Me.TipLabel.TabIndex = 32
        Me.TipLabel.Text = "TipLabel"
        Me.TipLabel.Visible = False
        '
        'Form_Calibra_Base
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.Button3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(700, 550)
        Me.Name = "Form_Calibra_Base"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MaxCalibra"
        Me.pnlGearList.ResumeLayout(False)
        Me.flpCalibraCommand.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents bgwComm As System.ComponentModel.BackgroundWorker
    Friend WithEvents bgwAux As System.ComponentModel.BackgroundWorker
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents CalibraPanelContent As System.Windows.Forms.Panel
    Friend WithEvents imlToolbar As System.Windows.Forms.ImageList
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnViewLoadedParams As System.Windows.Forms.Button
    Friend WithEvents btnResetParam As System.Windows.Forms.Button
    Friend WithEvents btnAnalyze As System.Windows.Forms.Button
    Friend WithEvents btnDtcMgr As System.Windows.Forms.Button
    Friend WithEvents BtnMMC As System.Windows.Forms.Button
    Friend WithEvents BtnPlot As System.Windows.Forms.Button
    Friend WithEvents BtnStartAll As System.Windows.Forms.Button
    Friend WithEvents btnSaveParam As System.Windows.Forms.Button
    Friend WithEvents btnSetup As System.Windows.Forms.Button
    Friend WithEvents btnCompleteList As System.Windows.Forms.Button
    Friend WithEvents pnlGearList As System.Windows.Forms.Panel
    Friend WithEvents flpCalibraCommand As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnTip As System.Windows.Forms.Button
    Friend WithEvents imlTip As System.Windows.Forms.ImageList
    Friend WithEvents TipLabel As CommonLibVB.TipLabel
    Friend WithEvents BtnStopAll As System.Windows.Forms.Button
    Friend WithEvents lblECUid As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
End Class
