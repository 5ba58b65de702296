<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_UserCode
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_UserCode))
        Me.TextBox_UserCode = New System.Windows.Forms.TextBox()
        Me.LinkLabel_AskUserCode = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel_CopyUserCode = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'TextBox_UserCode
        '
        Me.TextBox_UserCode.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_UserCode.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TextBox_UserCode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox_UserCode.Font = New System.Drawing.Font("Arial Narrow", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_UserCode.Location = New System.Drawing.Point(12, 12)
        Me.TextBox_UserCode.Multiline = True
        Me.TextBox_UserCode.Name = "TextBox_UserCode"
        Me.TextBox_UserCode.ReadOnly = True
        Me.TextBox_UserCode.Size = New System.Drawing.Size(316, 91)
        Me.TextBox_UserCode.TabIndex = 0
        Me.TextBox_UserCode.Text = "1234-1234-18"
        '
        'LinkLabel_AskUserCode
        '
        Me.LinkLabel_AskUserCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel_AskUserCode.AutoSize = True
        Me.LinkLabel_AskUserCode.Location = New System.Drawing.Point(12, 106)
        Me.LinkLabel_AskUserCode.Name = "LinkLabel_AskUserCode"
        Me.LinkLabel_AskUserCode.Size = New System.Drawing.Size(94, 13)
        Me.LinkLabel_AskUserCode.TabIndex = 1
        Me.LinkLabel_AskUserCode.TabStop = True
        Me.LinkLabel_AskUserCode.Text = "Запросить код..."
        '
        'LinkLabel_CopyUserCode
        '
        Me.LinkLabel_CopyUserCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel_CopyUserCode.AutoSize = True
        Me.LinkLabel_CopyUserCode.Location = New System.Drawing.Point(239, 106)
        Me.LinkLabel_CopyUserCode.Name = "LinkLabel_CopyUserCode"
        Me.LinkLabel_CopyUserCode.Size = New System.Drawing.Size(89, 13)
        Me.LinkLabel_CopyUserCode.TabIndex = 2
        Me.LinkLabel_CopyUserCode.TabStop = True
        Me.LinkLabel_CopyUserCode.Text = "Скопировать"
        '
        'Form_UserCode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(340, 128)
        Me.Controls.Add(Me.LinkLabel_CopyUserCode)
        Me.Controls.Add(Me.LinkLabel_AskUserCode)
        Me.Controls.Add(Me.TextBox_UserCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(348, 154)
        Me.Name = "Form_UserCode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Генерация серийного номера"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_UserCode As TextBox
    Friend WithEvents LinkLabel_AskUserCode As LinkLabel
    Friend WithEvents LinkLabel_CopyUserCode As LinkLabel
End Class
