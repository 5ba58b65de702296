<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form_Plot
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    'Può essere modificata in Progettazione Windows Form.  Non modificarla  
    'nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form_Plot))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.Panel_Grafico = New System.Windows.Forms.Panel()
        Me.Label_greyscreen = New System.Windows.Forms.Label()
        Me.Button_Zoom_null = New System.Windows.Forms.Button()
        Me.Panel_start_stop = New System.Windows.Forms.Panel()
        Me.Button_curve_invis = New System.Windows.Forms.Button()
        Me.ImageList_main = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel_zoom = New System.Windows.Forms.Panel()
        Me.Button_zoom_x_menoP = New System.Windows.Forms.Button()
        Me.ImageList_zoom = New System.Windows.Forms.ImageList(Me.components)
        Me.Button_zoom_x = New System.Windows.Forms.Button()
        Me.Button_zoom_x_piuP = New System.Windows.Forms.Button()
        Me.Button_zoom_y_menoP = New System.Windows.Forms.Button()
        Me.Button_autoscale_on = New System.Windows.Forms.CheckBox()
        Me.Button_Zoom_out = New System.Windows.Forms.Button()
        Me.Button_Zoom_in = New System.Windows.Forms.Button()
        Me.Button_Refresh = New System.Windows.Forms.Button()
        Me.Button_clear_view = New System.Windows.Forms.Button()
        Me.TableLayoutPanel_acquisition = New System.Windows.Forms.TableLayoutPanel()
        Me.Button_Acquisition_stop = New System.Windows.Forms.Button()
        Me.Button_Acquisition_start = New System.Windows.Forms.Button()
        Me.Panel_variables = New System.Windows.Forms.Panel()
        Me.Panel_var_labels_host = New System.Windows.Forms.Panel()
        Me.Panel_variables_header = New System.Windows.Forms.Panel()
        Me.Button_add_label = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Button_Side_panel_expand = New System.Windows.Forms.Button()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel_Grafico.SuspendLayout()
        Me.Panel_start_stop.SuspendLayout()
        Me.Panel_zoom.SuspendLayout()
        Me.TableLayoutPanel_acquisition.SuspendLayout()
        Me.Panel_variables.SuspendLayout()
        Me.Panel_variables_header.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel_Grafico)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel_start_stop)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel_acquisition)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel_variables)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel_variables_header)
        Me.SplitContainer1.Panel2MinSize = 128
        Me.SplitContainer1.Size = New System.Drawing.Size(761, 416)
        Me.SplitContainer1.SplitterDistance = 459
        Me.SplitContainer1.TabIndex = 3
        '
        'Panel_Grafico
        '
        Me.Panel_Grafico.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_Grafico.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_Grafico.Controls.Add(Me.Label_greyscreen)
        Me.Panel_Grafico.Controls.Add(Me.Button_Zoom_null)
        Me.Panel_Grafico.Location = New System.Drawing.Point(0, 46)
        Me.Panel_Grafico.Name = "Panel_Grafico"
        Me.Panel_Grafico.Size = New System.Drawing.Size(459, 370)
        Me.Panel_Grafico.TabIndex = 100
        '
        'Label_greyscreen
        '
        Me.Label_greyscreen.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label_greyscreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_greyscreen.ForeColor = System.Drawing.Color.White
        Me.Label_greyscreen.Location = New System.Drawing.Point(95, 225)
        Me.Label_greyscreen.Name = "Label_greyscreen"
        Me.Label_greyscreen.Size = New System.Drawing.Size(130, 27)
        Me.Label_greyscreen.TabIndex = 0
        Me.Label_greyscreen.Text = "OFFLINE"
        Me.Label_greyscreen.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label_greyscreen.Visible = False
        '
        'Button_Zoom_null
        '
        Me.Button_Zoom_null.Location = New System.Drawing.Point(217, -200)
        Me.Button_Zoom_null.Name = "Button_Zoom_null"
        Me.Button_Zoom_null.Size = New System.Drawing.Size(73, 46)
        Me.Button_Zoom_null.TabIndex = 0
        Me.Button_Zoom_null.Text = "Button_Zoom_null"
        Me.Button_Zoom_null.UseVisualStyleBackColor = True
        '
        'Panel_start_stop
        '
        Me.Panel_start_stop.Controls.Add(Me.Button_Side_panel_expand)
        Me.Panel_start_stop.Controls.Add(Me.Button_curve_invis)
        Me.Panel_start_stop.Controls.Add(Me.Panel_zoom)
        Me.Panel_start_stop.Controls.Add(Me.Button_autoscale_on)
        Me.Panel_start_stop.Controls.Add(Me.Button_Zoom_out)
        Me.Panel_start_stop.Controls.Add(Me.Button_Zoom_in)
        Me.Panel_start_stop.Controls.Add(Me.Button_Refresh)
        Me.Panel_start_stop.Controls.Add(Me.Button_clear_view)
        Me.Panel_start_stop.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_start_stop.Location = New System.Drawing.Point(0, 0)
        Me.Panel_start_stop.Name = "Panel_start_stop"
        Me.Panel_start_stop.Size = New System.Drawing.Size(459, 46)
        Me.Panel_start_stop.TabIndex = 5
        '
        'Button_curve_invis
        '
        Me.Button_curve_invis.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_curve_invis.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_curve_invis.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_curve_invis.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_curve_invis.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_curve_invis.ImageKey = "curve-invis.png"
        Me.Button_curve_invis.ImageList = Me.ImageList_main
        Me.Button_curve_invis.Location = New System.Drawing.Point(416, 3)
        Me.Button_curve_invis.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_curve_invis.Name = "Button_curve_invis"
        Me.Button_curve_invis.Padding = New System.Windows.Forms.Padding(0, 0, 2, 2)
        Me.Button_curve_invis.Size = New System.Drawing.Size(40, 40)
        Me.Button_curve_invis.TabIndex = 7
        Me.Button_curve_invis.UseVisualStyleBackColor = True
        '
        'ImageList_main
        '
        Me.ImageList_main.ImageStream = CType(resources.GetObject("ImageList_main.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_main.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_main.Images.SetKeyName(0, "bullet_start.png")
        Me.ImageList_main.Images.SetKeyName(1, "zoom2.png")
        Me.ImageList_main.Images.SetKeyName(2, "curve-invis.png")
        Me.ImageList_main.Images.SetKeyName(3, "page_excel.png")
        Me.ImageList_main.Images.SetKeyName(4, "bullet_square_star.png")
        Me.ImageList_main.Images.SetKeyName(5, "door_open.png")
        Me.ImageList_main.Images.SetKeyName(6, "page_upload.png")
        Me.ImageList_main.Images.SetKeyName(7, "windows_window.png")
        Me.ImageList_main.Images.SetKeyName(8, "page_save.png")
        Me.ImageList_main.Images.SetKeyName(9, "application_cascade.png")
        Me.ImageList_main.Images.SetKeyName(10, "application_side_contract.png")
        '
        'Panel_zoom
        '
        Me.Panel_zoom.Controls.Add(Me.Button_zoom_x_menoP)
        Me.Panel_zoom.Controls.Add(Me.Button_zoom_x)
        Me.Panel_zoom.Controls.Add(Me.Button_zoom_x_piuP)
        Me.Panel_zoom.Controls.Add(Me.Button_zoom_y_menoP)
        Me.Panel_zoom.Location = New System.Drawing.Point(230, 3)
        Me.Panel_zoom.Margin = New System.Windows.Forms.Padding(6, 3, 3, 3)
        Me.Panel_zoom.Name = "Panel_zoom"
        Me.Panel_zoom.Size = New System.Drawing.Size(40, 40)
        Me.Panel_zoom.TabIndex = 0
        '
        'Button_zoom_x_menoP
        '
        Me.Button_zoom_x_menoP.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_zoom_x_menoP.FlatAppearance.BorderSize = 0
        Me.Button_zoom_x_menoP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_zoom_x_menoP.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button_zoom_x_menoP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_zoom_x_menoP.ImageKey = "zoom_y_piu.png"
        Me.Button_zoom_x_menoP.ImageList = Me.ImageList_zoom
        Me.Button_zoom_x_menoP.Location = New System.Drawing.Point(0, 12)
        Me.Button_zoom_x_menoP.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_zoom_x_menoP.Name = "Button_zoom_x_menoP"
        Me.Button_zoom_x_menoP.Size = New System.Drawing.Size(16, 16)
        Me.Button_zoom_x_menoP.TabIndex = 7
        Me.Button_zoom_x_menoP.UseVisualStyleBackColor = True
        '
        'ImageList_zoom
        '
        Me.ImageList_zoom.ImageStream = CType(resources.GetObject("ImageList_zoom.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList_zoom.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList_zoom.Images.SetKeyName(0, "zoom_y_meno.png")
        Me.ImageList_zoom.Images.SetKeyName(1, "zoom_y_piu.png")
        Me.ImageList_zoom.Images.SetKeyName(2, "zoom_x_meno.png")
        Me.ImageList_zoom.Images.SetKeyName(3, "zoom_x_piu.png")
        '
        'Button_zoom_x
        '
        Me.Button_zoom_x.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_zoom_x.FlatAppearance.BorderSize = 0
        Me.Button_zoom_x.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_zoom_x.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button_zoom_x.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_zoom_x.ImageKey = "zoom_y_meno.png"
        Me.Button_zoom_x.ImageList = Me.ImageList_zoom
        Me.Button_zoom_x.Location = New System.Drawing.Point(12, 24)
        Me.Button_zoom_x.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_zoom_x.Name = "Button_zoom_x"
        Me.Button_zoom_x.Size = New System.Drawing.Size(16, 16)
        Me.Button_zoom_x.TabIndex = 10
        Me.Button_zoom_x.UseVisualStyleBackColor = True
        '
        'Button_zoom_x_piuP
        '
        Me.Button_zoom_x_piuP.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_zoom_x_piuP.FlatAppearance.BorderSize = 0
        Me.Button_zoom_x_piuP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_zoom_x_piuP.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button_zoom_x_piuP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_zoom_x_piuP.ImageKey = "zoom_x_piu.png"
        Me.Button_zoom_x_piuP.ImageList = Me.ImageList_zoom
        Me.Button_zoom_x_piuP.Location = New System.Drawing.Point(12, 0)
        Me.Button_zoom_x_piuP.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_zoom_x_piuP.Name = "Button_zoom_x_piuP"
        Me.Button_zoom_x_piuP.Size = New System.Drawing.Size(16, 16)
        Me.Button_zoom_x_piuP.TabIndex = 8
        Me.Button_zoom_x_piuP.UseVisualStyleBackColor = True
        '
        'Button_zoom_y_menoP
        '
        Me.Button_zoom_y_menoP.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_zoom_y_menoP.FlatAppearance.BorderSize = 0
        Me.Button_zoom_y_menoP.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_zoom_y_menoP.FlatAppearance.MouseOverBackColor = System.Drawing.SystemColors.Control
        Me.Button_zoom_y_menoP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_zoom_y_menoP.ImageKey = "zoom_x_meno.png"
        Me.Button_zoom_y_menoP.ImageList = Me.ImageList_zoom
        Me.Button_zoom_y_menoP.Location = New System.Drawing.Point(24, 12)
        Me.Button_zoom_y_menoP.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_zoom_y_menoP.Name = "Button_zoom_y_menoP"
        Me.Button_zoom_y_menoP.Size = New System.Drawing.Size(16, 16)
        Me.Button_zoom_y_menoP.TabIndex = 9
        Me.Button_zoom_y_menoP.UseVisualStyleBackColor = True
        '
        'Button_autoscale_on
        '
        Me.Button_autoscale_on.Appearance = System.Windows.Forms.Appearance.Button
        Me.Button_autoscale_on.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_autoscale_on.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_autoscale_on.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_autoscale_on.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_autoscale_on.ImageKey = "door_open.png"
        Me.Button_autoscale_on.ImageList = Me.ImageList_main
        Me.Button_autoscale_on.Location = New System.Drawing.Point(138, 3)
        Me.Button_autoscale_on.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_autoscale_on.Name = "Button_autoscale_on"
        Me.Button_autoscale_on.Padding = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.Button_autoscale_on.Size = New System.Drawing.Size(40, 40)
        Me.Button_autoscale_on.TabIndex = 5
        Me.Button_autoscale_on.UseVisualStyleBackColor = True
        '
        'Button_Zoom_out
        '
        Me.Button_Zoom_out.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_Zoom_out.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_Zoom_out.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_Zoom_out.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zoom_out.ImageKey = "page_excel.png"
        Me.Button_Zoom_out.ImageList = Me.ImageList_main
        Me.Button_Zoom_out.Location = New System.Drawing.Point(181, 3)
        Me.Button_Zoom_out.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_Zoom_out.Name = "Button_Zoom_out"
        Me.Button_Zoom_out.Padding = New System.Windows.Forms.Padding(0, 2, 1, 0)
        Me.Button_Zoom_out.Size = New System.Drawing.Size(40, 40)
        Me.Button_Zoom_out.TabIndex = 6
        Me.Button_Zoom_out.UseVisualStyleBackColor = True
        '
        'Button_Zoom_in
        '
        Me.Button_Zoom_in.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_Zoom_in.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_Zoom_in.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_Zoom_in.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Zoom_in.ImageKey = "zoom2.png"
        Me.Button_Zoom_in.ImageList = Me.ImageList_main
        Me.Button_Zoom_in.Location = New System.Drawing.Point(46, 3)
        Me.Button_Zoom_in.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_Zoom_in.Name = "Button_Zoom_in"
        Me.Button_Zoom_in.Padding = New System.Windows.Forms.Padding(0, 0, 1, 1)
        Me.Button_Zoom_in.Size = New System.Drawing.Size(40, 40)
        Me.Button_Zoom_in.TabIndex = 2
        Me.Button_Zoom_in.UseVisualStyleBackColor = True
        '
        'Button_Refresh
        '
        Me.Button_Refresh.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_Refresh.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_Refresh.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_Refresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Refresh.ImageKey = "bullet_square_star.png"
        Me.Button_Refresh.ImageList = Me.ImageList_main
        Me.Button_Refresh.Location = New System.Drawing.Point(95, 3)
        Me.Button_Refresh.Margin = New System.Windows.Forms.Padding(6, 3, 3, 0)
        Me.Button_Refresh.Name = "Button_Refresh"
        Me.Button_Refresh.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.Button_Refresh.Size = New System.Drawing.Size(40, 40)
        Me.Button_Refresh.TabIndex = 4
        Me.Button_Refresh.UseVisualStyleBackColor = True
        '
        'Button_clear_view
        '
        Me.Button_clear_view.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_clear_view.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_clear_view.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_clear_view.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_clear_view.ImageKey = "bullet_start.png"
        Me.Button_clear_view.ImageList = Me.ImageList_main
        Me.Button_clear_view.Location = New System.Drawing.Point(3, 3)
        Me.Button_clear_view.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.Button_clear_view.Name = "Button_clear_view"
        Me.Button_clear_view.Padding = New System.Windows.Forms.Padding(0, 0, 1, 0)
        Me.Button_clear_view.Size = New System.Drawing.Size(40, 40)
        Me.Button_clear_view.TabIndex = 1
        Me.Button_clear_view.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel_acquisition
        '
        Me.TableLayoutPanel_acquisition.ColumnCount = 2
        Me.TableLayoutPanel_acquisition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_acquisition.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_acquisition.Controls.Add(Me.Button_Acquisition_stop, 1, 0)
        Me.TableLayoutPanel_acquisition.Controls.Add(Me.Button_Acquisition_start, 0, 0)
        Me.TableLayoutPanel_acquisition.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel_acquisition.Location = New System.Drawing.Point(0, 46)
        Me.TableLayoutPanel_acquisition.Name = "TableLayoutPanel_acquisition"
        Me.TableLayoutPanel_acquisition.RowCount = 1
        Me.TableLayoutPanel_acquisition.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel_acquisition.Size = New System.Drawing.Size(298, 32)
        Me.TableLayoutPanel_acquisition.TabIndex = 102
        '
        'Button_Acquisition_stop
        '
        Me.Button_Acquisition_stop.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Acquisition_stop.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_Acquisition_stop.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_Acquisition_stop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_Acquisition_stop.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_Acquisition_stop.ImageKey = "page_excel.png"
        Me.Button_Acquisition_stop.Location = New System.Drawing.Point(149, 0)
        Me.Button_Acquisition_stop.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Button_Acquisition_stop.Name = "Button_Acquisition_stop"
        Me.Button_Acquisition_stop.Size = New System.Drawing.Size(146, 32)
        Me.Button_Acquisition_stop.TabIndex = 102
        Me.Button_Acquisition_stop.Text = "STOP"
        Me.Button_Acquisition_stop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Acquisition_stop.UseVisualStyleBackColor = True
        '
        'Button_Acquisition_start
        '
        Me.Button_Acquisition_start.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button_Acquisition_start.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_Acquisition_start.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_Acquisition_start.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_Acquisition_start.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold)
        Me.Button_Acquisition_start.ImageKey = "page_excel.png"
        Me.Button_Acquisition_start.Location = New System.Drawing.Point(0, 0)
        Me.Button_Acquisition_start.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.Button_Acquisition_start.Name = "Button_Acquisition_start"
        Me.Button_Acquisition_start.Size = New System.Drawing.Size(146, 32)
        Me.Button_Acquisition_start.TabIndex = 21
        Me.Button_Acquisition_start.Text = "START"
        Me.Button_Acquisition_start.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_Acquisition_start.UseVisualStyleBackColor = True
        '
        'Panel_variables
        '
        Me.Panel_variables.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel_variables.AutoScroll = True
        Me.Panel_variables.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_variables.Controls.Add(Me.Panel_var_labels_host)
        Me.Panel_variables.Location = New System.Drawing.Point(-1, 79)
        Me.Panel_variables.Margin = New System.Windows.Forms.Padding(3, 3, 4, 3)
        Me.Panel_variables.Name = "Panel_variables"
        Me.Panel_variables.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Panel_variables.Size = New System.Drawing.Size(299, 337)
        Me.Panel_variables.TabIndex = 101
        '
        'Panel_var_labels_host
        '
        Me.Panel_var_labels_host.Location = New System.Drawing.Point(0, 0)
        Me.Panel_var_labels_host.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel_var_labels_host.Name = "Panel_var_labels_host"
        Me.Panel_var_labels_host.Size = New System.Drawing.Size(246, 288)
        Me.Panel_var_labels_host.TabIndex = 102
        '
        'Panel_variables_header
        '
        Me.Panel_variables_header.Controls.Add(Me.Button_add_label)
        Me.Panel_variables_header.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_variables_header.Location = New System.Drawing.Point(0, 0)
        Me.Panel_variables_header.Name = "Panel_variables_header"
        Me.Panel_variables_header.Size = New System.Drawing.Size(298, 46)
        Me.Panel_variables_header.TabIndex = 1
        '
        'Button_add_label
        '
        Me.Button_add_label.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_add_label.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_add_label.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_add_label.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_add_label.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_add_label.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_add_label.ImageKey = "windows_window.png"
        Me.Button_add_label.ImageList = Me.ImageList_main
        Me.Button_add_label.Location = New System.Drawing.Point(1, 3)
        Me.Button_add_label.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_add_label.Name = "Button_add_label"
        Me.Button_add_label.Size = New System.Drawing.Size(294, 40)
        Me.Button_add_label.TabIndex = 20
        Me.Button_add_label.Text = "VARIABLES"
        Me.Button_add_label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Button_add_label.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.Button_add_label.UseVisualStyleBackColor = True
        '
        'Button_Side_panel_expand
        '
        Me.Button_Side_panel_expand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button_Side_panel_expand.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Button_Side_panel_expand.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Yellow
        Me.Button_Side_panel_expand.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button_Side_panel_expand.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button_Side_panel_expand.ImageKey = "application_cascade.png"
        Me.Button_Side_panel_expand.ImageList = Me.ImageList_main
        Me.Button_Side_panel_expand.Location = New System.Drawing.Point(373, 3)
        Me.Button_Side_panel_expand.Margin = New System.Windows.Forms.Padding(0, 3, 3, 0)
        Me.Button_Side_panel_expand.Name = "Button_Side_panel_expand"
        Me.Button_Side_panel_expand.Padding = New System.Windows.Forms.Padding(0, 2, 2, 2)
        Me.Button_Side_panel_expand.Size = New System.Drawing.Size(40, 40)
        Me.Button_Side_panel_expand.TabIndex = 8
        Me.Button_Side_panel_expand.UseVisualStyleBackColor = True
        '
        'Form_Plot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(761, 416)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Form_Plot"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_Plot"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel_Grafico.ResumeLayout(False)
        Me.Panel_start_stop.ResumeLayout(False)
        Me.Panel_zoom.ResumeLayout(False)
        Me.TableLayoutPanel_acquisition.ResumeLayout(False)
        Me.Panel_variables.ResumeLayout(False)
        Me.Panel_variables_header.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Panel_var_labels_host As System.Windows.Forms.Panel
    Friend WithEvents Panel_variables As System.Windows.Forms.Panel
    Friend WithEvents Panel_variables_header As System.Windows.Forms.Panel
    Friend WithEvents Button_clear_view As System.Windows.Forms.Button
    Friend WithEvents Button_add_label As System.Windows.Forms.Button
    Friend WithEvents ImageList_main As System.Windows.Forms.ImageList
    Friend WithEvents Label_greyscreen As System.Windows.Forms.Label
    Friend WithEvents Button_Zoom_in As System.Windows.Forms.Button
    Friend WithEvents Button_Refresh As System.Windows.Forms.Button
    Friend WithEvents Panel_start_stop As System.Windows.Forms.Panel
    Friend WithEvents Panel_Grafico As System.Windows.Forms.Panel
    Friend WithEvents Button_Zoom_out As System.Windows.Forms.Button
    Friend WithEvents Button_autoscale_on As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button_zoom_x_piuP As System.Windows.Forms.Button
    Friend WithEvents ImageList_zoom As System.Windows.Forms.ImageList
    Friend WithEvents Button_zoom_x_menoP As System.Windows.Forms.Button
    Friend WithEvents Button_zoom_x As System.Windows.Forms.Button
    Friend WithEvents Button_zoom_y_menoP As System.Windows.Forms.Button
    Friend WithEvents Button_Zoom_null As System.Windows.Forms.Button
    Friend WithEvents Button_curve_invis As System.Windows.Forms.Button
    Friend WithEvents Button_Acquisition_stop As System.Windows.Forms.Button
    Friend WithEvents Button_Acquisition_start As System.Windows.Forms.Button
    Friend WithEvents Panel_zoom As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel_acquisition As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button_Side_panel_expand As System.Windows.Forms.Button
End Class
