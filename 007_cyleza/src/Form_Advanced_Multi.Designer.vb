<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Advanced_Multi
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
        Me.txt_Valorizza = New System.Windows.Forms.TextBox()
        Me.lbl_Nome = New System.Windows.Forms.Label()
        Me.btn_Conferma = New System.Windows.Forms.Button()
        Me.btn_Annulla = New System.Windows.Forms.Button()
        Me.linkLbl_Copia = New System.Windows.Forms.LinkLabel()
        Me.linkLbl_Incolla = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'txt_Valorizza
        '
        Me.txt_Valorizza.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_Valorizza.Location = New System.Drawing.Point(12, 25)
        Me.txt_Valorizza.Multiline = True
        Me.txt_Valorizza.Name = "txt_Valorizza"
        Me.txt_Valorizza.Size = New System.Drawing.Size(277, 147)
        Me.txt_Valorizza.TabIndex = 0
        Me.txt_Valorizza.WordWrap = False
        '
        'lbl_Nome
        '
        Me.lbl_Nome.AutoSize = True
        Me.lbl_Nome.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_Nome.Location = New System.Drawing.Point(65, 50)
        Me.lbl_Nome.Name = "lbl_Nome"
        Me.lbl_Nome.Size = New System.Drawing.Size(72, 16)
        Me.lbl_Nome.TabIndex = 1
        Me.lbl_Nome.Text = "lbl_Nome"
        '
        'btn_Conferma
        '
        Me.btn_Conferma.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Conferma.Location = New System.Drawing.Point(137, 178)
        Me.btn_Conferma.Name = "btn_Conferma"
        Me.btn_Conferma.Size = New System.Drawing.Size(71, 23)
        Me.btn_Conferma.TabIndex = 2
        Me.btn_Conferma.Text = "Conferma"
        Me.btn_Conferma.UseVisualStyleBackColor = True
        '
        'btn_Annulla
        '
        Me.btn_Annulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Annulla.Location = New System.Drawing.Point(214, 178)
        Me.btn_Annulla.Name = "btn_Annulla"
        Me.btn_Annulla.Size = New System.Drawing.Size(75, 23)
        Me.btn_Annulla.TabIndex = 3
        Me.btn_Annulla.Text = "Annulla"
        Me.btn_Annulla.UseVisualStyleBackColor = True
        '
        'linkLbl_Copia
        '
        Me.linkLbl_Copia.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.linkLbl_Copia.AutoSize = True
        Me.linkLbl_Copia.Location = New System.Drawing.Point(173, 9)
        Me.linkLbl_Copia.Name = "linkLbl_Copia"
        Me.linkLbl_Copia.Size = New System.Drawing.Size(116, 13)
        Me.linkLbl_Copia.TabIndex = 4
        Me.linkLbl_Copia.TabStop = True
        Me.linkLbl_Copia.Text = "Copia tutte le tabelle"
        '
        'linkLbl_Incolla
        '
        Me.linkLbl_Incolla.AutoSize = True
        Me.linkLbl_Incolla.Location = New System.Drawing.Point(12, 9)
        Me.linkLbl_Incolla.Name = "linkLbl_Incolla"
        Me.linkLbl_Incolla.Size = New System.Drawing.Size(130, 13)
        Me.linkLbl_Incolla.TabIndex = 5
        Me.linkLbl_Incolla.TabStop = True
        Me.linkLbl_Incolla.Text = "Incolla tutte le tabelle"
        '
        'Form_Advanced_Multi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(301, 213)
        Me.Controls.Add(Me.linkLbl_Incolla)
        Me.Controls.Add(Me.linkLbl_Copia)
        Me.Controls.Add(Me.txt_Valorizza)
        Me.Controls.Add(Me.btn_Annulla)
        Me.Controls.Add(Me.btn_Conferma)
        Me.Controls.Add(Me.lbl_Nome)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "Form_Advanced_Multi"
        Me.Text = "Form_Advanced_Multi"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_Valorizza As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Nome As System.Windows.Forms.Label
    Friend WithEvents btn_Conferma As System.Windows.Forms.Button
    Friend WithEvents btn_Annulla As System.Windows.Forms.Button
    Friend WithEvents linkLbl_Incolla As System.Windows.Forms.LinkLabel
    Friend WithEvents linkLbl_Copia As System.Windows.Forms.LinkLabel
End Class
