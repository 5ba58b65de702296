<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Summary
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
        Me.FieldLabel1 = New System.Windows.Forms.Label()
        Me.FieldLabel2 = New System.Windows.Forms.Label()
        Me.FieldLabel4 = New System.Windows.Forms.Label()
        Me.FieldLabel3 = New System.Windows.Forms.Label()
        Me.FieldLabel6 = New System.Windows.Forms.Label()
        Me.FieldLabel5 = New System.Windows.Forms.Label()
        Me.FieldLabel7 = New System.Windows.Forms.Label()
        Me.ValueLabel7 = New System.Windows.Forms.Label()
        Me.ValueLabel6 = New System.Windows.Forms.Label()
        Me.ValueLabel5 = New System.Windows.Forms.Label()
        Me.ValueLabel4 = New System.Windows.Forms.Label()
        Me.ValueLabel3 = New System.Windows.Forms.Label()
        Me.ValueLabel2 = New System.Windows.Forms.Label()
        Me.ValueLabel1 = New System.Windows.Forms.Label()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'FieldLabel1
        '
        Me.FieldLabel1.AutoSize = True
        Me.FieldLabel1.Location = New System.Drawing.Point(12, 14)
        Me.FieldLabel1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.FieldLabel1.Name = "Label7"
        Me.FieldLabel1.Size = New System.Drawing.Size(34, 13)
        Me.FieldLabel1.TabIndex = 0
        Me.FieldLabel1.Text = "Platz:"
        '
        'FieldLabel2
        '
        Me.FieldLabel2.AutoSize = True
        Me.FieldLabel2.Location = New System.Drawing.Point(12, 35)
        Me.FieldLabel2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.FieldLabel2.Name = "Label6"
        Me.FieldLabel2.Size = New System.Drawing.Size(55, 13)
        Me.FieldLabel2.TabIndex = 1
        Me.FieldLabel2.Text = "Function:"
        '
        'FieldLabel4
        '
        Me.FieldLabel4.AutoSize = True
        Me.FieldLabel4.Location = New System.Drawing.Point(12, 77)
        Me.FieldLabel4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.FieldLabel4.Name = "Label5"
        Me.FieldLabel4.Size = New System.Drawing.Size(37, 13)
        Me.FieldLabel4.TabIndex = 3
        Me.FieldLabel4.Text = "Index:"
        '
        'FieldLabel3
        '
        Me.FieldLabel3.AutoSize = True
        Me.FieldLabel3.Location = New System.Drawing.Point(12, 56)
        Me.FieldLabel3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.FieldLabel3.Name = "Label4"
        Me.FieldLabel3.Size = New System.Drawing.Size(51, 13)
        Me.FieldLabel3.TabIndex = 2
        Me.FieldLabel3.Text = "Partnom:"
        '
        'FieldLabel6
        '
        Me.FieldLabel6.AutoSize = True
        Me.FieldLabel6.Location = New System.Drawing.Point(12, 119)
        Me.FieldLabel6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.FieldLabel6.Name = "Label3"
        Me.FieldLabel6.Size = New System.Drawing.Size(81, 13)
        Me.FieldLabel6.TabIndex = 5
        Me.FieldLabel6.Text = "logistic number:"
        '
        'FieldLabel5
        '
        Me.FieldLabel5.AutoSize = True
        Me.FieldLabel5.Location = New System.Drawing.Point(12, 98)
        Me.FieldLabel5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.FieldLabel5.Name = "Label2"
        Me.FieldLabel5.Size = New System.Drawing.Size(69, 13)
        Me.FieldLabel5.TabIndex = 4
        Me.FieldLabel5.Text = "Fabrikam SW:"
        '
        'FieldLabel7
        '
        Me.FieldLabel7.AutoSize = True
        Me.FieldLabel7.Location = New System.Drawing.Point(12, 140)
        Me.FieldLabel7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.FieldLabel7.Name = "Label1"
        Me.FieldLabel7.Size = New System.Drawing.Size(64, 13)
        Me.FieldLabel7.TabIndex = 6
        Me.FieldLabel7.Text = "bosch Num:"
        '
        'ValueLabel7
        '
        Me.ValueLabel7.AutoSize = True
        Me.ValueLabel7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel7.Location = New System.Drawing.Point(106, 138)
        Me.ValueLabel7.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.ValueLabel7.Name = "Label8"
        Me.ValueLabel7.Size = New System.Drawing.Size(59, 16)
        Me.ValueLabel7.TabIndex = 13
        Me.ValueLabel7.Text = "Label8"
        '
        'ValueLabel6
        '
        Me.ValueLabel6.AutoSize = True
        Me.ValueLabel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel6.Location = New System.Drawing.Point(106, 117)
        Me.ValueLabel6.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.ValueLabel6.Name = "Label9"
        Me.ValueLabel6.Size = New System.Drawing.Size(106, 16)
        Me.ValueLabel6.TabIndex = 12
        Me.ValueLabel6.Text = "Label9"
        '
        'ValueLabel5
        '
        Me.ValueLabel5.AutoSize = True
        Me.ValueLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel5.Location = New System.Drawing.Point(106, 96)
        Me.ValueLabel5.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.ValueLabel5.Name = "Label10"
        Me.ValueLabel5.Size = New System.Drawing.Size(91, 16)
        Me.ValueLabel5.TabIndex = 11
        Me.ValueLabel5.Text = "Label10"
        '
        'ValueLabel4
        '
        Me.ValueLabel4.AutoSize = True
        Me.ValueLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel4.Location = New System.Drawing.Point(106, 75)
        Me.ValueLabel4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.ValueLabel4.Name = "Label11"
        Me.ValueLabel4.Size = New System.Drawing.Size(58, 16)
        Me.ValueLabel4.TabIndex = 10
        Me.ValueLabel4.Text = "Label11"
        '
        'ValueLabel3
        '
        Me.ValueLabel3.AutoSize = True
        Me.ValueLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel3.Location = New System.Drawing.Point(106, 54)
        Me.ValueLabel3.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.ValueLabel3.Name = "Label12"
        Me.ValueLabel3.Size = New System.Drawing.Size(80, 16)
        Me.ValueLabel3.TabIndex = 9
        Me.ValueLabel3.Text = "Label12"
        '
        'ValueLabel2
        '
        Me.ValueLabel2.AutoSize = True
        Me.ValueLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel2.Location = New System.Drawing.Point(106, 33)
        Me.ValueLabel2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.ValueLabel2.Name = "Label13"
        Me.ValueLabel2.Size = New System.Drawing.Size(83, 16)
        Me.ValueLabel2.TabIndex = 8
        Me.ValueLabel2.Text = "Label13"
        '
        'ValueLabel1
        '
        Me.ValueLabel1.AutoSize = True
        Me.ValueLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ValueLabel1.Location = New System.Drawing.Point(106, 12)
        Me.ValueLabel1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.ValueLabel1.Name = "Label14"
        Me.ValueLabel1.Size = New System.Drawing.Size(63, 16)
        Me.ValueLabel1.TabIndex = 7
        Me.ValueLabel1.Text = "Label14"
        '
        'CancelButton
        '
        Me.CancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CancelButton.Location = New System.Drawing.Point(411, 174)
        Me.CancelButton.Name = "Button1"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 15
        Me.CancelButton.Text = "Telpüssi kust!"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OkButton
        '
        Me.OkButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OkButton.Location = New System.Drawing.Point(330, 174)
        Me.OkButton.Name = "Button2"
        Me.OkButton.Size = New System.Drawing.Size(75, 23)
        Me.OkButton.TabIndex = 14
        Me.OkButton.Text = "Katkesta"
        Me.OkButton.UseVisualStyleBackColor = True
        '
        'Form_Summary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(498, 209)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ValueLabel7)
        Me.Controls.Add(Me.ValueLabel6)
        Me.Controls.Add(Me.ValueLabel5)
        Me.Controls.Add(Me.ValueLabel4)
        Me.Controls.Add(Me.ValueLabel3)
        Me.Controls.Add(Me.ValueLabel2)
        Me.Controls.Add(Me.ValueLabel1)
        Me.Controls.Add(Me.FieldLabel7)
        Me.Controls.Add(Me.FieldLabel6)
        Me.Controls.Add(Me.FieldLabel5)
        Me.Controls.Add(Me.FieldLabel4)
        Me.Controls.Add(Me.FieldLabel3)
        Me.Controls.Add(Me.FieldLabel2)
        Me.Controls.Add(Me.FieldLabel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "Form_Summary"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Summary"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents FieldLabel1 As Label
    Friend WithEvents FieldLabel2 As Label
    Friend WithEvents FieldLabel4 As Label
    Friend WithEvents FieldLabel3 As Label
    Friend WithEvents FieldLabel6 As Label
    Friend WithEvents FieldLabel5 As Label
    Friend WithEvents FieldLabel7 As Label
    Friend WithEvents ValueLabel7 As Label
    Friend WithEvents ValueLabel6 As Label
    Friend WithEvents ValueLabel5 As Label
    Friend WithEvents ValueLabel4 As Label
    Friend WithEvents ValueLabel3 As Label
    Friend WithEvents ValueLabel2 As Label
    Friend WithEvents ValueLabel1 As Label
    Friend Shadows WithEvents CancelButton As Button
    Friend WithEvents OkButton As Button
End Class
