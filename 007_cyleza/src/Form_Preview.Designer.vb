<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Preview
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Preview))
        Me.PrintPreviewControl1 = New System.Windows.Forms.PrintPreviewControl()
        Me.btnAmpliar = New System.Windows.Forms.Button()
        Me.btnReducir = New System.Windows.Forms.Button()
        Me.btnImprimir = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrintPreviewControl1
        '
        Me.PrintPreviewControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PrintPreviewControl1.Location = New System.Drawing.Point(0, 84)
        Me.PrintPreviewControl1.Name = "PrintPreviewControl1"
        Me.PrintPreviewControl1.Size = New System.Drawing.Size(655, 499)
        Me.PrintPreviewControl1.TabIndex = 0
        '
        'btnAmpliar
        '
        Me.btnAmpliar.Image = CType(resources.GetObject("btnAmpliar.Image"), System.Drawing.Image)
        Me.btnAmpliar.Location = New System.Drawing.Point(10, 10)
        Me.btnAmpliar.Margin = New System.Windows.Forms.Padding(1)
        Me.btnAmpliar.Name = "btnAmpliar"
        Me.btnAmpliar.Size = New System.Drawing.Size(74, 65)
        Me.btnAmpliar.TabIndex = 1
        Me.btnAmpliar.UseVisualStyleBackColor = True
        '
        'btnReducir
        '
        Me.btnReducir.Image = CType(resources.GetObject("btnReducir.Image"), System.Drawing.Image)
        Me.btnReducir.Location = New System.Drawing.Point(86, 10)
        Me.btnReducir.Margin = New System.Windows.Forms.Padding(1)
        Me.btnReducir.Name = "btnReducir"
        Me.btnReducir.Size = New System.Drawing.Size(75, 65)
        Me.btnReducir.TabIndex = 2
        Me.btnReducir.UseVisualStyleBackColor = True
        '
        'btnImprimir
        '
        Me.btnImprimir.Image = CType(resources.GetObject("btnImprimir.Image"), System.Drawing.Image)
        Me.btnImprimir.Location = New System.Drawing.Point(163, 10)
        Me.btnImprimir.Margin = New System.Windows.Forms.Padding(1)
        Me.btnImprimir.Name = "btnImprimir"
        Me.btnImprimir.Size = New System.Drawing.Size(74, 65)
        Me.btnImprimir.TabIndex = 3
        Me.btnImprimir.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnImprimir)
        Me.Panel1.Controls.Add(Me.btnAmpliar)
        Me.Panel1.Controls.Add(Me.btnReducir)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(655, 84)
        Me.Panel1.TabIndex = 4
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'Form_Preview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(655, 583)
        Me.Controls.Add(Me.PrintPreviewControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form_Preview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Preview"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PrintPreviewControl1 As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents btnAmpliar As System.Windows.Forms.Button
    Friend WithEvents btnReducir As System.Windows.Forms.Button
    Friend WithEvents btnImprimir As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
End Class
