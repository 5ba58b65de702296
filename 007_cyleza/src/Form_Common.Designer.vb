<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Common
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Common))
        Me.ContextMenuObj = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuObjProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuObjOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuObjCopyPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuObjCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuObjPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuObjSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuObjDependencies = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuObjSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuObjLinkLabels = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuObjSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuObjDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuPanel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuPanelItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPanelItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPanelItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPanelSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuPanelItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPanelItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPanelSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuPanelOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuPanelSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuPanelDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuUser = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuUserItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUserItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUserSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuUserItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuUserSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuUserItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageListLanguages = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListLarge = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListConnection = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListMisc = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerConnection = New System.Windows.Forms.Timer(Me.components)
        Me.WorkerConnection = New System.ComponentModel.BackgroundWorker()
        Me.TextBoxInfo = New System.Windows.Forms.TextBox()
        Me.ContextMenuOffline = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuOfflineTitle = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOfflineSelectConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuOfflineOpenFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuObj.SuspendLayout()
        Me.ContextMenuPanel.SuspendLayout()
        Me.ContextMenuUser.SuspendLayout()
        Me.ContextMenuOffline.SuspendLayout()
        Me.SuspendLayout()
        '
        'ContextMenuObj
        '
        Me.ContextMenuObj.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuObjProperties, Me.MenuObjOptions, Me.MenuObjCopyPaste, Me.MenuObjSep1, Me.MenuObjDependencies, Me.MenuObjSep2, Me.MenuObjLinkLabels, Me.MenuObjSep3, Me.MenuObjDelete})
        Me.ContextMenuObj.Name = cb.djw(13507)
        Me.ContextMenuObj.Size = New System.Drawing.Size(176, 154)
        '
        'MenuObjProperties
        '
        Me.MenuObjProperties.Image = CType(resources.GetObject(cb.djw(13563)), System.Drawing.Image)
        Me.MenuObjProperties.Name = cb.djw(13540)
        Me.MenuObjProperties.Size = New System.Drawing.Size(175, 22)
        Me.MenuObjProperties.Text = cb.djw(13595)
        '
        'MenuObjOptions
        '
        Me.MenuObjOptions.Image = CType(resources.GetObject(cb.djw(13580)), System.Drawing.Image)
        Me.MenuObjOptions.Name = cb.djw(13627)
        Me.MenuObjOptions.Size = New System.Drawing.Size(175, 22)
        Me.MenuObjOptions.Text = cb.djw(13608)
        '
        'MenuObjCopyPaste
        '
        Me.MenuObjCopyPaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuObjCopy, Me.MenuObjPaste})
        Me.MenuObjCopyPaste.Image = CType(resources.GetObject(cb.djw(13601)), System.Drawing.Image)
        Me.MenuObjCopyPaste.Name = cb.djw(13647)
        Me.MenuObjCopyPaste.Size = New System.Drawing.Size(175, 22)
        Me.MenuObjCopyPaste.Text = cb.djw(13695)
        '
        'MenuObjCopy
        '
        Me.MenuObjCopy.Name = cb.djw(13687)
        Me.MenuObjCopy.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.MenuObjCopy.Size = New System.Drawing.Size(188, 22)
        Me.MenuObjCopy.Text = cb.djw(13674)
        '
        'MenuObjPaste
        '
        Me.MenuObjPaste.Name = cb.djw(13664)
        Me.MenuObjPaste.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Alt) Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.MenuObjPaste.Size = New System.Drawing.Size(188, 22)
        Me.MenuObjPaste.Text = cb.djw(13718)
        '
        'MenuObjSep1
        '
        Me.MenuObjSep1.Name = cb.djw(13710)
        Me.MenuObjSep1.Size = New System.Drawing.Size(172, 6)
        '
        'MenuObjDependencies
        '
        Me.MenuObjDependencies.Image = CType(resources.GetObject(cb.djw(13754)), System.Drawing.Image)
        Me.MenuObjDependencies.Name = cb.djw(13732)
        Me.MenuObjDependencies.Size = New System.Drawing.Size(175, 22)
        Me.MenuObjDependencies.Text = cb.djw(13784)
        '
        'MenuObjSep2
        '
        Me.MenuObjSep2.Name = cb.djw(13770)
        Me.MenuObjSep2.Size = New System.Drawing.Size(172, 6)
        '
        'MenuObjLinkLabels
        '
        Me.MenuObjLinkLabels.Image = CType(resources.GetObject(cb.djw(13814)), System.Drawing.Image)
        Me.MenuObjLinkLabels.Name = cb.djw(13850)
        Me.MenuObjLinkLabels.Size = New System.Drawing.Size(175, 22)
        Me.MenuObjLinkLabels.Text = cb.djw(13824)
        '
        'MenuObjSep3
        '
        Me.MenuObjSep3.Name = cb.djw(13873)
        Me.MenuObjSep3.Size = New System.Drawing.Size(172, 6)
        '
        'MenuObjDelete
        '
        Me.MenuObjDelete.Image = CType(resources.GetObject(cb.djw(13917)), System.Drawing.Image)
        Me.MenuObjDelete.Name = cb.djw(13903)
        Me.MenuObjDelete.Size = New System.Drawing.Size(175, 22)
        Me.MenuObjDelete.Text = cb.djw(13891)
        '
        'ContextMenuPanel
        '
        Me.ContextMenuPanel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuPanelItem1, Me.MenuPanelItem2, Me.MenuPanelItem3, Me.MenuPanelSep1, Me.MenuPanelItem4, Me.MenuPanelItem5, Me.MenuPanelSep2, Me.MenuPanelOptions, Me.MenuPanelSep3, Me.MenuPanelDelete})
        Me.ContextMenuPanel.Name = cb.djw(13947)
        Me.ContextMenuPanel.Size = New System.Drawing.Size(151, 176)
        '
        'MenuPanelItem1
        '
        Me.MenuPanelItem1.Image = CType(resources.GetObject(cb.djw(13932)), System.Drawing.Image)
        Me.MenuPanelItem1.Name = cb.djw(13968)
        Me.MenuPanelItem1.Size = New System.Drawing.Size(150, 22)
        Me.MenuPanelItem1.Text = cb.djw(14014)
        '
        'MenuPanelItem2
        '
        Me.MenuPanelItem2.Image = CType(resources.GetObject(cb.djw(14001)), System.Drawing.Image)
        Me.MenuPanelItem2.Name = cb.djw(14040)
        Me.MenuPanelItem2.Size = New System.Drawing.Size(150, 22)
        Me.MenuPanelItem2.Text = cb.djw(14021)
        '
        'MenuPanelItem3
        '
        Me.MenuPanelItem3.Image = CType(resources.GetObject(cb.djw(14072)), System.Drawing.Image)
        Me.MenuPanelItem3.Name = cb.djw(14105)
        Me.MenuPanelItem3.Size = New System.Drawing.Size(150, 22)
        Me.MenuPanelItem3.Text = cb.djw(14080)
        '
        'MenuPanelSep1
        '
        Me.MenuPanelSep1.Name = cb.djw(14134)
        Me.MenuPanelSep1.Size = New System.Drawing.Size(147, 6)
        '
        'MenuPanelItem4
        '
        Me.MenuPanelItem4.Image = CType(resources.GetObject(cb.djw(14114)), System.Drawing.Image)
        Me.MenuPanelItem4.Name = cb.djw(14147)
        Me.MenuPanelItem4.Size = New System.Drawing.Size(150, 22)
        Me.MenuPanelItem4.Text = cb.djw(14186)
        '
        'MenuPanelItem5
        '
        Me.MenuPanelItem5.Image = CType(resources.GetObject(cb.djw(14233)), System.Drawing.Image)
        Me.MenuPanelItem5.Name = cb.djw(14271)
        Me.MenuPanelItem5.Size = New System.Drawing.Size(150, 22)
        Me.MenuPanelItem5.Text = cb.djw(14247)
        '
        'MenuPanelSep2
        '
        Me.MenuPanelSep2.Name = cb.djw(14299)
        Me.MenuPanelSep2.Size = New System.Drawing.Size(147, 6)
        '
        'MenuPanelOptions
        '
        Me.MenuPanelOptions.Image = CType(resources.GetObject(cb.djw(14279)), System.Drawing.Image)
        Me.MenuPanelOptions.Name = cb.djw(14313)
        Me.MenuPanelOptions.Size = New System.Drawing.Size(150, 22)
        Me.MenuPanelOptions.Text = cb.djw(13608)
        '
        'MenuPanelSep3
        '
        Me.MenuPanelSep3.Name = cb.djw(14357)
        Me.MenuPanelSep3.Size = New System.Drawing.Size(147, 6)
        '
        'MenuPanelDelete
        '
        Me.MenuPanelDelete.Image = CType(resources.GetObject(cb.djw(14337)), System.Drawing.Image)
        Me.MenuPanelDelete.Name = cb.djw(14378)
        Me.MenuPanelDelete.Size = New System.Drawing.Size(150, 22)
        Me.MenuPanelDelete.Text = cb.djw(13891)
        '
        'ContextMenuUser
        '
        Me.ContextMenuUser.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuUserItem1, Me.MenuUserItem2, Me.MenuUserSep1, Me.MenuUserItem3, Me.MenuUserSep2, Me.MenuUserItem4})
        Me.ContextMenuUser.Name = cb.djw(13947)
        Me.ContextMenuUser.Size = New System.Drawing.Size(211, 104)
        '
        'MenuUserItem1
        '
        Me.MenuUserItem1.Name = cb.djw(14417)
        Me.MenuUserItem1.Size = New System.Drawing.Size(210, 22)
        Me.MenuUserItem1.Text = cb.djw(14461)
        '
        'MenuUserItem2
        '
        Me.MenuUserItem2.Name = cb.djw(14451)
        Me.MenuUserItem2.Size = New System.Drawing.Size(210, 22)
        Me.MenuUserItem2.Text = cb.djw(14494)
        '
        'MenuUserSep1
        '
        Me.MenuUserSep1.Name = cb.djw(14465)
        Me.MenuUserSep1.Size = New System.Drawing.Size(207, 6)
        '
        'MenuUserItem3
        '
        Me.MenuUserItem3.Name = cb.djw(14508)
        Me.MenuUserItem3.Size = New System.Drawing.Size(210, 22)
        Me.MenuUserItem3.Text = cb.djw(14549)
        '
        'MenuUserSep2
        '
        Me.MenuUserSep2.Name = cb.djw(14543)
        Me.MenuUserSep2.Size = New System.Drawing.Size(207, 6)
        '
        'MenuUserItem4
        '
        Me.MenuUserItem4.Name = cb.djw(14587)
        Me.MenuUserItem4.Size = New System.Drawing.Size(210, 22)
        Me.MenuUserItem4.Text = cb.djw(14566)
        '
        'ImageListLanguages
        '
        Me.ImageListLanguages.ImageStream = CType(resources.GetObject(cb.djw(14614)), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLanguages.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListLanguages.Images.SetKeyName(0, cb.djw(14651))
        Me.ImageListLanguages.Images.SetKeyName(1, cb.djw(14633))
        Me.ImageListLanguages.Images.SetKeyName(2, cb.djw(14626))
        Me.ImageListLanguages.Images.SetKeyName(3, cb.djw(14678))
        Me.ImageListLanguages.Images.SetKeyName(4, cb.djw(14666))
        Me.ImageListLanguages.Images.SetKeyName(5, cb.djw(14716))
        Me.ImageListLanguages.Images.SetKeyName(6, cb.djw(14700))
        Me.ImageListLanguages.Images.SetKeyName(7, cb.djw(14689))
        Me.ImageListLanguages.Images.SetKeyName(8, cb.djw(14740))
        Me.ImageListLanguages.Images.SetKeyName(9, cb.djw(14729))
        Me.ImageListLanguages.Images.SetKeyName(10, cb.djw(14723))
        Me.ImageListLanguages.Images.SetKeyName(11, cb.djw(14772))
        Me.ImageListLanguages.Images.SetKeyName(12, cb.djw(14753))
        Me.ImageListLanguages.Images.SetKeyName(13, cb.djw(14799))
        Me.ImageListLanguages.Images.SetKeyName(14, cb.djw(14840))
        Me.ImageListLanguages.Images.SetKeyName(15, cb.djw(14829))
        Me.ImageListLanguages.Images.SetKeyName(16, cb.djw(14819))
        '
        'ImageListStatus
        '
        Me.ImageListStatus.ImageStream = CType(resources.GetObject(cb.djw(14870)), System.Windows.Forms.ImageListStreamer)
        Me.ImageListStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListStatus.Images.SetKeyName(0, cb.djw(14904))
        Me.ImageListStatus.Images.SetKeyName(1, cb.djw(14903))
        '
        'ImageListLarge
        '
        Me.ImageListLarge.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageListLarge.ImageSize = New System.Drawing.Size(32, 32)
        Me.ImageListLarge.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageListConnection
        '
        Me.ImageListConnection.ImageStream = CType(resources.GetObject(cb.djw(14892)), System.Windows.Forms.ImageListStreamer)
        Me.ImageListConnection.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListConnection.Images.SetKeyName(0, cb.djw(14920))
        Me.ImageListConnection.Images.SetKeyName(1, cb.djw(14974))
        '
        'ImageListMisc
        '
        Me.ImageListMisc.ImageStream = CType(resources.GetObject(cb.djw(14962)), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMisc.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMisc.Images.SetKeyName(0, cb.djw(14998))
        '
        'TimerConnection
        '
        Me.TimerConnection.Interval = 500
        '
        'WorkerConnection
        '
        Me.WorkerConnection.WorkerReportsProgress = True
        Me.WorkerConnection.WorkerSupportsCancellation = True
        '
        'TextBoxInfo
        '
        Me.TextBoxInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TextBoxInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxInfo.Font = New System.Drawing.Font(cb.djw(14985), 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxInfo.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxInfo.Multiline = True
        Me.TextBoxInfo.Name = cb.djw(15037)
        Me.TextBoxInfo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxInfo.Size = New System.Drawing.Size(294, 78)
        Me.TextBoxInfo.TabIndex = 3
        Me.TextBoxInfo.Text = cb.djw(15030)
        '
        'ContextMenuOffline
        '
        Me.ContextMenuOffline.Font = New System.Drawing.Font(cb.djw(15009), 9.75!, System.Drawing.FontStyle.Bold)
        Me.ContextMenuOffline.ImageScalingSize = New System.Drawing.Size(18, 18)
        Me.ContextMenuOffline.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuOfflineTitle, Me.MenuOfflineSelectConfig, Me.MenuOfflineOpenFile})
        Me.ContextMenuOffline.Name = cb.djw(13947)
        Me.ContextMenuOffline.Size = New System.Drawing.Size(218, 76)
        '
        'MenuOfflineTitle
        '
        Me.MenuOfflineTitle.Enabled = False
        Me.MenuOfflineTitle.Name = cb.djw(15052)
        Me.MenuOfflineTitle.Size = New System.Drawing.Size(217, 24)
        Me.MenuOfflineTitle.Text = cb.djw(15102)
        '
        'MenuOfflineSelectConfig
        '
        Me.MenuOfflineSelectConfig.Image = CType(resources.GetObject(cb.djw(15085)), System.Drawing.Image)
        Me.MenuOfflineSelectConfig.Name = cb.djw(15117)
        Me.MenuOfflineSelectConfig.Size = New System.Drawing.Size(217, 24)
        Me.MenuOfflineSelectConfig.Text = cb.djw(15159)
        '
        'MenuOfflineOpenFile
        '
        Me.MenuOfflineOpenFile.Image = CType(resources.GetObject(cb.djw(15140)), System.Drawing.Image)
        Me.MenuOfflineOpenFile.Name = cb.djw(15172)
        Me.MenuOfflineOpenFile.Size = New System.Drawing.Size(217, 24)
        Me.MenuOfflineOpenFile.Text = cb.djw(15214)
        '
        'Form_Common
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(294, 78)
        Me.Controls.Add(Me.TextBoxInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject(cb.djw(15252)), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = cb.djw(15241)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = cb.djw(15293)
        Me.ContextMenuObj.ResumeLayout(False)
        Me.ContextMenuPanel.ResumeLayout(False)
        Me.ContextMenuUser.ResumeLayout(False)
        Me.ContextMenuOffline.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ContextMenuObj As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuObjProperties As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuObjDependencies As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuObjSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuObjCopyPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuObjCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuObjPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuObjSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuObjDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuPanel As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuPanelItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPanelItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPanelSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuPanelOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPanelSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuPanelDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuUser As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuUserSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuUserItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuUserItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageListLanguages As System.Windows.Forms.ImageList
    Friend WithEvents ImageListStatus As System.Windows.Forms.ImageList
    Friend WithEvents ImageListLarge As System.Windows.Forms.ImageList
    Friend WithEvents ImageListConnection As System.Windows.Forms.ImageList
    Friend WithEvents ImageListMisc As System.Windows.Forms.ImageList
    Friend WithEvents TimerConnection As System.Windows.Forms.Timer
    Friend WithEvents WorkerConnection As System.ComponentModel.BackgroundWorker
    Friend WithEvents MenuUserItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuObjLinkLabels As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuUserSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuUserItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuObjSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuPanelSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuPanelItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPanelItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPanelItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuObjOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBoxInfo As System.Windows.Forms.TextBox
    Friend WithEvents ContextMenuOffline As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuOfflineTitle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOfflineSelectConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuOfflineOpenFile As System.Windows.Forms.ToolStripMenuItem
End Class
