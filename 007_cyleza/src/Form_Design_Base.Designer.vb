<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Design_Base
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Design_Base))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObjListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VariablesListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FloatListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ObjPropToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.chk_cursor = New System.Windows.Forms.CheckBox()
        Me.chbk_add_label = New System.Windows.Forms.CheckBox()
        Me.chbk_select_block = New System.Windows.Forms.CheckBox()
        Me.pnl_mode = New System.Windows.Forms.Panel()
        Me.btn_font_obj = New System.Windows.Forms.Button()
        Me.btn_font_pan_label = New System.Windows.Forms.Button()
        Me.btn_font_etichette = New System.Windows.Forms.Button()
        Me.chk_dep = New System.Windows.Forms.CheckBox()
        Me.pnl_top = New System.Windows.Forms.Panel()
        Me.ToolTipCtrl = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.pnl_mode.SuspendLayout()
        Me.pnl_top.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ViewsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(1000, 24)
        Me.MenuStrip1.TabIndex = 10
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveAsToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.SaveAsToolStripMenuItem.Text = "Salva con nome..."
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(163, 22)
        Me.ExitToolStripMenuItem.Text = "Esci"
        '
        'ViewsToolStripMenuItem
        '
        Me.ViewsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ObjListToolStripMenuItem, Me.VariablesListToolStripMenuItem, Me.FloatListToolStripMenuItem, Me.ObjPropToolStripMenuItem})
        Me.ViewsToolStripMenuItem.Name = "ViewsToolStripMenuItem"
        Me.ViewsToolStripMenuItem.Size = New System.Drawing.Size(64, 20)
        Me.ViewsToolStripMenuItem.Text = "Finestre"
        '
        'ObjListToolStripMenuItem
        '
        Me.ObjListToolStripMenuItem.Name = "ObjListToolStripMenuItem"
        Me.ObjListToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ObjListToolStripMenuItem.Text = "Lista Parametri"
        '
        'VariablesListToolStripMenuItem
        '
        Me.VariablesListToolStripMenuItem.Name = "VariablesListToolStripMenuItem"
        Me.VariablesListToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.VariablesListToolStripMenuItem.Text = "Lista Variabili"
        '
        'FloatListToolStripMenuItem
        '
        Me.FloatListToolStripMenuItem.Name = "FloatListToolStripMenuItem"
        Me.FloatListToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.FloatListToolStripMenuItem.Text = "Elementi Mobili"
        '
        'ObjPropToolStripMenuItem
        '
        Me.ObjPropToolStripMenuItem.Name = "ObjPropToolStripMenuItem"
        Me.ObjPropToolStripMenuItem.Size = New System.Drawing.Size(181, 22)
        Me.ObjPropToolStripMenuItem.Text = "Proprietà Oggetto"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "mouse_icon.ico")
        Me.ImageList1.Images.SetKeyName(1, "label.ico")
        Me.ImageList1.Images.SetKeyName(2, "selezione_blocco.ico")
        Me.ImageList1.Images.SetKeyName(3, "unsaved_changes.ico")
        Me.ImageList1.Images.SetKeyName(4, "refresh_dep.ico")
        Me.ImageList1.Images.SetKeyName(5, "font.ico")
        Me.ImageList1.Images.SetKeyName(6, "font_obj.ico")
        Me.ImageList1.Images.SetKeyName(7, "toolbar_divider.ico")
        '
        'chk_cursor
        '
        Me.chk_cursor.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_cursor.FlatAppearance.BorderSize = 0
        Me.chk_cursor.ImageKey = "mouse_icon.ico"
        Me.chk_cursor.ImageList = Me.ImageList1
        Me.chk_cursor.Location = New System.Drawing.Point(5, 5)
        Me.chk_cursor.Margin = New System.Windows.Forms.Padding(5)
        Me.chk_cursor.Name = "chk_cursor"
        Me.chk_cursor.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.chk_cursor.Size = New System.Drawing.Size(24, 24)
        Me.chk_cursor.TabIndex = 0
        Me.chk_cursor.UseVisualStyleBackColor = True
        '
        'chbk_add_label
        '
        Me.chbk_add_label.Appearance = System.Windows.Forms.Appearance.Button
        Me.chbk_add_label.FlatAppearance.BorderSize = 0
        Me.chbk_add_label.ImageKey = "label.ico"
        Me.chbk_add_label.ImageList = Me.ImageList1
        Me.chbk_add_label.Location = New System.Drawing.Point(34, 5)
        Me.chbk_add_label.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.chbk_add_label.Name = "chbk_add_label"
        Me.chbk_add_label.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.chbk_add_label.Size = New System.Drawing.Size(24, 24)
        Me.chbk_add_label.TabIndex = 1
        Me.chbk_add_label.UseVisualStyleBackColor = True
        '
        'chbk_select_block
        '
        Me.chbk_select_block.Appearance = System.Windows.Forms.Appearance.Button
        Me.chbk_select_block.Enabled = False
        Me.chbk_select_block.FlatAppearance.BorderSize = 0
        Me.chbk_select_block.ImageKey = "selezione_blocco.ico"
        Me.chbk_select_block.ImageList = Me.ImageList1
        Me.chbk_select_block.Location = New System.Drawing.Point(63, 5)
        Me.chbk_select_block.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.chbk_select_block.Name = "chbk_select_block"
        Me.chbk_select_block.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.chbk_select_block.Size = New System.Drawing.Size(24, 24)
        Me.chbk_select_block.TabIndex = 2
        Me.chbk_select_block.UseVisualStyleBackColor = True
        '
        'pnl_mode
        '
        Me.pnl_mode.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right
        Me.pnl_mode.AutoSize = True
        Me.pnl_mode.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnl_mode.BackColor = System.Drawing.Color.Gainsboro
        Me.pnl_mode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnl_mode.Controls.Add(Me.btn_font_obj)
        Me.pnl_mode.Controls.Add(Me.btn_font_pan_label)
        Me.pnl_mode.Controls.Add(Me.btn_font_etichette)
        Me.pnl_mode.Controls.Add(Me.chk_dep)
        Me.pnl_mode.Controls.Add(Me.chbk_select_block)
        Me.pnl_mode.Controls.Add(Me.chk_cursor)
        Me.pnl_mode.Controls.Add(Me.chbk_add_label)
        Me.pnl_mode.Location = New System.Drawing.Point(783, 5)
        Me.pnl_mode.Name = "pnl_mode"
        Me.pnl_mode.Size = New System.Drawing.Size(212, 38)
        Me.pnl_mode.TabIndex = 10
        '
        'btn_font_obj
        '
        Me.btn_font_obj.ImageKey = "font_obj.ico"
        Me.btn_font_obj.ImageList = Me.ImageList1
        Me.btn_font_obj.Location = New System.Drawing.Point(150, 5)
        Me.btn_font_obj.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.btn_font_obj.Name = "btn_font_obj"
        Me.btn_font_obj.Size = New System.Drawing.Size(24, 24)
        Me.btn_font_obj.TabIndex = 6
        Me.btn_font_obj.UseVisualStyleBackColor = True
        '
        'btn_font_pan_label
        '
        Me.btn_font_pan_label.ImageKey = "font.ico"
        Me.btn_font_pan_label.ImageList = Me.ImageList1
        Me.btn_font_pan_label.Location = New System.Drawing.Point(121, 5)
        Me.btn_font_pan_label.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.btn_font_pan_label.Name = "btn_font_pan_label"
        Me.btn_font_pan_label.Size = New System.Drawing.Size(24, 24)
        Me.btn_font_pan_label.TabIndex = 5
        Me.btn_font_pan_label.UseVisualStyleBackColor = True
        '
        'btn_font_etichette
        '
        Me.btn_font_etichette.ImageKey = "refresh_dep.ico"
        Me.btn_font_etichette.ImageList = Me.ImageList1
        Me.btn_font_etichette.Location = New System.Drawing.Point(92, 5)
        Me.btn_font_etichette.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.btn_font_etichette.Name = "btn_font_etichette"
        Me.btn_font_etichette.Size = New System.Drawing.Size(24, 24)
        Me.btn_font_etichette.TabIndex = 4
        Me.btn_font_etichette.UseVisualStyleBackColor = True
        '
        'chk_dep
        '
        Me.chk_dep.Appearance = System.Windows.Forms.Appearance.Button
        Me.chk_dep.FlatAppearance.BorderSize = 0
        Me.chk_dep.ImageKey = "unsaved_changes.ico"
        Me.chk_dep.ImageList = Me.ImageList1
        Me.chk_dep.Location = New System.Drawing.Point(179, 5)
        Me.chk_dep.Margin = New System.Windows.Forms.Padding(0, 5, 5, 5)
        Me.chk_dep.Name = "chk_dep"
        Me.chk_dep.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.chk_dep.Size = New System.Drawing.Size(24, 24)
        Me.chk_dep.TabIndex = 3
        Me.chk_dep.UseVisualStyleBackColor = True
        '
        'pnl_top
        '
        Me.pnl_top.Controls.Add(Me.pnl_mode)
        Me.pnl_top.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnl_top.Location = New System.Drawing.Point(0, 24)
        Me.pnl_top.Name = "pnl_top"
        Me.pnl_top.Size = New System.Drawing.Size(1000, 700)
        Me.pnl_top.TabIndex = 20
        '
        'Form_Design_Base
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1000, 724)
        Me.Controls.Add(Me.pnl_top)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(1008, 758)
        Me.Name = "Form_Design_Base"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form3"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.pnl_mode.ResumeLayout(False)
        Me.pnl_top.ResumeLayout(False)
        Me.pnl_top.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ObjListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VariablesListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents chbk_select_block As System.Windows.Forms.CheckBox
    Friend WithEvents chbk_add_label As System.Windows.Forms.CheckBox
    Friend WithEvents chk_cursor As System.Windows.Forms.CheckBox
    Friend WithEvents ObjPropToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnl_mode As System.Windows.Forms.Panel
    Friend WithEvents chk_dep As System.Windows.Forms.CheckBox
    Friend WithEvents pnl_top As System.Windows.Forms.Panel
    Friend WithEvents ToolTipCtrl As System.Windows.Forms.ToolTip
    Friend WithEvents btn_font_etichette As System.Windows.Forms.Button
    Friend WithEvents btn_font_pan_label As System.Windows.Forms.Button
    Friend WithEvents btn_font_obj As System.Windows.Forms.Button
    Friend WithEvents FloatListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
