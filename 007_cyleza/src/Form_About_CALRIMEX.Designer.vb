<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_About_CALRIMEX
    Inherits Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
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

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    'Windows Form 디자이너를 사용하여 수정할 수 있습니다.  
    'Windows Form 디자이너를 사용하여 수정하는 경우에는 코드 편집기에서 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_About_CALRIMEX))
        Me.pic_bottom = New System.Windows.Forms.PictureBox()
        Me.waterEffectPanel1 = New CommonLib.WaterEffectPanel()
        Me.lblProgramName = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblWhatsYourSoftwareCode = New System.Windows.Forms.Label()
        Me.btn_Confirm = New System.Windows.Forms.Button()
        Me.txt_SoftwareCode = New System.Windows.Forms.TextBox()
        Me.lnk_CopyToClipboardWebSoftwareCode = New System.Windows.Forms.LinkLabel()
        CType(Me.pic_bottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pic_bottom
        '
        Me.pic_bottom.BackgroundImage = My.Resources.dno
        Me.pic_bottom.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pic_bottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pic_bottom.Location = New System.Drawing.Point(0, 267)
        Me.pic_bottom.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.pic_bottom.Name = cb.djw(26602)
        Me.pic_bottom.Size = New System.Drawing.Size(650, 105)
        Me.pic_bottom.TabIndex = 0
        Me.pic_bottom.TabStop = False
        '
        'waterEffectPanel1
        '
        Me.waterEffectPanel1.BackColor = System.Drawing.Color.White
        Me.waterEffectPanel1.EnableWaves = True
        Me.waterEffectPanel1.ImageBitmap = CType(resources.GetObject(cb.djw(26654)), System.Drawing.Bitmap)
        Me.waterEffectPanel1.Location = New System.Drawing.Point(0, 0)
        Me.waterEffectPanel1.Name = cb.djw(26686)
        Me.waterEffectPanel1.Scale = 1
        Me.waterEffectPanel1.Size = New System.Drawing.Size(650, 120)
        Me.waterEffectPanel1.TabIndex = 1
        Me.waterEffectPanel1.WaveHeight = CType(100, Short)
        '
        'lblProgramName
        '
        Me.lblProgramName.AutoSize = True
        Me.lblProgramName.BackColor = System.Drawing.Color.White
        Me.lblProgramName.Font = New System.Drawing.Font(cb.djw(26666), 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgramName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(158, Byte), Integer))
        Me.lblProgramName.Location = New System.Drawing.Point(15, 133)
        Me.lblProgramName.Margin = New System.Windows.Forms.Padding(10, 10, 3, 0)
        Me.lblProgramName.Name = cb.djw(26658)
        Me.lblProgramName.Size = New System.Drawing.Size(253, 35)
        Me.lblProgramName.TabIndex = 2
        Me.lblProgramName.Text = cb.djw(26715)
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.White
        Me.lblVersion.Font = New System.Drawing.Font(cb.djw(26666), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(158, Byte), Integer))
        Me.lblVersion.Location = New System.Drawing.Point(20, 176)
        Me.lblVersion.Margin = New System.Windows.Forms.Padding(10, 8, 3, 0)
        Me.lblVersion.Name = cb.djw(26697)
        Me.lblVersion.Size = New System.Drawing.Size(137, 18)
        Me.lblVersion.TabIndex = 3
        Me.lblVersion.Text = cb.djw(26694)
        '
        'lblWhatsYourSoftwareCode
        '
        Me.lblWhatsYourSoftwareCode.AutoSize = True
        Me.lblWhatsYourSoftwareCode.BackColor = System.Drawing.Color.White
        Me.lblWhatsYourSoftwareCode.Font = New System.Drawing.Font(cb.djw(26666), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWhatsYourSoftwareCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(158, Byte), Integer))
        Me.lblWhatsYourSoftwareCode.Location = New System.Drawing.Point(20, 220)
        Me.lblWhatsYourSoftwareCode.Margin = New System.Windows.Forms.Padding(10, 8, 3, 0)
        Me.lblWhatsYourSoftwareCode.Name = cb.djw(26742)
        Me.lblWhatsYourSoftwareCode.Size = New System.Drawing.Size(49, 14)
        Me.lblWhatsYourSoftwareCode.TabIndex = 6
        Me.lblWhatsYourSoftwareCode.Text = cb.djw(26742)
        '
        'btn_Confirm
        '
        Me.btn_Confirm.Font = New System.Drawing.Font(cb.djw(26666), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Confirm.Location = New System.Drawing.Point(466, 135)
        Me.btn_Confirm.Name = cb.djw(26735)
        Me.btn_Confirm.Size = New System.Drawing.Size(160, 43)
        Me.btn_Confirm.TabIndex = 7
        Me.btn_Confirm.Text = cb.djw(26735)
        Me.btn_Confirm.UseVisualStyleBackColor = True
        '
        'txt_SoftwareCode
        '
        Me.txt_SoftwareCode.Font = New System.Drawing.Font(cb.djw(26666), 14.25!)
        Me.txt_SoftwareCode.Location = New System.Drawing.Point(75, 210)
        Me.txt_SoftwareCode.Multiline = True
        Me.txt_SoftwareCode.Name = cb.djw(26721)
        Me.txt_SoftwareCode.ReadOnly = True
        Me.txt_SoftwareCode.Size = New System.Drawing.Size(551, 54)
        Me.txt_SoftwareCode.TabIndex = 8
        Me.txt_SoftwareCode.Text = cb.djw(26776)
        '
        'lnk_CopyToClipboardWebSoftwareCode
        '
        Me.lnk_CopyToClipboardWebSoftwareCode.AutoSize = True
        Me.lnk_CopyToClipboardWebSoftwareCode.Font = New System.Drawing.Font(cb.djw(26666), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lnk_CopyToClipboardWebSoftwareCode.Location = New System.Drawing.Point(72, 267)
        Me.lnk_CopyToClipboardWebSoftwareCode.Name = cb.djw(26841)
        Me.lnk_CopyToClipboardWebSoftwareCode.Size = New System.Drawing.Size(74, 14)
        Me.lnk_CopyToClipboardWebSoftwareCode.TabIndex = 9
        Me.lnk_CopyToClipboardWebSoftwareCode.TabStop = True
        Me.lnk_CopyToClipboardWebSoftwareCode.Text = cb.djw(26841)
        '
        'Form_About_CALRIMEX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(650, 372)
        Me.Controls.Add(Me.lnk_CopyToClipboardWebSoftwareCode)
        Me.Controls.Add(Me.txt_SoftwareCode)
        Me.Controls.Add(Me.btn_Confirm)
        Me.Controls.Add(Me.lblWhatsYourSoftwareCode)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblProgramName)
        Me.Controls.Add(Me.waterEffectPanel1)
        Me.Controls.Add(Me.pic_bottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject(cb.djw(26834)), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = cb.djw(26823)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = cb.djw(26869)
        CType(Me.pic_bottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pic_bottom As PictureBox
    Friend WithEvents waterEffectPanel1 As CommonLib.WaterEffectPanel
    Friend WithEvents lblProgramName As Label
    Friend WithEvents lblVersion As Label
    Friend WithEvents lblWhatsYourSoftwareCode As Label
    Friend WithEvents btn_Confirm As Button
    Friend WithEvents txt_SoftwareCode As TextBox
    Friend WithEvents lnk_CopyToClipboardWebSoftwareCode As LinkLabel
End Class
