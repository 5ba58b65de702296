<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Diagnosi_Editor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Diagnosi_Editor))
        Me.dgvDiag = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.miFileImportAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileImportAllFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileImportAllDir = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFileAppendAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.miFileClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEditReplaceAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        CType(Me.dgvDiag, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvDiag
        '
        Me.dgvDiag.AllowUserToOrderColumns = True
        Me.dgvDiag.AllowUserToResizeRows = False
        Me.dgvDiag.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvDiag.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDiag.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDiag.Location = New System.Drawing.Point(0, 24)
        Me.dgvDiag.Name = "dgvDiag"
        Me.dgvDiag.Size = New System.Drawing.Size(572, 322)
        Me.dgvDiag.TabIndex = 0
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(572, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFileSave, Me.ToolStripSeparator5, Me.miFileImportAll, Me.miFileAppendAll, Me.ToolStripSeparator4, Me.miFileClose})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'miFileSave
        '
        Me.miFileSave.Name = "miFileSave"
        Me.miFileSave.Size = New System.Drawing.Size(154, 22)
        Me.miFileSave.Text = "Save"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(151, 6)
        '
        'miFileImportAll
        '
        Me.miFileImportAll.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFileImportAllFile, Me.miFileImportAllDir})
        Me.miFileImportAll.Name = "miFileImportAll"
        Me.miFileImportAll.Size = New System.Drawing.Size(154, 22)
        Me.miFileImportAll.Text = "Import All"
        '
        'miFileImportAllFile
        '
        Me.miFileImportAllFile.Name = "miFileImportAllFile"
        Me.miFileImportAllFile.Size = New System.Drawing.Size(148, 22)
        Me.miFileImportAllFile.Text = "From File"
        '
        'miFileImportAllDir
        '
        Me.miFileImportAllDir.Enabled = False
        Me.miFileImportAllDir.Name = "miFileImportAllDir"
        Me.miFileImportAllDir.Size = New System.Drawing.Size(148, 22)
        Me.miFileImportAllDir.Text = "From Directory"
        '
        'miFileAppendAll
        '
        Me.miFileAppendAll.Name = "miFileAppendAll"
        Me.miFileAppendAll.Size = New System.Drawing.Size(154, 22)
        Me.miFileAppendAll.Text = "Append All"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(151, 6)
        '
        'miFileClose
        '
        Me.miFileClose.Name = "miFileClose"
        Me.miFileClose.Size = New System.Drawing.Size(154, 22)
        Me.miFileClose.Text = "Close"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFind, Me.miEditReplaceAll})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'miFind
        '
        Me.miFind.Name = "miFind"
        Me.miFind.Size = New System.Drawing.Size(131, 22)
        Me.miFind.Text = "Find"
        '
        'miEditReplaceAll
        '
        Me.miEditReplaceAll.Name = "miEditReplaceAll"
        Me.miEditReplaceAll.Size = New System.Drawing.Size(131, 22)
        Me.miEditReplaceAll.Text = "Replace All"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Form_Diagnosi_Editor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(572, 346)
        Me.Controls.Add(Me.dgvDiag)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form_Diagnosi_Editor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Diagnosi_Editor"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgvDiag, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvDiag As Windows.Forms.DataGridView
    Friend WithEvents MenuStrip1 As Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileSave As Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileClose As Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileImportAll As Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As Windows.Forms.ToolStripSeparator
    Friend WithEvents OpenFileDialog1 As Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripSeparator5 As Windows.Forms.ToolStripSeparator
    Friend WithEvents EditToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents miEditReplaceAll As Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFind As Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileAppendAll As Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileImportAllFile As Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFileImportAllDir As Windows.Forms.ToolStripMenuItem
End Class
