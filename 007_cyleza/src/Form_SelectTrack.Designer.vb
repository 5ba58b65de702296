<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_SelectTrack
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
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.checkedlistbox_lista_tracce = New System.Windows.Forms.CheckedListBox()
        Me.SuspendLayout()
        '
        'btn_OK
        '
        Me.btn_OK.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_OK.Location = New System.Drawing.Point(120, 269)
        Me.btn_OK.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(67, 23)
        Me.btn_OK.TabIndex = 0
        Me.btn_OK.Text = "&OK"
        '
        'checkedlistbox_lista_tracce
        '
        Me.checkedlistbox_lista_tracce.CheckOnClick = True
        Me.checkedlistbox_lista_tracce.FormattingEnabled = True
        Me.checkedlistbox_lista_tracce.IntegralHeight = False
        Me.checkedlistbox_lista_tracce.Location = New System.Drawing.Point(12, 12)
        Me.checkedlistbox_lista_tracce.Name = "checkedlistbox_lista_tracce"
        Me.checkedlistbox_lista_tracce.ScrollAlwaysVisible = True
        Me.checkedlistbox_lista_tracce.Size = New System.Drawing.Size(175, 251)
        Me.checkedlistbox_lista_tracce.TabIndex = 1
        '
        'Form_SelectTrack
        '
        Me.AcceptButton = Me.btn_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(199, 304)
        Me.Controls.Add(Me.checkedlistbox_lista_tracce)
        Me.Controls.Add(Me.btn_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_SelectTrack"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form_SelectTrack"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btn_OK As System.Windows.Forms.Button
    Friend WithEvents checkedlistbox_lista_tracce As System.Windows.Forms.CheckedListBox


End Class
