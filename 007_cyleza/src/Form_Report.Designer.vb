<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Report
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

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Form
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Report))
        Me.TextBox_output = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripDropDownButton_srv = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripMenuItem_ = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem_clear = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox_output
        '
        Me.TextBox_output.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_output.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_output.Location = New System.Drawing.Point(0, 0)
        Me.TextBox_output.Multiline = True
        Me.TextBox_output.Name = "TextBox_output"
        Me.TextBox_output.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_output.Size = New System.Drawing.Size(382, 248)
        Me.TextBox_output.TabIndex = 0
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButton_srv})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 251)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(382, 22)
        Me.StatusStrip1.TabIndex = 1
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripDropDownButton_srv
        '
        Me.ToolStripDropDownButton_srv.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripDropDownButton_srv.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_, Me.ToolStripMenuItem_clear})
        Me.ToolStripDropDownButton_srv.Image = CType(resources.GetObject("ToolStripDropDownButton_srv.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton_srv.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton_srv.Name = "ToolStripDropDownButton_srv"
        Me.ToolStripDropDownButton_srv.Size = New System.Drawing.Size(29, 20)
        Me.ToolStripDropDownButton_srv.Text = "ToolStripDropDownButton_srv"
        '
        'ToolStripMenuItem_
        '
        Me.ToolStripMenuItem_.Name = "ToolStripMenuItem_"
        Me.ToolStripMenuItem_.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem_.Text = "Сохранить..."
        '
        'ToolStripMenuItem_clear
        '
        Me.ToolStripMenuItem_clear.Name = "ToolStripMenuItem_clear"
        Me.ToolStripMenuItem_clear.Size = New System.Drawing.Size(125, 22)
        Me.ToolStripMenuItem_clear.Text = "Очистить"
        '
        'Form_Report
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 273)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.TextBox_output)
        Me.Name = "Form_Report"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form_Report"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TextBox_output As TextBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripDropDownButton_srv As ToolStripDropDownButton
    Friend WithEvents ToolStripMenuItem_ As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_clear As ToolStripMenuItem
End Class
