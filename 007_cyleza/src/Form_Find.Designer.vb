<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Find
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
        Me.Button_Find = New System.Windows.Forms.Button()
        Me.TextBox_Find = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Button_Find
        '
        Me.Button_Find.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Find.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Find.Location = New System.Drawing.Point(214, 12)
        Me.Button_Find.Name = "Button_Find"
        Me.Button_Find.Size = New System.Drawing.Size(69, 22)
        Me.Button_Find.TabIndex = 0
        Me.Button_Find.Text = "Cerca"
        Me.Button_Find.UseVisualStyleBackColor = True
        '
        'TextBox_Find
        '
        Me.TextBox_Find.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Find.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Find.Location = New System.Drawing.Point(12, 12)
        Me.TextBox_Find.Name = "TextBox_Find"
        Me.TextBox_Find.Size = New System.Drawing.Size(196, 22)
        Me.TextBox_Find.TabIndex = 2
        '
        'Form_Find
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(295, 45)
        Me.Controls.Add(Me.TextBox_Find)
        Me.Controls.Add(Me.Button_Find)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "Form_Find"
        Me.Text = "Find Tool"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button_Find As System.Windows.Forms.Button
    Friend WithEvents TextBox_Find As System.Windows.Forms.TextBox
End Class
