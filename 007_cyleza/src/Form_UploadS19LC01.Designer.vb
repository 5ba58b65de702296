<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_UploadS19LC01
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
        Me.TextBox_Log = New System.Windows.Forms.TextBox()
        Me.ProgressBar_Total = New System.Windows.Forms.ProgressBar()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.TextBox_Description = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TextBox_Log
        '
        Me.TextBox_Log.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Log.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Log.Location = New System.Drawing.Point(9, 285)
        Me.TextBox_Log.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox_Log.Multiline = True
        Me.TextBox_Log.Name = "TextBox_Log"
        Me.TextBox_Log.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_Log.Size = New System.Drawing.Size(632, 274)
        Me.TextBox_Log.TabIndex = 3
        '
        'ProgressBar_Total
        '
        Me.ProgressBar_Total.Location = New System.Drawing.Point(9, 9)
        Me.ProgressBar_Total.Margin = New System.Windows.Forms.Padding(0)
        Me.ProgressBar_Total.Name = "ProgressBar_Total"
        Me.ProgressBar_Total.Size = New System.Drawing.Size(632, 50)
        Me.ProgressBar_Total.TabIndex = 4
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'TextBox_Description
        '
        Me.TextBox_Description.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Description.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TextBox_Description.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox_Description.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Description.Location = New System.Drawing.Point(9, 62)
        Me.TextBox_Description.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.TextBox_Description.Multiline = True
        Me.TextBox_Description.Name = "TextBox_Description"
        Me.TextBox_Description.ReadOnly = True
        Me.TextBox_Description.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_Description.Size = New System.Drawing.Size(632, 114)
        Me.TextBox_Description.TabIndex = 5
        Me.TextBox_Description.Text = "Выполняется прошивка LC01/02"
        '
        'Form_UploadS19LC01
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(650, 185)
        Me.Controls.Add(Me.TextBox_Description)
        Me.Controls.Add(Me.ProgressBar_Total)
        Me.Controls.Add(Me.TextBox_Log)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_UploadS19LC01"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Программируем микроконтроллер LC01"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_Log As TextBox
    Friend WithEvents ProgressBar_Total As ProgressBar
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TextBox_Description As TextBox
End Class
