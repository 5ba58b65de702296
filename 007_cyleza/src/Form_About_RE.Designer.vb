<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_About_RE
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_About_RE))
        Me.pictureBox = New System.Windows.Forms.PictureBox()
        Me.waterEffectPanel_Header = New CommonLib.WaterEffectPanel()
        Me.label_ProductName = New System.Windows.Forms.Label()
        Me.label_ProductVersion = New System.Windows.Forms.Label()
        Me.label_ProductCopyright = New System.Windows.Forms.Label()
        Me.button_OK = New System.Windows.Forms.Button()
        Me.label_SerialNumberData = New System.Windows.Forms.TextBox()
        Me.label_SerialNumberFix = New System.Windows.Forms.LinkLabel()
        CType(Me.pictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pictureBox
        '
        Me.pictureBox.BackgroundImage = My.Resources.Resources.dno
        Me.pictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pictureBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pictureBox.Location = New System.Drawing.Point(0, 267)
        Me.pictureBox.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.pictureBox.Name = cb.djw(28555)
        Me.pictureBox.Size = New System.Drawing.Size(650, 105)
        Me.pictureBox.TabIndex = 0
        Me.pictureBox.TabStop = False
        '
        'waterEffectPanel_Header
        '
        Me.waterEffectPanel_Header.BackColor = System.Drawing.Color.White
        Me.waterEffectPanel_Header.EnableWaves = True
        Me.waterEffectPanel_Header.ImageBitmap = CType(resources.GetObject(cb.djw(28607)), System.Drawing.Bitmap)
        Me.waterEffectPanel_Header.Location = New System.Drawing.Point(0, 0)
        Me.waterEffectPanel_Header.Name = cb.djw(28639)
        Me.waterEffectPanel_Header.Scale = 1
        Me.waterEffectPanel_Header.Size = New System.Drawing.Size(650, 120)
        Me.waterEffectPanel_Header.TabIndex = 1
        Me.waterEffectPanel_Header.WaveHeight = CType(100, Short)
        '
        'label_ProductName
        '
        Me.label_ProductName.AutoSize = True
        Me.label_ProductName.BackColor = System.Drawing.Color.White
        Me.label_ProductName.Font = New System.Drawing.Font(cb.djw(28619), 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_ProductName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(158, Byte), Integer))
        Me.label_ProductName.Location = New System.Drawing.Point(15, 133)
        Me.label_ProductName.Margin = New System.Windows.Forms.Padding(10, 10, 3, 0)
        Me.label_ProductName.Name = cb.djw(28611)
        Me.label_ProductName.Size = New System.Drawing.Size(253, 35)
        Me.label_ProductName.TabIndex = 2
        Me.label_ProductName.Text = cb.djw(28664)
        '
        'label_ProductVersion
        '
        Me.label_ProductVersion.AutoSize = True
        Me.label_ProductVersion.BackColor = System.Drawing.Color.White
        Me.label_ProductVersion.Font = New System.Drawing.Font(cb.djw(28619), 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_ProductVersion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(158, Byte), Integer))
        Me.label_ProductVersion.Location = New System.Drawing.Point(20, 176)
        Me.label_ProductVersion.Margin = New System.Windows.Forms.Padding(10, 8, 3, 0)
        Me.label_ProductVersion.Name = cb.djw(28654)
        Me.label_ProductVersion.Size = New System.Drawing.Size(137, 18)
        Me.label_ProductVersion.TabIndex = 3
        Me.label_ProductVersion.Text = cb.djw(28647)
        '
        'label_ProductCopyright
        '
        Me.label_ProductCopyright.AutoSize = True
        Me.label_ProductCopyright.BackColor = System.Drawing.Color.White
        Me.label_ProductCopyright.Font = New System.Drawing.Font(cb.djw(28619), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_ProductCopyright.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(81, Byte), Integer), CType(CType(158, Byte), Integer))
        Me.label_ProductCopyright.Location = New System.Drawing.Point(20, 220)
        Me.label_ProductCopyright.Margin = New System.Windows.Forms.Padding(10, 8, 3, 0)
        Me.label_ProductCopyright.Name = cb.djw(20503)
        Me.label_ProductCopyright.Size = New System.Drawing.Size(49, 14)
        Me.label_ProductCopyright.TabIndex = 6
        Me.label_ProductCopyright.Text = cb.djw(20503)
        '
        'button_OK
        '
        Me.button_OK.Font = New System.Drawing.Font(cb.djw(28619), 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.button_OK.Location = New System.Drawing.Point(466, 135)
        Me.button_OK.Name = cb.djw(20492)
        Me.button_OK.Size = New System.Drawing.Size(160, 43)
        Me.button_OK.TabIndex = 7
        Me.button_OK.Text = cb.djw(20492)
        Me.button_OK.UseVisualStyleBackColor = True
        '
        'label_SerialNumberData
        '
        Me.label_SerialNumberData.Font = New System.Drawing.Font(cb.djw(28619), 14.25!)
        Me.label_SerialNumberData.Location = New System.Drawing.Point(75, 210)
        Me.label_SerialNumberData.Multiline = True
        Me.label_SerialNumberData.Name = cb.djw(20486)
        Me.label_SerialNumberData.ReadOnly = True
        Me.label_SerialNumberData.Size = New System.Drawing.Size(551, 54)
        Me.label_SerialNumberData.TabIndex = 8
        Me.label_SerialNumberData.Text = cb.djw(20537)
        '
        'label_SerialNumberFix
        '
        Me.label_SerialNumberFix.AutoSize = True
        Me.label_SerialNumberFix.Font = New System.Drawing.Font(cb.djw(28619), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_SerialNumberFix.Location = New System.Drawing.Point(72, 267)
        Me.label_SerialNumberFix.Name = cb.djw(20606)
        Me.label_SerialNumberFix.Size = New System.Drawing.Size(74, 14)
        Me.label_SerialNumberFix.TabIndex = 9
        Me.label_SerialNumberFix.TabStop = True
        Me.label_SerialNumberFix.Text = cb.djw(20606)
        '
        'Form_About_RE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(650, 372)
        Me.Controls.Add(Me.label_SerialNumberFix)
        Me.Controls.Add(Me.label_SerialNumberData)
        Me.Controls.Add(Me.button_OK)
        Me.Controls.Add(Me.label_ProductCopyright)
        Me.Controls.Add(Me.label_ProductVersion)
        Me.Controls.Add(Me.label_ProductName)
        Me.Controls.Add(Me.waterEffectPanel_Header)
        Me.Controls.Add(Me.pictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject(cb.djw(20595)), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = cb.djw(20580)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = cb.djw(20634)
        CType(Me.pictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pictureBox As PictureBox
    Friend WithEvents waterEffectPanel_Header As CommonLib.WaterEffectPanel
    Friend WithEvents label_ProductName As Label
    Friend WithEvents label_ProductVersion As Label
    Friend WithEvents label_ProductCopyright As Label
    Friend WithEvents button_OK As Button
    Friend WithEvents label_SerialNumberData As TextBox
    Friend WithEvents label_SerialNumberFix As LinkLabel
End Class
