Namespace CALRIMEX
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Calibra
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Calibra))
        Me.Title_Label = New System.Windows.Forms.Label()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PictureFlash1 = New System.Windows.Forms.PictureBox()
        Me.PictureFlash2 = New System.Windows.Forms.PictureBox()
        Me.PictureFlash3 = New System.Windows.Forms.PictureBox()
        Me.PictureFlash4 = New System.Windows.Forms.PictureBox()
        Me.Label_ResultCount = New System.Windows.Forms.Label()
        Me.PictureExport = New System.Windows.Forms.PictureBox()
        Me.PanelTest = New System.Windows.Forms.PictureBox()
        Me.PictureLambda = New System.Windows.Forms.PictureBox()
        Me.FullPanel = New PanelResize()
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelAdpOl = New System.Windows.Forms.Label()
        Me.LabelAdpDef = New System.Windows.Forms.Label()
        Me.LftClInhibithed = New System.Windows.Forms.Label()
        Me.LabelFlagsAdapt = New System.Windows.Forms.Label()
        Me.LabelFlagsClLoop = New System.Windows.Forms.Label()
        Me.LabelPosStepper = New System.Windows.Forms.Label()
        Me.LabelFaultType = New System.Windows.Forms.Label()
        Me.LabelDefault = New System.Windows.Forms.Label()
        Me.LabelDeltaMin = New System.Windows.Forms.Label()
        Me.LabelFaultFreez = New System.Windows.Forms.Label()
        Me.LabelResult = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelFlags0Info = New System.Windows.Forms.Label()
        Me.LabelRegione = New System.Windows.Forms.Label()
        Me.LabelModMot = New System.Windows.Forms.Label()
        Me.LabelFlagsGasRun = New System.Windows.Forms.Label()
        Me.LabelStatus0 = New System.Windows.Forms.Label()
        Me.LabelStatusTitle = New System.Windows.Forms.Label()
        Me.LabelAdpt = New System.Windows.Forms.Button()
        Me.PanelEcuStatus = New System.Windows.Forms.Panel()
        Me.LabelTest1Title = New System.Windows.Forms.Label()
        Me.LabelReportCount = New System.Windows.Forms.Label()
        Me.LabelTest1Delta = New System.Windows.Forms.Label()
        Me.PictureResult1 = New System.Windows.Forms.PictureBox()
        Me.LabelWaterT = New System.Windows.Forms.Label()
        Me.LabelVarTestStepper1 = New System.Windows.Forms.Label()
        Me.LabelTest1 = New System.Windows.Forms.Label()
        Me.LabelTimer2 = New System.Windows.Forms.Label()
        Me.LabelStepperTest1 = New System.Windows.Forms.Label()
        Me.LabelPosStepper1Delta = New System.Windows.Forms.Label()
        Me.PictureResult3 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelFlagsTimeSlot = New System.Windows.Forms.Label()
        Me.LabelTimeSlotTest1 = New System.Windows.Forms.Label()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.LabelTimeSlot = New System.Windows.Forms.Label()
        Me.Panelstest = New System.Windows.Forms.Panel()
        Me.LabelTest2Title = New System.Windows.Forms.Label()
        Me.LabelReportCount2 = New System.Windows.Forms.Label()
        Me.LabelTest2Delta = New System.Windows.Forms.Label()
        Me.PictureResult2 = New System.Windows.Forms.PictureBox()
        Me.LabelStepperTest2 = New System.Windows.Forms.Label()
        Me.LabelWaterT2 = New System.Windows.Forms.Label()
        Me.LabelTest2 = New System.Windows.Forms.Label()
        Me.Label1Timer2 = New System.Windows.Forms.Label()
        Me.Label1Timer1 = New System.Windows.Forms.Label()
        Me.LabelPosStepper2Delta = New System.Windows.Forms.Label()
        Me.PictureResult4 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel_MeterTlxData = New System.Windows.Forms.TableLayoutPanel()
        Me.MaxMetersWaterT = New CommonLib.MaxMetersV()
        Me.MaxMetersTH = New CommonLib.MaxMetersV()
        Me.MaxMetersTPS = New CommonLib.MaxMetersV()
        Me.MaxMetersRPM = New CommonLib.MaxMetersV()
        Me.LabelPosStepper2 = New System.Windows.Forms.Label()
        CType(Me.PictureFlash1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureFlash2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureFlash3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureFlash4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelTest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureLambda, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FullPanel.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.PanelEcuStatus.SuspendLayout()
        CType(Me.PictureResult1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureResult3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panelstest.SuspendLayout()
        CType(Me.PictureResult2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureResult4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel_MeterTlxData.SuspendLayout()
        Me.SuspendLayout()
        '
        'Title_Label
        '
        Me.Title_Label.AutoEllipsis = True
        Me.Title_Label.BackColor = System.Drawing.Color.Gray
        Me.Title_Label.Dock = System.Windows.Forms.DockStyle.Top
        Me.Title_Label.Font = New System.Drawing.Font("Arial", 18.25!, System.Drawing.FontStyle.Bold)
        Me.Title_Label.ForeColor = System.Drawing.Color.White
        Me.Title_Label.Location = New System.Drawing.Point(0, 0)
        Me.Title_Label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Title_Label.Name = "Title_Label"
        Me.Title_Label.Size = New System.Drawing.Size(884, 48)
        Me.Title_Label.TabIndex = 4
        Me.Title_Label.Text = "Calibrazione"
        Me.Title_Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BackgroundWorker1
        '
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True
        '
        'PictureFlash1
        '
        Me.PictureFlash1.Image = CType(resources.GetObject("PictureFlash1.Image"), System.Drawing.Image)
        Me.PictureFlash1.Location = New System.Drawing.Point(1075, 214)
        Me.PictureFlash1.Name = "PictureFlash1"
        Me.PictureFlash1.Size = New System.Drawing.Size(50, 85)
        Me.PictureFlash1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureFlash1.TabIndex = 11
        Me.PictureFlash1.TabStop = False
        Me.PictureFlash1.Visible = False
        '
        'PictureFlash2
        '
        Me.PictureFlash2.Image = CType(resources.GetObject("PictureFlash2.Image"), System.Drawing.Image)
        Me.PictureFlash2.Location = New System.Drawing.Point(1131, 214)
        Me.PictureFlash2.Name = "PictureFlash2"
        Me.PictureFlash2.Size = New System.Drawing.Size(50, 85)
        Me.PictureFlash2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureFlash2.TabIndex = 13
        Me.PictureFlash2.TabStop = False
        Me.PictureFlash2.Visible = False
        '
        'PictureFlash3
        '
        Me.PictureFlash3.Image = CType(resources.GetObject("PictureFlash3.Image"), System.Drawing.Image)
        Me.PictureFlash3.Location = New System.Drawing.Point(1075, 367)
        Me.PictureFlash3.Name = "PictureFlash3"
        Me.PictureFlash3.Size = New System.Drawing.Size(50, 85)
        Me.PictureFlash3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureFlash3.TabIndex = 15
        Me.PictureFlash3.TabStop = False
        Me.PictureFlash3.Visible = False
        '
        'PictureFlash4
        '
        Me.PictureFlash4.Image = CType(resources.GetObject("PictureFlash4.Image"), System.Drawing.Image)
        Me.PictureFlash4.Location = New System.Drawing.Point(1131, 367)
        Me.PictureFlash4.Name = "PictureFlash4"
        Me.PictureFlash4.Size = New System.Drawing.Size(50, 85)
        Me.PictureFlash4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureFlash4.TabIndex = 16
        Me.PictureFlash4.TabStop = False
        Me.PictureFlash4.Visible = False
        '
        'Label_ResultCount
        '
        Me.Label_ResultCount.AutoSize = True
        Me.Label_ResultCount.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_ResultCount.Location = New System.Drawing.Point(5, 5)
        Me.Label_ResultCount.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_ResultCount.Name = "Label_ResultCount"
        Me.Label_ResultCount.Padding = New System.Windows.Forms.Padding(2)
        Me.Label_ResultCount.Size = New System.Drawing.Size(80, 17)
        Me.Label_ResultCount.TabIndex = 4
        Me.Label_ResultCount.Text = "Label_ResultCount"
        Me.Label_ResultCount.Visible = False
        '
        'PictureExport
        '
        Me.PictureExport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureExport.BackColor = System.Drawing.Color.Gray
        Me.PictureExport.BackgroundImage = CType(resources.GetObject("PictureExport.BackgroundImage"), System.Drawing.Image)
        Me.PictureExport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureExport.Location = New System.Drawing.Point(836, 2)
        Me.PictureExport.Name = "PictureExport"
        Me.PictureExport.Size = New System.Drawing.Size(44, 44)
        Me.PictureExport.TabIndex = 24
        Me.PictureExport.TabStop = False
        '
        'PanelTest
        '
        Me.PanelTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelTest.BackColor = System.Drawing.Color.Gray
        Me.PanelTest.BackgroundImage = CType(resources.GetObject("PanelTest.BackgroundImage"), System.Drawing.Image)
        Me.PanelTest.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PanelTest.Location = New System.Drawing.Point(786, 2)
        Me.PanelTest.Name = "PanelTest"
        Me.PanelTest.Size = New System.Drawing.Size(44, 44)
        Me.PanelTest.TabIndex = 25
        Me.PanelTest.TabStop = False
        '
        'PictureLambda
        '
        Me.PictureLambda.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureLambda.BackColor = System.Drawing.Color.Gray
        Me.PictureLambda.BackgroundImage = CType(resources.GetObject("PictureLambda.BackgroundImage"), System.Drawing.Image)
        Me.PictureLambda.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureLambda.Location = New System.Drawing.Point(736, 2)
        Me.PictureLambda.Name = "PictureLambda"
        Me.PictureLambda.Size = New System.Drawing.Size(44, 44)
        Me.PictureLambda.TabIndex = 26
        Me.PictureLambda.TabStop = False
        '
        'FullPanel
        '
        Me.FullPanel.BackColor = System.Drawing.SystemColors.Control
        Me.FullPanel.Controls.Add(Me.TableLayoutPanel10)
        Me.FullPanel.Controls.Add(Me.LabelResult)
        Me.FullPanel.Controls.Add(Me.TableLayoutPanel1)
        Me.FullPanel.Controls.Add(Me.LabelAdpt)
        Me.FullPanel.Controls.Add(Me.PanelEcuStatus)
        Me.FullPanel.Controls.Add(Me.TableLayoutPanel2)
        Me.FullPanel.Controls.Add(Me.Panelstest)
        Me.FullPanel.Controls.Add(Me.TableLayoutPanel_MeterTlxData)
        Me.FullPanel.Controls.Add(Me.LabelPosStepper2)
        Me.FullPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FullPanel.Location = New System.Drawing.Point(0, 48)
        Me.FullPanel.Name = "FullPanel"
        Me.FullPanel.Size = New System.Drawing.Size(884, 541)
        Me.FullPanel.TabIndex = 23
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 2
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel10.Controls.Add(Me.LabelAdpOl, 1, 4)
        Me.TableLayoutPanel10.Controls.Add(Me.LabelAdpDef, 1, 3)
        Me.TableLayoutPanel10.Controls.Add(Me.LftClInhibithed, 0, 3)
        Me.TableLayoutPanel10.Controls.Add(Me.LabelFlagsAdapt, 0, 2)
        Me.TableLayoutPanel10.Controls.Add(Me.LabelFlagsClLoop, 0, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.LabelPosStepper, 1, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.LabelFaultType, 0, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.LabelDefault, 1, 1)
        Me.TableLayoutPanel10.Controls.Add(Me.LabelDeltaMin, 1, 2)
        Me.TableLayoutPanel10.Controls.Add(Me.LabelFaultFreez, 0, 4)
        Me.TableLayoutPanel10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(593, 335)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 6
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 28.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 18.0!))
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(286, 159)
        Me.TableLayoutPanel10.TabIndex = 34
        '
        'LabelAdpOl
        '
        Me.LabelAdpOl.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelAdpOl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAdpOl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelAdpOl.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAdpOl.Location = New System.Drawing.Point(188, 133)
        Me.LabelAdpOl.Margin = New System.Windows.Forms.Padding(3, 5, 0, 0)
        Me.LabelAdpOl.Name = "LabelAdpOl"
        Me.LabelAdpOl.Size = New System.Drawing.Size(98, 23)
        Me.LabelAdpOl.TabIndex = 39
        Me.LabelAdpOl.Text = "n.a."
        Me.LabelAdpOl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelAdpDef
        '
        Me.LabelAdpDef.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelAdpDef.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelAdpDef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelAdpDef.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAdpDef.Location = New System.Drawing.Point(188, 105)
        Me.LabelAdpDef.Margin = New System.Windows.Forms.Padding(3, 5, 0, 0)
        Me.LabelAdpDef.Name = "LabelAdpDef"
        Me.LabelAdpDef.Size = New System.Drawing.Size(98, 23)
        Me.LabelAdpDef.TabIndex = 38
        Me.LabelAdpDef.Text = "n.a."
        Me.LabelAdpDef.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LftClInhibithed
        '
        Me.LftClInhibithed.AutoSize = True
        Me.LftClInhibithed.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LftClInhibithed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LftClInhibithed.Location = New System.Drawing.Point(0, 100)
        Me.LftClInhibithed.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.LftClInhibithed.Name = "LftClInhibithed"
        Me.LftClInhibithed.Size = New System.Drawing.Size(182, 28)
        Me.LftClInhibithed.TabIndex = 36
        Me.LftClInhibithed.Text = "Closed loop inhib."
        Me.LftClInhibithed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFlagsAdapt
        '
        Me.LabelFlagsAdapt.AutoSize = True
        Me.LabelFlagsAdapt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFlagsAdapt.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFlagsAdapt.Location = New System.Drawing.Point(0, 72)
        Me.LabelFlagsAdapt.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.LabelFlagsAdapt.Name = "LabelFlagsAdapt"
        Me.LabelFlagsAdapt.Size = New System.Drawing.Size(182, 28)
        Me.LabelFlagsAdapt.TabIndex = 35
        Me.LabelFlagsAdapt.Text = "Adaptive ctrl status"
        Me.LabelFlagsAdapt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelFlagsClLoop
        '
        Me.LabelFlagsClLoop.AutoSize = True
        Me.LabelFlagsClLoop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFlagsClLoop.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFlagsClLoop.Location = New System.Drawing.Point(0, 0)
        Me.LabelFlagsClLoop.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.LabelFlagsClLoop.Name = "LabelFlagsClLoop"
        Me.LabelFlagsClLoop.Size = New System.Drawing.Size(182, 44)
        Me.LabelFlagsClLoop.TabIndex = 19
        Me.LabelFlagsClLoop.Text = "Closed loop:"
        Me.LabelFlagsClLoop.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelPosStepper
        '
        Me.LabelPosStepper.BackColor = System.Drawing.Color.White
        Me.LabelPosStepper.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPosStepper.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelPosStepper.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPosStepper.Location = New System.Drawing.Point(188, 5)
        Me.LabelPosStepper.Margin = New System.Windows.Forms.Padding(3, 5, 0, 0)
        Me.LabelPosStepper.Name = "LabelPosStepper"
        Me.LabelPosStepper.Size = New System.Drawing.Size(98, 39)
        Me.LabelPosStepper.TabIndex = 4
        Me.LabelPosStepper.Text = "9999"
        Me.LabelPosStepper.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFaultType
        '
        Me.LabelFaultType.AutoSize = True
        Me.LabelFaultType.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFaultType.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFaultType.Location = New System.Drawing.Point(0, 44)
        Me.LabelFaultType.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.LabelFaultType.Name = "LabelFaultType"
        Me.LabelFaultType.Size = New System.Drawing.Size(182, 28)
        Me.LabelFaultType.TabIndex = 33
        Me.LabelFaultType.Text = "Warning type"
        Me.LabelFaultType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDefault
        '
        Me.LabelDefault.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelDefault.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDefault.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDefault.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDefault.Location = New System.Drawing.Point(188, 49)
        Me.LabelDefault.Margin = New System.Windows.Forms.Padding(3, 5, 0, 0)
        Me.LabelDefault.Name = "LabelDefault"
        Me.LabelDefault.Size = New System.Drawing.Size(98, 23)
        Me.LabelDefault.TabIndex = 27
        Me.LabelDefault.Text = "n.a."
        Me.LabelDefault.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelDeltaMin
        '
        Me.LabelDeltaMin.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelDeltaMin.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDeltaMin.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelDeltaMin.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDeltaMin.Location = New System.Drawing.Point(188, 77)
        Me.LabelDeltaMin.Margin = New System.Windows.Forms.Padding(3, 5, 0, 0)
        Me.LabelDeltaMin.Name = "LabelDeltaMin"
        Me.LabelDeltaMin.Size = New System.Drawing.Size(98, 23)
        Me.LabelDeltaMin.TabIndex = 34
        Me.LabelDeltaMin.Text = "n.a."
        Me.LabelDeltaMin.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelFaultFreez
        '
        Me.LabelFaultFreez.AutoSize = True
        Me.LabelFaultFreez.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFaultFreez.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFaultFreez.Location = New System.Drawing.Point(0, 128)
        Me.LabelFaultFreez.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.LabelFaultFreez.Name = "LabelFaultFreez"
        Me.LabelFaultFreez.Size = New System.Drawing.Size(182, 28)
        Me.LabelFaultFreez.TabIndex = 37
        Me.LabelFaultFreez.Text = "Freez data stored"
        Me.LabelFaultFreez.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelResult
        '
        Me.LabelResult.BackColor = System.Drawing.Color.GreenYellow
        Me.LabelResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelResult.Font = New System.Drawing.Font("Arial", 22.0!, System.Drawing.FontStyle.Bold)
        Me.LabelResult.Location = New System.Drawing.Point(198, 477)
        Me.LabelResult.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.LabelResult.Name = "LabelResult"
        Me.LabelResult.Size = New System.Drawing.Size(230, 50)
        Me.LabelResult.TabIndex = 23
        Me.LabelResult.Text = "Fault type"
        Me.LabelResult.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelResult.Visible = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LabelFlags0Info, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelRegione, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelModMot, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelFlagsGasRun, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelStatus0, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.LabelStatusTitle, 0, 4)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(434, 171)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(151, 356)
        Me.TableLayoutPanel1.TabIndex = 32
        '
        'LabelFlags0Info
        '
        Me.LabelFlags0Info.BackColor = System.Drawing.Color.GreenYellow
        Me.LabelFlags0Info.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelFlags0Info.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFlags0Info.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFlags0Info.Location = New System.Drawing.Point(0, 0)
        Me.LabelFlags0Info.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LabelFlags0Info.Name = "LabelFlags0Info"
        Me.LabelFlags0Info.Size = New System.Drawing.Size(151, 38)
        Me.LabelFlags0Info.TabIndex = 20
        Me.LabelFlags0Info.Text = "LabelFlags0Info"
        Me.LabelFlags0Info.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelRegione
        '
        Me.LabelRegione.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelRegione.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelRegione.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelRegione.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRegione.Location = New System.Drawing.Point(0, 200)
        Me.LabelRegione.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LabelRegione.Name = "LabelRegione"
        Me.LabelRegione.Size = New System.Drawing.Size(151, 38)
        Me.LabelRegione.TabIndex = 28
        Me.LabelRegione.Text = "LabelRegione"
        Me.LabelRegione.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelModMot
        '
        Me.LabelModMot.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelModMot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelModMot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelModMot.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelModMot.Location = New System.Drawing.Point(0, 120)
        Me.LabelModMot.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LabelModMot.Name = "LabelModMot"
        Me.LabelModMot.Size = New System.Drawing.Size(151, 38)
        Me.LabelModMot.TabIndex = 29
        Me.LabelModMot.Text = "LabelModMot"
        Me.LabelModMot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelFlagsGasRun
        '
        Me.LabelFlagsGasRun.AutoSize = True
        Me.LabelFlagsGasRun.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFlagsGasRun.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelFlagsGasRun.Location = New System.Drawing.Point(0, 80)
        Me.LabelFlagsGasRun.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LabelFlagsGasRun.Name = "LabelFlagsGasRun"
        Me.LabelFlagsGasRun.Size = New System.Drawing.Size(151, 38)
        Me.LabelFlagsGasRun.TabIndex = 30
        Me.LabelFlagsGasRun.Text = "Modalità:"
        Me.LabelFlagsGasRun.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelStatus0
        '
        Me.LabelStatus0.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.LabelStatus0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelStatus0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStatus0.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelStatus0.Location = New System.Drawing.Point(0, 40)
        Me.LabelStatus0.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LabelStatus0.Name = "LabelStatus0"
        Me.LabelStatus0.Size = New System.Drawing.Size(151, 38)
        Me.LabelStatus0.TabIndex = 22
        Me.LabelStatus0.Text = "LabelStatus0"
        Me.LabelStatus0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelStatusTitle
        '
        Me.LabelStatusTitle.AutoSize = True
        Me.LabelStatusTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStatusTitle.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelStatusTitle.Location = New System.Drawing.Point(0, 160)
        Me.LabelStatusTitle.Margin = New System.Windows.Forms.Padding(0, 0, 0, 2)
        Me.LabelStatusTitle.Name = "LabelStatusTitle"
        Me.LabelStatusTitle.Size = New System.Drawing.Size(151, 38)
        Me.LabelStatusTitle.TabIndex = 31
        Me.LabelStatusTitle.Text = "Status:"
        Me.LabelStatusTitle.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LabelAdpt
        '
        Me.LabelAdpt.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.LabelAdpt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelAdpt.Location = New System.Drawing.Point(593, 497)
        Me.LabelAdpt.Margin = New System.Windows.Forms.Padding(5, 0, 5, 5)
        Me.LabelAdpt.Name = "LabelAdpt"
        Me.LabelAdpt.Size = New System.Drawing.Size(286, 30)
        Me.LabelAdpt.TabIndex = 26
        Me.LabelAdpt.Text = "Reset adattamento"
        Me.LabelAdpt.UseVisualStyleBackColor = True
        '
        'PanelEcuStatus
        '
        Me.PanelEcuStatus.BackColor = System.Drawing.Color.DarkOrange
        Me.PanelEcuStatus.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelEcuStatus.Controls.Add(Me.LabelTest1Title)
        Me.PanelEcuStatus.Controls.Add(Me.LabelReportCount)
        Me.PanelEcuStatus.Controls.Add(Me.LabelTest1Delta)
        Me.PanelEcuStatus.Controls.Add(Me.PictureResult1)
        Me.PanelEcuStatus.Controls.Add(Me.LabelWaterT)
        Me.PanelEcuStatus.Controls.Add(Me.LabelVarTestStepper1)
        Me.PanelEcuStatus.Controls.Add(Me.LabelTest1)
        Me.PanelEcuStatus.Controls.Add(Me.LabelTimer2)
        Me.PanelEcuStatus.Controls.Add(Me.LabelStepperTest1)
        Me.PanelEcuStatus.Controls.Add(Me.LabelPosStepper1Delta)
        Me.PanelEcuStatus.Controls.Add(Me.PictureResult3)
        Me.PanelEcuStatus.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PanelEcuStatus.Location = New System.Drawing.Point(5, 171)
        Me.PanelEcuStatus.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.PanelEcuStatus.Name = "PanelEcuStatus"
        Me.PanelEcuStatus.Size = New System.Drawing.Size(423, 140)
        Me.PanelEcuStatus.TabIndex = 8
        '
        'LabelTest1Title
        '
        Me.LabelTest1Title.AutoSize = True
        Me.LabelTest1Title.BackColor = System.Drawing.Color.Black
        Me.LabelTest1Title.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTest1Title.ForeColor = System.Drawing.Color.White
        Me.LabelTest1Title.Location = New System.Drawing.Point(3, 3)
        Me.LabelTest1Title.Margin = New System.Windows.Forms.Padding(3)
        Me.LabelTest1Title.Name = "LabelTest1Title"
        Me.LabelTest1Title.Padding = New System.Windows.Forms.Padding(3)
        Me.LabelTest1Title.Size = New System.Drawing.Size(56, 25)
        Me.LabelTest1Title.TabIndex = 15
        Me.LabelTest1Title.Text = "Status:"
        '
        'LabelReportCount
        '
        Me.LabelReportCount.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelReportCount.Location = New System.Drawing.Point(307, 19)
        Me.LabelReportCount.Name = "LabelReportCount"
        Me.LabelReportCount.Size = New System.Drawing.Size(110, 21)
        Me.LabelReportCount.TabIndex = 14
        Me.LabelReportCount.Text = "Sweep count"
        '
        'LabelTest1Delta
        '
        Me.LabelTest1Delta.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTest1Delta.Location = New System.Drawing.Point(192, 19)
        Me.LabelTest1Delta.Name = "LabelTest1Delta"
        Me.LabelTest1Delta.Size = New System.Drawing.Size(109, 21)
        Me.LabelTest1Delta.TabIndex = 13
        Me.LabelTest1Delta.Text = "Timer"
        Me.LabelTest1Delta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureResult1
        '
        Me.PictureResult1.Location = New System.Drawing.Point(10, 44)
        Me.PictureResult1.Name = "PictureResult1"
        Me.PictureResult1.Size = New System.Drawing.Size(50, 85)
        Me.PictureResult1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureResult1.TabIndex = 12
        Me.PictureResult1.TabStop = False
        '
        'LabelWaterT
        '
        Me.LabelWaterT.AutoSize = True
        Me.LabelWaterT.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelWaterT.Location = New System.Drawing.Point(92, 54)
        Me.LabelWaterT.Name = "LabelWaterT"
        Me.LabelWaterT.Size = New System.Drawing.Size(94, 21)
        Me.LabelWaterT.TabIndex = 10
        Me.LabelWaterT.Text = "Water temp"
        '
        'LabelVarTestStepper1
        '
        Me.LabelVarTestStepper1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelVarTestStepper1.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelVarTestStepper1.Location = New System.Drawing.Point(192, 44)
        Me.LabelVarTestStepper1.Name = "LabelVarTestStepper1"
        Me.LabelVarTestStepper1.Size = New System.Drawing.Size(109, 41)
        Me.LabelVarTestStepper1.TabIndex = 0
        Me.LabelVarTestStepper1.Text = "0"
        Me.LabelVarTestStepper1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTest1
        '
        Me.LabelTest1.AutoSize = True
        Me.LabelTest1.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelTest1.Location = New System.Drawing.Point(307, 54)
        Me.LabelTest1.Name = "LabelTest1"
        Me.LabelTest1.Size = New System.Drawing.Size(92, 21)
        Me.LabelTest1.TabIndex = 1
        Me.LabelTest1.Text = "Var Tester"
        '
        'LabelTimer2
        '
        Me.LabelTimer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTimer2.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTimer2.Location = New System.Drawing.Point(192, 88)
        Me.LabelTimer2.Name = "LabelTimer2"
        Me.LabelTimer2.Size = New System.Drawing.Size(109, 41)
        Me.LabelTimer2.TabIndex = 5
        Me.LabelTimer2.Text = "0"
        Me.LabelTimer2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelStepperTest1
        '
        Me.LabelStepperTest1.AutoSize = True
        Me.LabelStepperTest1.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelStepperTest1.Location = New System.Drawing.Point(307, 98)
        Me.LabelStepperTest1.Name = "LabelStepperTest1"
        Me.LabelStepperTest1.Size = New System.Drawing.Size(115, 21)
        Me.LabelStepperTest1.TabIndex = 8
        Me.LabelStepperTest1.Text = "Stepper test 1"
        '
        'LabelPosStepper1Delta
        '
        Me.LabelPosStepper1Delta.AutoSize = True
        Me.LabelPosStepper1Delta.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelPosStepper1Delta.Location = New System.Drawing.Point(75, 98)
        Me.LabelPosStepper1Delta.Name = "LabelPosStepper1Delta"
        Me.LabelPosStepper1Delta.Size = New System.Drawing.Size(111, 21)
        Me.LabelPosStepper1Delta.TabIndex = 9
        Me.LabelPosStepper1Delta.Text = "Pos. stepper"
        '
        'PictureResult3
        '
        Me.PictureResult3.Location = New System.Drawing.Point(10, 44)
        Me.PictureResult3.Name = "PictureResult3"
        Me.PictureResult3.Size = New System.Drawing.Size(59, 85)
        Me.PictureResult3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureResult3.TabIndex = 13
        Me.PictureResult3.TabStop = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.LabelFlagsTimeSlot, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelTimeSlotTest1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelStatus, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.LabelTimeSlot, 1, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(-2, 477)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(420, 50)
        Me.TableLayoutPanel2.TabIndex = 18
        '
        'LabelFlagsTimeSlot
        '
        Me.LabelFlagsTimeSlot.AutoSize = True
        Me.LabelFlagsTimeSlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelFlagsTimeSlot.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFlagsTimeSlot.Location = New System.Drawing.Point(276, 0)
        Me.LabelFlagsTimeSlot.Name = "LabelFlagsTimeSlot"
        Me.LabelFlagsTimeSlot.Size = New System.Drawing.Size(141, 25)
        Me.LabelFlagsTimeSlot.TabIndex = 19
        Me.LabelFlagsTimeSlot.Text = "Time test n. 2"
        Me.LabelFlagsTimeSlot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTimeSlotTest1
        '
        Me.LabelTimeSlotTest1.AutoSize = True
        Me.LabelTimeSlotTest1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTimeSlotTest1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTimeSlotTest1.Location = New System.Drawing.Point(3, 0)
        Me.LabelTimeSlotTest1.Name = "LabelTimeSlotTest1"
        Me.LabelTimeSlotTest1.Size = New System.Drawing.Size(267, 25)
        Me.LabelTimeSlotTest1.TabIndex = 18
        Me.LabelTimeSlotTest1.Text = "Time test n.1"
        Me.LabelTimeSlotTest1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelStatus
        '
        Me.LabelStatus.AutoSize = True
        Me.LabelStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelStatus.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelStatus.Location = New System.Drawing.Point(3, 25)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(267, 25)
        Me.LabelStatus.TabIndex = 17
        Me.LabelStatus.Text = "LabelStatus"
        Me.LabelStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTimeSlot
        '
        Me.LabelTimeSlot.AutoSize = True
        Me.LabelTimeSlot.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelTimeSlot.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTimeSlot.Location = New System.Drawing.Point(276, 25)
        Me.LabelTimeSlot.Name = "LabelTimeSlot"
        Me.LabelTimeSlot.Size = New System.Drawing.Size(141, 25)
        Me.LabelTimeSlot.TabIndex = 10
        Me.LabelTimeSlot.Text = "LabelTimeSlot"
        Me.LabelTimeSlot.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panelstest
        '
        Me.Panelstest.BackColor = System.Drawing.Color.Transparent
        Me.Panelstest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panelstest.Controls.Add(Me.LabelTest2Title)
        Me.Panelstest.Controls.Add(Me.LabelReportCount2)
        Me.Panelstest.Controls.Add(Me.LabelTest2Delta)
        Me.Panelstest.Controls.Add(Me.PictureResult2)
        Me.Panelstest.Controls.Add(Me.LabelStepperTest2)
        Me.Panelstest.Controls.Add(Me.LabelWaterT2)
        Me.Panelstest.Controls.Add(Me.LabelTest2)
        Me.Panelstest.Controls.Add(Me.Label1Timer2)
        Me.Panelstest.Controls.Add(Me.Label1Timer1)
        Me.Panelstest.Controls.Add(Me.LabelPosStepper2Delta)
        Me.Panelstest.Controls.Add(Me.PictureResult4)
        Me.Panelstest.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panelstest.Location = New System.Drawing.Point(5, 324)
        Me.Panelstest.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.Panelstest.Name = "Panelstest"
        Me.Panelstest.Size = New System.Drawing.Size(423, 140)
        Me.Panelstest.TabIndex = 9
        '
        'LabelTest2Title
        '
        Me.LabelTest2Title.AutoSize = True
        Me.LabelTest2Title.BackColor = System.Drawing.Color.Black
        Me.LabelTest2Title.Font = New System.Drawing.Font("Arial", 10.0!, System.Drawing.FontStyle.Bold)
        Me.LabelTest2Title.ForeColor = System.Drawing.Color.White
        Me.LabelTest2Title.Location = New System.Drawing.Point(3, 3)
        Me.LabelTest2Title.Margin = New System.Windows.Forms.Padding(3)
        Me.LabelTest2Title.Name = "LabelTest2Title"
        Me.LabelTest2Title.Padding = New System.Windows.Forms.Padding(3)
        Me.LabelTest2Title.Size = New System.Drawing.Size(58, 25)
        Me.LabelTest2Title.TabIndex = 16
        Me.LabelTest2Title.Text = "Test n.1"
        '
        'LabelReportCount2
        '
        Me.LabelReportCount2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelReportCount2.Location = New System.Drawing.Point(307, 19)
        Me.LabelReportCount2.Name = "LabelReportCount2"
        Me.LabelReportCount2.Size = New System.Drawing.Size(110, 21)
        Me.LabelReportCount2.TabIndex = 17
        Me.LabelReportCount2.Text = "Sweep count"
        '
        'LabelTest2Delta
        '
        Me.LabelTest2Delta.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTest2Delta.Location = New System.Drawing.Point(192, 19)
        Me.LabelTest2Delta.Name = "LabelTest2Delta"
        Me.LabelTest2Delta.Size = New System.Drawing.Size(109, 21)
        Me.LabelTest2Delta.TabIndex = 16
        Me.LabelTest2Delta.Text = "Timer"
        Me.LabelTest2Delta.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PictureResult2
        '
        Me.PictureResult2.Location = New System.Drawing.Point(10, 44)
        Me.PictureResult2.Name = "PictureResult2"
        Me.PictureResult2.Size = New System.Drawing.Size(50, 85)
        Me.PictureResult2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureResult2.TabIndex = 10
        Me.PictureResult2.TabStop = False
        '
        'LabelStepperTest2
        '
        Me.LabelStepperTest2.AutoSize = True
        Me.LabelStepperTest2.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelStepperTest2.Location = New System.Drawing.Point(307, 98)
        Me.LabelStepperTest2.Name = "LabelStepperTest2"
        Me.LabelStepperTest2.Size = New System.Drawing.Size(115, 21)
        Me.LabelStepperTest2.TabIndex = 15
        Me.LabelStepperTest2.Text = "Stepper test 2"
        '
        'LabelWaterT2
        '
        Me.LabelWaterT2.AutoSize = True
        Me.LabelWaterT2.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelWaterT2.Location = New System.Drawing.Point(92, 54)
        Me.LabelWaterT2.Name = "LabelWaterT2"
        Me.LabelWaterT2.Size = New System.Drawing.Size(94, 21)
        Me.LabelWaterT2.TabIndex = 12
        Me.LabelWaterT2.Text = "Water temp"
        '
        'LabelTest2
        '
        Me.LabelTest2.AutoSize = True
        Me.LabelTest2.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelTest2.Location = New System.Drawing.Point(307, 54)
        Me.LabelTest2.Name = "LabelTest2"
        Me.LabelTest2.Size = New System.Drawing.Size(92, 21)
        Me.LabelTest2.TabIndex = 14
        Me.LabelTest2.Text = "Var Tester 2"
        '
        'Label1Timer2
        '
        Me.Label1Timer2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1Timer2.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1Timer2.Location = New System.Drawing.Point(192, 44)
        Me.Label1Timer2.Name = "Label1Timer2"
        Me.Label1Timer2.Size = New System.Drawing.Size(109, 41)
        Me.Label1Timer2.TabIndex = 6
        Me.Label1Timer2.Text = "0"
        Me.Label1Timer2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1Timer1
        '
        Me.Label1Timer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1Timer1.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1Timer1.Location = New System.Drawing.Point(192, 88)
        Me.Label1Timer1.Name = "Label1Timer1"
        Me.Label1Timer1.Size = New System.Drawing.Size(109, 41)
        Me.Label1Timer1.TabIndex = 7
        Me.Label1Timer1.Text = "0"
        Me.Label1Timer1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPosStepper2Delta
        '
        Me.LabelPosStepper2Delta.AutoSize = True
        Me.LabelPosStepper2Delta.Font = New System.Drawing.Font("Arial", 12.0!)
        Me.LabelPosStepper2Delta.Location = New System.Drawing.Point(75, 98)
        Me.LabelPosStepper2Delta.Name = "LabelPosStepper2Delta"
        Me.LabelPosStepper2Delta.Size = New System.Drawing.Size(111, 21)
        Me.LabelPosStepper2Delta.TabIndex = 11
        Me.LabelPosStepper2Delta.Text = "Pos. stepper"
        '
        'PictureResult4
        '
        Me.PictureResult4.Location = New System.Drawing.Point(10, 44)
        Me.PictureResult4.Name = "PictureResult4"
        Me.PictureResult4.Size = New System.Drawing.Size(59, 85)
        Me.PictureResult4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureResult4.TabIndex = 14
        Me.PictureResult4.TabStop = False
        '
        'TableLayoutPanel_MeterTlxData
        '
        Me.TableLayoutPanel_MeterTlxData.ColumnCount = 3
        Me.TableLayoutPanel_MeterTlxData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_MeterTlxData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_MeterTlxData.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel_MeterTlxData.Controls.Add(Me.MaxMetersWaterT, 0, 0)
        Me.TableLayoutPanel_MeterTlxData.Controls.Add(Me.MaxMetersTH, 2, 0)
        Me.TableLayoutPanel_MeterTlxData.Controls.Add(Me.MaxMetersTPS, 1, 0)
        Me.TableLayoutPanel_MeterTlxData.Controls.Add(Me.MaxMetersRPM, 2, 1)
        Me.TableLayoutPanel_MeterTlxData.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel_MeterTlxData.Name = "TableLayoutPanel_MeterTlxData"
        Me.TableLayoutPanel_MeterTlxData.RowCount = 2
        Me.TableLayoutPanel_MeterTlxData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel_MeterTlxData.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 175.0!))
        Me.TableLayoutPanel_MeterTlxData.Size = New System.Drawing.Size(884, 341)
        Me.TableLayoutPanel_MeterTlxData.TabIndex = 7
        '
        'MaxMetersWaterT
        '
        Me.MaxMetersWaterT.ArrowAngleSpan = 100
        Me.MaxMetersWaterT.BackColor = System.Drawing.Color.Linen
        Me.MaxMetersWaterT.BackColor_OverTh = System.Drawing.Color.Red
        Me.MaxMetersWaterT.EnableChangeBackColor = False
        Me.MaxMetersWaterT.Font = New System.Drawing.Font("Arial", 14.25!)
        Me.MaxMetersWaterT.Formato = "0"
        Me.MaxMetersWaterT.Location = New System.Drawing.Point(5, 5)
        Me.MaxMetersWaterT.Margin = New System.Windows.Forms.Padding(5, 5, 3, 3)
        Me.MaxMetersWaterT.Max = 120.0!
        Me.MaxMetersWaterT.Min = -30.0!
        Me.MaxMetersWaterT.Name = "MaxMetersWaterT"
        Me.MaxMetersWaterT.NumBars = 6
        Me.MaxMetersWaterT.RealValue = 60.0!
        Me.MaxMetersWaterT.RealValueToPrint = 60.0!
        Me.MaxMetersWaterT.Size = New System.Drawing.Size(286, 158)
        Me.MaxMetersWaterT.StartAngle = 180
        Me.MaxMetersWaterT.StopAngle = 0
        Me.MaxMetersWaterT.StoredMax = 0.0!
        Me.MaxMetersWaterT.StoreMax = False
        Me.MaxMetersWaterT.StoreMaxArrowColor = System.Drawing.Color.Red
        Me.MaxMetersWaterT.TabIndex = 6
        Me.MaxMetersWaterT.TextColor = System.Drawing.Color.Black
        Me.MaxMetersWaterT.TextDescription = "T. water"
        Me.MaxMetersWaterT.TextUnit = "°"
        Me.MaxMetersWaterT.ThChangeBackColor = 0.0!
        Me.MaxMetersWaterT.Value = 60.0!
        '
        'MaxMetersTH
        '
        Me.MaxMetersTH.ArrowAngleSpan = 100
        Me.MaxMetersTH.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.MaxMetersTH.BackColor_OverTh = System.Drawing.Color.GreenYellow
        Me.MaxMetersTH.EnableChangeBackColor = True
        Me.MaxMetersTH.Font = New System.Drawing.Font("Arial", 14.25!)
        Me.MaxMetersTH.Location = New System.Drawing.Point(593, 5)
        Me.MaxMetersTH.Margin = New System.Windows.Forms.Padding(5, 5, 3, 3)
        Me.MaxMetersTH.Max = 1.0!
        Me.MaxMetersTH.Min = 0.0!
        Me.MaxMetersTH.Name = "MaxMetersTH"
        Me.MaxMetersTH.NumBars = 6
        Me.MaxMetersTH.RealValue = 0.6!
        Me.MaxMetersTH.RealValueToPrint = 0.6!
        Me.MaxMetersTH.Size = New System.Drawing.Size(286, 158)
        Me.MaxMetersTH.StartAngle = 180
        Me.MaxMetersTH.StopAngle = 0
        Me.MaxMetersTH.StoredMax = 0.0!
        Me.MaxMetersTH.StoreMax = False
        Me.MaxMetersTH.StoreMaxArrowColor = System.Drawing.Color.Red
        Me.MaxMetersTH.TabIndex = 1
        Me.MaxMetersTH.TextColor = System.Drawing.Color.Black
        Me.MaxMetersTH.TextDescription = "TH"
        Me.MaxMetersTH.TextUnit = "V"
        Me.MaxMetersTH.ThChangeBackColor = 0.5!
        Me.MaxMetersTH.Value = 0.6!
        '
        'MaxMetersTPS
        '
        Me.MaxMetersTPS.ArrowAngleSpan = 100
        Me.MaxMetersTPS.BackColor = System.Drawing.Color.Linen
        Me.MaxMetersTPS.BackColor_OverTh = System.Drawing.Color.Red
        Me.MaxMetersTPS.EnableChangeBackColor = False
        Me.MaxMetersTPS.Font = New System.Drawing.Font("Arial", 14.25!)
        Me.MaxMetersTPS.Formato = "0"
        Me.MaxMetersTPS.Location = New System.Drawing.Point(299, 5)
        Me.MaxMetersTPS.Margin = New System.Windows.Forms.Padding(5, 5, 3, 3)
        Me.MaxMetersTPS.Max = 5.0!
        Me.MaxMetersTPS.Min = 0.0!
        Me.MaxMetersTPS.Name = "MaxMetersTPS"
        Me.MaxMetersTPS.NumBars = 6
        Me.MaxMetersTPS.RealValue = 1.5!
        Me.MaxMetersTPS.RealValueToPrint = 1.5!
        Me.MaxMetersTPS.Size = New System.Drawing.Size(286, 158)
        Me.MaxMetersTPS.StartAngle = 180
        Me.MaxMetersTPS.StopAngle = 0
        Me.MaxMetersTPS.StoredMax = 0.0!
        Me.MaxMetersTPS.StoreMax = False
        Me.MaxMetersTPS.StoreMaxArrowColor = System.Drawing.Color.Red
        Me.MaxMetersTPS.TabIndex = 5
        Me.MaxMetersTPS.TextColor = System.Drawing.Color.Black
        Me.MaxMetersTPS.TextDescription = "TPS"
        Me.MaxMetersTPS.TextUnit = "V"
        Me.MaxMetersTPS.ThChangeBackColor = 0.0!
        Me.MaxMetersTPS.Value = 1.5!
        '
        'MaxMetersRPM
        '
        Me.MaxMetersRPM.ArrowAngleSpan = 100
        Me.MaxMetersRPM.BackColor = System.Drawing.Color.Linen
        Me.MaxMetersRPM.BackColor_OverTh = System.Drawing.Color.Red
        Me.MaxMetersRPM.Decimals = 0
        Me.MaxMetersRPM.EnableChangeBackColor = False
        Me.MaxMetersRPM.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaxMetersRPM.Formato = "0"
        Me.MaxMetersRPM.Location = New System.Drawing.Point(593, 171)
        Me.MaxMetersRPM.Margin = New System.Windows.Forms.Padding(5, 5, 3, 3)
        Me.MaxMetersRPM.Max = 8000.0!
        Me.MaxMetersRPM.Min = 0.0!
        Me.MaxMetersRPM.Name = "MaxMetersRPM"
        Me.MaxMetersRPM.NumBars = 5
        Me.MaxMetersRPM.RealValue = 2500.0!
        Me.MaxMetersRPM.RealValueToPrint = 2500.0!
        Me.MaxMetersRPM.Size = New System.Drawing.Size(286, 158)
        Me.MaxMetersRPM.StartAngle = 180
        Me.MaxMetersRPM.StopAngle = 0
        Me.MaxMetersRPM.StoredMax = 0.0!
        Me.MaxMetersRPM.StoreMax = False
        Me.MaxMetersRPM.StoreMaxArrowColor = System.Drawing.Color.Red
        Me.MaxMetersRPM.TabIndex = 0
        Me.MaxMetersRPM.TextColor = System.Drawing.Color.Black
        Me.MaxMetersRPM.TextDescription = "RPM"
        Me.MaxMetersRPM.ThChangeBackColor = 0.0!
        Me.MaxMetersRPM.Value = 2500.0!
        '
        'LabelPosStepper2
        '
        Me.LabelPosStepper2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LabelPosStepper2.Font = New System.Drawing.Font("Arial", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPosStepper2.Location = New System.Drawing.Point(0, 0)
        Me.LabelPosStepper2.Name = "LabelPosStepper2"
        Me.LabelPosStepper2.Size = New System.Drawing.Size(884, 541)
        Me.LabelPosStepper2.TabIndex = 35
        Me.LabelPosStepper2.Text = "Label2"
        Me.LabelPosStepper2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form_Calibra
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 21.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 589)
        Me.Controls.Add(Me.PictureLambda)
        Me.Controls.Add(Me.PanelTest)
        Me.Controls.Add(Me.PictureExport)
        Me.Controls.Add(Me.FullPanel)
        Me.Controls.Add(Me.PictureFlash1)
        Me.Controls.Add(Me.PictureFlash2)
        Me.Controls.Add(Me.PictureFlash4)
        Me.Controls.Add(Me.Label_ResultCount)
        Me.Controls.Add(Me.PictureFlash3)
        Me.Controls.Add(Me.Title_Label)
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(900, 590)
        Me.Name = "Form_Calibra"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Calibra Stepper"
        CType(Me.PictureFlash1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureFlash2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureFlash3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureFlash4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelTest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureLambda, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FullPanel.ResumeLayout(False)
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.TableLayoutPanel10.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.PanelEcuStatus.ResumeLayout(False)
        Me.PanelEcuStatus.PerformLayout()
        CType(Me.PictureResult1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureResult3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.Panelstest.ResumeLayout(False)
        Me.Panelstest.PerformLayout()
        CType(Me.PictureResult2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureResult4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel_MeterTlxData.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MaxMetersRPM As CommonLib.MaxMetersV
    Friend WithEvents MaxMetersTH As CommonLib.MaxMetersV
    Friend WithEvents LabelTest1 As System.Windows.Forms.Label
    Friend WithEvents LabelVarTestStepper1 As System.Windows.Forms.Label
    Friend WithEvents Title_Label As System.Windows.Forms.Label
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents Label_ResultCount As System.Windows.Forms.Label
    Friend WithEvents MaxMetersTPS As CommonLib.MaxMetersV
    Friend WithEvents MaxMetersWaterT As CommonLib.MaxMetersV
    Friend WithEvents LabelPosStepper As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel_MeterTlxData As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LabelTimer2 As System.Windows.Forms.Label
    Friend WithEvents Label1Timer1 As System.Windows.Forms.Label
    Friend WithEvents Label1Timer2 As System.Windows.Forms.Label
    Friend WithEvents LabelStepperTest1 As System.Windows.Forms.Label
    Friend WithEvents LabelPosStepper1Delta As System.Windows.Forms.Label
    Friend WithEvents LabelWaterT As System.Windows.Forms.Label
    Friend WithEvents LabelWaterT2 As System.Windows.Forms.Label
    Friend WithEvents LabelPosStepper2Delta As System.Windows.Forms.Label
    Friend WithEvents LabelStepperTest2 As System.Windows.Forms.Label
    Friend WithEvents LabelTest2 As System.Windows.Forms.Label
    Friend WithEvents PanelEcuStatus As System.Windows.Forms.Panel
    Friend WithEvents PictureFlash1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureResult1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panelstest As System.Windows.Forms.Panel
    Friend WithEvents PictureFlash2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureResult2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTimeSlot As System.Windows.Forms.Label
    Friend WithEvents PictureResult3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureResult4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureFlash3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureFlash4 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelFlagsTimeSlot As System.Windows.Forms.Label
    Friend WithEvents LabelTimeSlotTest1 As System.Windows.Forms.Label
    Friend WithEvents LabelFlagsClLoop As System.Windows.Forms.Label
    Friend WithEvents LabelFlags0Info As System.Windows.Forms.Label
    Friend WithEvents LabelStatus0 As System.Windows.Forms.Label
    Friend WithEvents FullPanel As PanelResize
    Friend WithEvents LabelResult As System.Windows.Forms.Label
    Friend WithEvents LabelAdpt As System.Windows.Forms.Button
    Friend WithEvents PictureExport As System.Windows.Forms.PictureBox
    Friend WithEvents LabelReportCount As System.Windows.Forms.Label
    Friend WithEvents LabelTest1Delta As System.Windows.Forms.Label
    Friend WithEvents LabelReportCount2 As System.Windows.Forms.Label
    Friend WithEvents LabelTest2Delta As System.Windows.Forms.Label
    Friend WithEvents PanelTest As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTest1Title As System.Windows.Forms.Label
    Friend WithEvents LabelTest2Title As System.Windows.Forms.Label
    Friend WithEvents LabelDefault As System.Windows.Forms.Label
    Friend WithEvents LabelModMot As System.Windows.Forms.Label
    Friend WithEvents LabelRegione As System.Windows.Forms.Label
    Friend WithEvents LabelFaultType As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelFlagsGasRun As System.Windows.Forms.Label
    Friend WithEvents LabelStatusTitle As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelAdpOl As System.Windows.Forms.Label
    Friend WithEvents LabelAdpDef As System.Windows.Forms.Label
    Friend WithEvents LftClInhibithed As System.Windows.Forms.Label
    Friend WithEvents LabelFlagsAdapt As System.Windows.Forms.Label
    Friend WithEvents LabelDeltaMin As System.Windows.Forms.Label
    Friend WithEvents LabelFaultFreez As System.Windows.Forms.Label
    Friend WithEvents PictureLambda As System.Windows.Forms.PictureBox
    Friend WithEvents LabelPosStepper2 As System.Windows.Forms.Label
End Class
End Namespace
