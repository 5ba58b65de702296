<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_Conv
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Conv))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tab = New System.Windows.Forms.TabControl()
        Me.tab_rat = New System.Windows.Forms.TabPage()
        Me.tx_standard_to_ecu2prev = New System.Windows.Forms.TextBox()
        Me.lbl_standard_to_ecu2prev = New System.Windows.Forms.Label()
        Me.tx_standard_to_ecu2 = New System.Windows.Forms.TextBox()
        Me.lbl_standard_to_ecu2 = New System.Windows.Forms.Label()
        Me.bt_standard_to_ecu2 = New System.Windows.Forms.Button()
        Me.imglist2 = New System.Windows.Forms.ImageList(Me.components)
        Me.tx_ecu_to_standard2prev = New System.Windows.Forms.TextBox()
        Me.lbl_ecu_to_standard2prev = New System.Windows.Forms.Label()
        Me.tx_ecu_to_standard2 = New System.Windows.Forms.TextBox()
        Me.lbl_ecu_to_standard2 = New System.Windows.Forms.Label()
        Me.lbl_ecu_to_standard2desc = New System.Windows.Forms.Label()
        Me.bt_ecu_to_standard2 = New System.Windows.Forms.Button()
        Me.tx_ecu_to_standard1 = New System.Windows.Forms.TextBox()
        Me.tx_ecu_to_standard0 = New System.Windows.Forms.TextBox()
        Me.tx_standard_to_ecu0 = New System.Windows.Forms.TextBox()
        Me.tx_standard_to_ecu1 = New System.Windows.Forms.TextBox()
        Me.tx_num2 = New System.Windows.Forms.TextBox()
        Me.tx_num1 = New System.Windows.Forms.TextBox()
        Me.pn3a = New System.Windows.Forms.Panel()
        Me.pn5a = New System.Windows.Forms.Panel()
        Me.pn1a = New System.Windows.Forms.Panel()
        Me.pn7a = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Tx_lur = New System.Windows.Forms.TextBox()
        Me.pn6a = New System.Windows.Forms.Panel()
        Me.tab_code = New System.Windows.Forms.TabPage()
        Me.pn_cod_form = New System.Windows.Forms.Panel()
        Me.lbl_code = New System.Windows.Forms.Label()
        Me.lvp_array_coeff = New System.Windows.Forms.DataGridView()
        Me.dgvc_name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvc_value = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmb_ext = New System.Windows.Forms.ComboBox()
        Me.lvp_ext_data = New System.Windows.Forms.DataGridView()
        Me.extdata_column0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.extdata_column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tab_formule = New System.Windows.Forms.TabPage()
        Me.lbl_formule_inv = New System.Windows.Forms.Label()
        Me.lbl_formule = New System.Windows.Forms.Label()
        Me.rtx_formule_inv = New System.Windows.Forms.TextBox()
        Me.rtx_formule = New System.Windows.Forms.TextBox()
        Me.tab_tab = New System.Windows.Forms.TabPage()
        Me.lbl_file_read_interp = New System.Windows.Forms.CheckBox()
        Me.lvp_table = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tab_ver = New System.Windows.Forms.TabPage()
        Me.lvp_ver = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.toolbar = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolbar_sep = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.main_lst = New System.Windows.Forms.ListBox()
        Me.lbl_avail = New System.Windows.Forms.Label()
        Me.imglist1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tab.SuspendLayout()
        Me.tab_rat.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_code.SuspendLayout()
        CType(Me.lvp_array_coeff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lvp_ext_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_formule.SuspendLayout()
        Me.tab_tab.SuspendLayout()
        CType(Me.lvp_table, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tab_ver.SuspendLayout()
        CType(Me.lvp_ver, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.toolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'tab
        '
        Me.tab.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tab.Controls.Add(Me.tab_rat)
        Me.tab.Controls.Add(Me.tab_code)
        Me.tab.Controls.Add(Me.tab_formule)
        Me.tab.Controls.Add(Me.tab_tab)
        Me.tab.Controls.Add(Me.tab_ver)
        Me.tab.Location = New System.Drawing.Point(365, 37)
        Me.tab.Name = "tab"
        Me.tab.SelectedIndex = 0
        Me.tab.Size = New System.Drawing.Size(529, 509)
        Me.tab.TabIndex = 0
        '
        'tab_rat
        '
        Me.tab_rat.Controls.Add(Me.tx_standard_to_ecu2prev)
        Me.tab_rat.Controls.Add(Me.lbl_standard_to_ecu2prev)
        Me.tab_rat.Controls.Add(Me.tx_standard_to_ecu2)
        Me.tab_rat.Controls.Add(Me.lbl_standard_to_ecu2)
        Me.tab_rat.Controls.Add(Me.bt_standard_to_ecu2)
        Me.tab_rat.Controls.Add(Me.tx_ecu_to_standard2prev)
        Me.tab_rat.Controls.Add(Me.lbl_ecu_to_standard2prev)
        Me.tab_rat.Controls.Add(Me.tx_ecu_to_standard2)
        Me.tab_rat.Controls.Add(Me.lbl_ecu_to_standard2)
        Me.tab_rat.Controls.Add(Me.lbl_ecu_to_standard2desc)
        Me.tab_rat.Controls.Add(Me.bt_ecu_to_standard2)
        Me.tab_rat.Controls.Add(Me.tx_ecu_to_standard1)
        Me.tab_rat.Controls.Add(Me.tx_ecu_to_standard0)
        Me.tab_rat.Controls.Add(Me.tx_standard_to_ecu0)
        Me.tab_rat.Controls.Add(Me.tx_standard_to_ecu1)
        Me.tab_rat.Controls.Add(Me.tx_num2)
        Me.tab_rat.Controls.Add(Me.tx_num1)
        Me.tab_rat.Controls.Add(Me.pn3a)
        Me.tab_rat.Controls.Add(Me.pn5a)
        Me.tab_rat.Controls.Add(Me.pn1a)
        Me.tab_rat.Controls.Add(Me.pn7a)
        Me.tab_rat.Controls.Add(Me.PictureBox1)
        Me.tab_rat.Controls.Add(Me.Tx_lur)
        Me.tab_rat.Controls.Add(Me.pn6a)
        Me.tab_rat.Location = New System.Drawing.Point(4, 22)
        Me.tab_rat.Name = "tab_rat"
        Me.tab_rat.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_rat.Size = New System.Drawing.Size(521, 483)
        Me.tab_rat.TabIndex = 1
        Me.tab_rat.Text = "rational"
        Me.tab_rat.UseVisualStyleBackColor = True
        '
        'tx_standard_to_ecu2prev
        '
        Me.tx_standard_to_ecu2prev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_standard_to_ecu2prev.Location = New System.Drawing.Point(110, 300)
        Me.tx_standard_to_ecu2prev.Name = "tx_standard_to_ecu2prev"
        Me.tx_standard_to_ecu2prev.ReadOnly = True
        Me.tx_standard_to_ecu2prev.Size = New System.Drawing.Size(106, 22)
        Me.tx_standard_to_ecu2prev.TabIndex = 33
        '
        'lbl_standard_to_ecu2prev
        '
        Me.lbl_standard_to_ecu2prev.AutoSize = True
        Me.lbl_standard_to_ecu2prev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_standard_to_ecu2prev.Location = New System.Drawing.Point(350, 267)
        Me.lbl_standard_to_ecu2prev.Name = "lbl_standard_to_ecu2prev"
        Me.lbl_standard_to_ecu2prev.Size = New System.Drawing.Size(15, 16)
        Me.lbl_standard_to_ecu2prev.TabIndex = 32
        Me.lbl_standard_to_ecu2prev.Text = "="
        '
        'tx_standard_to_ecu2
        '
        Me.tx_standard_to_ecu2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_standard_to_ecu2.Location = New System.Drawing.Point(304, 286)
        Me.tx_standard_to_ecu2.Name = "tx_standard_to_ecu2"
        Me.tx_standard_to_ecu2.Size = New System.Drawing.Size(106, 22)
        Me.tx_standard_to_ecu2.TabIndex = 25
        '
        'lbl_standard_to_ecu2
        '
        Me.lbl_standard_to_ecu2.AutoSize = True
        Me.lbl_standard_to_ecu2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_standard_to_ecu2.Location = New System.Drawing.Point(156, 253)
        Me.lbl_standard_to_ecu2.Name = "lbl_standard_to_ecu2"
        Me.lbl_standard_to_ecu2.Size = New System.Drawing.Size(14, 16)
        Me.lbl_standard_to_ecu2.TabIndex = 30
        Me.lbl_standard_to_ecu2.Text = "x"
        '
        'bt_standard_to_ecu2
        '
        Me.bt_standard_to_ecu2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bt_standard_to_ecu2.ImageIndex = 0
        Me.bt_standard_to_ecu2.ImageList = Me.imglist2
        Me.bt_standard_to_ecu2.Location = New System.Drawing.Point(222, 286)
        Me.bt_standard_to_ecu2.Name = "bt_standard_to_ecu2"
        Me.bt_standard_to_ecu2.Size = New System.Drawing.Size(76, 22)
        Me.bt_standard_to_ecu2.TabIndex = 24
        Me.bt_standard_to_ecu2.UseVisualStyleBackColor = True
        '
        'imglist2
        '
        Me.imglist2.ImageStream = CType(resources.GetObject("imglist2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglist2.TransparentColor = System.Drawing.Color.Transparent
        Me.imglist2.Images.SetKeyName(0, "Less")
        Me.imglist2.Images.SetKeyName(1, "More")
        '
        'tx_ecu_to_standard2prev
        '
        Me.tx_ecu_to_standard2prev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_ecu_to_standard2prev.Location = New System.Drawing.Point(110, 272)
        Me.tx_ecu_to_standard2prev.Name = "tx_ecu_to_standard2prev"
        Me.tx_ecu_to_standard2prev.ReadOnly = True
        Me.tx_ecu_to_standard2prev.Size = New System.Drawing.Size(106, 22)
        Me.tx_ecu_to_standard2prev.TabIndex = 23
        '
        'lbl_ecu_to_standard2prev
        '
        Me.lbl_ecu_to_standard2prev.AutoSize = True
        Me.lbl_ecu_to_standard2prev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ecu_to_standard2prev.Location = New System.Drawing.Point(350, 198)
        Me.lbl_ecu_to_standard2prev.Name = "lbl_ecu_to_standard2prev"
        Me.lbl_ecu_to_standard2prev.Size = New System.Drawing.Size(15, 16)
        Me.lbl_ecu_to_standard2prev.TabIndex = 27
        Me.lbl_ecu_to_standard2prev.Text = "="
        '
        'tx_ecu_to_standard2
        '
        Me.tx_ecu_to_standard2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_ecu_to_standard2.Location = New System.Drawing.Point(304, 217)
        Me.tx_ecu_to_standard2.Name = "tx_ecu_to_standard2"
        Me.tx_ecu_to_standard2.ReadOnly = True
        Me.tx_ecu_to_standard2.Size = New System.Drawing.Size(106, 22)
        Me.tx_ecu_to_standard2.TabIndex = 22
        '
        'lbl_ecu_to_standard2
        '
        Me.lbl_ecu_to_standard2.AutoSize = True
        Me.lbl_ecu_to_standard2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ecu_to_standard2.Location = New System.Drawing.Point(156, 198)
        Me.lbl_ecu_to_standard2.Name = "lbl_ecu_to_standard2"
        Me.lbl_ecu_to_standard2.Size = New System.Drawing.Size(14, 16)
        Me.lbl_ecu_to_standard2.TabIndex = 25
        Me.lbl_ecu_to_standard2.Text = "x"
        '
        'lbl_ecu_to_standard2desc
        '
        Me.lbl_ecu_to_standard2desc.AutoSize = True
        Me.lbl_ecu_to_standard2desc.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ecu_to_standard2desc.Location = New System.Drawing.Point(147, 146)
        Me.lbl_ecu_to_standard2desc.Name = "lbl_ecu_to_standard2desc"
        Me.lbl_ecu_to_standard2desc.Size = New System.Drawing.Size(224, 40)
        Me.lbl_ecu_to_standard2desc.TabIndex = 24
        Me.lbl_ecu_to_standard2desc.Text = "ECU " & Global.Microsoft.VisualBasic.ChrW(8594) & " STANDARD" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "    Verso inverso"
        Me.lbl_ecu_to_standard2desc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bt_ecu_to_standard2
        '
        Me.bt_ecu_to_standard2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bt_ecu_to_standard2.ImageIndex = 1
        Me.bt_ecu_to_standard2.ImageList = Me.imglist2
        Me.bt_ecu_to_standard2.Location = New System.Drawing.Point(222, 217)
        Me.bt_ecu_to_standard2.Name = "bt_ecu_to_standard2"
        Me.bt_ecu_to_standard2.Size = New System.Drawing.Size(76, 22)
        Me.bt_ecu_to_standard2.TabIndex = 21
        Me.bt_ecu_to_standard2.UseVisualStyleBackColor = True
        '
        'tx_ecu_to_standard1
        '
        Me.tx_ecu_to_standard1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_ecu_to_standard1.Location = New System.Drawing.Point(110, 217)
        Me.tx_ecu_to_standard1.Name = "tx_ecu_to_standard1"
        Me.tx_ecu_to_standard1.Size = New System.Drawing.Size(106, 22)
        Me.tx_ecu_to_standard1.TabIndex = 20
        '
        'tx_ecu_to_standard0
        '
        Me.tx_ecu_to_standard0.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_ecu_to_standard0.Location = New System.Drawing.Point(417, 90)
        Me.tx_ecu_to_standard0.Name = "tx_ecu_to_standard0"
        Me.tx_ecu_to_standard0.Size = New System.Drawing.Size(88, 29)
        Me.tx_ecu_to_standard0.TabIndex = 5
        Me.tx_ecu_to_standard0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tx_standard_to_ecu0
        '
        Me.tx_standard_to_ecu0.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_standard_to_ecu0.Location = New System.Drawing.Point(254, 90)
        Me.tx_standard_to_ecu0.Name = "tx_standard_to_ecu0"
        Me.tx_standard_to_ecu0.Size = New System.Drawing.Size(88, 29)
        Me.tx_standard_to_ecu0.TabIndex = 4
        Me.tx_standard_to_ecu0.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tx_standard_to_ecu1
        '
        Me.tx_standard_to_ecu1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_standard_to_ecu1.Location = New System.Drawing.Point(76, 90)
        Me.tx_standard_to_ecu1.Name = "tx_standard_to_ecu1"
        Me.tx_standard_to_ecu1.Size = New System.Drawing.Size(88, 29)
        Me.tx_standard_to_ecu1.TabIndex = 3
        Me.tx_standard_to_ecu1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tx_num2
        '
        Me.tx_num2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_num2.Location = New System.Drawing.Point(417, 42)
        Me.tx_num2.Name = "tx_num2"
        Me.tx_num2.Size = New System.Drawing.Size(88, 29)
        Me.tx_num2.TabIndex = 2
        Me.tx_num2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tx_num1
        '
        Me.tx_num1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tx_num1.Location = New System.Drawing.Point(254, 42)
        Me.tx_num1.Name = "tx_num1"
        Me.tx_num1.Size = New System.Drawing.Size(88, 29)
        Me.tx_num1.TabIndex = 1
        Me.tx_num1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pn3a
        '
        Me.pn3a.BackgroundImage = CType(resources.GetObject("pn3a.BackgroundImage"), System.Drawing.Image)
        Me.pn3a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pn3a.Location = New System.Drawing.Point(170, 39)
        Me.pn3a.Name = "pn3a"
        Me.pn3a.Size = New System.Drawing.Size(100, 28)
        Me.pn3a.TabIndex = 15
        '
        'pn5a
        '
        Me.pn5a.BackgroundImage = CType(resources.GetObject("pn5a.BackgroundImage"), System.Drawing.Image)
        Me.pn5a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pn5a.Location = New System.Drawing.Point(170, 87)
        Me.pn5a.Name = "pn5a"
        Me.pn5a.Size = New System.Drawing.Size(100, 28)
        Me.pn5a.TabIndex = 14
        '
        'pn1a
        '
        Me.pn1a.BackgroundImage = CType(resources.GetObject("pn1a.BackgroundImage"), System.Drawing.Image)
        Me.pn1a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pn1a.Location = New System.Drawing.Point(348, 87)
        Me.pn1a.Name = "pn1a"
        Me.pn1a.Size = New System.Drawing.Size(86, 28)
        Me.pn1a.TabIndex = 13
        '
        'pn7a
        '
        Me.pn7a.BackgroundImage = CType(resources.GetObject("pn7a.BackgroundImage"), System.Drawing.Image)
        Me.pn7a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pn7a.Location = New System.Drawing.Point(348, 39)
        Me.pn7a.Name = "pn7a"
        Me.pn7a.Size = New System.Drawing.Size(86, 28)
        Me.pn7a.TabIndex = 12
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.Location = New System.Drawing.Point(76, 80)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(429, 2)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Tx_lur
        '
        Me.Tx_lur.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tx_lur.Location = New System.Drawing.Point(76, 42)
        Me.Tx_lur.Name = "Tx_lur"
        Me.Tx_lur.Size = New System.Drawing.Size(88, 29)
        Me.Tx_lur.TabIndex = 0
        Me.Tx_lur.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'pn6a
        '
        Me.pn6a.BackgroundImage = CType(resources.GetObject("pn6a.BackgroundImage"), System.Drawing.Image)
        Me.pn6a.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pn6a.Location = New System.Drawing.Point(15, 67)
        Me.pn6a.Name = "pn6a"
        Me.pn6a.Size = New System.Drawing.Size(78, 28)
        Me.pn6a.TabIndex = 11
        '
        'tab_code
        '
        Me.tab_code.Controls.Add(Me.pn_cod_form)
        Me.tab_code.Controls.Add(Me.lbl_code)
        Me.tab_code.Controls.Add(Me.lvp_array_coeff)
        Me.tab_code.Controls.Add(Me.cmb_ext)
        Me.tab_code.Controls.Add(Me.lvp_ext_data)
        Me.tab_code.Location = New System.Drawing.Point(4, 22)
        Me.tab_code.Name = "tab_code"
        Me.tab_code.Size = New System.Drawing.Size(521, 483)
        Me.tab_code.TabIndex = 5
        Me.tab_code.Text = "code"
        Me.tab_code.UseVisualStyleBackColor = True
        '
        'pn_cod_form
        '
        Me.pn_cod_form.BackgroundImage = CType(resources.GetObject("pn_cod_form.BackgroundImage"), System.Drawing.Image)
        Me.pn_cod_form.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pn_cod_form.Location = New System.Drawing.Point(42, 25)
        Me.pn_cod_form.Name = "pn_cod_form"
        Me.pn_cod_form.Size = New System.Drawing.Size(437, 59)
        Me.pn_cod_form.TabIndex = 4
        '
        'lbl_code
        '
        Me.lbl_code.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lbl_code.AutoSize = True
        Me.lbl_code.Location = New System.Drawing.Point(210, 324)
        Me.lbl_code.Name = "lbl_code"
        Me.lbl_code.Size = New System.Drawing.Size(135, 13)
        Me.lbl_code.TabIndex = 3
        Me.lbl_code.Text = "External Dependencies"
        '
        'lvp_array_coeff
        '
        Me.lvp_array_coeff.AllowUserToAddRows = False
        Me.lvp_array_coeff.AllowUserToDeleteRows = False
        Me.lvp_array_coeff.AllowUserToResizeColumns = False
        Me.lvp_array_coeff.AllowUserToResizeRows = False
        Me.lvp_array_coeff.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvp_array_coeff.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvp_array_coeff.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.lvp_array_coeff.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.dgvc_name, Me.dgvc_value})
        Me.lvp_array_coeff.Location = New System.Drawing.Point(215, 108)
        Me.lvp_array_coeff.MultiSelect = False
        Me.lvp_array_coeff.Name = "lvp_array_coeff"
        Me.lvp_array_coeff.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.lvp_array_coeff.Size = New System.Drawing.Size(303, 207)
        Me.lvp_array_coeff.TabIndex = 2
        '
        'dgvc_name
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvc_name.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvc_name.HeaderText = ""
        Me.dgvc_name.Name = "dgvc_name"
        Me.dgvc_name.ReadOnly = True
        Me.dgvc_name.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvc_name.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvc_name.Width = 55
        '
        'dgvc_value
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dgvc_value.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvc_value.HeaderText = "ECU Coefficient"
        Me.dgvc_value.Name = "dgvc_value"
        Me.dgvc_value.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvc_value.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.dgvc_value.Width = 203
        '
        'cmb_ext
        '
        Me.cmb_ext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmb_ext.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_ext.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cmb_ext.FormattingEnabled = True
        Me.cmb_ext.Items.AddRange(New Object() {"", "Engine temperature", "Engine Speed", "Vehicle Speed", "Pressure", "Oxygen Probe Voltage", "Oxygen Probe Temperature"})
        Me.cmb_ext.Location = New System.Drawing.Point(351, 321)
        Me.cmb_ext.Name = "cmb_ext"
        Me.cmb_ext.Size = New System.Drawing.Size(165, 21)
        Me.cmb_ext.TabIndex = 1
        '
        'lvp_ext_data
        '
        Me.lvp_ext_data.AllowUserToAddRows = False
        Me.lvp_ext_data.AllowUserToDeleteRows = False
        Me.lvp_ext_data.AllowUserToResizeColumns = False
        Me.lvp_ext_data.AllowUserToResizeRows = False
        Me.lvp_ext_data.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvp_ext_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvp_ext_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.lvp_ext_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.extdata_column0, Me.extdata_column1})
        Me.lvp_ext_data.Location = New System.Drawing.Point(0, 108)
        Me.lvp_ext_data.MultiSelect = False
        Me.lvp_ext_data.Name = "lvp_ext_data"
        Me.lvp_ext_data.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.lvp_ext_data.Size = New System.Drawing.Size(209, 234)
        Me.lvp_ext_data.TabIndex = 0
        '
        'extdata_column0
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.extdata_column0.DefaultCellStyle = DataGridViewCellStyle3
        Me.extdata_column0.HeaderText = ""
        Me.extdata_column0.Name = "extdata_column0"
        Me.extdata_column0.ReadOnly = True
        Me.extdata_column0.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.extdata_column0.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.extdata_column0.Width = 40
        '
        'extdata_column1
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.extdata_column1.DefaultCellStyle = DataGridViewCellStyle4
        Me.extdata_column1.HeaderText = "Value"
        Me.extdata_column1.Name = "extdata_column1"
        Me.extdata_column1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.extdata_column1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.extdata_column1.Width = 119
        '
        'tab_formule
        '
        Me.tab_formule.Controls.Add(Me.lbl_formule_inv)
        Me.tab_formule.Controls.Add(Me.lbl_formule)
        Me.tab_formule.Controls.Add(Me.rtx_formule_inv)
        Me.tab_formule.Controls.Add(Me.rtx_formule)
        Me.tab_formule.Location = New System.Drawing.Point(4, 22)
        Me.tab_formule.Name = "tab_formule"
        Me.tab_formule.Size = New System.Drawing.Size(521, 483)
        Me.tab_formule.TabIndex = 3
        Me.tab_formule.Text = "formula"
        Me.tab_formule.UseVisualStyleBackColor = True
        '
        'lbl_formule_inv
        '
        Me.lbl_formule_inv.AutoSize = True
        Me.lbl_formule_inv.Location = New System.Drawing.Point(69, 179)
        Me.lbl_formule_inv.Name = "lbl_formule_inv"
        Me.lbl_formule_inv.Size = New System.Drawing.Size(84, 13)
        Me.lbl_formule_inv.TabIndex = 3
        Me.lbl_formule_inv.Text = "Inverse formula:"
        '
        'lbl_formule
        '
        Me.lbl_formule.AutoSize = True
        Me.lbl_formule.Location = New System.Drawing.Point(69, 22)
        Me.lbl_formule.Name = "lbl_formule"
        Me.lbl_formule.Size = New System.Drawing.Size(47, 13)
        Me.lbl_formule.TabIndex = 2
        Me.lbl_formule.Text = "Formula:"
        '
        'rtx_formule_inv
        '
        Me.rtx_formule_inv.Location = New System.Drawing.Point(72, 195)
        Me.rtx_formule_inv.Multiline = True
        Me.rtx_formule_inv.Name = "rtx_formule_inv"
        Me.rtx_formule_inv.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.rtx_formule_inv.Size = New System.Drawing.Size(380, 122)
        Me.rtx_formule_inv.TabIndex = 1
        '
        'rtx_formule
        '
        Me.rtx_formule.Location = New System.Drawing.Point(72, 38)
        Me.rtx_formule.Multiline = True
        Me.rtx_formule.Name = "rtx_formule"
        Me.rtx_formule.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.rtx_formule.Size = New System.Drawing.Size(380, 122)
        Me.rtx_formule.TabIndex = 0
        '
        'tab_tab
        '
        Me.tab_tab.Controls.Add(Me.lbl_file_read_interp)
        Me.tab_tab.Controls.Add(Me.lvp_table)
        Me.tab_tab.Location = New System.Drawing.Point(4, 22)
        Me.tab_tab.Name = "tab_tab"
        Me.tab_tab.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_tab.Size = New System.Drawing.Size(521, 483)
        Me.tab_tab.TabIndex = 2
        Me.tab_tab.Text = "table"
        Me.tab_tab.UseVisualStyleBackColor = True
        '
        'lbl_file_read_interp
        '
        Me.lbl_file_read_interp.AutoSize = True
        Me.lbl_file_read_interp.Location = New System.Drawing.Point(0, 6)
        Me.lbl_file_read_interp.Name = "lbl_file_read_interp"
        Me.lbl_file_read_interp.Size = New System.Drawing.Size(122, 17)
        Me.lbl_file_read_interp.TabIndex = 2
        Me.lbl_file_read_interp.Text = "Linear Interpolation"
        Me.lbl_file_read_interp.UseVisualStyleBackColor = True
        '
        'lvp_table
        '
        Me.lvp_table.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvp_table.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvp_table.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.RaisedVertical
        Me.lvp_table.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.lvp_table.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.lvp_table.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.lvp_table.Location = New System.Drawing.Point(0, 29)
        Me.lvp_table.Name = "lvp_table"
        Me.lvp_table.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.lvp_table.Size = New System.Drawing.Size(518, 313)
        Me.lvp_table.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn1.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewTextBoxColumn1.HeaderText = "Degrees"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 110
        '
        'DataGridViewTextBoxColumn2
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn2.DefaultCellStyle = DataGridViewCellStyle6
        Me.DataGridViewTextBoxColumn2.HeaderText = "Voltage"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.Width = 365
        '
        'tab_ver
        '
        Me.tab_ver.Controls.Add(Me.lvp_ver)
        Me.tab_ver.Location = New System.Drawing.Point(4, 22)
        Me.tab_ver.Name = "tab_ver"
        Me.tab_ver.Size = New System.Drawing.Size(521, 483)
        Me.tab_ver.TabIndex = 4
        Me.tab_ver.Text = "verbal"
        Me.tab_ver.UseVisualStyleBackColor = True
        '
        'lvp_ver
        '
        Me.lvp_ver.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lvp_ver.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lvp_ver.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.RaisedVertical
        Me.lvp_ver.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.lvp_ver.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.lvp_ver.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        Me.lvp_ver.Location = New System.Drawing.Point(0, 3)
        Me.lvp_ver.Name = "lvp_ver"
        Me.lvp_ver.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.lvp_ver.Size = New System.Drawing.Size(518, 339)
        Me.lvp_ver.TabIndex = 0
        '
        'DataGridViewTextBoxColumn3
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn3.DefaultCellStyle = DataGridViewCellStyle7
        Me.DataGridViewTextBoxColumn3.HeaderText = "Degrees"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 110
        '
        'DataGridViewTextBoxColumn4
        '
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridViewTextBoxColumn4.DefaultCellStyle = DataGridViewCellStyle8
        Me.DataGridViewTextBoxColumn4.HeaderText = "IO ID"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 365
        '
        'toolbar
        '
        Me.toolbar.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.toolbar_sep, Me.SaveToolStripButton, Me.DeleteToolStripButton, Me.PasteToolStripButton})
        Me.toolbar.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.toolbar.Location = New System.Drawing.Point(0, 0)
        Me.toolbar.Name = "toolbar"
        Me.toolbar.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.toolbar.Size = New System.Drawing.Size(906, 25)
        Me.toolbar.TabIndex = 3
        Me.toolbar.Text = "toolbar"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(58, 22)
        Me.NewToolStripButton.Text = "&Add"
        '
        'toolbar_sep
        '
        Me.toolbar_sep.Name = "toolbar_sep"
        Me.toolbar_sep.Size = New System.Drawing.Size(6, 25)
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(70, 22)
        Me.SaveToolStripButton.Text = "&Modify"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.Image = CType(resources.GetObject("DeleteToolStripButton.Image"), System.Drawing.Image)
        Me.DeleteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        Me.DeleteToolStripButton.Size = New System.Drawing.Size(54, 22)
        Me.DeleteToolStripButton.Text = "&Delete"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(59, 22)
        Me.PasteToolStripButton.Text = "&Import"
        '
        'main_lst
        '
        Me.main_lst.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.main_lst.FormattingEnabled = True
        Me.main_lst.IntegralHeight = False
        Me.main_lst.Location = New System.Drawing.Point(12, 57)
        Me.main_lst.Name = "main_lst"
        Me.main_lst.ScrollAlwaysVisible = True
        Me.main_lst.Size = New System.Drawing.Size(347, 489)
        Me.main_lst.Sorted = True
        Me.main_lst.TabIndex = 4
        '
        'lbl_avail
        '
        Me.lbl_avail.AutoSize = True
        Me.lbl_avail.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_avail.Location = New System.Drawing.Point(9, 37)
        Me.lbl_avail.Name = "lbl_avail"
        Me.lbl_avail.Size = New System.Drawing.Size(89, 16)
        Me.lbl_avail.TabIndex = 5
        Me.lbl_avail.Text = "Converters:"
        '
        'imglist1
        '
        Me.imglist1.ImageStream = CType(resources.GetObject("imglist1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglist1.TransparentColor = System.Drawing.Color.Transparent
        Me.imglist1.Images.SetKeyName(0, "img0")
        Me.imglist1.Images.SetKeyName(1, "img1")
        Me.imglist1.Images.SetKeyName(2, "img2")
        Me.imglist1.Images.SetKeyName(3, "img3")
        '
        'Form_Conv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(906, 554)
        Me.Controls.Add(Me.lbl_avail)
        Me.Controls.Add(Me.main_lst)
        Me.Controls.Add(Me.toolbar)
        Me.Controls.Add(Me.tab)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(750, 450)
        Me.Name = "Form_Conv"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Converter Editor"
        Me.tab.ResumeLayout(False)
        Me.tab_rat.ResumeLayout(False)
        Me.tab_rat.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_code.ResumeLayout(False)
        Me.tab_code.PerformLayout()
        CType(Me.lvp_array_coeff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lvp_ext_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_formule.ResumeLayout(False)
        Me.tab_formule.PerformLayout()
        Me.tab_tab.ResumeLayout(False)
        Me.tab_tab.PerformLayout()
        CType(Me.lvp_table, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tab_ver.ResumeLayout(False)
        CType(Me.lvp_ver, System.ComponentModel.ISupportInitialize).EndInit()
        Me.toolbar.ResumeLayout(False)
        Me.toolbar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tab As System.Windows.Forms.TabControl
    Friend WithEvents tab_rat As System.Windows.Forms.TabPage
    Friend WithEvents tab_tab As System.Windows.Forms.TabPage
    Friend WithEvents tab_formule As System.Windows.Forms.TabPage
    Friend WithEvents tab_ver As System.Windows.Forms.TabPage
    Friend WithEvents tab_code As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Tx_lur As System.Windows.Forms.TextBox
    Friend WithEvents toolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents lbl_formule_inv As System.Windows.Forms.Label
    Friend WithEvents lbl_formule As System.Windows.Forms.Label
    Friend WithEvents rtx_formule As System.Windows.Forms.TextBox
    Friend WithEvents tx_num2 As System.Windows.Forms.TextBox
    Friend WithEvents tx_num1 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_avail As System.Windows.Forms.Label
    Friend WithEvents main_lst As System.Windows.Forms.ListBox
    Friend WithEvents tx_standard_to_ecu1 As System.Windows.Forms.TextBox
    Friend WithEvents pn3a As System.Windows.Forms.Panel
    Friend WithEvents pn5a As System.Windows.Forms.Panel
    Friend WithEvents pn1a As System.Windows.Forms.Panel
    Friend WithEvents pn7a As System.Windows.Forms.Panel
    Friend WithEvents pn6a As System.Windows.Forms.Panel
    Friend WithEvents tx_standard_to_ecu0 As System.Windows.Forms.TextBox
    Friend WithEvents tx_ecu_to_standard0 As System.Windows.Forms.TextBox
    Friend WithEvents tx_ecu_to_standard1 As System.Windows.Forms.TextBox
    Friend WithEvents bt_ecu_to_standard2 As System.Windows.Forms.Button
    Friend WithEvents tx_standard_to_ecu2prev As System.Windows.Forms.TextBox
    Friend WithEvents lbl_standard_to_ecu2prev As System.Windows.Forms.Label
    Friend WithEvents tx_standard_to_ecu2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_standard_to_ecu2 As System.Windows.Forms.Label
    Friend WithEvents bt_standard_to_ecu2 As System.Windows.Forms.Button
    Friend WithEvents imglist2 As System.Windows.Forms.ImageList
    Friend WithEvents tx_ecu_to_standard2prev As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ecu_to_standard2prev As System.Windows.Forms.Label
    Friend WithEvents tx_ecu_to_standard2 As System.Windows.Forms.TextBox
    Friend WithEvents lbl_ecu_to_standard2 As System.Windows.Forms.Label
    Friend WithEvents lbl_ecu_to_standard2desc As System.Windows.Forms.Label
    Friend WithEvents lbl_code As System.Windows.Forms.Label
    Friend WithEvents rtx_formule_inv As System.Windows.Forms.TextBox
    Friend WithEvents lvp_array_coeff As System.Windows.Forms.DataGridView
    Friend WithEvents cmb_ext As System.Windows.Forms.ComboBox
    Friend WithEvents lvp_ext_data As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_file_read_interp As System.Windows.Forms.CheckBox
    Friend WithEvents lvp_table As System.Windows.Forms.DataGridView
    Friend WithEvents lvp_ver As System.Windows.Forms.DataGridView
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolbar_sep As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents imglist1 As System.Windows.Forms.ImageList
    Friend WithEvents pn_cod_form As Panel
    Friend WithEvents extdata_column0 As DataGridViewTextBoxColumn
    Friend WithEvents extdata_column1 As DataGridViewTextBoxColumn
    Friend WithEvents dgvc_name As DataGridViewTextBoxColumn
    Friend WithEvents dgvc_value As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
End Class
