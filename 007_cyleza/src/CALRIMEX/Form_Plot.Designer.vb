Namespace CALRIMEX
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Plot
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

    Friend WithEvents ZedGraphParams1 As CommonLibVB.ZedGraphParams

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Plot))
        Me.ZedGraphParams1 = New CommonLibVB.ZedGraphParams()
        Me.SuspendLayout()
        '
        'ZedGraphParams1
        '
        Me.ZedGraphParams1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ZedGraphParams1.Location = New System.Drawing.Point(0, 0)
        Me.ZedGraphParams1.Name = "ZedGraphParams1"
        Me.ZedGraphParams1.Size = New System.Drawing.Size(624, 441)
        Me.ZedGraphParams1.TabIndex = 0
        '
        'Form_Plot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 441)
        Me.Controls.Add(Me.ZedGraphParams1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(640, 480)
        Me.Name = "Form_Plot"
        Me.Text = "Grafici"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
