<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_EcuUpdate
    Inherits System.Windows.Forms.Form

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

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ecuSection_firmware = New System.Windows.Forms.DataGridView()
        Me.ecuSection_calibration = New System.Windows.Forms.DataGridView()
        Me.bn_new = New System.Windows.Forms.Button()
        Me.bn_open = New System.Windows.Forms.Button()
        Me.bn_fa_new = New System.Windows.Forms.Button()
        Me.bn_fa_del = New System.Windows.Forms.Button()
        Me.bn_fa_open = New System.Windows.Forms.Button()
        Me.bn_save = New System.Windows.Forms.Button()
        Me.bn_save_as = New System.Windows.Forms.Button()
        Me.bn_clear = New System.Windows.Forms.Button()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        CType(Me.ecuSection_firmware, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ecuSection_calibration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ecuSection_firmware
        '
        Me.ecuSection_firmware.AllowUserToAddRows = False
        Me.ecuSection_firmware.AllowUserToOrderColumns = True
        Me.ecuSection_firmware.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecuSection_firmware.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ecuSection_firmware.Location = New System.Drawing.Point(12, 81)
        Me.ecuSection_firmware.Name = "ecuSection_firmware"
        Me.ecuSection_firmware.Size = New System.Drawing.Size(828, 250)
        Me.ecuSection_firmware.TabIndex = 0
        '
        'ecuSection_calibration
        '
        Me.ecuSection_calibration.AllowUserToAddRows = False
        Me.ecuSection_calibration.AllowUserToOrderColumns = True
        Me.ecuSection_calibration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ecuSection_calibration.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ecuSection_calibration.Location = New System.Drawing.Point(12, 370)
        Me.ecuSection_calibration.Name = "ecuSection_calibration"
        Me.ecuSection_calibration.Size = New System.Drawing.Size(828, 250)
        Me.ecuSection_calibration.TabIndex = 1
        '
        'bn_new
        '
        Me.bn_new.Location = New System.Drawing.Point(12, 52)
        Me.bn_new.Name = "bn_new"
        Me.bn_new.Size = New System.Drawing.Size(75, 23)
        Me.bn_new.TabIndex = 2
        Me.bn_new.Text = "Open"
        Me.bn_new.UseVisualStyleBackColor = True
        '
        'bn_open
        '
        Me.bn_open.Enabled = False
        Me.bn_open.Location = New System.Drawing.Point(93, 52)
        Me.bn_open.Name = "bn_open"
        Me.bn_open.Size = New System.Drawing.Size(75, 23)
        Me.bn_open.TabIndex = 3
        Me.bn_open.Text = "Close"
        Me.bn_open.UseVisualStyleBackColor = True
        '
        'bn_fa_new
        '
        Me.bn_fa_new.Enabled = False
        Me.bn_fa_new.Location = New System.Drawing.Point(93, 341)
        Me.bn_fa_new.Name = "bn_fa_new"
        Me.bn_fa_new.Size = New System.Drawing.Size(75, 23)
        Me.bn_fa_new.TabIndex = 5
        Me.bn_fa_new.Text = "Close"
        Me.bn_fa_new.UseVisualStyleBackColor = True
        '
        'bn_fa_del
        '
        Me.bn_fa_del.Location = New System.Drawing.Point(12, 341)
        Me.bn_fa_del.Name = "bn_fa_del"
        Me.bn_fa_del.Size = New System.Drawing.Size(75, 23)
        Me.bn_fa_del.TabIndex = 4
        Me.bn_fa_del.Text = "Open"
        Me.bn_fa_del.UseVisualStyleBackColor = True
        '
        'bn_fa_open
        '
        Me.bn_fa_open.Location = New System.Drawing.Point(12, 12)
        Me.bn_fa_open.Name = "bn_fa_open"
        Me.bn_fa_open.Size = New System.Drawing.Size(75, 23)
        Me.bn_fa_open.TabIndex = 6
        Me.bn_fa_open.Text = "New"
        Me.bn_fa_open.UseVisualStyleBackColor = True
        '
        'bn_save
        '
        Me.bn_save.Location = New System.Drawing.Point(93, 12)
        Me.bn_save.Name = "bn_save"
        Me.bn_save.Size = New System.Drawing.Size(75, 23)
        Me.bn_save.TabIndex = 7
        Me.bn_save.Text = "Save"
        Me.bn_save.UseVisualStyleBackColor = True
        '
        'bn_save_as
        '
        Me.bn_save_as.Location = New System.Drawing.Point(174, 12)
        Me.bn_save_as.Name = "bn_save_as"
        Me.bn_save_as.Size = New System.Drawing.Size(75, 23)
        Me.bn_save_as.TabIndex = 8
        Me.bn_save_as.Text = "Save as..."
        Me.bn_save_as.UseVisualStyleBackColor = True
        '
        'bn_clear
        '
        Me.bn_clear.Location = New System.Drawing.Point(255, 12)
        Me.bn_clear.Name = "bn_clear"
        Me.bn_clear.Size = New System.Drawing.Size(75, 23)
        Me.bn_clear.TabIndex = 9
        Me.bn_clear.Text = "Clear"
        Me.bn_clear.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'Form_EcuUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(852, 632)
        Me.Controls.Add(Me.bn_clear)
        Me.Controls.Add(Me.bn_save_as)
        Me.Controls.Add(Me.bn_save)
        Me.Controls.Add(Me.bn_fa_open)
        Me.Controls.Add(Me.bn_fa_new)
        Me.Controls.Add(Me.bn_fa_del)
        Me.Controls.Add(Me.bn_open)
        Me.Controls.Add(Me.bn_new)
        Me.Controls.Add(Me.ecuSection_calibration)
        Me.Controls.Add(Me.ecuSection_firmware)
        Me.Name = "Form_EcuUpdate"
        Me.Text = "Form_EcuUpdate"
        CType(Me.ecuSection_firmware, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ecuSection_calibration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ecuSection_firmware As DataGridView
    Friend WithEvents ecuSection_calibration As DataGridView
    Friend WithEvents bn_new As Button
    Friend WithEvents bn_open As Button
    Friend WithEvents bn_fa_new As Button
    Friend WithEvents bn_fa_del As Button
    Friend WithEvents bn_fa_open As Button
    Friend WithEvents bn_save As Button
    Friend WithEvents bn_save_as As Button
    Friend WithEvents bn_clear As Button
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents SaveFileDialog As SaveFileDialog
End Class
