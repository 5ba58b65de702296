<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_ConfigProp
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button_OK = New System.Windows.Forms.Button()
        Me.Button_Cancel = New System.Windows.Forms.Button()
        Me.TextBox_Commento = New System.Windows.Forms.TextBox()
        Me.ComboBox_FieldBps = New System.Windows.Forms.ComboBox()
        Me.Label_Bps = New System.Windows.Forms.Label()
        Me.Label_Comment = New System.Windows.Forms.Label()
        Me.Label_Field = New System.Windows.Forms.Label()
        Me.TextBox_Op1 = New System.Windows.Forms.TextBox()
        Me.Label_Op2 = New System.Windows.Forms.Label()
        Me.Label_Op1 = New System.Windows.Forms.Label()
        Me.TextBox_Op2 = New System.Windows.Forms.TextBox()
        Me.Button_EnumDiagLista = New System.Windows.Forms.Button()
        Me.Button_EnumDiagFrameContent = New System.Windows.Forms.Button()
        Me.GroupBoxEnumDiag = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBoxEnumDiag.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Button_OK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button_Cancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(236, 521)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Button_OK
        '
        Me.Button_OK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button_OK.Location = New System.Drawing.Point(3, 3)
        Me.Button_OK.Name = "Button_OK"
        Me.Button_OK.Size = New System.Drawing.Size(67, 23)
        Me.Button_OK.TabIndex = 0
        Me.Button_OK.Text = "Salva"
        '
        'Button_Cancel
        '
        Me.Button_Cancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Location = New System.Drawing.Point(76, 3)
        Me.Button_Cancel.Name = "Button_Cancel"
        Me.Button_Cancel.Size = New System.Drawing.Size(67, 23)
        Me.Button_Cancel.TabIndex = 1
        Me.Button_Cancel.Text = "Annulla"
        '
        'TextBox_Commento
        '
        Me.TextBox_Commento.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Commento.Location = New System.Drawing.Point(11, 111)
        Me.TextBox_Commento.Multiline = True
        Me.TextBox_Commento.Name = "TextBox_Commento"
        Me.TextBox_Commento.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_Commento.Size = New System.Drawing.Size(371, 138)
        Me.TextBox_Commento.TabIndex = 1
        '
        'ComboBox_FieldBps
        '
        Me.ComboBox_FieldBps.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComboBox_FieldBps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_FieldBps.FormattingEnabled = True
        Me.ComboBox_FieldBps.Location = New System.Drawing.Point(11, 58)
        Me.ComboBox_FieldBps.Name = "ComboBox_FieldBps"
        Me.ComboBox_FieldBps.Size = New System.Drawing.Size(371, 21)
        Me.ComboBox_FieldBps.TabIndex = 2
        '
        'Label_Bps
        '
        Me.Label_Bps.AutoSize = True
        Me.Label_Bps.Location = New System.Drawing.Point(8, 39)
        Me.Label_Bps.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.Label_Bps.Name = "Label_Bps"
        Me.Label_Bps.Size = New System.Drawing.Size(28, 13)
        Me.Label_Bps.TabIndex = 3
        Me.Label_Bps.Text = "BPS"
        '
        'Label_Comment
        '
        Me.Label_Comment.AutoSize = True
        Me.Label_Comment.Location = New System.Drawing.Point(8, 92)
        Me.Label_Comment.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.Label_Comment.Name = "Label_Comment"
        Me.Label_Comment.Size = New System.Drawing.Size(57, 13)
        Me.Label_Comment.TabIndex = 4
        Me.Label_Comment.Text = "Commento"
        '
        'Label_Field
        '
        Me.Label_Field.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label_Field.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_Field.Location = New System.Drawing.Point(11, 9)
        Me.Label_Field.Name = "Label_Field"
        Me.Label_Field.Size = New System.Drawing.Size(371, 20)
        Me.Label_Field.TabIndex = 5
        Me.Label_Field.Text = "Label_Field"
        Me.Label_Field.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TextBox_Op1
        '
        Me.TextBox_Op1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Op1.Location = New System.Drawing.Point(11, 363)
        Me.TextBox_Op1.Multiline = True
        Me.TextBox_Op1.Name = "TextBox_Op1"
        Me.TextBox_Op1.Size = New System.Drawing.Size(371, 50)
        Me.TextBox_Op1.TabIndex = 8
        '
        'Label_Op2
        '
        Me.Label_Op2.AutoSize = True
        Me.Label_Op2.Location = New System.Drawing.Point(8, 344)
        Me.Label_Op2.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.Label_Op2.Name = "Label_Op2"
        Me.Label_Op2.Size = New System.Drawing.Size(44, 13)
        Me.Label_Op2.TabIndex = 7
        Me.Label_Op2.Text = "Testo 2"
        '
        'Label_Op1
        '
        Me.Label_Op1.AutoSize = True
        Me.Label_Op1.Location = New System.Drawing.Point(8, 262)
        Me.Label_Op1.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.Label_Op1.Name = "Label_Op1"
        Me.Label_Op1.Size = New System.Drawing.Size(44, 13)
        Me.Label_Op1.TabIndex = 7
        Me.Label_Op1.Text = "Testo 1"
        '
        'TextBox_Op2
        '
        Me.TextBox_Op2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Op2.Location = New System.Drawing.Point(11, 281)
        Me.TextBox_Op2.Multiline = True
        Me.TextBox_Op2.Name = "TextBox_Op2"
        Me.TextBox_Op2.Size = New System.Drawing.Size(371, 50)
        Me.TextBox_Op2.TabIndex = 7
        '
        'Button_EnumDiagLista
        '
        Me.Button_EnumDiagLista.Location = New System.Drawing.Point(6, 26)
        Me.Button_EnumDiagLista.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.Button_EnumDiagLista.Name = "Button_EnumDiagLista"
        Me.Button_EnumDiagLista.Size = New System.Drawing.Size(116, 25)
        Me.Button_EnumDiagLista.TabIndex = 9
        Me.Button_EnumDiagLista.Text = "Lista diagboard"
        Me.Button_EnumDiagLista.UseVisualStyleBackColor = True
        '
        'Button_EnumDiagFrameContent
        '
        Me.Button_EnumDiagFrameContent.Location = New System.Drawing.Point(6, 57)
        Me.Button_EnumDiagFrameContent.Name = "Button_EnumDiagFrameContent"
        Me.Button_EnumDiagFrameContent.Size = New System.Drawing.Size(116, 25)
        Me.Button_EnumDiagFrameContent.TabIndex = 10
        Me.Button_EnumDiagFrameContent.Text = "Contenuti diagboard"
        Me.Button_EnumDiagFrameContent.UseVisualStyleBackColor = True
        '
        'GroupBoxEnumDiag
        '
        Me.GroupBoxEnumDiag.Controls.Add(Me.Button_EnumDiagLista)
        Me.GroupBoxEnumDiag.Controls.Add(Me.Button_EnumDiagFrameContent)
        Me.GroupBoxEnumDiag.Location = New System.Drawing.Point(11, 426)
        Me.GroupBoxEnumDiag.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.GroupBoxEnumDiag.Name = "GroupBoxEnumDiag"
        Me.GroupBoxEnumDiag.Size = New System.Drawing.Size(371, 89)
        Me.GroupBoxEnumDiag.TabIndex = 11
        Me.GroupBoxEnumDiag.TabStop = False
        Me.GroupBoxEnumDiag.Text = "Diagnostica"
        '
        'Form_ConfigProp
        '
        Me.AcceptButton = Me.Button_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Cancel
        Me.ClientSize = New System.Drawing.Size(397, 562)
        Me.Controls.Add(Me.GroupBoxEnumDiag)
        Me.Controls.Add(Me.TextBox_Op2)
        Me.Controls.Add(Me.TextBox_Op1)
        Me.Controls.Add(Me.Label_Op2)
        Me.Controls.Add(Me.Label_Field)
        Me.Controls.Add(Me.Label_Op1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.TextBox_Commento)
        Me.Controls.Add(Me.ComboBox_FieldBps)
        Me.Controls.Add(Me.Label_Comment)
        Me.Controls.Add(Me.Label_Bps)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_ConfigProp"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form_ConfigProp"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBoxEnumDiag.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Button_OK As Button
    Friend WithEvents Button_Cancel As Button
    Friend WithEvents TextBox_Commento As TextBox
    Friend WithEvents ComboBox_FieldBps As ComboBox
    Friend WithEvents Label_Bps As Label
    Friend WithEvents Label_Comment As Label
    Friend WithEvents Label_Field As Label
    Friend WithEvents TextBox_Op1 As TextBox
    Friend WithEvents Label_Op2 As Label
    Friend WithEvents Label_Op1 As Label
    Friend WithEvents TextBox_Op2 As TextBox
    Friend WithEvents Button_EnumDiagLista As Button
    Friend WithEvents Button_EnumDiagFrameContent As Button
    Friend WithEvents GroupBoxEnumDiag As GroupBox
End Class
