Partial Class frm_setup_panel
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.lbl_pnl_size = New System.Windows.Forms.Label()
        Me.lbl_min_pnl_border = New System.Windows.Forms.Label()
        Me.lbl_min_pnl_border_t = New System.Windows.Forms.Label()
        Me.lbl_min_pnl_border_b = New System.Windows.Forms.Label()
        Me.lbl_min_pnl_border_r = New System.Windows.Forms.Label()
        Me.lbl_min_pnl_border_l = New System.Windows.Forms.Label()
        Me.txt_min_pnl_border_t = New System.Windows.Forms.TextBox()
        Me.txt_min_pnl_border_b = New System.Windows.Forms.TextBox()
        Me.txt_min_pnl_border_l = New System.Windows.Forms.TextBox()
        Me.txt_min_pnl_border_r = New System.Windows.Forms.TextBox()
        Me.txt_max_array_x = New System.Windows.Forms.TextBox()
        Me.txt_max_array_y = New System.Windows.Forms.TextBox()
        Me.lbl_max_array_X = New System.Windows.Forms.Label()
        Me.lbl_max_array = New System.Windows.Forms.Label()
        Me.lbl_pnl_size_X = New System.Windows.Forms.Label()
        Me.txt_pnl_size_y = New System.Windows.Forms.TextBox()
        Me.txt_pnl_size_x = New System.Windows.Forms.TextBox()
        Me.lbl_min_array_spacing = New System.Windows.Forms.Label()
        Me.lbl_min_array_spacing_X = New System.Windows.Forms.Label()
        Me.txt_min_array_spacing_y = New System.Windows.Forms.TextBox()
        Me.txt_min_array_spacing_x = New System.Windows.Forms.TextBox()
        Me.txt_array_border_r = New System.Windows.Forms.TextBox()
        Me.txt_array_border_l = New System.Windows.Forms.TextBox()
        Me.txt_array_border_b = New System.Windows.Forms.TextBox()
        Me.txt_array_border_t = New System.Windows.Forms.TextBox()
        Me.lbl_array_borders = New System.Windows.Forms.Label()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.pnl_panel_view = New System.Windows.Forms.Panel()
        Me.lbl_array_options = New System.Windows.Forms.Label()
        Me.lst_array_options = New System.Windows.Forms.ListView()
        Me.lbl_array_size = New System.Windows.Forms.Label()
        Me.grp_view = New System.Windows.Forms.GroupBox()
        Me.rb_array = New System.Windows.Forms.RadioButton()
        Me.rb_panel = New System.Windows.Forms.RadioButton()
        Me.cmd_back = New System.Windows.Forms.Button()
        Me.cmd_do_panel = New System.Windows.Forms.Button()
        Me.lbl_do_panel = New System.Windows.Forms.Label()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.cbo_output_data_units = New System.Windows.Forms.ComboBox()
        Me.lbl_output_units = New System.Windows.Forms.Label()
        Me.pbox = New System.Windows.Forms.PictureBox()
        Me.zpb = New System.Windows.Forms.PictureBox()
        Me.lbl_design_units = New System.Windows.Forms.Label()
        Me.lbl_design_unit_label = New System.Windows.Forms.Label()
        Me.grp_view.SuspendLayout()
        CType(Me.pbox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.zpb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_pnl_size
        '
        Me.lbl_pnl_size.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pnl_size.Location = New System.Drawing.Point(12, 64)
        Me.lbl_pnl_size.Name = "lbl_pnl_size"
        Me.lbl_pnl_size.Size = New System.Drawing.Size(75, 15)
        Me.lbl_pnl_size.TabIndex = 3
        Me.lbl_pnl_size.Text = "Panel Size:"
        '
        'lbl_min_pnl_border
        '
        Me.lbl_min_pnl_border.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_min_pnl_border.Location = New System.Drawing.Point(24, 110)
        Me.lbl_min_pnl_border.Name = "lbl_min_pnl_border"
        Me.lbl_min_pnl_border.Size = New System.Drawing.Size(90, 15)
        Me.lbl_min_pnl_border.TabIndex = 4
        Me.lbl_min_pnl_border.Text = "Panel Borders:"
        '
        'lbl_min_pnl_border_t
        '
        Me.lbl_min_pnl_border_t.Location = New System.Drawing.Point(5, 130)
        Me.lbl_min_pnl_border_t.Name = "lbl_min_pnl_border_t"
        Me.lbl_min_pnl_border_t.Size = New System.Drawing.Size(37, 20)
        Me.lbl_min_pnl_border_t.TabIndex = 5
        Me.lbl_min_pnl_border_t.Text = "TOP:"
        Me.lbl_min_pnl_border_t.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_min_pnl_border_b
        '
        Me.lbl_min_pnl_border_b.Location = New System.Drawing.Point(5, 156)
        Me.lbl_min_pnl_border_b.Name = "lbl_min_pnl_border_b"
        Me.lbl_min_pnl_border_b.Size = New System.Drawing.Size(37, 20)
        Me.lbl_min_pnl_border_b.TabIndex = 6
        Me.lbl_min_pnl_border_b.Text = "BOT:"
        Me.lbl_min_pnl_border_b.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_min_pnl_border_r
        '
        Me.lbl_min_pnl_border_r.Location = New System.Drawing.Point(5, 208)
        Me.lbl_min_pnl_border_r.Name = "lbl_min_pnl_border_r"
        Me.lbl_min_pnl_border_r.Size = New System.Drawing.Size(37, 20)
        Me.lbl_min_pnl_border_r.TabIndex = 8
        Me.lbl_min_pnl_border_r.Text = "RT:"
        Me.lbl_min_pnl_border_r.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_min_pnl_border_l
        '
        Me.lbl_min_pnl_border_l.Location = New System.Drawing.Point(5, 183)
        Me.lbl_min_pnl_border_l.Name = "lbl_min_pnl_border_l"
        Me.lbl_min_pnl_border_l.Size = New System.Drawing.Size(37, 20)
        Me.lbl_min_pnl_border_l.TabIndex = 7
        Me.lbl_min_pnl_border_l.Text = "LFT:"
        Me.lbl_min_pnl_border_l.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_min_pnl_border_t
        '
        Me.txt_min_pnl_border_t.AcceptsReturn = True
        Me.txt_min_pnl_border_t.Location = New System.Drawing.Point(44, 131)
        Me.txt_min_pnl_border_t.Name = "txt_min_pnl_border_t"
        Me.txt_min_pnl_border_t.Size = New System.Drawing.Size(60, 20)
        Me.txt_min_pnl_border_t.TabIndex = 2
        Me.txt_min_pnl_border_t.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_min_pnl_border_b
        '
        Me.txt_min_pnl_border_b.Location = New System.Drawing.Point(44, 157)
        Me.txt_min_pnl_border_b.Name = "txt_min_pnl_border_b"
        Me.txt_min_pnl_border_b.Size = New System.Drawing.Size(60, 20)
        Me.txt_min_pnl_border_b.TabIndex = 3
        Me.txt_min_pnl_border_b.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_min_pnl_border_l
        '
        Me.txt_min_pnl_border_l.Location = New System.Drawing.Point(44, 183)
        Me.txt_min_pnl_border_l.Name = "txt_min_pnl_border_l"
        Me.txt_min_pnl_border_l.Size = New System.Drawing.Size(60, 20)
        Me.txt_min_pnl_border_l.TabIndex = 4
        Me.txt_min_pnl_border_l.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_min_pnl_border_r
        '
        Me.txt_min_pnl_border_r.Location = New System.Drawing.Point(44, 209)
        Me.txt_min_pnl_border_r.Name = "txt_min_pnl_border_r"
        Me.txt_min_pnl_border_r.Size = New System.Drawing.Size(60, 20)
        Me.txt_min_pnl_border_r.TabIndex = 5
        Me.txt_min_pnl_border_r.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_max_array_x
        '
        Me.txt_max_array_x.Location = New System.Drawing.Point(12, 264)
        Me.txt_max_array_x.Name = "txt_max_array_x"
        Me.txt_max_array_x.Size = New System.Drawing.Size(40, 20)
        Me.txt_max_array_x.TabIndex = 6
        Me.txt_max_array_x.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_max_array_y
        '
        Me.txt_max_array_y.Location = New System.Drawing.Point(77, 264)
        Me.txt_max_array_y.Name = "txt_max_array_y"
        Me.txt_max_array_y.Size = New System.Drawing.Size(40, 20)
        Me.txt_max_array_y.TabIndex = 7
        Me.txt_max_array_y.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_max_array_X
        '
        Me.lbl_max_array_X.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_max_array_X.Location = New System.Drawing.Point(58, 264)
        Me.lbl_max_array_X.Name = "lbl_max_array_X"
        Me.lbl_max_array_X.Size = New System.Drawing.Size(16, 20)
        Me.lbl_max_array_X.TabIndex = 15
        Me.lbl_max_array_X.Text = "X"
        Me.lbl_max_array_X.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_max_array
        '
        Me.lbl_max_array.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_max_array.Location = New System.Drawing.Point(12, 241)
        Me.lbl_max_array.Name = "lbl_max_array"
        Me.lbl_max_array.Size = New System.Drawing.Size(99, 15)
        Me.lbl_max_array.TabIndex = 16
        Me.lbl_max_array.Text = "Max Array Size:"
        '
        'lbl_pnl_size_X
        '
        Me.lbl_pnl_size_X.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pnl_size_X.Location = New System.Drawing.Point(58, 84)
        Me.lbl_pnl_size_X.Name = "lbl_pnl_size_X"
        Me.lbl_pnl_size_X.Size = New System.Drawing.Size(16, 20)
        Me.lbl_pnl_size_X.TabIndex = 19
        Me.lbl_pnl_size_X.Text = "X"
        Me.lbl_pnl_size_X.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_pnl_size_y
        '
        Me.txt_pnl_size_y.Location = New System.Drawing.Point(77, 84)
        Me.txt_pnl_size_y.Name = "txt_pnl_size_y"
        Me.txt_pnl_size_y.Size = New System.Drawing.Size(40, 20)
        Me.txt_pnl_size_y.TabIndex = 1
        Me.txt_pnl_size_y.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_pnl_size_x
        '
        Me.txt_pnl_size_x.AcceptsReturn = True
        Me.txt_pnl_size_x.Location = New System.Drawing.Point(12, 84)
        Me.txt_pnl_size_x.Name = "txt_pnl_size_x"
        Me.txt_pnl_size_x.Size = New System.Drawing.Size(40, 20)
        Me.txt_pnl_size_x.TabIndex = 0
        Me.txt_pnl_size_x.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_min_array_spacing
        '
        Me.lbl_min_array_spacing.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_min_array_spacing.Location = New System.Drawing.Point(9, 290)
        Me.lbl_min_array_spacing.Name = "lbl_min_array_spacing"
        Me.lbl_min_array_spacing.Size = New System.Drawing.Size(115, 15)
        Me.lbl_min_array_spacing.TabIndex = 23
        Me.lbl_min_array_spacing.Text = "Min Array Spacing:"
        '
        'lbl_min_array_spacing_X
        '
        Me.lbl_min_array_spacing_X.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_min_array_spacing_X.Location = New System.Drawing.Point(55, 313)
        Me.lbl_min_array_spacing_X.Name = "lbl_min_array_spacing_X"
        Me.lbl_min_array_spacing_X.Size = New System.Drawing.Size(16, 20)
        Me.lbl_min_array_spacing_X.TabIndex = 22
        Me.lbl_min_array_spacing_X.Text = "X"
        Me.lbl_min_array_spacing_X.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_min_array_spacing_y
        '
        Me.txt_min_array_spacing_y.Location = New System.Drawing.Point(74, 313)
        Me.txt_min_array_spacing_y.Name = "txt_min_array_spacing_y"
        Me.txt_min_array_spacing_y.Size = New System.Drawing.Size(40, 20)
        Me.txt_min_array_spacing_y.TabIndex = 9
        Me.txt_min_array_spacing_y.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_min_array_spacing_x
        '
        Me.txt_min_array_spacing_x.Location = New System.Drawing.Point(9, 313)
        Me.txt_min_array_spacing_x.Name = "txt_min_array_spacing_x"
        Me.txt_min_array_spacing_x.Size = New System.Drawing.Size(40, 20)
        Me.txt_min_array_spacing_x.TabIndex = 8
        Me.txt_min_array_spacing_x.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_array_border_r
        '
        Me.txt_array_border_r.Location = New System.Drawing.Point(123, 209)
        Me.txt_array_border_r.Name = "txt_array_border_r"
        Me.txt_array_border_r.Size = New System.Drawing.Size(60, 20)
        Me.txt_array_border_r.TabIndex = 13
        Me.txt_array_border_r.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_array_border_l
        '
        Me.txt_array_border_l.Location = New System.Drawing.Point(123, 183)
        Me.txt_array_border_l.Name = "txt_array_border_l"
        Me.txt_array_border_l.Size = New System.Drawing.Size(60, 20)
        Me.txt_array_border_l.TabIndex = 12
        Me.txt_array_border_l.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_array_border_b
        '
        Me.txt_array_border_b.Location = New System.Drawing.Point(123, 157)
        Me.txt_array_border_b.Name = "txt_array_border_b"
        Me.txt_array_border_b.Size = New System.Drawing.Size(60, 20)
        Me.txt_array_border_b.TabIndex = 11
        Me.txt_array_border_b.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_array_border_t
        '
        Me.txt_array_border_t.Location = New System.Drawing.Point(123, 131)
        Me.txt_array_border_t.Name = "txt_array_border_t"
        Me.txt_array_border_t.Size = New System.Drawing.Size(60, 20)
        Me.txt_array_border_t.TabIndex = 10
        Me.txt_array_border_t.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_array_borders
        '
        Me.lbl_array_borders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_array_borders.Location = New System.Drawing.Point(117, 110)
        Me.lbl_array_borders.Name = "lbl_array_borders"
        Me.lbl_array_borders.Size = New System.Drawing.Size(84, 15)
        Me.lbl_array_borders.TabIndex = 24
        Me.lbl_array_borders.Text = "Array Borders:"
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.DarkRed
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.ForeColor = System.Drawing.Color.White
        Me.btn_close.Location = New System.Drawing.Point(117, 928)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(55, 26)
        Me.btn_close.TabIndex = 40
        Me.btn_close.Text = "E X I T"
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'pnl_panel_view
        '
        Me.pnl_panel_view.BackColor = System.Drawing.Color.White
        Me.pnl_panel_view.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnl_panel_view.Location = New System.Drawing.Point(195, 9)
        Me.pnl_panel_view.Name = "pnl_panel_view"
        Me.pnl_panel_view.Size = New System.Drawing.Size(788, 366)
        Me.pnl_panel_view.TabIndex = 42
        '
        'lbl_array_options
        '
        Me.lbl_array_options.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_array_options.Location = New System.Drawing.Point(9, 330)
        Me.lbl_array_options.Name = "lbl_array_options"
        Me.lbl_array_options.Size = New System.Drawing.Size(128, 20)
        Me.lbl_array_options.TabIndex = 50
        Me.lbl_array_options.Text = "Array Options:"
        Me.lbl_array_options.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lst_array_options
        '
        Me.lst_array_options.Location = New System.Drawing.Point(10, 353)
        Me.lst_array_options.Name = "lst_array_options"
        Me.lst_array_options.Size = New System.Drawing.Size(185, 386)
        Me.lst_array_options.TabIndex = 51
        Me.lst_array_options.UseCompatibleStateImageBehavior = False
        Me.lst_array_options.View = System.Windows.Forms.View.Details
        '
        'lbl_array_size
        '
        Me.lbl_array_size.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_array_size.Location = New System.Drawing.Point(9, 742)
        Me.lbl_array_size.Name = "lbl_array_size"
        Me.lbl_array_size.Size = New System.Drawing.Size(186, 20)
        Me.lbl_array_size.TabIndex = 52
        Me.lbl_array_size.Text = "Array Size:"
        Me.lbl_array_size.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp_view
        '
        Me.grp_view.Controls.Add(Me.rb_array)
        Me.grp_view.Controls.Add(Me.rb_panel)
        Me.grp_view.Location = New System.Drawing.Point(12, 765)
        Me.grp_view.Name = "grp_view"
        Me.grp_view.Size = New System.Drawing.Size(109, 75)
        Me.grp_view.TabIndex = 61
        Me.grp_view.TabStop = False
        Me.grp_view.Text = "View"
        '
        'rb_array
        '
        Me.rb_array.Location = New System.Drawing.Point(6, 44)
        Me.rb_array.Name = "rb_array"
        Me.rb_array.Size = New System.Drawing.Size(97, 20)
        Me.rb_array.TabIndex = 63
        Me.rb_array.TabStop = True
        Me.rb_array.Text = "Single Array"
        Me.rb_array.UseVisualStyleBackColor = True
        '
        'rb_panel
        '
        Me.rb_panel.Location = New System.Drawing.Point(6, 20)
        Me.rb_panel.Name = "rb_panel"
        Me.rb_panel.Size = New System.Drawing.Size(97, 20)
        Me.rb_panel.TabIndex = 62
        Me.rb_panel.TabStop = True
        Me.rb_panel.Text = "Entire Panel"
        Me.rb_panel.UseVisualStyleBackColor = True
        '
        'cmd_back
        '
        Me.cmd_back.Location = New System.Drawing.Point(24, 928)
        Me.cmd_back.Name = "cmd_back"
        Me.cmd_back.Size = New System.Drawing.Size(55, 26)
        Me.cmd_back.TabIndex = 42
        Me.cmd_back.Text = "B A C K"
        Me.cmd_back.UseVisualStyleBackColor = True
        '
        'cmd_do_panel
        '
        Me.cmd_do_panel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_do_panel.Location = New System.Drawing.Point(24, 855)
        Me.cmd_do_panel.Name = "cmd_do_panel"
        Me.cmd_do_panel.Size = New System.Drawing.Size(55, 26)
        Me.cmd_do_panel.TabIndex = 62
        Me.cmd_do_panel.Text = "G O"
        Me.cmd_do_panel.UseVisualStyleBackColor = True
        '
        'lbl_do_panel
        '
        Me.lbl_do_panel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_do_panel.Location = New System.Drawing.Point(85, 839)
        Me.lbl_do_panel.Name = "lbl_do_panel"
        Me.lbl_do_panel.Size = New System.Drawing.Size(76, 56)
        Me.lbl_do_panel.TabIndex = 63
        Me.lbl_do_panel.Text = "Process Selected Panel"
        Me.lbl_do_panel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(-3, -3)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 188
        '
        'cbo_output_data_units
        '
        Me.cbo_output_data_units.FormattingEnabled = True
        Me.cbo_output_data_units.Location = New System.Drawing.Point(123, 37)
        Me.cbo_output_data_units.Name = "cbo_output_data_units"
        Me.cbo_output_data_units.Size = New System.Drawing.Size(60, 21)
        Me.cbo_output_data_units.TabIndex = 189
        '
        'lbl_output_units
        '
        Me.lbl_output_units.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_output_units.Location = New System.Drawing.Point(11, 37)
        Me.lbl_output_units.Name = "lbl_output_units"
        Me.lbl_output_units.Size = New System.Drawing.Size(103, 21)
        Me.lbl_output_units.TabIndex = 190
        Me.lbl_output_units.Text = "Output Data Units"
        Me.lbl_output_units.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pbox
        '
        Me.pbox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbox.Location = New System.Drawing.Point(202, 3)
        Me.pbox.Name = "pbox"
        Me.pbox.Size = New System.Drawing.Size(1400, 1000)
        Me.pbox.TabIndex = 191
        Me.pbox.TabStop = False
        '
        'zpb
        '
        Me.zpb.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.zpb.Location = New System.Drawing.Point(774, 381)
        Me.zpb.Name = "zpb"
        Me.zpb.Size = New System.Drawing.Size(261, 232)
        Me.zpb.TabIndex = 192
        Me.zpb.TabStop = False
        '
        'lbl_design_units
        '
        Me.lbl_design_units.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_design_units.Location = New System.Drawing.Point(85, 9)
        Me.lbl_design_units.Name = "lbl_design_units"
        Me.lbl_design_units.Size = New System.Drawing.Size(68, 18)
        Me.lbl_design_units.TabIndex = 194
        Me.lbl_design_units.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl_design_unit_label
        '
        Me.lbl_design_unit_label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_design_unit_label.Location = New System.Drawing.Point(11, 9)
        Me.lbl_design_unit_label.Name = "lbl_design_unit_label"
        Me.lbl_design_unit_label.Size = New System.Drawing.Size(68, 18)
        Me.lbl_design_unit_label.TabIndex = 193
        Me.lbl_design_unit_label.Text = "Design Units"
        Me.lbl_design_unit_label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frm_setup_panel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1608, 1013)
        Me.Controls.Add(Me.zpb)
        Me.Controls.Add(Me.lbl_design_units)
        Me.Controls.Add(Me.lbl_design_unit_label)
        Me.Controls.Add(Me.pbox)
        Me.Controls.Add(Me.lbl_output_units)
        Me.Controls.Add(Me.cbo_output_data_units)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.lbl_do_panel)
        Me.Controls.Add(Me.cmd_do_panel)
        Me.Controls.Add(Me.cmd_back)
        Me.Controls.Add(Me.grp_view)
        Me.Controls.Add(Me.lbl_array_size)
        Me.Controls.Add(Me.lst_array_options)
        Me.Controls.Add(Me.lbl_array_options)
        Me.Controls.Add(Me.pnl_panel_view)
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.txt_array_border_r)
        Me.Controls.Add(Me.txt_array_border_l)
        Me.Controls.Add(Me.txt_array_border_b)
        Me.Controls.Add(Me.txt_array_border_t)
        Me.Controls.Add(Me.lbl_array_borders)
        Me.Controls.Add(Me.lbl_min_array_spacing)
        Me.Controls.Add(Me.lbl_min_array_spacing_X)
        Me.Controls.Add(Me.txt_min_array_spacing_y)
        Me.Controls.Add(Me.txt_min_array_spacing_x)
        Me.Controls.Add(Me.lbl_pnl_size_X)
        Me.Controls.Add(Me.txt_pnl_size_y)
        Me.Controls.Add(Me.txt_pnl_size_x)
        Me.Controls.Add(Me.lbl_max_array)
        Me.Controls.Add(Me.lbl_max_array_X)
        Me.Controls.Add(Me.txt_max_array_y)
        Me.Controls.Add(Me.txt_max_array_x)
        Me.Controls.Add(Me.txt_min_pnl_border_r)
        Me.Controls.Add(Me.txt_min_pnl_border_l)
        Me.Controls.Add(Me.txt_min_pnl_border_b)
        Me.Controls.Add(Me.txt_min_pnl_border_t)
        Me.Controls.Add(Me.lbl_min_pnl_border_r)
        Me.Controls.Add(Me.lbl_min_pnl_border_l)
        Me.Controls.Add(Me.lbl_min_pnl_border_b)
        Me.Controls.Add(Me.lbl_min_pnl_border_t)
        Me.Controls.Add(Me.lbl_min_pnl_border)
        Me.Controls.Add(Me.lbl_pnl_size)
        Me.MaximumSize = New System.Drawing.Size(1800, 1175)
        Me.Name = "frm_setup_panel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Panel Setup - Build Panel"
        Me.grp_view.ResumeLayout(False)
        CType(Me.pbox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.zpb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lbl_get_label_images As System.Windows.Forms.Label
    Private WithEvents lbl_do_panel As System.Windows.Forms.Label
    Private WithEvents cmd_do_panel As System.Windows.Forms.Button
    Private WithEvents cmd_back As System.Windows.Forms.Button
    Public WithEvents rb_panel As System.Windows.Forms.RadioButton
    Public WithEvents rb_array As System.Windows.Forms.RadioButton
    Private WithEvents grp_view As System.Windows.Forms.GroupBox
    Private WithEvents lbl_array_options As System.Windows.Forms.Label
    Private WithEvents lbl_array_size As System.Windows.Forms.Label
#End Region

End Class
