<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomCar
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomCar))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tmrRun = New System.Windows.Forms.Timer(Me.components)
        Me.picCar = New System.Windows.Forms.PictureBox()
        Me.LinkLabel11 = New System.Windows.Forms.LinkLabel()
        CType(Me.picCar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Car")
        Me.ImageList1.Images.SetKeyName(1, "CarRev")
        '
        'tmrRun
        '
        Me.tmrRun.Interval = 5
        '
        'picCar
        '
        Me.picCar.BackColor = System.Drawing.Color.Transparent
        Me.picCar.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.picCar.InitialImage = Nothing
        Me.picCar.Location = New System.Drawing.Point(733, 25)
        Me.picCar.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.picCar.Name = "picCar"
        Me.picCar.Size = New System.Drawing.Size(128, 55)
        Me.picCar.TabIndex = 24
        Me.picCar.TabStop = False
        '
        'LinkLabel11
        '
        Me.LinkLabel11.ActiveLinkColor = System.Drawing.Color.White
        Me.LinkLabel11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LinkLabel11.AutoSize = True
        Me.LinkLabel11.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel11.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel11.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel11.LinkColor = System.Drawing.Color.White
        Me.LinkLabel11.Location = New System.Drawing.Point(4, 92)
        Me.LinkLabel11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LinkLabel11.Name = "LinkLabel11"
        Me.LinkLabel11.Size = New System.Drawing.Size(109, 25)
        Me.LinkLabel11.TabIndex = 25
        Me.LinkLabel11.TabStop = True
        Me.LinkLabel11.Text = "LinkLabel11"
        Me.LinkLabel11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkLabel11.VisitedLinkColor = System.Drawing.Color.White
        '
        'CustomCar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightGray
        Me.BackgroundImage = My.Resources.Resources.dno
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.LinkLabel11)
        Me.Controls.Add(Me.picCar)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "CustomCar"
        Me.Size = New System.Drawing.Size(867, 129)
        CType(Me.picCar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents tmrRun As System.Windows.Forms.Timer
    Friend WithEvents picCar As System.Windows.Forms.PictureBox
    Friend WithEvents LinkLabel11 As System.Windows.Forms.LinkLabel

End Class
