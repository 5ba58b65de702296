<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_ObjProp
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_ObjProp))
        Me.DesignerPreview = New PropertyGridEx.PropertyGridEx()
        Me.SuspendLayout()
        Me.DesignerPreview.DocCommentDescription.AutoEllipsis = True
        Me.DesignerPreview.DocCommentDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.DesignerPreview.DocCommentDescription.Location = New System.Drawing.Point(3, 18)
        Me.DesignerPreview.DocCommentDescription.Name = ""
        Me.DesignerPreview.DocCommentDescription.Size = New System.Drawing.Size(434, 37)
        Me.DesignerPreview.DocCommentDescription.TabIndex = 1
        Me.DesignerPreview.DocCommentImage = Nothing
        Me.DesignerPreview.DocCommentTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.DesignerPreview.DocCommentTitle.Font = New System.Drawing.Font(vbLatCyr.Sys_Font, 8.25!, System.Drawing.FontStyle.Bold)
        Me.DesignerPreview.DocCommentTitle.Location = New System.Drawing.Point(3, 3)
        Me.DesignerPreview.DocCommentTitle.Name = ""
        Me.DesignerPreview.DocCommentTitle.Size = New System.Drawing.Size(434, 15)
        Me.DesignerPreview.DocCommentTitle.TabIndex = 0
        Me.DesignerPreview.DocCommentTitle.UseMnemonic = False
        Me.DesignerPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DesignerPreview.Location = New System.Drawing.Point(0, 0)
        Me.DesignerPreview.Name = ""
        Me.DesignerPreview.PropertySort = System.Windows.Forms.PropertySort.NoSort
        Me.DesignerPreview.Size = New System.Drawing.Size(440, 575)
        Me.DesignerPreview.TabIndex = 13
        Me.DesignerPreview.ToolStrip.AccessibleName = ""
        Me.DesignerPreview.ToolStrip.AccessibleRole = System.Windows.Forms.AccessibleRole.ToolBar
        Me.DesignerPreview.ToolStrip.AllowMerge = False
        Me.DesignerPreview.ToolStrip.AutoSize = False
        Me.DesignerPreview.ToolStrip.CanOverflow = False
        Me.DesignerPreview.ToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.DesignerPreview.ToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.DesignerPreview.ToolStrip.Location = New System.Drawing.Point(0, 1)
        Me.DesignerPreview.ToolStrip.Name = ""
        Me.DesignerPreview.ToolStrip.Padding = New System.Windows.Forms.Padding(2, 0, 1, 0)
        Me.DesignerPreview.ToolStrip.Size = New System.Drawing.Size(440, 25)
        Me.DesignerPreview.ToolStrip.TabIndex = 1
        Me.DesignerPreview.ToolStrip.TabStop = True
        Me.DesignerPreview.ToolStrip.Text = ""
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(440, 575)
        Me.Controls.Add(Me.DesignerPreview)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_ObjProp"
        Me.Text = "Настройки объекта"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DesignerPreview As PropertyGridEx.PropertyGridEx
End Class
