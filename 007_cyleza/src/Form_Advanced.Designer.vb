<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Advanced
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Advanced))
        Me.DataGridControllo = New System.Windows.Forms.DataGridView()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.menuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFileSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFileArchive = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFileArchiveImpBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFileArchiveUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuFileImportTexts = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuFileEsci = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuProg = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuProgMultiUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuProgSetOperatore = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuProgRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuProgFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.menuProgClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuProgEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.menuProgDiagnosis = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.DataGridControllo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridControllo
        '
        Me.DataGridControllo.AllowUserToOrderColumns = True
        Me.DataGridControllo.AllowUserToResizeRows = False
        Me.DataGridControllo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridControllo.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridControllo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridControllo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridControllo.EnableHeadersVisualStyles = False
        Me.DataGridControllo.GridColor = System.Drawing.Color.White
        Me.DataGridControllo.Location = New System.Drawing.Point(0, 24)
        Me.DataGridControllo.Name = "DataGridControllo"
        Me.DataGridControllo.Size = New System.Drawing.Size(572, 322)
        Me.DataGridControllo.TabIndex = 0
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFile, Me.menuProg})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip.Size = New System.Drawing.Size(572, 24)
        Me.MenuStrip.TabIndex = 1
        Me.MenuStrip.Text = "MenuStrip"
        '
        'menuFile
        '
        Me.menuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFileSave, Me.menuFileSep2, Me.menuFileArchive, Me.menuFileImportTexts, Me.ToolStripSeparator3, Me.menuFileEsci})
        Me.menuFile.Name = "menuFile"
        Me.menuFile.Size = New System.Drawing.Size(35, 20)
        Me.menuFile.Text = "&File"
        '
        'menuFileSave
        '
        Me.menuFileSave.Name = "menuFileSave"
        Me.menuFileSave.Size = New System.Drawing.Size(152, 22)
        Me.menuFileSave.Text = "&Salva"
        '
        'menuFileSep2
        '
        Me.menuFileSep2.Name = "menuFileSep2"
        Me.menuFileSep2.Size = New System.Drawing.Size(149, 6)
        '
        'menuFileArchive
        '
        Me.menuFileArchive.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuFileArchiveImpBlue, Me.menuFileArchiveUpdate})
        Me.menuFileArchive.Name = "menuFileArchive"
        Me.menuFileArchive.Size = New System.Drawing.Size(152, 22)
        Me.menuFileArchive.Text = "Archivio"
        '
        'menuFileArchiveImpBlue
        '
        Me.menuFileArchiveImpBlue.Name = "menuFileArchiveImpBlue"
        Me.menuFileArchiveImpBlue.Size = New System.Drawing.Size(148, 22)
        Me.menuFileArchiveImpBlue.Text = "Importa da BLUE"
        '
        'menuFileArchiveUpdate
        '
        Me.menuFileArchiveUpdate.Name = "menuFileArchiveUpdate"
        Me.menuFileArchiveUpdate.Size = New System.Drawing.Size(148, 22)
        Me.menuFileArchiveUpdate.Text = "Aggiorna da BLUE"
        '
        'menuFileImportTexts
        '
        Me.menuFileImportTexts.Name = "menuFileImportTexts"
        Me.menuFileImportTexts.Size = New System.Drawing.Size(152, 22)
        Me.menuFileImportTexts.Text = "Importa Testi"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(149, 6)
        '
        'menuFileEsci
        '
        Me.menuFileEsci.Name = "menuFileEsci"
        Me.menuFileEsci.Size = New System.Drawing.Size(152, 22)
        Me.menuFileEsci.Text = "Chiudi"
        '
        'menuProg
        '
        Me.menuProg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.menuProgMultiUpdate, Me.menuProgSetOperatore, Me.menuProgRename, Me.ToolStripSeparator2, Me.menuProgFind, Me.menuProgClear, Me.ToolStripSeparator1, Me.menuProgEdit, Me.ToolStripSeparator4, Me.menuProgDiagnosis})
        Me.menuProg.Name = "menuProg"
        Me.menuProg.Size = New System.Drawing.Size(37, 20)
        Me.menuProg.Text = "&Prog"
        '
        'menuProgMultiUpdate
        '
        Me.menuProgMultiUpdate.Name = "menuProgMultiUpdate"
        Me.menuProgMultiUpdate.Size = New System.Drawing.Size(166, 22)
        Me.menuProgMultiUpdate.Text = "Multi Modifica"
        '
        'menuProgSetOperatore
        '
        Me.menuProgSetOperatore.Name = "menuProgSetOperatore"
        Me.menuProgSetOperatore.Size = New System.Drawing.Size(166, 22)
        Me.menuProgSetOperatore.Text = "Imposta Operatore"
        '
        'menuProgRename
        '
        Me.menuProgRename.Name = "menuProgRename"
        Me.menuProgRename.Size = New System.Drawing.Size(166, 22)
        Me.menuProgRename.Text = "Rinomina"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(163, 6)
        '
        'menuProgFind
        '
        Me.menuProgFind.Name = "menuProgFind"
        Me.menuProgFind.Size = New System.Drawing.Size(166, 22)
        Me.menuProgFind.Text = "Cerca"
        '
        'menuProgClear
        '
        Me.menuProgClear.Name = "menuProgClear"
        Me.menuProgClear.Size = New System.Drawing.Size(166, 22)
        Me.menuProgClear.Text = "Cancella Tutto"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(163, 6)
        '
        'menuProgEdit
        '
        Me.menuProgEdit.Name = "menuProgEdit"
        Me.menuProgEdit.Size = New System.Drawing.Size(166, 22)
        Me.menuProgEdit.Text = "Modifica"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(163, 6)
        '
        'menuProgDiagnosis
        '
        Me.menuProgDiagnosis.Name = "menuProgDiagnosis"
        Me.menuProgDiagnosis.Size = New System.Drawing.Size(166, 22)
        Me.menuProgDiagnosis.Text = "Diagnosi"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Form_Advanced
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 346)
        Me.Controls.Add(Me.DataGridControllo)
        Me.Controls.Add(Me.MenuStrip)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "Form_Advanced"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Advanced"
        CType(Me.DataGridControllo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridControllo As System.Windows.Forms.DataGridView
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents menuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileEsci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileArchive As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents menuFileSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuProg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuProgEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuProgClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuProgFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileImportTexts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileArchiveImpBlue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuFileArchiveUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuProgDiagnosis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuProgMultiUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents menuProgSetOperatore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents menuProgRename As System.Windows.Forms.ToolStripMenuItem
End Class
