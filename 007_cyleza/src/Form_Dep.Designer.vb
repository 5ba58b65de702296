<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Dep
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextColumn1 = New XPTable.Models.TextColumn()
        Me.TextColumn2 = New XPTable.Models.TextColumn()
        Me.TextColumn3 = New XPTable.Models.TextColumn()
        Me.CheckBoxColumn1 = New XPTable.Models.CheckBoxColumn()
        Me.CheckBoxColumn2 = New XPTable.Models.CheckBoxColumn()
        Me.TextColumn4 = New XPTable.Models.TextColumn()
        Me.TextColumn5 = New XPTable.Models.TextColumn()
        Me.TextColumn6 = New XPTable.Models.TextColumn()
        Me.CheckBoxColumn3 = New XPTable.Models.CheckBoxColumn()
        Me.CheckBoxColumn4 = New XPTable.Models.CheckBoxColumn()
        Me.GridControls = New SourceGrid.Grid()
        Me.SuspendLayout()
        '
        'TextColumn4
        '
        Me.TextColumn4.Editable = False
        Me.TextColumn4.Text = ""
        '
        'TextColumn5
        '
        Me.TextColumn5.Editable = False
        Me.TextColumn5.Text = "DisabledButton"
        '
        'TextColumn6
        '
        Me.TextColumn6.Editable = False
        Me.TextColumn6.Text = "HiddenButton"
        '
        'CheckBoxColumn3
        '
        Me.CheckBoxColumn3.Alignment = XPTable.Models.ColumnAlignment.Center
        Me.CheckBoxColumn3.Text = "Disabilita"
        '
        'CheckBoxColumn4
        '
        Me.CheckBoxColumn4.Alignment = XPTable.Models.ColumnAlignment.Center
        Me.CheckBoxColumn4.Text = "Nascondi"
        '
        'GridControls
        '
        Me.GridControls.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControls.Location = New System.Drawing.Point(0, 0)
        Me.GridControls.Name = "GridControls"
        Me.GridControls.OptimizeMode = SourceGrid.CellOptimizeMode.ForRows
        Me.GridControls.SelectionMode = SourceGrid.GridSelectionMode.Row
        Me.GridControls.Size = New System.Drawing.Size(237, 774)
        Me.GridControls.TabIndex = 0
        Me.GridControls.TabStop = True
        Me.GridControls.ToolTipText = ""
        '
        'Form_Dep
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(237, 774)
        Me.Controls.Add(Me.GridControls)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "Form_Dep"
        Me.Text = "Form_Dep"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TextColumn1 As XPTable.Models.TextColumn
    Friend WithEvents TextColumn2 As XPTable.Models.TextColumn
    Friend WithEvents TextColumn3 As XPTable.Models.TextColumn
    Friend WithEvents CheckBoxColumn1 As XPTable.Models.CheckBoxColumn
    Friend WithEvents CheckBoxColumn2 As XPTable.Models.CheckBoxColumn
    Friend WithEvents TextColumn4 As XPTable.Models.TextColumn
    Friend WithEvents TextColumn5 As XPTable.Models.TextColumn
    Friend WithEvents TextColumn6 As XPTable.Models.TextColumn
    Friend WithEvents CheckBoxColumn3 As XPTable.Models.CheckBoxColumn
    Friend WithEvents CheckBoxColumn4 As XPTable.Models.CheckBoxColumn
    Friend WithEvents GridControls As SourceGrid.Grid
End Class
