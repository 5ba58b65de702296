<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_GridMod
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_GridMod))
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TextBoxNewValue = New System.Windows.Forms.TextBox()
        Me.RadioButtonAdd = New System.Windows.Forms.RadioButton()
        Me.RadioButtonAddPerc = New System.Windows.Forms.RadioButton()
        Me.RadioButtonSetValue = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonStarter = New System.Windows.Forms.Button()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.PictureBoxSelection = New System.Windows.Forms.PictureBox()
        Me.ButtonSelectionPrev = New System.Windows.Forms.Button()
        Me.ButtonSelectionNext = New System.Windows.Forms.Button()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.PanelLiveTablePoints = New System.Windows.Forms.Panel()
        Me.ButtonStarterAddRow = New System.Windows.Forms.Button()
        Me.ButtonResetAllPoints = New System.Windows.Forms.Button()
        Me.CheckBoxPunteggiatura = New System.Windows.Forms.CheckBox()
        Me.TimerCopyMulSel = New System.Windows.Forms.Timer(Me.components)
        Me.ButtonSetValueDotOrLine = New System.Windows.Forms.Button()
        Me.TextBoxNewValueDot = New System.Windows.Forms.TextBox()
        Me.ButtonSetValueDotOrLine2 = New System.Windows.Forms.Button()
        Me.LabelCenteredTableModify = New System.Windows.Forms.Label()
        Me.PanelTablePoints = New System.Windows.Forms.Panel()
        Me.PanelTableInterp = New System.Windows.Forms.Panel()
        Me.LinkLabelHelpInterpola = New System.Windows.Forms.LinkLabel()
        Me.ButtonDoInterpola = New System.Windows.Forms.Button()
        Me.ButtonAutoGenInterpPunti = New System.Windows.Forms.Button()
        Me.DataGridViewPoints = New System.Windows.Forms.DataGridView()
        Me.LabelPointsInterpolation = New System.Windows.Forms.Label()
        Me.PanelTableFunct2Modify = New System.Windows.Forms.Panel()
        Me.NumericUpDownFunct2Value = New System.Windows.Forms.NumericUpDown()
        Me.ButtonResetAllValues = New System.Windows.Forms.Button()
        Me.PanelTargetTable = New System.Windows.Forms.Panel()
        Me.LabelSelectedValue = New System.Windows.Forms.Label()
        Me.LabelSelectedTitle = New System.Windows.Forms.Label()
        Me.LinkLabelSelectAll = New System.Windows.Forms.LinkLabel()
        Me.LabelRangeMinVal = New System.Windows.Forms.Label()
        Me.LabelRangeMaxVal = New System.Windows.Forms.Label()
        Me.TextBoxRangeMinVal = New System.Windows.Forms.TextBox()
        Me.TextBoxRangeMaxVal = New System.Windows.Forms.TextBox()
        Me.pictureBoxFrecCoeff = New System.Windows.Forms.PictureBox()
        Me.pictureBoxLineaMezziPulegge = New System.Windows.Forms.PictureBox()
        Me.PictureBoxTargetTable = New System.Windows.Forms.PictureBox()
        Me.ButtonSetValueTarget = New System.Windows.Forms.Button()
        Me.CheckBoxNoPerturb = New System.Windows.Forms.CheckBox()
        Me.GroupBoxDotOptions = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanelDot = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        CType(Me.PictureBoxSelection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLiveTablePoints.SuspendLayout()
        Me.PanelTablePoints.SuspendLayout()
        Me.PanelTableInterp.SuspendLayout()
        CType(Me.DataGridViewPoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTableFunct2Modify.SuspendLayout()
        CType(Me.NumericUpDownFunct2Value, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelTargetTable.SuspendLayout()
        CType(Me.pictureBoxFrecCoeff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBoxLineaMezziPulegge, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxTargetTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxDotOptions.SuspendLayout()
        Me.TableLayoutPanelDot.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxNewValue
        '
        Me.TextBoxNewValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxNewValue.Location = New System.Drawing.Point(0, 220)
        Me.TextBoxNewValue.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.TextBoxNewValue.Name = "TextBoxNewValue"
        Me.TextBoxNewValue.Size = New System.Drawing.Size(130, 29)
        Me.TextBoxNewValue.TabIndex = 100
        Me.TextBoxNewValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'RadioButtonAdd
        '
        Me.RadioButtonAdd.AutoSize = True
        Me.RadioButtonAdd.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonAdd.Location = New System.Drawing.Point(0, 115)
        Me.RadioButtonAdd.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.RadioButtonAdd.Name = "RadioButtonAdd"
        Me.RadioButtonAdd.Size = New System.Drawing.Size(55, 24)
        Me.RadioButtonAdd.TabIndex = 810
        Me.RadioButtonAdd.TabStop = True
        Me.RadioButtonAdd.Text = "Add"
        Me.RadioButtonAdd.UseVisualStyleBackColor = True
        '
        'RadioButtonAddPerc
        '
        Me.RadioButtonAddPerc.AutoSize = True
        Me.RadioButtonAddPerc.Checked = True
        Me.RadioButtonAddPerc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonAddPerc.Location = New System.Drawing.Point(0, 139)
        Me.RadioButtonAddPerc.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.RadioButtonAddPerc.Name = "RadioButtonAddPerc"
        Me.RadioButtonAddPerc.Size = New System.Drawing.Size(59, 24)
        Me.RadioButtonAddPerc.TabIndex = 811
        Me.RadioButtonAddPerc.TabStop = True
        Me.RadioButtonAddPerc.Text = "Add%"
        Me.RadioButtonAddPerc.UseVisualStyleBackColor = True
        '
        'RadioButtonSetValue
        '
        Me.RadioButtonSetValue.AutoSize = True
        Me.RadioButtonSetValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButtonSetValue.Location = New System.Drawing.Point(0, 163)
        Me.RadioButtonSetValue.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.RadioButtonSetValue.Name = "RadioButtonSetValue"
        Me.RadioButtonSetValue.Size = New System.Drawing.Size(79, 24)
        Me.RadioButtonSetValue.TabIndex = 812
        Me.RadioButtonSetValue.TabStop = True
        Me.RadioButtonSetValue.Text = "SetValue"
        Me.RadioButtonSetValue.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(30, 2)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 28)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Label1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Margin = New System.Windows.Forms.Padding(0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(130, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Modify"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 0)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 24)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Value Reset"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonOK
        '
        Me.ButtonOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonOK.Location = New System.Drawing.Point(0, 27)
        Me.ButtonOK.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(130, 32)
        Me.ButtonOK.TabIndex = 600
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonStarter
        '
        Me.ButtonStarter.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonStarter.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonStarter.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonStarter.Location = New System.Drawing.Point(0, 251)
        Me.ButtonStarter.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ButtonStarter.Name = "ButtonStarter"
        Me.ButtonStarter.Size = New System.Drawing.Size(130, 32)
        Me.ButtonStarter.TabIndex = 102
        Me.ButtonStarter.Text = "NEXT"
        Me.ButtonStarter.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(0, 187)
        Me.RadioButton1.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(73, 24)
        Me.RadioButton1.TabIndex = 813
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Paste"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'PictureBoxSelection
        '
        Me.PictureBoxSelection.BackgroundImage = CType(resources.GetObject("PictureBoxSelection.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxSelection.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PictureBoxSelection.Location = New System.Drawing.Point(3, 34)
        Me.PictureBoxSelection.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.PictureBoxSelection.Name = "PictureBoxSelection"
        Me.PictureBoxSelection.Size = New System.Drawing.Size(24, 28)
        Me.PictureBoxSelection.TabIndex = 1003
        Me.PictureBoxSelection.TabStop = False
        '
        'ButtonSelectionPrev
        '
        Me.ButtonSelectionPrev.Image = CType(resources.GetObject("ButtonSelectionPrev.Image"), System.Drawing.Image)
        Me.ButtonSelectionPrev.Location = New System.Drawing.Point(30, 34)
        Me.ButtonSelectionPrev.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.ButtonSelectionPrev.Name = "ButtonSelectionPrev"
        Me.ButtonSelectionPrev.Size = New System.Drawing.Size(45, 45)
        Me.ButtonSelectionPrev.TabIndex = 800
        Me.ButtonSelectionPrev.UseVisualStyleBackColor = True
        '
        'ButtonSelectionNext
        '
        Me.ButtonSelectionNext.Image = CType(resources.GetObject("ButtonSelectionNext.Image"), System.Drawing.Image)
        Me.ButtonSelectionNext.Location = New System.Drawing.Point(78, 34)
        Me.ButtonSelectionNext.Name = "ButtonSelectionNext"
        Me.ButtonSelectionNext.Size = New System.Drawing.Size(45, 45)
        Me.ButtonSelectionNext.TabIndex = 801
        Me.ButtonSelectionNext.UseVisualStyleBackColor = True
        '
        'PanelLiveTablePoints
        '
        Me.PanelLiveTablePoints.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PanelLiveTablePoints.Controls.Add(Me.ButtonStarterAddRow)
        Me.PanelLiveTablePoints.Controls.Add(Me.ButtonSelectionNext)
        Me.PanelLiveTablePoints.Controls.Add(Me.PictureBoxSelection)
        Me.PanelLiveTablePoints.Controls.Add(Me.ButtonSelectionPrev)
        Me.PanelLiveTablePoints.Controls.Add(Me.Label1)
        Me.PanelLiveTablePoints.Location = New System.Drawing.Point(0, 27)
        Me.PanelLiveTablePoints.Margin = New System.Windows.Forms.Padding(0, 3, 0, 2)
        Me.PanelLiveTablePoints.Name = "PanelLiveTablePoints"
        Me.PanelLiveTablePoints.Size = New System.Drawing.Size(130, 86)
        Me.PanelLiveTablePoints.TabIndex = 1006
        '
        'ButtonStarterAddRow
        '
        Me.ButtonStarterAddRow.Image = CType(resources.GetObject("ButtonStarterAddRow.Image"), System.Drawing.Image)
        Me.ButtonStarterAddRow.Location = New System.Drawing.Point(3, 2)
        Me.ButtonStarterAddRow.Name = "ButtonStarterAddRow"
        Me.ButtonStarterAddRow.Size = New System.Drawing.Size(24, 28)
        Me.ButtonStarterAddRow.TabIndex = 700
        Me.ButtonStarterAddRow.UseVisualStyleBackColor = True
        '
        'ButtonResetAllPoints
        '
        Me.ButtonResetAllPoints.Image = CType(resources.GetObject("ButtonResetAllPoints.Image"), System.Drawing.Image)
        Me.ButtonResetAllPoints.Location = New System.Drawing.Point(86, 184)
        Me.ButtonResetAllPoints.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.ButtonResetAllPoints.Name = "ButtonResetAllPoints"
        Me.ButtonResetAllPoints.Size = New System.Drawing.Size(44, 32)
        Me.ButtonResetAllPoints.TabIndex = 820
        Me.ButtonResetAllPoints.UseVisualStyleBackColor = True
        '
        'CheckBoxPunteggiatura
        '
        Me.CheckBoxPunteggiatura.AutoSize = True
        Me.CheckBoxPunteggiatura.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxPunteggiatura.Location = New System.Drawing.Point(3, 20)
        Me.CheckBoxPunteggiatura.Name = "CheckBoxPunteggiatura"
        Me.CheckBoxPunteggiatura.Size = New System.Drawing.Size(124, 20)
        Me.CheckBoxPunteggiatura.TabIndex = 110
        Me.CheckBoxPunteggiatura.Text = "Live Tab. Points"
        Me.CheckBoxPunteggiatura.UseVisualStyleBackColor = True
        '
        'TimerCopyMulSel
        '
        Me.TimerCopyMulSel.Interval = 250
        '
        'ButtonSetValueDotOrLine
        '
        Me.ButtonSetValueDotOrLine.BackColor = System.Drawing.Color.Azure
        Me.ButtonSetValueDotOrLine.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.ButtonSetValueDotOrLine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ButtonSetValueDotOrLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSetValueDotOrLine.Image = CType(resources.GetObject("ButtonSetValueDotOrLine.Image"), System.Drawing.Image)
        Me.ButtonSetValueDotOrLine.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ButtonSetValueDotOrLine.Location = New System.Drawing.Point(119, 27)
        Me.ButtonSetValueDotOrLine.Margin = New System.Windows.Forms.Padding(0, 3, 0, 3)
        Me.ButtonSetValueDotOrLine.Name = "ButtonSetValueDotOrLine"
        Me.ButtonSetValueDotOrLine.Size = New System.Drawing.Size(225, 29)
        Me.ButtonSetValueDotOrLine.TabIndex = 2001
        Me.ButtonSetValueDotOrLine.Text = "Set Value"
        Me.ButtonSetValueDotOrLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonSetValueDotOrLine.UseVisualStyleBackColor = False
        Me.ButtonSetValueDotOrLine.Visible = False
        '
        'TextBoxNewValueDot
        '
        Me.TextBoxNewValueDot.BackColor = System.Drawing.Color.Azure
        Me.TextBoxNewValueDot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxNewValueDot.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxNewValueDot.Location = New System.Drawing.Point(0, 27)
        Me.TextBoxNewValueDot.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.TextBoxNewValueDot.Name = "TextBoxNewValueDot"
        Me.TextBoxNewValueDot.ReadOnly = True
        Me.TextBoxNewValueDot.Size = New System.Drawing.Size(344, 29)
        Me.TextBoxNewValueDot.TabIndex = 2000
        Me.TextBoxNewValueDot.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ButtonSetValueDotOrLine2
        '
        Me.ButtonSetValueDotOrLine2.BackColor = System.Drawing.Color.Gainsboro
        Me.ButtonSetValueDotOrLine2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonSetValueDotOrLine2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonSetValueDotOrLine2.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonSetValueDotOrLine2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonSetValueDotOrLine2.ForeColor = System.Drawing.Color.Black
        Me.ButtonSetValueDotOrLine2.Location = New System.Drawing.Point(174, 0)
        Me.ButtonSetValueDotOrLine2.Margin = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.ButtonSetValueDotOrLine2.Name = "ButtonSetValueDotOrLine2"
        Me.ButtonSetValueDotOrLine2.Padding = New System.Windows.Forms.Padding(3)
        Me.ButtonSetValueDotOrLine2.Size = New System.Drawing.Size(170, 84)
        Me.ButtonSetValueDotOrLine2.TabIndex = 2004
        Me.ButtonSetValueDotOrLine2.Text = "Set Value"
        Me.ButtonSetValueDotOrLine2.UseVisualStyleBackColor = False
        '
        'LabelCenteredTableModify
        '
        Me.LabelCenteredTableModify.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCenteredTableModify.Location = New System.Drawing.Point(0, 0)
        Me.LabelCenteredTableModify.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.LabelCenteredTableModify.Name = "LabelCenteredTableModify"
        Me.LabelCenteredTableModify.Size = New System.Drawing.Size(344, 24)
        Me.LabelCenteredTableModify.TabIndex = 1012
        Me.LabelCenteredTableModify.Text = "Label10"
        Me.LabelCenteredTableModify.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelTablePoints
        '
        Me.PanelTablePoints.AutoSize = True
        Me.PanelTablePoints.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelTablePoints.Controls.Add(Me.Label5)
        Me.PanelTablePoints.Controls.Add(Me.ButtonOK)
        Me.PanelTablePoints.Location = New System.Drawing.Point(154, 0)
        Me.PanelTablePoints.Name = "PanelTablePoints"
        Me.PanelTablePoints.Size = New System.Drawing.Size(130, 59)
        Me.PanelTablePoints.TabIndex = 1013
        Me.PanelTablePoints.Visible = False
        '
        'PanelTableInterp
        '
        Me.PanelTableInterp.AutoSize = True
        Me.PanelTableInterp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelTableInterp.Controls.Add(Me.TableLayoutPanelDot)
        Me.PanelTableInterp.Controls.Add(Me.LinkLabelHelpInterpola)
        Me.PanelTableInterp.Controls.Add(Me.ButtonDoInterpola)
        Me.PanelTableInterp.Controls.Add(Me.DataGridViewPoints)
        Me.PanelTableInterp.Controls.Add(Me.LabelPointsInterpolation)
        Me.PanelTableInterp.Controls.Add(Me.LabelCenteredTableModify)
        Me.PanelTableInterp.Controls.Add(Me.ButtonSetValueDotOrLine)
        Me.PanelTableInterp.Controls.Add(Me.TextBoxNewValueDot)
        Me.PanelTableInterp.Location = New System.Drawing.Point(290, 0)
        Me.PanelTableInterp.Name = "PanelTableInterp"
        Me.PanelTableInterp.Size = New System.Drawing.Size(347, 405)
        Me.PanelTableInterp.TabIndex = 1014
        Me.PanelTableInterp.Visible = False
        '
        'LinkLabelHelpInterpola
        '
        Me.LinkLabelHelpInterpola.AutoSize = True
        Me.LinkLabelHelpInterpola.Location = New System.Drawing.Point(-3, 392)
        Me.LinkLabelHelpInterpola.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.LinkLabelHelpInterpola.Name = "LinkLabelHelpInterpola"
        Me.LinkLabelHelpInterpola.Size = New System.Drawing.Size(47, 13)
        Me.LinkLabelHelpInterpola.TabIndex = 2006
        Me.LinkLabelHelpInterpola.TabStop = True
        Me.LinkLabelHelpInterpola.Text = "Click here"
        '
        'ButtonDoInterpola
        '
        Me.ButtonDoInterpola.BackColor = System.Drawing.Color.Gainsboro
        Me.ButtonDoInterpola.BackgroundImage = CType(resources.GetObject("ButtonDoInterpola.BackgroundImage"), System.Drawing.Image)
        Me.ButtonDoInterpola.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ButtonDoInterpola.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonDoInterpola.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonDoInterpola.ForeColor = System.Drawing.Color.Black
        Me.ButtonDoInterpola.Location = New System.Drawing.Point(280, 305)
        Me.ButtonDoInterpola.Margin = New System.Windows.Forms.Padding(3, 3, 0, 0)
        Me.ButtonDoInterpola.Name = "ButtonDoInterpola"
        Me.ButtonDoInterpola.Padding = New System.Windows.Forms.Padding(3)
        Me.ButtonDoInterpola.Size = New System.Drawing.Size(64, 84)
        Me.ButtonDoInterpola.TabIndex = 2005
        Me.ButtonDoInterpola.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonDoInterpola.UseVisualStyleBackColor = False
        Me.ButtonDoInterpola.Visible = False
        '
        'ButtonAutoGenInterpPunti
        '
        Me.ButtonAutoGenInterpPunti.BackColor = System.Drawing.Color.Gainsboro
        Me.ButtonAutoGenInterpPunti.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonAutoGenInterpPunti.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButtonAutoGenInterpPunti.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonAutoGenInterpPunti.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonAutoGenInterpPunti.ForeColor = System.Drawing.Color.Black
        Me.ButtonAutoGenInterpPunti.Location = New System.Drawing.Point(0, 0)
        Me.ButtonAutoGenInterpPunti.Margin = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ButtonAutoGenInterpPunti.Name = "ButtonAutoGenInterpPunti"
        Me.ButtonAutoGenInterpPunti.Padding = New System.Windows.Forms.Padding(3)
        Me.ButtonAutoGenInterpPunti.Size = New System.Drawing.Size(170, 84)
        Me.ButtonAutoGenInterpPunti.TabIndex = 2003
        Me.ButtonAutoGenInterpPunti.Text = "Table Func Values -> Points"
        Me.ButtonAutoGenInterpPunti.UseVisualStyleBackColor = False
        '
        'DataGridViewPoints
        '
        Me.DataGridViewPoints.AllowUserToResizeColumns = False
        Me.DataGridViewPoints.AllowUserToResizeRows = False
        Me.DataGridViewPoints.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridViewPoints.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridViewPoints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewPoints.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewButtonColumn1})
        Me.DataGridViewPoints.Location = New System.Drawing.Point(0, 62)
        Me.DataGridViewPoints.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.DataGridViewPoints.MultiSelect = False
        Me.DataGridViewPoints.Name = "DataGridViewPoints"
        Me.DataGridViewPoints.RowHeadersVisible = False
        Me.DataGridViewPoints.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewPoints.Size = New System.Drawing.Size(344, 237)
        Me.DataGridViewPoints.TabIndex = 2002
        '
        'LabelPointsInterpolation
        '
        Me.LabelPointsInterpolation.Location = New System.Drawing.Point(45, 134)
        Me.LabelPointsInterpolation.Name = "LabelPointsInterpolation"
        Me.LabelPointsInterpolation.Size = New System.Drawing.Size(243, 81)
        Me.LabelPointsInterpolation.TabIndex = 1013
        Me.LabelPointsInterpolation.Text = "Points Interp"
        '
        'PanelTableFunct2Modify
        '
        Me.PanelTableFunct2Modify.AutoSize = True
        Me.PanelTableFunct2Modify.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelTableFunct2Modify.Controls.Add(Me.NumericUpDownFunct2Value)
        Me.PanelTableFunct2Modify.Controls.Add(Me.ButtonResetAllValues)
        Me.PanelTableFunct2Modify.Controls.Add(Me.PanelLiveTablePoints)
        Me.PanelTableFunct2Modify.Controls.Add(Me.TextBoxNewValue)
        Me.PanelTableFunct2Modify.Controls.Add(Me.RadioButtonAdd)
        Me.PanelTableFunct2Modify.Controls.Add(Me.RadioButtonAddPerc)
        Me.PanelTableFunct2Modify.Controls.Add(Me.ButtonResetAllPoints)
        Me.PanelTableFunct2Modify.Controls.Add(Me.RadioButtonSetValue)
        Me.PanelTableFunct2Modify.Controls.Add(Me.Label4)
        Me.PanelTableFunct2Modify.Controls.Add(Me.RadioButton1)
        Me.PanelTableFunct2Modify.Controls.Add(Me.ButtonStarter)
        Me.PanelTableFunct2Modify.Location = New System.Drawing.Point(12, 0)
        Me.PanelTableFunct2Modify.Name = "PanelTableFunct2Modify"
        Me.PanelTableFunct2Modify.Size = New System.Drawing.Size(133, 302)
        Me.PanelTableFunct2Modify.TabIndex = 1015
        '
        'NumericUpDownFunct2Value
        '
        Me.NumericUpDownFunct2Value.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NumericUpDownFunct2Value.Location = New System.Drawing.Point(0, 222)
        Me.NumericUpDownFunct2Value.Name = "NumericUpDownFunct2Value"
        Me.NumericUpDownFunct2Value.Size = New System.Drawing.Size(130, 26)
        Me.NumericUpDownFunct2Value.TabIndex = 101
        Me.NumericUpDownFunct2Value.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ButtonResetAllValues
        '
        Me.ButtonResetAllValues.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.ButtonResetAllValues.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.ButtonResetAllValues.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonResetAllValues.Location = New System.Drawing.Point(0, 284)
        Me.ButtonResetAllValues.Margin = New System.Windows.Forms.Padding(0, 1, 0, 0)
        Me.ButtonResetAllValues.Name = "ButtonResetAllValues"
        Me.ButtonResetAllValues.Size = New System.Drawing.Size(130, 18)
        Me.ButtonResetAllValues.TabIndex = 103
        Me.ButtonResetAllValues.TabStop = False
        Me.ButtonResetAllValues.Text = "Reset Table"
        Me.ButtonResetAllValues.UseVisualStyleBackColor = True
        '
        'PanelTargetTable
        '
        Me.PanelTargetTable.AutoSize = True
        Me.PanelTargetTable.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.PanelTargetTable.Controls.Add(Me.LabelSelectedValue)
        Me.PanelTargetTable.Controls.Add(Me.LabelSelectedTitle)
        Me.PanelTargetTable.Controls.Add(Me.LinkLabelSelectAll)
        Me.PanelTargetTable.Controls.Add(Me.LabelRangeMinVal)
        Me.PanelTargetTable.Controls.Add(Me.LabelRangeMaxVal)
        Me.PanelTargetTable.Controls.Add(Me.TextBoxRangeMinVal)
        Me.PanelTargetTable.Controls.Add(Me.TextBoxRangeMaxVal)
        Me.PanelTargetTable.Controls.Add(Me.pictureBoxFrecCoeff)
        Me.PanelTargetTable.Controls.Add(Me.pictureBoxLineaMezziPulegge)
        Me.PanelTargetTable.Controls.Add(Me.PictureBoxTargetTable)
        Me.PanelTargetTable.Controls.Add(Me.ButtonSetValueTarget)
        Me.PanelTargetTable.Location = New System.Drawing.Point(643, 0)
        Me.PanelTargetTable.Name = "PanelTargetTable"
        Me.PanelTargetTable.Size = New System.Drawing.Size(440, 494)
        Me.PanelTargetTable.TabIndex = 2006
        Me.PanelTargetTable.Visible = False
        '
        'LabelSelectedValue
        '
        Me.LabelSelectedValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSelectedValue.AutoSize = True
        Me.LabelSelectedValue.BackColor = System.Drawing.Color.Gainsboro
        Me.LabelSelectedValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSelectedValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSelectedValue.ForeColor = System.Drawing.Color.Black
        Me.LabelSelectedValue.Location = New System.Drawing.Point(339, 415)
        Me.LabelSelectedValue.Name = "LabelSelectedValue"
        Me.LabelSelectedValue.Size = New System.Drawing.Size(95, 22)
        Me.LabelSelectedValue.TabIndex = 2014
        Me.LabelSelectedValue.Text = "LabelSelectedValue"
        '
        'LabelSelectedTitle
        '
        Me.LabelSelectedTitle.AutoSize = True
        Me.LabelSelectedTitle.BackColor = System.Drawing.Color.Gainsboro
        Me.LabelSelectedTitle.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSelectedTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelSelectedTitle.ForeColor = System.Drawing.Color.SteelBlue
        Me.LabelSelectedTitle.Location = New System.Drawing.Point(74, 10)
        Me.LabelSelectedTitle.Name = "LabelSelectedTitle"
        Me.LabelSelectedTitle.Size = New System.Drawing.Size(95, 22)
        Me.LabelSelectedTitle.TabIndex = 2013
        Me.LabelSelectedTitle.Text = "LabelSelectedTitle"
        '
        'LinkLabelSelectAll
        '
        Me.LinkLabelSelectAll.AutoSize = True
        Me.LinkLabelSelectAll.Location = New System.Drawing.Point(-3, 481)
        Me.LinkLabelSelectAll.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.LinkLabelSelectAll.Name = "LinkLabelSelectAll"
        Me.LinkLabelSelectAll.Size = New System.Drawing.Size(47, 13)
        Me.LinkLabelSelectAll.TabIndex = 3003
        Me.LinkLabelSelectAll.TabStop = True
        Me.LinkLabelSelectAll.Text = "Click here"
        '
        'LabelRangeMinVal
        '
        Me.LabelRangeMinVal.AutoSize = True
        Me.LabelRangeMinVal.BackColor = System.Drawing.Color.White
        Me.LabelRangeMinVal.Location = New System.Drawing.Point(321, 347)
        Me.LabelRangeMinVal.Name = "LabelRangeMinVal"
        Me.LabelRangeMinVal.Padding = New System.Windows.Forms.Padding(3)
        Me.LabelRangeMinVal.Size = New System.Drawing.Size(51, 19)
        Me.LabelRangeMinVal.TabIndex = 2011
        Me.LabelRangeMinVal.Text = "LabelRangeMinVal"
        '
        'LabelRangeMaxVal
        '
        Me.LabelRangeMaxVal.AutoSize = True
        Me.LabelRangeMaxVal.BackColor = System.Drawing.Color.White
        Me.LabelRangeMaxVal.Location = New System.Drawing.Point(321, 309)
        Me.LabelRangeMaxVal.Name = "LabelRangeMaxVal"
        Me.LabelRangeMaxVal.Padding = New System.Windows.Forms.Padding(3)
        Me.LabelRangeMaxVal.Size = New System.Drawing.Size(51, 19)
        Me.LabelRangeMaxVal.TabIndex = 2010
        Me.LabelRangeMaxVal.Text = "LabelRangeMaxVal"
        '
        'TextBoxRangeMinVal
        '
        Me.TextBoxRangeMinVal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextBoxRangeMinVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!)
        Me.TextBoxRangeMinVal.Location = New System.Drawing.Point(232, 344)
        Me.TextBoxRangeMinVal.Name = "TextBoxRangeMinVal"
        Me.TextBoxRangeMinVal.Size = New System.Drawing.Size(88, 24)
        Me.TextBoxRangeMinVal.TabIndex = 3001
        '
        'TextBoxRangeMaxVal
        '
        Me.TextBoxRangeMaxVal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TextBoxRangeMaxVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxRangeMaxVal.Location = New System.Drawing.Point(232, 306)
        Me.TextBoxRangeMaxVal.Name = "TextBoxRangeMaxVal"
        Me.TextBoxRangeMaxVal.Size = New System.Drawing.Size(88, 24)
        Me.TextBoxRangeMaxVal.TabIndex = 3000
        '
        'pictureBoxFrecCoeff
        '
        Me.pictureBoxFrecCoeff.Image = CType(resources.GetObject("pictureBoxFrecCoeff.Image"), System.Drawing.Image)
        Me.pictureBoxFrecCoeff.Location = New System.Drawing.Point(130, 336)
        Me.pictureBoxFrecCoeff.Name = "pictureBoxFrecCoeff"
        Me.pictureBoxFrecCoeff.Size = New System.Drawing.Size(96, 41)
        Me.pictureBoxFrecCoeff.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBoxFrecCoeff.TabIndex = 2007
        Me.pictureBoxFrecCoeff.TabStop = False
        '
        'pictureBoxLineaMezziPulegge
        '
        Me.pictureBoxLineaMezziPulegge.Image = CType(resources.GetObject("pictureBoxLineaMezziPulegge.Image"), System.Drawing.Image)
        Me.pictureBoxLineaMezziPulegge.Location = New System.Drawing.Point(198, 312)
        Me.pictureBoxLineaMezziPulegge.Name = "pictureBoxLineaMezziPulegge"
        Me.pictureBoxLineaMezziPulegge.Size = New System.Drawing.Size(28, 13)
        Me.pictureBoxLineaMezziPulegge.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBoxLineaMezziPulegge.TabIndex = 2006
        Me.pictureBoxLineaMezziPulegge.TabStop = False
        '
        'PictureBoxTargetTable
        '
        Me.PictureBoxTargetTable.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PictureBoxTargetTable.Image = CType(resources.GetObject("PictureBoxTargetTable.Image"), System.Drawing.Image)
        Me.PictureBoxTargetTable.Location = New System.Drawing.Point(0, 3)
        Me.PictureBoxTargetTable.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.PictureBoxTargetTable.Name = "PictureBoxTargetTable"
        Me.PictureBoxTargetTable.Size = New System.Drawing.Size(440, 440)
        Me.PictureBoxTargetTable.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBoxTargetTable.TabIndex = 2005
        Me.PictureBoxTargetTable.TabStop = False
        '
        'ButtonSetValueTarget
        '
        Me.ButtonSetValueTarget.BackColor = System.Drawing.Color.Gainsboro
        Me.ButtonSetValueTarget.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ButtonSetValueTarget.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ButtonSetValueTarget.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold)
        Me.ButtonSetValueTarget.ForeColor = System.Drawing.Color.Black
        Me.ButtonSetValueTarget.Location = New System.Drawing.Point(0, 446)
        Me.ButtonSetValueTarget.Margin = New System.Windows.Forms.Padding(0)
        Me.ButtonSetValueTarget.Name = "ButtonSetValueTarget"
        Me.ButtonSetValueTarget.Padding = New System.Windows.Forms.Padding(3)
        Me.ButtonSetValueTarget.Size = New System.Drawing.Size(440, 32)
        Me.ButtonSetValueTarget.TabIndex = 3002
        Me.ButtonSetValueTarget.Text = "Set Value"
        Me.ButtonSetValueTarget.UseVisualStyleBackColor = False
        '
        'CheckBoxNoPerturb
        '
        Me.CheckBoxNoPerturb.AutoSize = True
        Me.CheckBoxNoPerturb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBoxNoPerturb.Location = New System.Drawing.Point(3, 43)
        Me.CheckBoxNoPerturb.Margin = New System.Windows.Forms.Padding(3, 0, 3, 3)
        Me.CheckBoxNoPerturb.Name = "CheckBoxNoPerturb"
        Me.CheckBoxNoPerturb.Size = New System.Drawing.Size(99, 20)
        Me.CheckBoxNoPerturb.TabIndex = 111
        Me.CheckBoxNoPerturb.Text = "No Perturb."
        Me.CheckBoxNoPerturb.UseVisualStyleBackColor = True
        '
        'GroupBoxDotOptions
        '
        Me.GroupBoxDotOptions.Controls.Add(Me.CheckBoxPunteggiatura)
        Me.GroupBoxDotOptions.Controls.Add(Me.CheckBoxNoPerturb)
        Me.GroupBoxDotOptions.Location = New System.Drawing.Point(12, 308)
        Me.GroupBoxDotOptions.Name = "GroupBoxDotOptions"
        Me.GroupBoxDotOptions.Size = New System.Drawing.Size(130, 69)
        Me.GroupBoxDotOptions.TabIndex = 2008
        Me.GroupBoxDotOptions.TabStop = False
        Me.GroupBoxDotOptions.Text = "Options"
        '
        'TableLayoutPanelDot
        '
        Me.TableLayoutPanelDot.ColumnCount = 2
        Me.TableLayoutPanelDot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelDot.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelDot.Controls.Add(Me.ButtonAutoGenInterpPunti, 0, 0)
        Me.TableLayoutPanelDot.Controls.Add(Me.ButtonSetValueDotOrLine2, 1, 0)
        Me.TableLayoutPanelDot.Location = New System.Drawing.Point(0, 304)
        Me.TableLayoutPanelDot.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.TableLayoutPanelDot.Name = "TableLayoutPanelDot"
        Me.TableLayoutPanelDot.RowCount = 1
        Me.TableLayoutPanelDot.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelDot.Size = New System.Drawing.Size(344, 84)
        Me.TableLayoutPanelDot.TabIndex = 2009
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle16
        Me.DataGridViewTextBoxColumn1.FillWeight = 38.0!
        Me.DataGridViewTextBoxColumn1.HeaderText = "Varible Value"
        Me.DataGridViewTextBoxColumn1.Name = "Col1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.ToolTipText = "#VarValue"
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle17
        Me.DataGridViewTextBoxColumn2.FillWeight = 38.0!
        Me.DataGridViewTextBoxColumn2.HeaderText = "Function Value"
        Me.DataGridViewTextBoxColumn2.Name = "Col2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn2.ToolTipText = "Func. Value"
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.FillWeight = 26.0!
        Me.DataGridViewButtonColumn1.HeaderText = " "
        Me.DataGridViewButtonColumn1.Name = "btnDelete"
        Me.DataGridViewButtonColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewButtonColumn1.Text = "DEL"
        Me.DataGridViewButtonColumn1.UseColumnTextForButtonValue = True
        '
        'Form_GridMod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1119, 693)
        Me.Controls.Add(Me.GroupBoxDotOptions)
        Me.Controls.Add(Me.PanelTargetTable)
        Me.Controls.Add(Me.PanelTableFunct2Modify)
        Me.Controls.Add(Me.PanelTableInterp)
        Me.Controls.Add(Me.PanelTablePoints)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_GridMod"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Form_GridMod"
        CType(Me.PictureBoxSelection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLiveTablePoints.ResumeLayout(False)
        Me.PanelTablePoints.ResumeLayout(False)
        Me.PanelTableInterp.ResumeLayout(False)
        Me.PanelTableInterp.PerformLayout()
        CType(Me.DataGridViewPoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTableFunct2Modify.ResumeLayout(False)
        Me.PanelTableFunct2Modify.PerformLayout()
        CType(Me.NumericUpDownFunct2Value, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelTargetTable.ResumeLayout(False)
        Me.PanelTargetTable.PerformLayout()
        CType(Me.pictureBoxFrecCoeff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBoxLineaMezziPulegge, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxTargetTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxDotOptions.ResumeLayout(False)
        Me.GroupBoxDotOptions.PerformLayout()
        Me.TableLayoutPanelDot.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxNewValue As TextBox
    Friend WithEvents RadioButtonAdd As RadioButton
    Friend WithEvents RadioButtonAddPerc As RadioButton
    Friend WithEvents RadioButtonSetValue As RadioButton
    Friend WithEvents Label1 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents ButtonOK As Button
    Friend WithEvents ButtonStarter As Button
    Friend WithEvents RadioButton1 As RadioButton
    Friend WithEvents PictureBoxSelection As PictureBox
    Friend WithEvents ButtonSelectionPrev As Button
    Friend WithEvents ButtonSelectionNext As Button
    Friend WithEvents ToolTip As ToolTip
    Friend WithEvents PanelLiveTablePoints As Panel
    Friend WithEvents ButtonResetAllPoints As Button
    Friend WithEvents CheckBoxPunteggiatura As CheckBox
    Friend WithEvents TimerCopyMulSel As System.Windows.Forms.Timer
    Friend WithEvents ButtonSetValueDotOrLine As Button
    Friend WithEvents TextBoxNewValueDot As TextBox
    Friend WithEvents ButtonSetValueDotOrLine2 As Button
    Friend WithEvents LabelCenteredTableModify As Label
    Friend WithEvents PanelTablePoints As Panel
    Friend WithEvents PanelTableInterp As Panel
    Friend WithEvents LabelPointsInterpolation As Label
    Friend WithEvents DataGridViewPoints As DataGridView
    Friend WithEvents PanelTableFunct2Modify As Panel
    Friend WithEvents ButtonAutoGenInterpPunti As Button
    Friend WithEvents ButtonDoInterpola As Button
    Friend WithEvents PanelTargetTable As Panel
    Friend WithEvents PictureBoxTargetTable As PictureBox
    Friend WithEvents ButtonSetValueTarget As Button
    Friend WithEvents TextBoxRangeMinVal As TextBox
    Friend WithEvents TextBoxRangeMaxVal As TextBox
    Friend WithEvents pictureBoxFrecCoeff As PictureBox
    Friend WithEvents pictureBoxLineaMezziPulegge As PictureBox
    Friend WithEvents LabelRangeMinVal As Label
    Friend WithEvents LabelRangeMaxVal As Label
    Friend WithEvents CheckBoxNoPerturb As CheckBox
    Friend WithEvents GroupBoxDotOptions As GroupBox
    Friend WithEvents LinkLabelHelpInterpola As LinkLabel
    Friend WithEvents LinkLabelSelectAll As LinkLabel
    Friend WithEvents LabelSelectedTitle As Label
    Friend WithEvents LabelSelectedValue As Label
    Friend WithEvents ButtonResetAllValues As Button
    Friend WithEvents ButtonStarterAddRow As Button
    Friend WithEvents NumericUpDownFunct2Value As NumericUpDown
    Friend WithEvents TableLayoutPanelDot As TableLayoutPanel
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As DataGridViewButtonColumn
End Class
