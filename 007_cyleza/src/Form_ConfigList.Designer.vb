<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ConfigList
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ConfigList))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.ButtonNew = New System.Windows.Forms.Button()
        Me.ButtonSetConfigurationPassword = New System.Windows.Forms.Button()
        Me.ButtonRename = New System.Windows.Forms.Button()
        Me.ButtonCopyTo = New System.Windows.Forms.Button()
        Me.ButtonDelete = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeaderName = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderBps = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderCreate = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeadeModified = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeadeModel = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderPurchase = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderComment = New System.Windows.Forms.ColumnHeader()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.backgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "2.ico")
        Me.ImageList1.Images.SetKeyName(1, "df_1.ico")
        Me.ImageList1.Images.SetKeyName(2, "2_pencil.ico")
        Me.ImageList1.Images.SetKeyName(3, "5_file_txt.ico")
        Me.ImageList1.Images.SetKeyName(4, "5_file_text_edit.ico")
        Me.ImageList1.Images.SetKeyName(5, "2_multiply.ico")
        '
        'Button1
        '
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.ImageKey = "2.ico"
        Me.Button1.ImageList = Me.ImageList1
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Margin = New System.Windows.Forms.Padding(0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(36, 36)
        Me.Button1.TabIndex = 0
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.Button1)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonNew)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonSetConfigurationPassword)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonRename)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonCopyTo)
        Me.FlowLayoutPanel1.Controls.Add(Me.ButtonDelete)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(734, 38)
        Me.FlowLayoutPanel1.TabIndex = 2
        '
        'ButtonNew
        '
        Me.ButtonNew.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonNew.FlatAppearance.BorderSize = 0
        Me.ButtonNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonNew.ImageKey = "df_1.ico"
        Me.ButtonNew.ImageList = Me.ImageList1
        Me.ButtonNew.Location = New System.Drawing.Point(36, 0)
        Me.ButtonNew.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonNew.Name = "ButtonNew"
        Me.ButtonNew.Size = New System.Drawing.Size(36, 36)
        Me.ButtonNew.TabIndex = 1
        Me.ButtonNew.UseVisualStyleBackColor = True
        '
        'ButtonSetConfigurationPassword
        '
        Me.ButtonSetConfigurationPassword.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonSetConfigurationPassword.FlatAppearance.BorderSize = 0
        Me.ButtonSetConfigurationPassword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSetConfigurationPassword.ImageKey = "2_pencil.ico"
        Me.ButtonSetConfigurationPassword.ImageList = Me.ImageList1
        Me.ButtonSetConfigurationPassword.Location = New System.Drawing.Point(72, 0)
        Me.ButtonSetConfigurationPassword.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonSetConfigurationPassword.Name = "ButtonSetConfigurationPassword"
        Me.ButtonSetConfigurationPassword.Size = New System.Drawing.Size(36, 36)
        Me.ButtonSetConfigurationPassword.TabIndex = 5
        Me.ButtonSetConfigurationPassword.UseVisualStyleBackColor = True
        '
        'ButtonRename
        '
        Me.ButtonRename.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonRename.FlatAppearance.BorderSize = 0
        Me.ButtonRename.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonRename.ImageKey = "5_file_txt.ico"
        Me.ButtonRename.ImageList = Me.ImageList1
        Me.ButtonRename.Location = New System.Drawing.Point(108, 0)
        Me.ButtonRename.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonRename.Name = "ButtonRename"
        Me.ButtonRename.Size = New System.Drawing.Size(36, 36)
        Me.ButtonRename.TabIndex = 2
        Me.ButtonRename.UseVisualStyleBackColor = True
        '
        'ButtonCopyTo
        '
        Me.ButtonCopyTo.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonCopyTo.FlatAppearance.BorderSize = 0
        Me.ButtonCopyTo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonCopyTo.ImageKey = "5_file_text_edit.ico"
        Me.ButtonCopyTo.ImageList = Me.ImageList1
        Me.ButtonCopyTo.Location = New System.Drawing.Point(144, 0)
        Me.ButtonCopyTo.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonCopyTo.Name = "ButtonCopyTo"
        Me.ButtonCopyTo.Size = New System.Drawing.Size(36, 36)
        Me.ButtonCopyTo.TabIndex = 4
        Me.ButtonCopyTo.UseVisualStyleBackColor = True
        '
        'ButtonDelete
        '
        Me.ButtonDelete.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ButtonDelete.FlatAppearance.BorderSize = 0
        Me.ButtonDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonDelete.ImageKey = "2_multiply.ico"
        Me.ButtonDelete.ImageList = Me.ImageList1
        Me.ButtonDelete.Location = New System.Drawing.Point(180, 0)
        Me.ButtonDelete.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(36, 36)
        Me.ButtonDelete.TabIndex = 3
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName, Me.ColumnHeaderBps, Me.ColumnHeaderCreate, Me.ColumnHeadeModified, Me.ColumnHeadeModel, Me.ColumnHeaderPurchase, Me.ColumnHeaderComment})
        Me.ListView1.Font = New System.Drawing.Font("Calibri", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.Location = New System.Drawing.Point(0, 38)
        Me.ListView1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(734, 371)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName
        '
        Me.ColumnHeaderName.Text = "Name"
        Me.ColumnHeaderName.Width = 90
        '
        'ColumnHeaderBps
        '
        Me.ColumnHeaderBps.Text = "Baud"
        Me.ColumnHeaderBps.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ColumnHeaderBps.Width = 65
        '
        'ColumnHeaderCreate
        '
        Me.ColumnHeaderCreate.Text = "Create (UTC)"
        Me.ColumnHeaderCreate.Width = 145
        '
        'ColumnHeadeModified
        '
        Me.ColumnHeadeModified.Text = "Modified (UTC)"
        Me.ColumnHeadeModified.Width = 145
        '
        'ColumnHeadeModel
        '
        Me.ColumnHeadeModel.Text = "Option1"
        Me.ColumnHeadeModel.Width = 70
        '
        'ColumnHeaderPurchase
        '
        Me.ColumnHeaderPurchase.Text = "Option2"
        Me.ColumnHeaderPurchase.Width = 70
        '
        'ColumnHeaderComment
        '
        Me.ColumnHeaderComment.Text = "Comment"
        Me.ColumnHeaderComment.Width = 360
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 388)
        Me.ProgressBar1.Margin = New System.Windows.Forms.Padding(3, 1, 3, 3)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(734, 21)
        Me.ProgressBar1.TabIndex = 4
        Me.ProgressBar1.Visible = False
        '
        'backgroundWorker1
        '
        Me.backgroundWorker1.WorkerReportsProgress = True
        Me.backgroundWorker1.WorkerSupportsCancellation = True
        '
        'Form_ConfigList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 409)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Form_ConfigList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration manager"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents Button1 As Button
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents ButtonNew As Button
    Friend WithEvents ButtonSetConfigurationPassword As Button
    Friend WithEvents ButtonCopyTo As Button
    Friend WithEvents ButtonDelete As Button
    Friend WithEvents ListView1 As ListView
    Friend WithEvents ColumnHeaderName As ColumnHeader
    Friend WithEvents ColumnHeaderComment As ColumnHeader
    Friend WithEvents ColumnHeaderCreate As ColumnHeader
    Friend WithEvents ColumnHeaderBps As ColumnHeader
    Friend WithEvents ColumnHeadeModel As ColumnHeader
    Friend WithEvents ColumnHeaderPurchase As ColumnHeader
    Friend WithEvents ButtonRename As Button
    Friend WithEvents ColumnHeadeModified As ColumnHeader
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents backgroundWorker1 As System.ComponentModel.BackgroundWorker
End Class
