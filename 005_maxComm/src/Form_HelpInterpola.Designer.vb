<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_HelpInterpola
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.p_help_img = New System.Windows.Forms.PictureBox()
        Me.b_next = New System.Windows.Forms.Button()
        Me.b_prev = New System.Windows.Forms.Button()
        CType(Me.p_help_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'p_help_img
        '
        Me.p_help_img.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.p_help_img.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.p_help_img.Location = New System.Drawing.Point(0, 0)
        Me.p_help_img.Name = "p_help_img"
        Me.p_help_img.Size = New System.Drawing.Size(800, 500)
        Me.p_help_img.TabIndex = 0
        Me.p_help_img.TabStop = False
        '
        'b_next
        '
        Me.b_next.Location = New System.Drawing.Point(654, 506)
        Me.b_next.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.b_next.Name = "b_next"
        Me.b_next.Size = New System.Drawing.Size(141, 31)
        Me.b_next.TabIndex = 1
        Me.b_next.Text = "Avanti >"
        Me.b_next.UseVisualStyleBackColor = True
        '
        'b_prev
        '
        Me.b_prev.Location = New System.Drawing.Point(507, 506)
        Me.b_prev.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.b_prev.Name = "b_prev"
        Me.b_prev.Size = New System.Drawing.Size(141, 31)
        Me.b_prev.TabIndex = 2
        Me.b_prev.Text = "< Prima"
        Me.b_prev.UseVisualStyleBackColor = True
        '
        'Form_HelpInterpola
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(800, 542)
        Me.Controls.Add(Me.b_prev)
        Me.Controls.Add(Me.b_next)
        Me.Controls.Add(Me.p_help_img)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_HelpInterpola"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Spiegazione metodo interpolazione"
        CType(Me.p_help_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents p_help_img As PictureBox
    Friend WithEvents b_next As Button
    Friend WithEvents b_prev As Button
End Class
