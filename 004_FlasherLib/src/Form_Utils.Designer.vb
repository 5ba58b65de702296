<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Utils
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
        Me.St10DumpButton = New System.Windows.Forms.Button()
        Me.LogTextBox = New System.Windows.Forms.TextBox()
        Me.InfoLabel = New System.Windows.Forms.Label()
        Me.ChecksumButton = New System.Windows.Forms.Button()
        Me.CompareButton = New System.Windows.Forms.Button()
        Me.EepromButton = New System.Windows.Forms.Button()
        Me.OptionCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'St10DumpButton
        '
        Me.St10DumpButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.St10DumpButton.Location = New System.Drawing.Point(314, 12)
        Me.St10DumpButton.Name = "St10DumpButton"
        Me.St10DumpButton.Size = New System.Drawing.Size(146, 48)
        Me.St10DumpButton.TabIndex = 0
        Me.St10DumpButton.Text = "Senza nome"
        Me.St10DumpButton.UseVisualStyleBackColor = True
        '
        'LogTextBox
        '
        Me.LogTextBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogTextBox.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LogTextBox.Location = New System.Drawing.Point(12, 166)
        Me.LogTextBox.Multiline = True
        Me.LogTextBox.Name = "LogTextBox"
        Me.LogTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.LogTextBox.Size = New System.Drawing.Size(448, 148)
        Me.LogTextBox.TabIndex = 1
        '
        'InfoLabel
        '
        Me.InfoLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.InfoLabel.AutoSize = True
        Me.InfoLabel.Location = New System.Drawing.Point(9, 150)
        Me.InfoLabel.Name = "InfoLabel"
        Me.InfoLabel.Size = New System.Drawing.Size(28, 13)
        Me.InfoLabel.TabIndex = 2
        Me.InfoLabel.Text = "LOG"
        '
        'ChecksumButton
        '
        Me.ChecksumButton.Location = New System.Drawing.Point(12, 12)
        Me.ChecksumButton.Name = "ChecksumButton"
        Me.ChecksumButton.Size = New System.Drawing.Size(146, 34)
        Me.ChecksumButton.TabIndex = 3
        Me.ChecksumButton.Text = "Analizza immagine HSM"
        Me.ChecksumButton.UseVisualStyleBackColor = True
        '
        'CompareButton
        '
        Me.CompareButton.Location = New System.Drawing.Point(12, 52)
        Me.CompareButton.Name = "CompareButton"
        Me.CompareButton.Size = New System.Drawing.Size(146, 34)
        Me.CompareButton.TabIndex = 4
        Me.CompareButton.Text = "Apri dump EEprom LC02"
        Me.CompareButton.UseVisualStyleBackColor = True
        '
        'EepromButton
        '
        Me.EepromButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EepromButton.Location = New System.Drawing.Point(314, 66)
        Me.EepromButton.Name = "EepromButton"
        Me.EepromButton.Size = New System.Drawing.Size(146, 48)
        Me.EepromButton.TabIndex = 5
        Me.EepromButton.Text = "Correggi indirizzo start 8kB"
        Me.EepromButton.UseVisualStyleBackColor = True
        '
        'OptionCheckBox
        '
        Me.OptionCheckBox.AutoSize = True
        Me.OptionCheckBox.Location = New System.Drawing.Point(314, 120)
        Me.OptionCheckBox.Name = "OptionCheckBox"
        Me.OptionCheckBox.Size = New System.Drawing.Size(138, 17)
        Me.OptionCheckBox.TabIndex = 10
        Me.OptionCheckBox.Text = "Salva Output di Console"
        Me.OptionCheckBox.UseVisualStyleBackColor = True
        '
        'Form_Utils
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 326)
        Me.Controls.Add(Me.OptionCheckBox)
        Me.Controls.Add(Me.EepromButton)
        Me.Controls.Add(Me.CompareButton)
        Me.Controls.Add(Me.ChecksumButton)
        Me.Controls.Add(Me.InfoLabel)
        Me.Controls.Add(Me.LogTextBox)
        Me.Controls.Add(Me.St10DumpButton)
        Me.MinimumSize = New System.Drawing.Size(480, 360)
        Me.Name = "Form_Utils"
        Me.Text = "Utility stampante LC02"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents St10DumpButton As System.Windows.Forms.Button
    Friend WithEvents LogTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InfoLabel As System.Windows.Forms.Label
    Friend WithEvents ChecksumButton As System.Windows.Forms.Button
    Friend WithEvents CompareButton As System.Windows.Forms.Button
    Friend WithEvents EepromButton As System.Windows.Forms.Button
    Friend WithEvents OptionCheckBox As System.Windows.Forms.CheckBox
End Class
