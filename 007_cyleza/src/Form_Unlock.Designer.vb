<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Unlock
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
        Me.txt_CurrentUnlockCode = New System.Windows.Forms.TextBox()
        Me.txt_UnlockCode = New System.Windows.Forms.TextBox()
        Me.btn_OK = New System.Windows.Forms.Button()
        Me.lbl_header = New System.Windows.Forms.Label()
        Me.lbl_remarks = New System.Windows.Forms.Label()
        Me.lbl_current_code = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txt_CurrentUnlockCode
        '
        Me.txt_CurrentUnlockCode.Font = New System.Drawing.Font("Courier New", 30.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_CurrentUnlockCode.Location = New System.Drawing.Point(12, 37)
        Me.txt_CurrentUnlockCode.Name = "txt_CurrentUnlockCode"
        Me.txt_CurrentUnlockCode.ReadOnly = True
        Me.txt_CurrentUnlockCode.Size = New System.Drawing.Size(490, 53)
        Me.txt_CurrentUnlockCode.TabIndex = 1
        Me.txt_CurrentUnlockCode.Text = "123456-234567-456789"
        Me.txt_CurrentUnlockCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_UnlockCode
        '
        Me.txt_UnlockCode.Font = New System.Drawing.Font("Courier New", 30.0!, System.Drawing.FontStyle.Bold)
        Me.txt_UnlockCode.Location = New System.Drawing.Point(12, 220)
        Me.txt_UnlockCode.Name = "txt_UnlockCode"
        Me.txt_UnlockCode.Size = New System.Drawing.Size(386, 53)
        Me.txt_UnlockCode.TabIndex = 4
        Me.txt_UnlockCode.Text = "111"
        '
        'btn_OK
        '
        Me.btn_OK.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btn_OK.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_OK.Location = New System.Drawing.Point(404, 220)
        Me.btn_OK.Name = "btn_OK"
        Me.btn_OK.Size = New System.Drawing.Size(98, 53)
        Me.btn_OK.TabIndex = 5
        Me.btn_OK.Text = "OK"
        Me.btn_OK.UseVisualStyleBackColor = True
        '
        'lbl_header
        '
        Me.lbl_header.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_header.Location = New System.Drawing.Point(12, 9)
        Me.lbl_header.Name = "lbl_header"
        Me.lbl_header.Size = New System.Drawing.Size(490, 25)
        Me.lbl_header.TabIndex = 6
        Me.lbl_header.Text = "Default code"
        Me.lbl_header.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_remarks
        '
        Me.lbl_remarks.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_remarks.ForeColor = System.Drawing.Color.DimGray
        Me.lbl_remarks.Location = New System.Drawing.Point(12, 93)
        Me.lbl_remarks.Name = "lbl_remarks"
        Me.lbl_remarks.Size = New System.Drawing.Size(490, 99)
        Me.lbl_remarks.TabIndex = 7
        Me.lbl_remarks.Text = "Unlock code will be the first step if you want to unlock new function or update v" &
    "ersion of PTool"
        Me.lbl_remarks.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_current_code
        '
        Me.lbl_current_code.Font = New System.Drawing.Font("Tahoma", 15.75!)
        Me.lbl_current_code.Location = New System.Drawing.Point(12, 192)
        Me.lbl_current_code.Name = "lbl_current_code"
        Me.lbl_current_code.Size = New System.Drawing.Size(490, 25)
        Me.lbl_current_code.TabIndex = 8
        Me.lbl_current_code.Text = "Unlock code"
        Me.lbl_current_code.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Form_Unlock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(514, 285)
        Me.Controls.Add(Me.lbl_current_code)
        Me.Controls.Add(Me.lbl_remarks)
        Me.Controls.Add(Me.lbl_header)
        Me.Controls.Add(Me.txt_UnlockCode)
        Me.Controls.Add(Me.btn_OK)
        Me.Controls.Add(Me.txt_CurrentUnlockCode)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "Form_InputUnlockCode"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form_InputUnlockCode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txt_CurrentUnlockCode As TextBox
    Friend WithEvents txt_UnlockCode As TextBox
    Friend WithEvents btn_OK As Button
    Friend WithEvents lbl_header As Label
    Friend WithEvents lbl_remarks As Label
    Friend WithEvents lbl_current_code As Label
End Class
