<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_TableVars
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
        Me.cmbColOrigine = New System.Windows.Forms.ComboBox()
        Me.cmbRigaOrigine = New System.Windows.Forms.ComboBox()
        Me.cmbColLen = New System.Windows.Forms.ComboBox()
        Me.cmbRigaLen = New System.Windows.Forms.ComboBox()
        Me.lblColOrigine = New System.Windows.Forms.Label()
        Me.lblRigaOrigine = New System.Windows.Forms.Label()
        Me.lblColLen = New System.Windows.Forms.Label()
        Me.lblRigaLen = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnAnnulla = New System.Windows.Forms.Button()
        Me.lblLen = New System.Windows.Forms.Label()
        Me.txtNome = New System.Windows.Forms.TextBox()
        Me.lblVarLen = New System.Windows.Forms.Label()
        Me.cmbVarLen = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmbColOrigine
        '
        Me.cmbColOrigine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbColOrigine.FormattingEnabled = True
        Me.cmbColOrigine.Location = New System.Drawing.Point(15, 81)
        Me.cmbColOrigine.Name = "cmbColOrigine"
        Me.cmbColOrigine.Size = New System.Drawing.Size(399, 21)
        Me.cmbColOrigine.TabIndex = 0
        '
        'cmbRigaOrigine
        '
        Me.cmbRigaOrigine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRigaOrigine.FormattingEnabled = True
        Me.cmbRigaOrigine.Location = New System.Drawing.Point(15, 121)
        Me.cmbRigaOrigine.Name = "cmbRigaOrigine"
        Me.cmbRigaOrigine.Size = New System.Drawing.Size(399, 21)
        Me.cmbRigaOrigine.TabIndex = 1
        '
        'cmbColLen
        '
        Me.cmbColLen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbColLen.FormattingEnabled = True
        Me.cmbColLen.Location = New System.Drawing.Point(15, 161)
        Me.cmbColLen.Name = "cmbColLen"
        Me.cmbColLen.Size = New System.Drawing.Size(399, 21)
        Me.cmbColLen.TabIndex = 2
        '
        'cmbRigaLen
        '
        Me.cmbRigaLen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbRigaLen.FormattingEnabled = True
        Me.cmbRigaLen.Location = New System.Drawing.Point(15, 201)
        Me.cmbRigaLen.Name = "cmbRigaLen"
        Me.cmbRigaLen.Size = New System.Drawing.Size(399, 21)
        Me.cmbRigaLen.TabIndex = 3
        '
        'lblColOrigine
        '
        Me.lblColOrigine.AutoSize = True
        Me.lblColOrigine.Location = New System.Drawing.Point(12, 65)
        Me.lblColOrigine.Name = "lblColOrigine"
        Me.lblColOrigine.Size = New System.Drawing.Size(85, 13)
        Me.lblColOrigine.TabIndex = 4
        Me.lblColOrigine.Text = "Colonna Origine"
        '
        'lblRigaOrigine
        '
        Me.lblRigaOrigine.AutoSize = True
        Me.lblRigaOrigine.Location = New System.Drawing.Point(12, 105)
        Me.lblRigaOrigine.Name = "lblRigaOrigine"
        Me.lblRigaOrigine.Size = New System.Drawing.Size(72, 13)
        Me.lblRigaOrigine.TabIndex = 5
        Me.lblRigaOrigine.Text = "Riga Origine"
        '
        'lblColLen
        '
        Me.lblColLen.AutoSize = True
        Me.lblColLen.Location = New System.Drawing.Point(12, 145)
        Me.lblColLen.Name = "lblColLen"
        Me.lblColLen.Size = New System.Drawing.Size(61, 13)
        Me.lblColLen.TabIndex = 6
        Me.lblColLen.Text = "Colonna Len"
        '
        'lblRigaLen
        '
        Me.lblRigaLen.AutoSize = True
        Me.lblRigaLen.Location = New System.Drawing.Point(12, 185)
        Me.lblRigaLen.Name = "lblRigaLen"
        Me.lblRigaLen.Size = New System.Drawing.Size(48, 13)
        Me.lblRigaLen.TabIndex = 7
        Me.lblRigaLen.Text = "Riga Len"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(202, 286)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(103, 33)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnAnnulla
        '
        Me.btnAnnulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAnnulla.Location = New System.Drawing.Point(311, 286)
        Me.btnAnnulla.Name = "btnAnnulla"
        Me.btnAnnulla.Size = New System.Drawing.Size(103, 33)
        Me.btnAnnulla.TabIndex = 9
        Me.btnAnnulla.Text = "Annulla"
        Me.btnAnnulla.UseVisualStyleBackColor = True
        '
        'lblLen
        '
        Me.lblLen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLen.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLen.Location = New System.Drawing.Point(332, 9)
        Me.lblLen.Name = "lblLen"
        Me.lblLen.Size = New System.Drawing.Size(82, 56)
        Me.lblLen.TabIndex = 11
        Me.lblLen.Text = "lblLen"
        Me.lblLen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtNome
        '
        Me.txtNome.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold)
        Me.txtNome.Location = New System.Drawing.Point(15, 21)
        Me.txtNome.Name = "txtNome"
        Me.txtNome.ReadOnly = True
        Me.txtNome.Size = New System.Drawing.Size(311, 33)
        Me.txtNome.TabIndex = 12
        '
        'lblVarLen
        '
        Me.lblVarLen.AutoSize = True
        Me.lblVarLen.Location = New System.Drawing.Point(12, 225)
        Me.lblVarLen.Name = "lblVarLen"
        Me.lblVarLen.Size = New System.Drawing.Size(70, 13)
        Me.lblVarLen.TabIndex = 14
        Me.lblVarLen.Text = "Variabile Len"
        '
        'cmbVarLen
        '
        Me.cmbVarLen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbVarLen.FormattingEnabled = True
        Me.cmbVarLen.Location = New System.Drawing.Point(15, 241)
        Me.cmbVarLen.Name = "cmbVarLen"
        Me.cmbVarLen.Size = New System.Drawing.Size(399, 21)
        Me.cmbVarLen.TabIndex = 13
        '
        'Form_TableVars
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 334)
        Me.Controls.Add(Me.lblVarLen)
        Me.Controls.Add(Me.cmbVarLen)
        Me.Controls.Add(Me.txtNome)
        Me.Controls.Add(Me.lblLen)
        Me.Controls.Add(Me.btnAnnulla)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblRigaLen)
        Me.Controls.Add(Me.lblColLen)
        Me.Controls.Add(Me.lblRigaOrigine)
        Me.Controls.Add(Me.lblColOrigine)
        Me.Controls.Add(Me.cmbRigaLen)
        Me.Controls.Add(Me.cmbColLen)
        Me.Controls.Add(Me.cmbRigaOrigine)
        Me.Controls.Add(Me.cmbColOrigine)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Form_TableVars"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_TableVars"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbColOrigine As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRigaOrigine As System.Windows.Forms.ComboBox
    Friend WithEvents cmbColLen As System.Windows.Forms.ComboBox
    Friend WithEvents cmbRigaLen As System.Windows.Forms.ComboBox
    Friend WithEvents lblColOrigine As System.Windows.Forms.Label
    Friend WithEvents lblRigaOrigine As System.Windows.Forms.Label
    Friend WithEvents lblColLen As System.Windows.Forms.Label
    Friend WithEvents lblRigaLen As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnAnnulla As System.Windows.Forms.Button
    Friend WithEvents lblLen As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents lblVarLen As System.Windows.Forms.Label
    Friend WithEvents cmbVarLen As System.Windows.Forms.ComboBox
End Class
