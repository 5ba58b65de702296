<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Float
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

    ' NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    ' Può essere modificata in Progettazione Windows Form.  
    ' Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.objs = New cyleza.CustomPanel()
        Me.SuspendLayout()
        '
        'objs
        '
        Me.objs.AddingLabel = False
        Me.objs.AllowDrop = True
        Me.objs.CtrlKeyPressed = False
        Me.objs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.objs.DrawingMode = cyleza.CustomPanel.DrawingModeList.SelectionRect
        Me.objs.IsEditing = False
        Me.objs.Location = New System.Drawing.Point(0, 0)
        Me.objs.Name = "objs"
        Me.objs.SelectionColor = System.Drawing.Color.Yellow
        Me.objs.Size = New System.Drawing.Size(486, 262)
        Me.objs.TabIndex = 2
        '
        'Form_Float
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(486, 262)
        Me.Controls.Add(Me.objs)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Name = "Form_Float"
        Me.Text = "Form_Float"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents objs As CustomPanel
End Class
