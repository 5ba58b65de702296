<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_About_LF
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_About_LF))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.btn_copy_base64 = New System.Windows.Forms.Button()
        Me.btn_visit_site = New System.Windows.Forms.Button()
        Me.lbl_UserType = New System.Windows.Forms.Label()
        Me.TextBox_Lic = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btn_LoadLicenseFile = New System.Windows.Forms.Button()
        Me.btn_request = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.btn_load_license = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(516, 472)
        Me.TabControl1.TabIndex = 10
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.btn_copy_base64)
        Me.TabPage1.Controls.Add(Me.btn_visit_site)
        Me.TabPage1.Controls.Add(Me.lbl_UserType)
        Me.TabPage1.Controls.Add(Me.TextBox_Lic)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.btn_LoadLicenseFile)
        Me.TabPage1.Controls.Add(Me.btn_request)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(508, 444)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Versione installata"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'btn_copy_base64
        '
        Me.btn_copy_base64.Location = New System.Drawing.Point(13, 89)
        Me.btn_copy_base64.Name = "btn_copy_base64"
        Me.btn_copy_base64.Size = New System.Drawing.Size(176, 30)
        Me.btn_copy_base64.TabIndex = 11
        Me.btn_copy_base64.Text = "Copia licenza negli appunti"
        Me.btn_copy_base64.UseVisualStyleBackColor = True
        '
        'btn_visit_site
        '
        Me.btn_visit_site.Location = New System.Drawing.Point(13, 125)
        Me.btn_visit_site.Name = "btn_visit_site"
        Me.btn_visit_site.Size = New System.Drawing.Size(176, 30)
        Me.btn_visit_site.TabIndex = 10
        Me.btn_visit_site.Text = "Condividi la licenza via web"
        Me.btn_visit_site.UseVisualStyleBackColor = True
        '
        'lbl_UserType
        '
        Me.lbl_UserType.AutoSize = True
        Me.lbl_UserType.ForeColor = System.Drawing.Color.DimGray
        Me.lbl_UserType.Location = New System.Drawing.Point(9, 211)
        Me.lbl_UserType.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.lbl_UserType.Name = "lbl_UserType"
        Me.lbl_UserType.Size = New System.Drawing.Size(31, 15)
        Me.lbl_UserType.TabIndex = 9
        Me.lbl_UserType.Text = "tipo"
        '
        'TextBox_Lic
        '
        Me.TextBox_Lic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox_Lic.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox_Lic.Location = New System.Drawing.Point(13, 13)
        Me.TextBox_Lic.Margin = New System.Windows.Forms.Padding(10, 10, 10, 3)
        Me.TextBox_Lic.Multiline = True
        Me.TextBox_Lic.Name = "TextBox_Lic"
        Me.TextBox_Lic.ReadOnly = True
        Me.TextBox_Lic.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox_Lic.Size = New System.Drawing.Size(482, 70)
        Me.TextBox_Lic.TabIndex = 2
        Me.TextBox_Lic.Text = "no_lic"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.DimGray
        Me.Label4.Location = New System.Drawing.Point(9, 186)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 15)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "customConfig:"
        '
        'btn_LoadLicenseFile
        '
        Me.btn_LoadLicenseFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_LoadLicenseFile.Location = New System.Drawing.Point(380, 89)
        Me.btn_LoadLicenseFile.Name = "btn_LoadLicenseFile"
        Me.btn_LoadLicenseFile.Size = New System.Drawing.Size(115, 30)
        Me.btn_LoadLicenseFile.TabIndex = 3
        Me.btn_LoadLicenseFile.Text = "Carica da file"
        Me.btn_LoadLicenseFile.UseVisualStyleBackColor = True
        '
        'btn_request
        '
        Me.btn_request.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_request.Location = New System.Drawing.Point(380, 396)
        Me.btn_request.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.btn_request.Name = "btn_request"
        Me.btn_request.Size = New System.Drawing.Size(115, 30)
        Me.btn_request.TabIndex = 7
        Me.btn_request.Text = "Rimuovi licenza"
        Me.btn_request.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(259, 396)
        Me.Button1.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(115, 30)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Verifica aggiornamenti"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button4)
        Me.TabPage2.Controls.Add(Me.TextBox2)
        Me.TabPage2.Controls.Add(Me.btn_load_license)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(508, 444)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Inserisci una nuova licenza"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(259, 396)
        Me.Button4.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(115, 30)
        Me.Button4.TabIndex = 6
        Me.Button4.Text = "Svuota campo"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(13, 13)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(10, 10, 10, 3)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox2.Size = New System.Drawing.Size(482, 377)
        Me.TextBox2.TabIndex = 4
        Me.TextBox2.Text = resources.GetString("TextBox2.Text")
        '
        'btn_load_license
        '
        Me.btn_load_license.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_load_license.Location = New System.Drawing.Point(380, 396)
        Me.btn_load_license.Margin = New System.Windows.Forms.Padding(3, 3, 3, 10)
        Me.btn_load_license.Name = "btn_load_license"
        Me.btn_load_license.Size = New System.Drawing.Size(115, 30)
        Me.btn_load_license.TabIndex = 5
        Me.btn_load_license.Text = "Installa"
        Me.btn_load_license.UseVisualStyleBackColor = True
        '
        'Form_About_LF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(516, 472)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_About_LF"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gestione licenze"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TabControl1 As TabControl
    Private WithEvents TabPage1 As TabPage
    Private WithEvents TextBox_Lic As TextBox
    Private WithEvents Label4 As Label
    Private WithEvents btn_LoadLicenseFile As Button
    Private WithEvents btn_visit_site As Button
    Private WithEvents btn_load_license As Button
    Private WithEvents btn_request As Button
    Private WithEvents Button1 As Button
    Private WithEvents TabPage2 As TabPage
    Private WithEvents Button4 As Button
    Private WithEvents TextBox2 As TextBox
    Private WithEvents btn_copy_base64 As Button
    Private WithEvents lbl_UserType As Label
End Class
