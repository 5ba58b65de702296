<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_SplashScreen_CALRIMEX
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_SplashScreen_CALRIMEX))
        Me.label_BuildNumber = New System.Windows.Forms.Label()
        Me.label_ProductVersion = New System.Windows.Forms.Label()
        Me.label_ProductName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'label_BuildNumber
        '
        Me.label_BuildNumber.BackColor = System.Drawing.Color.Transparent
        Me.label_BuildNumber.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.label_BuildNumber.Font = New System.Drawing.Font(cb.djw(28327), 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_BuildNumber.Location = New System.Drawing.Point(0, 405)
        Me.label_BuildNumber.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.label_BuildNumber.Name = cb.djw(28370)
        Me.label_BuildNumber.Padding = New System.Windows.Forms.Padding(2)
        Me.label_BuildNumber.Size = New System.Drawing.Size(444, 39)
        Me.label_BuildNumber.TabIndex = 5
        Me.label_BuildNumber.Text = cb.djw(28406)
        Me.label_BuildNumber.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'label_ProductVersion
        '
        Me.label_ProductVersion.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label_ProductVersion.BackColor = System.Drawing.Color.Transparent
        Me.label_ProductVersion.Font = New System.Drawing.Font(cb.djw(28327), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_ProductVersion.Location = New System.Drawing.Point(9, 383)
        Me.label_ProductVersion.Margin = New System.Windows.Forms.Padding(0)
        Me.label_ProductVersion.Name = cb.djw(28417)
        Me.label_ProductVersion.Size = New System.Drawing.Size(426, 19)
        Me.label_ProductVersion.TabIndex = 6
        Me.label_ProductVersion.Text = cb.djw(28471)
        Me.label_ProductVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'label_ProductName
        '
        Me.label_ProductName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.label_ProductName.BackColor = System.Drawing.Color.Transparent
        Me.label_ProductName.Font = New System.Drawing.Font(cb.djw(28327), 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label_ProductName.Location = New System.Drawing.Point(9, 9)
        Me.label_ProductName.Margin = New System.Windows.Forms.Padding(0)
        Me.label_ProductName.Name = cb.djw(28507)
        Me.label_ProductName.Size = New System.Drawing.Size(426, 374)
        Me.label_ProductName.TabIndex = 7
        Me.label_ProductName.Text = cb.djw(28488)
        Me.label_ProductName.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Form_SplashScreen_CALRIMEX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject(cb.djw(28542)), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(444, 444)
        Me.ControlBox = False
        Me.Controls.Add(Me.label_ProductName)
        Me.Controls.Add(Me.label_ProductVersion)
        Me.Controls.Add(Me.label_BuildNumber)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = cb.djw(28516)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents label_BuildNumber As Label
    Friend WithEvents label_ProductVersion As Label
    Friend WithEvents label_ProductName As Label
End Class
