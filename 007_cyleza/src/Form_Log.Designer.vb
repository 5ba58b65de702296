<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Log
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Log))
        Me.TextBox_LogText = New System.Windows.Forms.TextBox()
        Me.Button_ClearLog = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Textbox_logtext
        '
        Me.TextBox_LogText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_LogText.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_LogText.Location = New System.Drawing.Point(36, 0)
        Me.TextBox_LogText.Multiline = True
        Me.TextBox_LogText.Name = "Textbox_logtext"
        Me.TextBox_LogText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_LogText.Size = New System.Drawing.Size(556, 214)
        Me.TextBox_LogText.TabIndex = 0
        '
        'Button_ClearLog
        '
        Me.Button_ClearLog.BackgroundImage = CType(resources.GetObject("Button_ClearLog.BackgroundImage"), System.Drawing.Image)
        Me.Button_ClearLog.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Button_ClearLog.Location = New System.Drawing.Point(3, 3)
        Me.Button_ClearLog.Margin = New System.Windows.Forms.Padding(0)
        Me.Button_ClearLog.Name = "Button_ClearLog"
        Me.Button_ClearLog.Size = New System.Drawing.Size(30, 30)
        Me.Button_ClearLog.TabIndex = 1
        Me.Button_ClearLog.UseVisualStyleBackColor = True
        '
        'Form_Log
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(592, 214)
        Me.Controls.Add(Me.Button_ClearLog)
        Me.Controls.Add(Me.TextBox_LogText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Form_Log"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form_Log"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox_LogText As System.Windows.Forms.TextBox
    Friend WithEvents Button_ClearLog As System.Windows.Forms.Button
End Class
