Namespace CALRIMEX
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Diag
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Diag))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btReset = New System.Windows.Forms.Button()
        Me.lbActuators = New System.Windows.Forms.Label()
        Me.lbLambdaProbe = New System.Windows.Forms.Label()
        Me.lbAirTempSensor = New System.Windows.Forms.Label()
        Me.lbWaterTempSensor = New System.Windows.Forms.Label()
        Me.lbCoolantTempSensor = New System.Windows.Forms.Label()
        Me.lbTpsSensor = New System.Windows.Forms.Label()
        Me.lbSolenoidValvesRelay = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel1)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Tai Le", 12.0!, System.Drawing.FontStyle.Bold)
        Me.GroupBox1.Location = New System.Drawing.Point(23, 16)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(15, 3, 3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(5)
        Me.GroupBox1.Size = New System.Drawing.Size(212, 281)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Diag"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lbAirTempSensor, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lbWaterTempSensor, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lbCoolantTempSensor, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbTpsSensor, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lbSolenoidValvesRelay, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btReset, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.lbLambdaProbe, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lbActuators, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 1, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 27)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(202, 249)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'btReset
        '
        Me.btReset.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btReset.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btReset.Font = New System.Drawing.Font("Microsoft Tai Le", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btReset.Location = New System.Drawing.Point(136, 215)
        Me.btReset.Margin = New System.Windows.Forms.Padding(5)
        Me.btReset.Name = "btReset"
        Me.btReset.Size = New System.Drawing.Size(61, 29)
        Me.btReset.TabIndex = 25
        Me.btReset.Text = "Reset"
        Me.btReset.UseVisualStyleBackColor = True
        '
        'lbActuators
        '
        Me.lbActuators.AutoSize = True
        Me.lbActuators.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbActuators.Font = New System.Drawing.Font("Microsoft Tai Le", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbActuators.Location = New System.Drawing.Point(3, 105)
        Me.lbActuators.Name = "lbActuators"
        Me.lbActuators.Size = New System.Drawing.Size(125, 35)
        Me.lbActuators.TabIndex = 8
        Me.lbActuators.Text = "Actuators"
        Me.lbActuators.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbLambdaProbe
        '
        Me.lbLambdaProbe.AutoSize = True
        Me.lbLambdaProbe.BackColor = System.Drawing.Color.GreenYellow
        Me.lbLambdaProbe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbLambdaProbe.Font = New System.Drawing.Font("Microsoft Tai Le", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbLambdaProbe.Location = New System.Drawing.Point(136, 110)
        Me.lbLambdaProbe.Margin = New System.Windows.Forms.Padding(5)
        Me.lbLambdaProbe.Name = "lbLambdaProbe"
        Me.lbLambdaProbe.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lbLambdaProbe.Size = New System.Drawing.Size(61, 25)
        Me.lbLambdaProbe.TabIndex = 7
        Me.lbLambdaProbe.Text = "OK"
        Me.lbLambdaProbe.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbAirTempSensor
        '
        Me.lbAirTempSensor.AutoSize = True
        Me.lbAirTempSensor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbAirTempSensor.Font = New System.Drawing.Font("Microsoft Tai Le", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbAirTempSensor.Location = New System.Drawing.Point(3, 70)
        Me.lbAirTempSensor.Name = "lbAirTempSensor"
        Me.lbAirTempSensor.Size = New System.Drawing.Size(125, 35)
        Me.lbAirTempSensor.TabIndex = 6
        Me.lbAirTempSensor.Text = "Air Temp Sensor"
        Me.lbAirTempSensor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbWaterTempSensor
        '
        Me.lbWaterTempSensor.AutoSize = True
        Me.lbWaterTempSensor.BackColor = System.Drawing.Color.GreenYellow
        Me.lbWaterTempSensor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbWaterTempSensor.Font = New System.Drawing.Font("Microsoft Tai Le", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbWaterTempSensor.Location = New System.Drawing.Point(136, 75)
        Me.lbWaterTempSensor.Margin = New System.Windows.Forms.Padding(5)
        Me.lbWaterTempSensor.Name = "lbWaterTempSensor"
        Me.lbWaterTempSensor.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lbWaterTempSensor.Size = New System.Drawing.Size(61, 25)
        Me.lbWaterTempSensor.TabIndex = 5
        Me.lbWaterTempSensor.Text = "OK"
        Me.lbWaterTempSensor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbCoolantTempSensor
        '
        Me.lbCoolantTempSensor.AutoSize = True
        Me.lbCoolantTempSensor.BackColor = System.Drawing.Color.GreenYellow
        Me.lbCoolantTempSensor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbCoolantTempSensor.Font = New System.Drawing.Font("Microsoft Tai Le", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbCoolantTempSensor.Location = New System.Drawing.Point(136, 40)
        Me.lbCoolantTempSensor.Margin = New System.Windows.Forms.Padding(5)
        Me.lbCoolantTempSensor.Name = "lbCoolantTempSensor"
        Me.lbCoolantTempSensor.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lbCoolantTempSensor.Size = New System.Drawing.Size(61, 25)
        Me.lbCoolantTempSensor.TabIndex = 3
        Me.lbCoolantTempSensor.Text = "OK"
        Me.lbCoolantTempSensor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbTpsSensor
        '
        Me.lbTpsSensor.AutoSize = True
        Me.lbTpsSensor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbTpsSensor.Font = New System.Drawing.Font("Microsoft Tai Le", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbTpsSensor.Location = New System.Drawing.Point(3, 35)
        Me.lbTpsSensor.Name = "lbTpsSensor"
        Me.lbTpsSensor.Size = New System.Drawing.Size(125, 35)
        Me.lbTpsSensor.TabIndex = 2
        Me.lbTpsSensor.Text = "Tps Sensor"
        Me.lbTpsSensor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbSolenoidValvesRelay
        '
        Me.lbSolenoidValvesRelay.AutoSize = True
        Me.lbSolenoidValvesRelay.BackColor = System.Drawing.Color.DarkOrange
        Me.lbSolenoidValvesRelay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbSolenoidValvesRelay.Font = New System.Drawing.Font("Microsoft Tai Le", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbSolenoidValvesRelay.Location = New System.Drawing.Point(136, 5)
        Me.lbSolenoidValvesRelay.Margin = New System.Windows.Forms.Padding(5)
        Me.lbSolenoidValvesRelay.Name = "lbSolenoidValvesRelay"
        Me.lbSolenoidValvesRelay.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.lbSolenoidValvesRelay.Size = New System.Drawing.Size(61, 25)
        Me.lbSolenoidValvesRelay.TabIndex = 1
        Me.lbSolenoidValvesRelay.Text = "ERROR"
        Me.lbSolenoidValvesRelay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Tai Le", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 35)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Solenoid Valves Relay"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Tai Le", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 140)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(125, 35)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Sys Too Rich"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Tai Le", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 175)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 35)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Sys Too Lean"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.GreenYellow
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Microsoft Tai Le", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(136, 145)
        Me.Label4.Margin = New System.Windows.Forms.Padding(5)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.Label4.Size = New System.Drawing.Size(61, 25)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "OK"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.GreenYellow
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Microsoft Tai Le", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(136, 180)
        Me.Label5.Margin = New System.Windows.Forms.Padding(5)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(0, 0, 0, 1)
        Me.Label5.Size = New System.Drawing.Size(61, 25)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "OK"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form_Diag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(258, 309)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_Diag"
        Me.Text = "Diagnosis"
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents btReset As Button
    Friend WithEvents lbActuators As Label
    Friend WithEvents lbLambdaProbe As Label
    Friend WithEvents lbAirTempSensor As Label
    Friend WithEvents lbWaterTempSensor As Label
    Friend WithEvents lbCoolantTempSensor As Label
    Friend WithEvents lbTpsSensor As Label
    Friend WithEvents lbSolenoidValvesRelay As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
End Class
End Namespace
