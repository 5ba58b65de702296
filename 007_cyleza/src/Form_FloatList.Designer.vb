<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_FloatList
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
    'Non apportare modifiche nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_FloatList))
        Me.ListBoxFloatForm = New System.Windows.Forms.ListBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButton_AddFloatingForm = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton_DeleteFloatingForm = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListBoxFloatForm
        '
        Me.ListBoxFloatForm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ListBoxFloatForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxFloatForm.FormattingEnabled = True
        Me.ListBoxFloatForm.ItemHeight = 18
        Me.ListBoxFloatForm.Location = New System.Drawing.Point(0, 22)
        Me.ListBoxFloatForm.Name = "ListBoxFloatForm"
        Me.ListBoxFloatForm.Size = New System.Drawing.Size(167, 238)
        Me.ListBoxFloatForm.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton_AddFloatingForm, Me.ToolStripButton_DeleteFloatingForm})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(167, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButton_AddFloatingForm
        '
        Me.ToolStripButton_AddFloatingForm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_AddFloatingForm.Image = CType(resources.GetObject("ToolStripButton_AddFloatingForm.Image"), System.Drawing.Image)
        Me.ToolStripButton_AddFloatingForm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_AddFloatingForm.Name = "ToolStripButton_AddFloatingForm"
        Me.ToolStripButton_AddFloatingForm.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton_AddFloatingForm.Text = "ToolStripButton_AddFloatingForm"
        '
        'ToolStripButton_DeleteFloatingForm
        '
        Me.ToolStripButton_DeleteFloatingForm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton_DeleteFloatingForm.Image = CType(resources.GetObject("ToolStripButton_DeleteFloatingForm.Image"), System.Drawing.Image)
        Me.ToolStripButton_DeleteFloatingForm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton_DeleteFloatingForm.Name = "ToolStripButton_DeleteFloatingForm"
        Me.ToolStripButton_DeleteFloatingForm.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton_DeleteFloatingForm.Text = "ToolStripButton_DeleteFloatingForm"
        '
        'Form_FloatList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(167, 260)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ListBoxFloatForm)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "Form_FloatList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Form_FloatList"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListBoxFloatForm As ListBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents ToolStripButton_AddFloatingForm As ToolStripButton
    Friend WithEvents ToolStripButton_DeleteFloatingForm As ToolStripButton
End Class
