<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_SplashScreen_LF
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_SplashScreen_LF))
        Me.Label_ProductName = New System.Windows.Forms.Label()
        Me.Label_Version = New System.Windows.Forms.Label()
        Me.Label_Copyright = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label_ProductName
        '
        Me.Label_ProductName.BackColor = System.Drawing.Color.Transparent
        Me.Label_ProductName.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label_ProductName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ProductName.Location = New System.Drawing.Point(0, 405)
        Me.Label_ProductName.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Label_ProductName.Name = "Label_ProductName"
        Me.Label_ProductName.Padding = New System.Windows.Forms.Padding(2)
        Me.Label_ProductName.Size = New System.Drawing.Size(444, 39)
        Me.Label_ProductName.TabIndex = 5
        Me.Label_ProductName.Text = "Product Name"
        Me.Label_ProductName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label_Version
        '
        Me.Label_Version.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Version.BackColor = System.Drawing.Color.Transparent
        Me.Label_Version.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Version.Location = New System.Drawing.Point(9, 383)
        Me.Label_Version.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Version.Name = "Label_Version"
        Me.Label_Version.Size = New System.Drawing.Size(426, 19)
        Me.Label_Version.TabIndex = 6
        Me.Label_Version.Text = "Version Info"
        Me.Label_Version.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label_Copyright
        '
        Me.Label_Copyright.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Copyright.BackColor = System.Drawing.Color.Transparent
        Me.Label_Copyright.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Copyright.Location = New System.Drawing.Point(9, 9)
        Me.Label_Copyright.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_Copyright.Name = "Label_Copyright"
        Me.Label_Copyright.Size = New System.Drawing.Size(426, 374)
        Me.Label_Copyright.TabIndex = 7
        Me.Label_Copyright.Text = "PLUS"
        Me.Label_Copyright.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Form_SplashScreen_LF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(444, 444)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label_Copyright)
        Me.Controls.Add(Me.Label_Version)
        Me.Controls.Add(Me.Label_ProductName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_SplashScreen_LF"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_ProductName As System.Windows.Forms.Label
    Friend WithEvents Label_Version As System.Windows.Forms.Label
    Friend WithEvents Label_Copyright As System.Windows.Forms.Label

End Class
