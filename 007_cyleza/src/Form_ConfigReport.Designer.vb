Partial Class Form_ConfigReport
    Inherits System.Windows.Forms.Form

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующий код является обязательным для конструктора форм Windows Forms
    'Для его изменения используйте конструктор форм Windows Form.  
    'Не изменяйте его в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DataGridViewConfigReport = New System.Windows.Forms.DataGridView()
        Me.ColumnHeaderText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColumnInput = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataGridViewConfigReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewConfigReport
        '
        Me.DataGridViewConfigReport.AllowUserToAddRows = False
        Me.DataGridViewConfigReport.AllowUserToDeleteRows = False
        Me.DataGridViewConfigReport.AllowUserToOrderColumns = True
        Me.DataGridViewConfigReport.AllowUserToResizeRows = False
        Me.DataGridViewConfigReport.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewConfigReport.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 9.75!)
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewConfigReport.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewConfigReport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewConfigReport.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColumnHeaderText, Me.ColumnInput})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewConfigReport.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewConfigReport.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridViewConfigReport.Location = New System.Drawing.Point(0, 0)
        Me.DataGridViewConfigReport.MultiSelect = False
        Me.DataGridViewConfigReport.Name = "DataGridViewConfigReport"
        Me.DataGridViewConfigReport.ReadOnly = True
        Me.DataGridViewConfigReport.RowHeadersVisible = False
        Me.DataGridViewConfigReport.Size = New System.Drawing.Size(692, 274)
        Me.DataGridViewConfigReport.TabIndex = 0
        '
        'ColumnHeaderText
        '
        Me.ColumnHeaderText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ColumnHeaderText.DefaultCellStyle = DataGridViewCellStyle7
        Me.ColumnHeaderText.HeaderText = "ColumnHeaderText"
        Me.ColumnHeaderText.Name = "ColumnHeaderText"
        Me.ColumnHeaderText.ReadOnly = True
        '
        'ColumnInput
        '
        Me.ColumnInput.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.ColumnInput.DefaultCellStyle = DataGridViewCellStyle8
        Me.ColumnInput.HeaderText = "ColumnInput"
        Me.ColumnInput.Name = "ColumnInput"
        Me.ColumnInput.ReadOnly = True
        '
        'Form_ConfigReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(692, 274)
        Me.Controls.Add(Me.DataGridViewConfigReport)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Form_ConfigReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_ConfigReport"
        CType(Me.DataGridViewConfigReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewConfigReport As DataGridView
    Friend WithEvents ColumnHeaderText As DataGridViewTextBoxColumn
    Friend WithEvents ColumnInput As DataGridViewTextBoxColumn
End Class
