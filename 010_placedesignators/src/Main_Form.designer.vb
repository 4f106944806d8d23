Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.dlg_open_files = New System.Windows.Forms.OpenFileDialog()
        Me.imageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.cmd_quit = New System.Windows.Forms.Button()
        Me.cmd_place_assy_refdes = New System.Windows.Forms.Button()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.grp_place_assy_refdes = New System.Windows.Forms.GroupBox()
        Me.chk_assy_hide_managed_block_names = New System.Windows.Forms.CheckBox()
        Me.cmd_stop_assy = New System.Windows.Forms.Button()
        Me.cmd_setup_assy = New System.Windows.Forms.Button()
        Me.cmd_interactive = New System.Windows.Forms.Button()
        Me.label2 = New System.Windows.Forms.Label()
        Me.label3 = New System.Windows.Forms.Label()
        Me.txt_assyplace_h_factor = New System.Windows.Forms.TextBox()
        Me.txt_assyplace_l_factor = New System.Windows.Forms.TextBox()
        Me.lbl_location_factor = New System.Windows.Forms.Label()
        Me.lbl_size_factor = New System.Windows.Forms.Label()
        Me.lbl_assylfactor = New System.Windows.Forms.Label()
        Me.txt_assylfactor = New System.Windows.Forms.TextBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.lbl_assy_text_end_ht = New System.Windows.Forms.Label()
        Me.lbl_assy_text_start_ht = New System.Windows.Forms.Label()
        Me.lst_assy_fonts = New System.Windows.Forms.ComboBox()
        Me.txt_min_assy_refdes_ht = New System.Windows.Forms.TextBox()
        Me.txt_assy_refdes_ht_start = New System.Windows.Forms.TextBox()
        Me.rb_selected_designators = New System.Windows.Forms.RadioButton()
        Me.rb_all_designators = New System.Windows.Forms.RadioButton()
        Me.grp_silk_refdes = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmd_place_tp_refdes_only = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmd_correct_stroke_width = New System.Windows.Forms.Button()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.chk_on_failure_use_defaults = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmd_unlock_all = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmd_unlock_selected = New System.Windows.Forms.Button()
        Me.chk_lock_when_placed = New System.Windows.Forms.CheckBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.lbl_lock_seleted = New System.Windows.Forms.Label()
        Me.cmd_lock_selected = New System.Windows.Forms.Button()
        Me.chk_ignore_if_good = New System.Windows.Forms.CheckBox()
        Me.chklist_net_classes = New System.Windows.Forms.CheckedListBox()
        Me.lbl_net_classes_to_avoid = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbl_lbl_text_aspect_ratio = New System.Windows.Forms.Label()
        Me.txt_aspect_ratio = New System.Windows.Forms.TextBox()
        Me.chk_preserve_chk_all = New System.Windows.Forms.CheckBox()
        Me.chklst_preserve = New System.Windows.Forms.CheckedListBox()
        Me.lbl_preserve = New System.Windows.Forms.Label()
        Me.lbl_scan_steps = New System.Windows.Forms.Label()
        Me.ctrl_scan_steps = New System.Windows.Forms.NumericUpDown()
        Me.chk_quadrants_only = New System.Windows.Forms.CheckBox()
        Me.lbl_put_tp_and_net_names_on_userlayer = New System.Windows.Forms.Label()
        Me.lbl_rpt_tp_refs_and_nets = New System.Windows.Forms.Label()
        Me.cmd_rpt_tp_refs_and_nets = New System.Windows.Forms.Button()
        Me.cmd_put_tp_and_net_names_on_userlayer = New System.Windows.Forms.Button()
        Me.chk_start_with_selected_refdes = New System.Windows.Forms.CheckBox()
        Me.lbl_delete_refs_with_hidden_blk_names = New System.Windows.Forms.Label()
        Me.cmd_delete_refs_with_hidden_blk_names = New System.Windows.Forms.Button()
        Me.chk_silk_hide_managed_block_names = New System.Windows.Forms.CheckBox()
        Me.lbl_stroke_width_factor_2 = New System.Windows.Forms.Label()
        Me.label8 = New System.Windows.Forms.Label()
        Me.lbl_stroke_factor = New System.Windows.Forms.Label()
        Me.label9 = New System.Windows.Forms.Label()
        Me.txt_silklfactor = New System.Windows.Forms.TextBox()
        Me.txt_stroke_factor = New System.Windows.Forms.TextBox()
        Me.cmd_stop_silk = New System.Windows.Forms.Button()
        Me.label4 = New System.Windows.Forms.Label()
        Me.cmd_interactive_silk = New System.Windows.Forms.Button()
        Me.chk_move_check_all = New System.Windows.Forms.CheckBox()
        Me.label5 = New System.Windows.Forms.Label()
        Me.chklst_move = New System.Windows.Forms.CheckedListBox()
        Me.lbl_move = New System.Windows.Forms.Label()
        Me.txt_silkplace_h_factor = New System.Windows.Forms.TextBox()
        Me.lbl_font = New System.Windows.Forms.Label()
        Me.lbl_silk_text_end_ht = New System.Windows.Forms.Label()
        Me.txt_silkplace_l_factor = New System.Windows.Forms.TextBox()
        Me.lbl_silk_text_start_ht = New System.Windows.Forms.Label()
        Me.lst_silk_fonts = New System.Windows.Forms.ComboBox()
        Me.label7 = New System.Windows.Forms.Label()
        Me.txt_min_silk_refdes_ht = New System.Windows.Forms.TextBox()
        Me.txt_silk_refdes_ht_start = New System.Windows.Forms.TextBox()
        Me.cmd_setup_layers_for_silk = New System.Windows.Forms.Button()
        Me.rb_silk_selected_refdes = New System.Windows.Forms.RadioButton()
        Me.rb_silk_all_refdes = New System.Windows.Forms.RadioButton()
        Me.cmd_place_silk_refdes = New System.Windows.Forms.Button()
        Me.lbl_dist_past_part_edge = New System.Windows.Forms.Label()
        Me.lbl_max_cross_distance = New System.Windows.Forms.Label()
        Me.txt_dist_past_part_edge = New System.Windows.Forms.TextBox()
        Me.txt_max_cross_distance = New System.Windows.Forms.TextBox()
        Me.bx_cross_dist = New System.Windows.Forms.PictureBox()
        Me.bx_dist_past_part = New System.Windows.Forms.PictureBox()
        Me.cmd_mark_as_fixed = New System.Windows.Forms.Button()
        Me.lbl_mark_as_fixed = New System.Windows.Forms.Label()
        Me.lbl_load_error_list = New System.Windows.Forms.Label()
        Me.cmd_load_error_list = New System.Windows.Forms.Button()
        Me.lbl_save_error_list = New System.Windows.Forms.Label()
        Me.cmd_save_error_list = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chk_keep_on_top = New System.Windows.Forms.CheckBox()
        Me.lbl_try_placing_selected_part = New System.Windows.Forms.Label()
        Me.cmd_try_placing_selected_part = New System.Windows.Forms.Button()
        Me.lst_need_to_fix = New System.Windows.Forms.ListView()
        Me.cmd_select_comps_from_designators = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.grp_place_assy_refdes.SuspendLayout()
        Me.grp_silk_refdes.SuspendLayout()
        CType(Me.ctrl_scan_steps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bx_cross_dist, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bx_dist_past_part, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dlg_open_files
        '
        Me.dlg_open_files.FileName = "dlg_open_files"
        Me.dlg_open_files.Multiselect = True
        '
        'imageList1
        '
        Me.imageList1.ImageStream = CType(resources.GetObject("imageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.imageList1.Images.SetKeyName(0, "Button Next.ico")
        Me.imageList1.Images.SetKeyName(1, "Button Previous.ico")
        Me.imageList1.Images.SetKeyName(2, "Button Refresh.ico")
        '
        'cmd_quit
        '
        Me.cmd_quit.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_quit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_quit.ForeColor = System.Drawing.Color.White
        Me.cmd_quit.Location = New System.Drawing.Point(979, 507)
        Me.cmd_quit.Name = "cmd_quit"
        Me.cmd_quit.Size = New System.Drawing.Size(65, 30)
        Me.cmd_quit.TabIndex = 14
        Me.cmd_quit.Text = "E X I T"
        Me.cmd_quit.UseVisualStyleBackColor = False
        '
        'cmd_place_assy_refdes
        '
        Me.cmd_place_assy_refdes.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_place_assy_refdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_place_assy_refdes.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmd_place_assy_refdes.Location = New System.Drawing.Point(420, 130)
        Me.cmd_place_assy_refdes.Name = "cmd_place_assy_refdes"
        Me.cmd_place_assy_refdes.Size = New System.Drawing.Size(128, 29)
        Me.cmd_place_assy_refdes.TabIndex = 19
        Me.cmd_place_assy_refdes.Text = "Assy Auto Place"
        Me.cmd_place_assy_refdes.UseVisualStyleBackColor = False
        '
        'lbl_status
        '
        Me.lbl_status.Location = New System.Drawing.Point(-1, 623)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(1045, 18)
        Me.lbl_status.TabIndex = 21
        '
        'pb_status
        '
        Me.pb_status.Location = New System.Drawing.Point(-1, 640)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(1045, 12)
        Me.pb_status.TabIndex = 22
        '
        'grp_place_assy_refdes
        '
        Me.grp_place_assy_refdes.Controls.Add(Me.chk_assy_hide_managed_block_names)
        Me.grp_place_assy_refdes.Controls.Add(Me.cmd_stop_assy)
        Me.grp_place_assy_refdes.Controls.Add(Me.cmd_setup_assy)
        Me.grp_place_assy_refdes.Controls.Add(Me.cmd_interactive)
        Me.grp_place_assy_refdes.Controls.Add(Me.label2)
        Me.grp_place_assy_refdes.Controls.Add(Me.label3)
        Me.grp_place_assy_refdes.Controls.Add(Me.txt_assyplace_h_factor)
        Me.grp_place_assy_refdes.Controls.Add(Me.txt_assyplace_l_factor)
        Me.grp_place_assy_refdes.Controls.Add(Me.lbl_location_factor)
        Me.grp_place_assy_refdes.Controls.Add(Me.lbl_size_factor)
        Me.grp_place_assy_refdes.Controls.Add(Me.lbl_assylfactor)
        Me.grp_place_assy_refdes.Controls.Add(Me.txt_assylfactor)
        Me.grp_place_assy_refdes.Controls.Add(Me.label1)
        Me.grp_place_assy_refdes.Controls.Add(Me.lbl_assy_text_end_ht)
        Me.grp_place_assy_refdes.Controls.Add(Me.lbl_assy_text_start_ht)
        Me.grp_place_assy_refdes.Controls.Add(Me.lst_assy_fonts)
        Me.grp_place_assy_refdes.Controls.Add(Me.txt_min_assy_refdes_ht)
        Me.grp_place_assy_refdes.Controls.Add(Me.txt_assy_refdes_ht_start)
        Me.grp_place_assy_refdes.Controls.Add(Me.rb_selected_designators)
        Me.grp_place_assy_refdes.Controls.Add(Me.rb_all_designators)
        Me.grp_place_assy_refdes.Controls.Add(Me.cmd_place_assy_refdes)
        Me.grp_place_assy_refdes.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grp_place_assy_refdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_place_assy_refdes.ForeColor = System.Drawing.Color.Blue
        Me.grp_place_assy_refdes.Location = New System.Drawing.Point(9, 68)
        Me.grp_place_assy_refdes.Name = "grp_place_assy_refdes"
        Me.grp_place_assy_refdes.Size = New System.Drawing.Size(641, 208)
        Me.grp_place_assy_refdes.TabIndex = 23
        Me.grp_place_assy_refdes.TabStop = False
        Me.grp_place_assy_refdes.Text = "Assy RefDes"
        '
        'chk_assy_hide_managed_block_names
        '
        Me.chk_assy_hide_managed_block_names.AutoSize = True
        Me.chk_assy_hide_managed_block_names.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_assy_hide_managed_block_names.Location = New System.Drawing.Point(107, 182)
        Me.chk_assy_hide_managed_block_names.Name = "chk_assy_hide_managed_block_names"
        Me.chk_assy_hide_managed_block_names.Size = New System.Drawing.Size(232, 17)
        Me.chk_assy_hide_managed_block_names.TabIndex = 48
        Me.chk_assy_hide_managed_block_names.Text = "Hide Managed Block Names in Designators"
        Me.chk_assy_hide_managed_block_names.UseVisualStyleBackColor = True
        '
        'cmd_stop_assy
        '
        Me.cmd_stop_assy.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_stop_assy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_stop_assy.ForeColor = System.Drawing.Color.White
        Me.cmd_stop_assy.Location = New System.Drawing.Point(555, 165)
        Me.cmd_stop_assy.Name = "cmd_stop_assy"
        Me.cmd_stop_assy.Size = New System.Drawing.Size(65, 30)
        Me.cmd_stop_assy.TabIndex = 47
        Me.cmd_stop_assy.Text = "S T O P"
        Me.cmd_stop_assy.UseVisualStyleBackColor = False
        '
        'cmd_setup_assy
        '
        Me.cmd_setup_assy.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmd_setup_assy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_setup_assy.ForeColor = System.Drawing.Color.Black
        Me.cmd_setup_assy.Location = New System.Drawing.Point(6, 167)
        Me.cmd_setup_assy.Name = "cmd_setup_assy"
        Me.cmd_setup_assy.Size = New System.Drawing.Size(90, 35)
        Me.cmd_setup_assy.TabIndex = 46
        Me.cmd_setup_assy.Text = "Setup Layers for Assy"
        Me.cmd_setup_assy.UseVisualStyleBackColor = False
        '
        'cmd_interactive
        '
        Me.cmd_interactive.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_interactive.Location = New System.Drawing.Point(420, 165)
        Me.cmd_interactive.Name = "cmd_interactive"
        Me.cmd_interactive.Size = New System.Drawing.Size(128, 29)
        Me.cmd_interactive.TabIndex = 44
        Me.cmd_interactive.Text = "Assy Interactive Place"
        Me.cmd_interactive.UseVisualStyleBackColor = True
        '
        'label2
        '
        Me.label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.ForeColor = System.Drawing.Color.Black
        Me.label2.Location = New System.Drawing.Point(412, 95)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(142, 18)
        Me.label2.TabIndex = 43
        Me.label2.Text = "Text Location Height Factor"
        Me.label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label3
        '
        Me.label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label3.ForeColor = System.Drawing.Color.Black
        Me.label3.Location = New System.Drawing.Point(412, 70)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(142, 18)
        Me.label3.TabIndex = 42
        Me.label3.Text = "Text Location Length Factor"
        Me.label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_assyplace_h_factor
        '
        Me.txt_assyplace_h_factor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_assyplace_h_factor.Location = New System.Drawing.Point(366, 93)
        Me.txt_assyplace_h_factor.Name = "txt_assyplace_h_factor"
        Me.txt_assyplace_h_factor.Size = New System.Drawing.Size(40, 20)
        Me.txt_assyplace_h_factor.TabIndex = 37
        Me.txt_assyplace_h_factor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_assyplace_l_factor
        '
        Me.txt_assyplace_l_factor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_assyplace_l_factor.Location = New System.Drawing.Point(366, 67)
        Me.txt_assyplace_l_factor.Name = "txt_assyplace_l_factor"
        Me.txt_assyplace_l_factor.Size = New System.Drawing.Size(40, 20)
        Me.txt_assyplace_l_factor.TabIndex = 36
        Me.txt_assyplace_l_factor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_location_factor
        '
        Me.lbl_location_factor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_location_factor.ForeColor = System.Drawing.Color.Black
        Me.lbl_location_factor.Location = New System.Drawing.Point(247, 77)
        Me.lbl_location_factor.Name = "lbl_location_factor"
        Me.lbl_location_factor.Size = New System.Drawing.Size(116, 27)
        Me.lbl_location_factor.TabIndex = 37
        Me.lbl_location_factor.Text = "Alters the location of the text when moved"
        Me.lbl_location_factor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_size_factor
        '
        Me.lbl_size_factor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_size_factor.ForeColor = System.Drawing.Color.Black
        Me.lbl_size_factor.Location = New System.Drawing.Point(264, 26)
        Me.lbl_size_factor.Name = "lbl_size_factor"
        Me.lbl_size_factor.Size = New System.Drawing.Size(98, 30)
        Me.lbl_size_factor.TabIndex = 37
        Me.lbl_size_factor.Text = "Alters the effective size of the text"
        Me.lbl_size_factor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_assylfactor
        '
        Me.lbl_assylfactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_assylfactor.ForeColor = System.Drawing.Color.Black
        Me.lbl_assylfactor.Location = New System.Drawing.Point(412, 30)
        Me.lbl_assylfactor.Name = "lbl_assylfactor"
        Me.lbl_assylfactor.Size = New System.Drawing.Size(98, 17)
        Me.lbl_assylfactor.TabIndex = 37
        Me.lbl_assylfactor.Text = "Text Size Factor"
        Me.lbl_assylfactor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_assylfactor
        '
        Me.txt_assylfactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_assylfactor.Location = New System.Drawing.Point(366, 30)
        Me.txt_assylfactor.Name = "txt_assylfactor"
        Me.txt_assylfactor.Size = New System.Drawing.Size(40, 20)
        Me.txt_assylfactor.TabIndex = 35
        Me.txt_assylfactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.Color.Black
        Me.label1.Location = New System.Drawing.Point(6, 71)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(60, 15)
        Me.label1.TabIndex = 34
        Me.label1.Text = "Font"
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_assy_text_end_ht
        '
        Me.lbl_assy_text_end_ht.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_assy_text_end_ht.ForeColor = System.Drawing.Color.Black
        Me.lbl_assy_text_end_ht.Location = New System.Drawing.Point(60, 50)
        Me.lbl_assy_text_end_ht.Name = "lbl_assy_text_end_ht"
        Me.lbl_assy_text_end_ht.Size = New System.Drawing.Size(107, 18)
        Me.lbl_assy_text_end_ht.TabIndex = 33
        Me.lbl_assy_text_end_ht.Text = "Min Assy Text Size"
        Me.lbl_assy_text_end_ht.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_assy_text_start_ht
        '
        Me.lbl_assy_text_start_ht.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_assy_text_start_ht.ForeColor = System.Drawing.Color.Black
        Me.lbl_assy_text_start_ht.Location = New System.Drawing.Point(60, 25)
        Me.lbl_assy_text_start_ht.Name = "lbl_assy_text_start_ht"
        Me.lbl_assy_text_start_ht.Size = New System.Drawing.Size(107, 17)
        Me.lbl_assy_text_start_ht.TabIndex = 32
        Me.lbl_assy_text_start_ht.Text = "Max Assy Text Size"
        Me.lbl_assy_text_start_ht.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lst_assy_fonts
        '
        Me.lst_assy_fonts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_assy_fonts.FormattingEnabled = True
        Me.lst_assy_fonts.Location = New System.Drawing.Point(6, 88)
        Me.lst_assy_fonts.Name = "lst_assy_fonts"
        Me.lst_assy_fonts.Size = New System.Drawing.Size(152, 21)
        Me.lst_assy_fonts.TabIndex = 31
        '
        'txt_min_assy_refdes_ht
        '
        Me.txt_min_assy_refdes_ht.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_min_assy_refdes_ht.Location = New System.Drawing.Point(6, 48)
        Me.txt_min_assy_refdes_ht.Name = "txt_min_assy_refdes_ht"
        Me.txt_min_assy_refdes_ht.Size = New System.Drawing.Size(50, 20)
        Me.txt_min_assy_refdes_ht.TabIndex = 30
        Me.txt_min_assy_refdes_ht.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_assy_refdes_ht_start
        '
        Me.txt_assy_refdes_ht_start.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_assy_refdes_ht_start.Location = New System.Drawing.Point(6, 22)
        Me.txt_assy_refdes_ht_start.Name = "txt_assy_refdes_ht_start"
        Me.txt_assy_refdes_ht_start.Size = New System.Drawing.Size(50, 20)
        Me.txt_assy_refdes_ht_start.TabIndex = 29
        Me.txt_assy_refdes_ht_start.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'rb_selected_designators
        '
        Me.rb_selected_designators.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_selected_designators.ForeColor = System.Drawing.Color.Black
        Me.rb_selected_designators.Location = New System.Drawing.Point(5, 127)
        Me.rb_selected_designators.Name = "rb_selected_designators"
        Me.rb_selected_designators.Size = New System.Drawing.Size(133, 24)
        Me.rb_selected_designators.TabIndex = 21
        Me.rb_selected_designators.TabStop = True
        Me.rb_selected_designators.Text = "Selected Components"
        Me.rb_selected_designators.UseVisualStyleBackColor = True
        '
        'rb_all_designators
        '
        Me.rb_all_designators.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_all_designators.ForeColor = System.Drawing.Color.Black
        Me.rb_all_designators.Location = New System.Drawing.Point(5, 109)
        Me.rb_all_designators.Name = "rb_all_designators"
        Me.rb_all_designators.Size = New System.Drawing.Size(104, 24)
        Me.rb_all_designators.TabIndex = 20
        Me.rb_all_designators.TabStop = True
        Me.rb_all_designators.Text = "All Components"
        Me.rb_all_designators.UseVisualStyleBackColor = True
        '
        'grp_silk_refdes
        '
        Me.grp_silk_refdes.Controls.Add(Me.Label16)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_place_tp_refdes_only)
        Me.grp_silk_refdes.Controls.Add(Me.Label14)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_correct_stroke_width)
        Me.grp_silk_refdes.Controls.Add(Me.TextBox3)
        Me.grp_silk_refdes.Controls.Add(Me.chk_on_failure_use_defaults)
        Me.grp_silk_refdes.Controls.Add(Me.Label13)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_unlock_all)
        Me.grp_silk_refdes.Controls.Add(Me.Label12)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_unlock_selected)
        Me.grp_silk_refdes.Controls.Add(Me.chk_lock_when_placed)
        Me.grp_silk_refdes.Controls.Add(Me.TextBox2)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_lock_seleted)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_lock_selected)
        Me.grp_silk_refdes.Controls.Add(Me.chk_ignore_if_good)
        Me.grp_silk_refdes.Controls.Add(Me.chklist_net_classes)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_net_classes_to_avoid)
        Me.grp_silk_refdes.Controls.Add(Me.Label11)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_lbl_text_aspect_ratio)
        Me.grp_silk_refdes.Controls.Add(Me.txt_aspect_ratio)
        Me.grp_silk_refdes.Controls.Add(Me.chk_preserve_chk_all)
        Me.grp_silk_refdes.Controls.Add(Me.chklst_preserve)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_preserve)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_scan_steps)
        Me.grp_silk_refdes.Controls.Add(Me.ctrl_scan_steps)
        Me.grp_silk_refdes.Controls.Add(Me.chk_quadrants_only)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_put_tp_and_net_names_on_userlayer)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_rpt_tp_refs_and_nets)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_rpt_tp_refs_and_nets)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_put_tp_and_net_names_on_userlayer)
        Me.grp_silk_refdes.Controls.Add(Me.chk_start_with_selected_refdes)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_delete_refs_with_hidden_blk_names)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_delete_refs_with_hidden_blk_names)
        Me.grp_silk_refdes.Controls.Add(Me.chk_silk_hide_managed_block_names)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_stroke_width_factor_2)
        Me.grp_silk_refdes.Controls.Add(Me.label8)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_stroke_factor)
        Me.grp_silk_refdes.Controls.Add(Me.label9)
        Me.grp_silk_refdes.Controls.Add(Me.txt_silklfactor)
        Me.grp_silk_refdes.Controls.Add(Me.txt_stroke_factor)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_stop_silk)
        Me.grp_silk_refdes.Controls.Add(Me.label4)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_interactive_silk)
        Me.grp_silk_refdes.Controls.Add(Me.chk_move_check_all)
        Me.grp_silk_refdes.Controls.Add(Me.label5)
        Me.grp_silk_refdes.Controls.Add(Me.chklst_move)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_move)
        Me.grp_silk_refdes.Controls.Add(Me.txt_silkplace_h_factor)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_font)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_silk_text_end_ht)
        Me.grp_silk_refdes.Controls.Add(Me.txt_silkplace_l_factor)
        Me.grp_silk_refdes.Controls.Add(Me.lbl_silk_text_start_ht)
        Me.grp_silk_refdes.Controls.Add(Me.lst_silk_fonts)
        Me.grp_silk_refdes.Controls.Add(Me.label7)
        Me.grp_silk_refdes.Controls.Add(Me.txt_min_silk_refdes_ht)
        Me.grp_silk_refdes.Controls.Add(Me.txt_silk_refdes_ht_start)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_setup_layers_for_silk)
        Me.grp_silk_refdes.Controls.Add(Me.rb_silk_selected_refdes)
        Me.grp_silk_refdes.Controls.Add(Me.rb_silk_all_refdes)
        Me.grp_silk_refdes.Controls.Add(Me.cmd_place_silk_refdes)
        Me.grp_silk_refdes.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grp_silk_refdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_silk_refdes.ForeColor = System.Drawing.Color.Blue
        Me.grp_silk_refdes.Location = New System.Drawing.Point(9, 282)
        Me.grp_silk_refdes.Name = "grp_silk_refdes"
        Me.grp_silk_refdes.Size = New System.Drawing.Size(832, 338)
        Me.grp_silk_refdes.TabIndex = 25
        Me.grp_silk_refdes.TabStop = False
        Me.grp_silk_refdes.Text = "Silk RefDes"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(430, 256)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(210, 18)
        Me.Label16.TabIndex = 96
        Me.Label16.Text = "Place TP Ref Des Only"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_place_tp_refdes_only
        '
        Me.cmd_place_tp_refdes_only.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_place_tp_refdes_only.Location = New System.Drawing.Point(404, 255)
        Me.cmd_place_tp_refdes_only.Name = "cmd_place_tp_refdes_only"
        Me.cmd_place_tp_refdes_only.Size = New System.Drawing.Size(20, 20)
        Me.cmd_place_tp_refdes_only.TabIndex = 95
        Me.cmd_place_tp_refdes_only.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(592, 309)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(220, 18)
        Me.Label14.TabIndex = 94
        Me.Label14.Text = "Correct Stroke Width, Font, Orientation"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_correct_stroke_width
        '
        Me.cmd_correct_stroke_width.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_correct_stroke_width.Location = New System.Drawing.Point(566, 308)
        Me.cmd_correct_stroke_width.Name = "cmd_correct_stroke_width"
        Me.cmd_correct_stroke_width.Size = New System.Drawing.Size(20, 20)
        Me.cmd_correct_stroke_width.TabIndex = 93
        Me.cmd_correct_stroke_width.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox3.ForeColor = System.Drawing.Color.Blue
        Me.TextBox3.Location = New System.Drawing.Point(24, 204)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(127, 31)
        Me.TextBox3.TabIndex = 91
        Me.TextBox3.Text = "On Failure, use smallest size and default location"
        '
        'chk_on_failure_use_defaults
        '
        Me.chk_on_failure_use_defaults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_on_failure_use_defaults.Location = New System.Drawing.Point(6, 211)
        Me.chk_on_failure_use_defaults.Name = "chk_on_failure_use_defaults"
        Me.chk_on_failure_use_defaults.Size = New System.Drawing.Size(14, 15)
        Me.chk_on_failure_use_defaults.TabIndex = 90
        Me.chk_on_failure_use_defaults.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(183, 206)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 18)
        Me.Label13.TabIndex = 89
        Me.Label13.Text = "Unlock All"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_unlock_all
        '
        Me.cmd_unlock_all.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_unlock_all.Location = New System.Drawing.Point(161, 206)
        Me.cmd_unlock_all.Name = "cmd_unlock_all"
        Me.cmd_unlock_all.Size = New System.Drawing.Size(20, 20)
        Me.cmd_unlock_all.TabIndex = 88
        Me.cmd_unlock_all.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(307, 206)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(90, 18)
        Me.Label12.TabIndex = 87
        Me.Label12.Text = "Unlock Selected"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_unlock_selected
        '
        Me.cmd_unlock_selected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_unlock_selected.Location = New System.Drawing.Point(285, 206)
        Me.cmd_unlock_selected.Name = "cmd_unlock_selected"
        Me.cmd_unlock_selected.Size = New System.Drawing.Size(20, 20)
        Me.cmd_unlock_selected.TabIndex = 86
        Me.cmd_unlock_selected.UseVisualStyleBackColor = True
        '
        'chk_lock_when_placed
        '
        Me.chk_lock_when_placed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_lock_when_placed.Location = New System.Drawing.Point(161, 188)
        Me.chk_lock_when_placed.Name = "chk_lock_when_placed"
        Me.chk_lock_when_placed.Size = New System.Drawing.Size(119, 15)
        Me.chk_lock_when_placed.TabIndex = 85
        Me.chk_lock_when_placed.Text = "Lock When Placed"
        Me.chk_lock_when_placed.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.Color.Blue
        Me.TextBox2.Location = New System.Drawing.Point(24, 172)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(127, 31)
        Me.TextBox2.TabIndex = 84
        Me.TextBox2.Text = "Check for good placement before moving"
        '
        'lbl_lock_seleted
        '
        Me.lbl_lock_seleted.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_lock_seleted.ForeColor = System.Drawing.Color.Black
        Me.lbl_lock_seleted.Location = New System.Drawing.Point(307, 185)
        Me.lbl_lock_seleted.Name = "lbl_lock_seleted"
        Me.lbl_lock_seleted.Size = New System.Drawing.Size(90, 18)
        Me.lbl_lock_seleted.TabIndex = 83
        Me.lbl_lock_seleted.Text = "Lock Selected"
        Me.lbl_lock_seleted.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_lock_selected
        '
        Me.cmd_lock_selected.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_lock_selected.Location = New System.Drawing.Point(285, 185)
        Me.cmd_lock_selected.Name = "cmd_lock_selected"
        Me.cmd_lock_selected.Size = New System.Drawing.Size(20, 20)
        Me.cmd_lock_selected.TabIndex = 82
        Me.cmd_lock_selected.UseVisualStyleBackColor = True
        '
        'chk_ignore_if_good
        '
        Me.chk_ignore_if_good.AutoSize = True
        Me.chk_ignore_if_good.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_ignore_if_good.Location = New System.Drawing.Point(5, 179)
        Me.chk_ignore_if_good.Name = "chk_ignore_if_good"
        Me.chk_ignore_if_good.Size = New System.Drawing.Size(15, 14)
        Me.chk_ignore_if_good.TabIndex = 81
        Me.chk_ignore_if_good.UseVisualStyleBackColor = True
        '
        'chklist_net_classes
        '
        Me.chklist_net_classes.AllowDrop = True
        Me.chklist_net_classes.CheckOnClick = True
        Me.chklist_net_classes.FormattingEnabled = True
        Me.chklist_net_classes.Location = New System.Drawing.Point(666, 37)
        Me.chklist_net_classes.Name = "chklist_net_classes"
        Me.chklist_net_classes.Size = New System.Drawing.Size(159, 238)
        Me.chklist_net_classes.Sorted = True
        Me.chklist_net_classes.TabIndex = 80
        '
        'lbl_net_classes_to_avoid
        '
        Me.lbl_net_classes_to_avoid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_net_classes_to_avoid.ForeColor = System.Drawing.Color.Black
        Me.lbl_net_classes_to_avoid.Location = New System.Drawing.Point(663, 20)
        Me.lbl_net_classes_to_avoid.Name = "lbl_net_classes_to_avoid"
        Me.lbl_net_classes_to_avoid.Size = New System.Drawing.Size(149, 15)
        Me.lbl_net_classes_to_avoid.TabIndex = 79
        Me.lbl_net_classes_to_avoid.Text = "Net Classes to Avoid"
        Me.lbl_net_classes_to_avoid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(504, 133)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(92, 17)
        Me.Label11.TabIndex = 78
        Me.Label11.Text = "Text Aspect Ratio"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_lbl_text_aspect_ratio
        '
        Me.lbl_lbl_text_aspect_ratio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_lbl_text_aspect_ratio.ForeColor = System.Drawing.Color.Black
        Me.lbl_lbl_text_aspect_ratio.Location = New System.Drawing.Point(331, 132)
        Me.lbl_lbl_text_aspect_ratio.Name = "lbl_lbl_text_aspect_ratio"
        Me.lbl_lbl_text_aspect_ratio.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbl_lbl_text_aspect_ratio.Size = New System.Drawing.Size(128, 17)
        Me.lbl_lbl_text_aspect_ratio.TabIndex = 77
        Me.lbl_lbl_text_aspect_ratio.Text = "Character W/H"
        Me.lbl_lbl_text_aspect_ratio.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_aspect_ratio
        '
        Me.txt_aspect_ratio.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_aspect_ratio.Location = New System.Drawing.Point(461, 131)
        Me.txt_aspect_ratio.Name = "txt_aspect_ratio"
        Me.txt_aspect_ratio.Size = New System.Drawing.Size(40, 20)
        Me.txt_aspect_ratio.TabIndex = 75
        Me.txt_aspect_ratio.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'chk_preserve_chk_all
        '
        Me.chk_preserve_chk_all.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_preserve_chk_all.Location = New System.Drawing.Point(242, 170)
        Me.chk_preserve_chk_all.Name = "chk_preserve_chk_all"
        Me.chk_preserve_chk_all.Size = New System.Drawing.Size(75, 15)
        Me.chk_preserve_chk_all.TabIndex = 74
        Me.chk_preserve_chk_all.Text = "Select All"
        Me.chk_preserve_chk_all.UseVisualStyleBackColor = True
        '
        'chklst_preserve
        '
        Me.chklst_preserve.AllowDrop = True
        Me.chklst_preserve.CheckOnClick = True
        Me.chklst_preserve.FormattingEnabled = True
        Me.chklst_preserve.Location = New System.Drawing.Point(242, 37)
        Me.chklst_preserve.Name = "chklst_preserve"
        Me.chklst_preserve.Size = New System.Drawing.Size(75, 130)
        Me.chklst_preserve.Sorted = True
        Me.chklst_preserve.TabIndex = 73
        '
        'lbl_preserve
        '
        Me.lbl_preserve.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_preserve.ForeColor = System.Drawing.Color.Black
        Me.lbl_preserve.Location = New System.Drawing.Point(242, 19)
        Me.lbl_preserve.Name = "lbl_preserve"
        Me.lbl_preserve.Size = New System.Drawing.Size(75, 15)
        Me.lbl_preserve.TabIndex = 72
        Me.lbl_preserve.Text = "Don't Move"
        Me.lbl_preserve.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_scan_steps
        '
        Me.lbl_scan_steps.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_scan_steps.ForeColor = System.Drawing.Color.Black
        Me.lbl_scan_steps.Location = New System.Drawing.Point(313, 256)
        Me.lbl_scan_steps.Name = "lbl_scan_steps"
        Me.lbl_scan_steps.Size = New System.Drawing.Size(66, 18)
        Me.lbl_scan_steps.TabIndex = 71
        Me.lbl_scan_steps.Text = "Scan Steps"
        Me.lbl_scan_steps.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ctrl_scan_steps
        '
        Me.ctrl_scan_steps.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ctrl_scan_steps.Location = New System.Drawing.Point(267, 255)
        Me.ctrl_scan_steps.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ctrl_scan_steps.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ctrl_scan_steps.Name = "ctrl_scan_steps"
        Me.ctrl_scan_steps.Size = New System.Drawing.Size(41, 22)
        Me.ctrl_scan_steps.TabIndex = 70
        Me.ctrl_scan_steps.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'chk_quadrants_only
        '
        Me.chk_quadrants_only.AutoSize = True
        Me.chk_quadrants_only.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_quadrants_only.Location = New System.Drawing.Point(100, 259)
        Me.chk_quadrants_only.Name = "chk_quadrants_only"
        Me.chk_quadrants_only.Size = New System.Drawing.Size(156, 17)
        Me.chk_quadrants_only.TabIndex = 69
        Me.chk_quadrants_only.Text = "4 Quadrant Placement Only"
        Me.chk_quadrants_only.UseVisualStyleBackColor = True
        '
        'lbl_put_tp_and_net_names_on_userlayer
        '
        Me.lbl_put_tp_and_net_names_on_userlayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_put_tp_and_net_names_on_userlayer.ForeColor = System.Drawing.Color.Black
        Me.lbl_put_tp_and_net_names_on_userlayer.Location = New System.Drawing.Point(126, 311)
        Me.lbl_put_tp_and_net_names_on_userlayer.Name = "lbl_put_tp_and_net_names_on_userlayer"
        Me.lbl_put_tp_and_net_names_on_userlayer.Size = New System.Drawing.Size(193, 18)
        Me.lbl_put_tp_and_net_names_on_userlayer.TabIndex = 68
        Me.lbl_put_tp_and_net_names_on_userlayer.Text = "Put TP and Their Nets on a Userlayer"
        Me.lbl_put_tp_and_net_names_on_userlayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_rpt_tp_refs_and_nets
        '
        Me.lbl_rpt_tp_refs_and_nets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_rpt_tp_refs_and_nets.ForeColor = System.Drawing.Color.Black
        Me.lbl_rpt_tp_refs_and_nets.Location = New System.Drawing.Point(364, 310)
        Me.lbl_rpt_tp_refs_and_nets.Name = "lbl_rpt_tp_refs_and_nets"
        Me.lbl_rpt_tp_refs_and_nets.Size = New System.Drawing.Size(210, 18)
        Me.lbl_rpt_tp_refs_and_nets.TabIndex = 66
        Me.lbl_rpt_tp_refs_and_nets.Text = "Report TP RefDes and Net Names"
        Me.lbl_rpt_tp_refs_and_nets.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_rpt_tp_refs_and_nets
        '
        Me.cmd_rpt_tp_refs_and_nets.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_rpt_tp_refs_and_nets.Location = New System.Drawing.Point(338, 309)
        Me.cmd_rpt_tp_refs_and_nets.Name = "cmd_rpt_tp_refs_and_nets"
        Me.cmd_rpt_tp_refs_and_nets.Size = New System.Drawing.Size(20, 20)
        Me.cmd_rpt_tp_refs_and_nets.TabIndex = 65
        Me.cmd_rpt_tp_refs_and_nets.UseVisualStyleBackColor = True
        '
        'cmd_put_tp_and_net_names_on_userlayer
        '
        Me.cmd_put_tp_and_net_names_on_userlayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_put_tp_and_net_names_on_userlayer.Location = New System.Drawing.Point(100, 310)
        Me.cmd_put_tp_and_net_names_on_userlayer.Name = "cmd_put_tp_and_net_names_on_userlayer"
        Me.cmd_put_tp_and_net_names_on_userlayer.Size = New System.Drawing.Size(20, 20)
        Me.cmd_put_tp_and_net_names_on_userlayer.TabIndex = 67
        Me.cmd_put_tp_and_net_names_on_userlayer.UseVisualStyleBackColor = True
        '
        'chk_start_with_selected_refdes
        '
        Me.chk_start_with_selected_refdes.AutoSize = True
        Me.chk_start_with_selected_refdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_start_with_selected_refdes.Location = New System.Drawing.Point(5, 156)
        Me.chk_start_with_selected_refdes.Name = "chk_start_with_selected_refdes"
        Me.chk_start_with_selected_refdes.Size = New System.Drawing.Size(154, 17)
        Me.chk_start_with_selected_refdes.TabIndex = 64
        Me.chk_start_with_selected_refdes.Text = "Start with Selected RefDes"
        Me.chk_start_with_selected_refdes.UseVisualStyleBackColor = True
        '
        'lbl_delete_refs_with_hidden_blk_names
        '
        Me.lbl_delete_refs_with_hidden_blk_names.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_delete_refs_with_hidden_blk_names.ForeColor = System.Drawing.Color.Black
        Me.lbl_delete_refs_with_hidden_blk_names.Location = New System.Drawing.Point(364, 281)
        Me.lbl_delete_refs_with_hidden_blk_names.Name = "lbl_delete_refs_with_hidden_blk_names"
        Me.lbl_delete_refs_with_hidden_blk_names.Size = New System.Drawing.Size(261, 18)
        Me.lbl_delete_refs_with_hidden_blk_names.TabIndex = 63
        Me.lbl_delete_refs_with_hidden_blk_names.Text = "Delete Refs with Hidden Managed BLock Names"
        Me.lbl_delete_refs_with_hidden_blk_names.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_delete_refs_with_hidden_blk_names
        '
        Me.cmd_delete_refs_with_hidden_blk_names.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_delete_refs_with_hidden_blk_names.Location = New System.Drawing.Point(338, 280)
        Me.cmd_delete_refs_with_hidden_blk_names.Name = "cmd_delete_refs_with_hidden_blk_names"
        Me.cmd_delete_refs_with_hidden_blk_names.Size = New System.Drawing.Size(20, 20)
        Me.cmd_delete_refs_with_hidden_blk_names.TabIndex = 62
        Me.cmd_delete_refs_with_hidden_blk_names.UseVisualStyleBackColor = True
        '
        'chk_silk_hide_managed_block_names
        '
        Me.chk_silk_hide_managed_block_names.AutoSize = True
        Me.chk_silk_hide_managed_block_names.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_silk_hide_managed_block_names.Location = New System.Drawing.Point(100, 284)
        Me.chk_silk_hide_managed_block_names.Name = "chk_silk_hide_managed_block_names"
        Me.chk_silk_hide_managed_block_names.Size = New System.Drawing.Size(232, 17)
        Me.chk_silk_hide_managed_block_names.TabIndex = 61
        Me.chk_silk_hide_managed_block_names.Text = "Hide Managed Block Names in Designators"
        Me.chk_silk_hide_managed_block_names.UseVisualStyleBackColor = True
        '
        'lbl_stroke_width_factor_2
        '
        Me.lbl_stroke_width_factor_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_stroke_width_factor_2.ForeColor = System.Drawing.Color.Black
        Me.lbl_stroke_width_factor_2.Location = New System.Drawing.Point(331, 106)
        Me.lbl_stroke_width_factor_2.Name = "lbl_stroke_width_factor_2"
        Me.lbl_stroke_width_factor_2.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbl_stroke_width_factor_2.Size = New System.Drawing.Size(128, 17)
        Me.lbl_stroke_width_factor_2.TabIndex = 60
        Me.lbl_stroke_width_factor_2.Text = "stroke width / text height"
        Me.lbl_stroke_width_factor_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label8
        '
        Me.label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label8.ForeColor = System.Drawing.Color.Black
        Me.label8.Location = New System.Drawing.Point(360, 20)
        Me.label8.Name = "label8"
        Me.label8.Size = New System.Drawing.Size(98, 30)
        Me.label8.TabIndex = 50
        Me.label8.Text = "Alters the effective size of the text"
        Me.label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_stroke_factor
        '
        Me.lbl_stroke_factor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_stroke_factor.ForeColor = System.Drawing.Color.Black
        Me.lbl_stroke_factor.Location = New System.Drawing.Point(502, 107)
        Me.lbl_stroke_factor.Name = "lbl_stroke_factor"
        Me.lbl_stroke_factor.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbl_stroke_factor.Size = New System.Drawing.Size(103, 17)
        Me.lbl_stroke_factor.TabIndex = 59
        Me.lbl_stroke_factor.Text = "Stroke Width Factor"
        Me.lbl_stroke_factor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'label9
        '
        Me.label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label9.ForeColor = System.Drawing.Color.Black
        Me.label9.Location = New System.Drawing.Point(503, 26)
        Me.label9.Name = "label9"
        Me.label9.Size = New System.Drawing.Size(92, 17)
        Me.label9.TabIndex = 51
        Me.label9.Text = "Text Size Factor"
        Me.label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_silklfactor
        '
        Me.txt_silklfactor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_silklfactor.Location = New System.Drawing.Point(461, 26)
        Me.txt_silklfactor.Name = "txt_silklfactor"
        Me.txt_silklfactor.Size = New System.Drawing.Size(40, 20)
        Me.txt_silklfactor.TabIndex = 47
        Me.txt_silklfactor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_stroke_factor
        '
        Me.txt_stroke_factor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_stroke_factor.Location = New System.Drawing.Point(461, 105)
        Me.txt_stroke_factor.Name = "txt_stroke_factor"
        Me.txt_stroke_factor.Size = New System.Drawing.Size(40, 20)
        Me.txt_stroke_factor.TabIndex = 50
        Me.txt_stroke_factor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmd_stop_silk
        '
        Me.cmd_stop_silk.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_stop_silk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_stop_silk.ForeColor = System.Drawing.Color.White
        Me.cmd_stop_silk.Location = New System.Drawing.Point(450, 170)
        Me.cmd_stop_silk.Name = "cmd_stop_silk"
        Me.cmd_stop_silk.Size = New System.Drawing.Size(65, 30)
        Me.cmd_stop_silk.TabIndex = 46
        Me.cmd_stop_silk.Text = "S T O P"
        Me.cmd_stop_silk.UseVisualStyleBackColor = False
        '
        'label4
        '
        Me.label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label4.ForeColor = System.Drawing.Color.Black
        Me.label4.Location = New System.Drawing.Point(503, 80)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(142, 18)
        Me.label4.TabIndex = 56
        Me.label4.Text = "Text Location Height Factor"
        Me.label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_interactive_silk
        '
        Me.cmd_interactive_silk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_interactive_silk.Location = New System.Drawing.Point(527, 188)
        Me.cmd_interactive_silk.Name = "cmd_interactive_silk"
        Me.cmd_interactive_silk.Size = New System.Drawing.Size(128, 28)
        Me.cmd_interactive_silk.TabIndex = 45
        Me.cmd_interactive_silk.Text = "Silk Interactive Place"
        Me.cmd_interactive_silk.UseVisualStyleBackColor = True
        '
        'chk_move_check_all
        '
        Me.chk_move_check_all.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_move_check_all.Location = New System.Drawing.Point(161, 170)
        Me.chk_move_check_all.Name = "chk_move_check_all"
        Me.chk_move_check_all.Size = New System.Drawing.Size(75, 15)
        Me.chk_move_check_all.TabIndex = 32
        Me.chk_move_check_all.Text = "Select All"
        Me.chk_move_check_all.UseVisualStyleBackColor = True
        '
        'label5
        '
        Me.label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label5.ForeColor = System.Drawing.Color.Black
        Me.label5.Location = New System.Drawing.Point(503, 55)
        Me.label5.Name = "label5"
        Me.label5.Size = New System.Drawing.Size(142, 18)
        Me.label5.TabIndex = 55
        Me.label5.Text = "Text Location Length Factor"
        Me.label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chklst_move
        '
        Me.chklst_move.AllowDrop = True
        Me.chklst_move.CheckOnClick = True
        Me.chklst_move.FormattingEnabled = True
        Me.chklst_move.Location = New System.Drawing.Point(161, 37)
        Me.chklst_move.Name = "chklst_move"
        Me.chklst_move.Size = New System.Drawing.Size(75, 130)
        Me.chklst_move.Sorted = True
        Me.chklst_move.TabIndex = 31
        '
        'lbl_move
        '
        Me.lbl_move.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_move.ForeColor = System.Drawing.Color.Black
        Me.lbl_move.Location = New System.Drawing.Point(161, 19)
        Me.lbl_move.Name = "lbl_move"
        Me.lbl_move.Size = New System.Drawing.Size(75, 15)
        Me.lbl_move.TabIndex = 30
        Me.lbl_move.Text = "Move;"
        Me.lbl_move.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_silkplace_h_factor
        '
        Me.txt_silkplace_h_factor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_silkplace_h_factor.Location = New System.Drawing.Point(461, 78)
        Me.txt_silkplace_h_factor.Name = "txt_silkplace_h_factor"
        Me.txt_silkplace_h_factor.Size = New System.Drawing.Size(40, 20)
        Me.txt_silkplace_h_factor.TabIndex = 49
        Me.txt_silkplace_h_factor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_font
        '
        Me.lbl_font.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_font.ForeColor = System.Drawing.Color.Black
        Me.lbl_font.Location = New System.Drawing.Point(6, 71)
        Me.lbl_font.Name = "lbl_font"
        Me.lbl_font.Size = New System.Drawing.Size(60, 15)
        Me.lbl_font.TabIndex = 28
        Me.lbl_font.Text = "Font"
        Me.lbl_font.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_silk_text_end_ht
        '
        Me.lbl_silk_text_end_ht.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_silk_text_end_ht.ForeColor = System.Drawing.Color.Black
        Me.lbl_silk_text_end_ht.Location = New System.Drawing.Point(60, 50)
        Me.lbl_silk_text_end_ht.Name = "lbl_silk_text_end_ht"
        Me.lbl_silk_text_end_ht.Size = New System.Drawing.Size(95, 15)
        Me.lbl_silk_text_end_ht.TabIndex = 27
        Me.lbl_silk_text_end_ht.Text = "Min Silk Text Size"
        Me.lbl_silk_text_end_ht.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_silkplace_l_factor
        '
        Me.txt_silkplace_l_factor.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_silkplace_l_factor.Location = New System.Drawing.Point(461, 52)
        Me.txt_silkplace_l_factor.Name = "txt_silkplace_l_factor"
        Me.txt_silkplace_l_factor.Size = New System.Drawing.Size(40, 20)
        Me.txt_silkplace_l_factor.TabIndex = 48
        Me.txt_silkplace_l_factor.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl_silk_text_start_ht
        '
        Me.lbl_silk_text_start_ht.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_silk_text_start_ht.ForeColor = System.Drawing.Color.Black
        Me.lbl_silk_text_start_ht.Location = New System.Drawing.Point(60, 25)
        Me.lbl_silk_text_start_ht.Name = "lbl_silk_text_start_ht"
        Me.lbl_silk_text_start_ht.Size = New System.Drawing.Size(95, 15)
        Me.lbl_silk_text_start_ht.TabIndex = 26
        Me.lbl_silk_text_start_ht.Text = "Max Silk Text Size"
        Me.lbl_silk_text_start_ht.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lst_silk_fonts
        '
        Me.lst_silk_fonts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_silk_fonts.FormattingEnabled = True
        Me.lst_silk_fonts.Location = New System.Drawing.Point(6, 88)
        Me.lst_silk_fonts.Name = "lst_silk_fonts"
        Me.lst_silk_fonts.Size = New System.Drawing.Size(152, 21)
        Me.lst_silk_fonts.TabIndex = 25
        '
        'label7
        '
        Me.label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label7.ForeColor = System.Drawing.Color.Black
        Me.label7.Location = New System.Drawing.Point(342, 62)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(116, 27)
        Me.label7.TabIndex = 49
        Me.label7.Text = "Alters the location of the text when moved"
        Me.label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_min_silk_refdes_ht
        '
        Me.txt_min_silk_refdes_ht.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_min_silk_refdes_ht.Location = New System.Drawing.Point(6, 48)
        Me.txt_min_silk_refdes_ht.Name = "txt_min_silk_refdes_ht"
        Me.txt_min_silk_refdes_ht.Size = New System.Drawing.Size(50, 20)
        Me.txt_min_silk_refdes_ht.TabIndex = 24
        Me.txt_min_silk_refdes_ht.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_silk_refdes_ht_start
        '
        Me.txt_silk_refdes_ht_start.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_silk_refdes_ht_start.Location = New System.Drawing.Point(6, 22)
        Me.txt_silk_refdes_ht_start.Name = "txt_silk_refdes_ht_start"
        Me.txt_silk_refdes_ht_start.Size = New System.Drawing.Size(50, 20)
        Me.txt_silk_refdes_ht_start.TabIndex = 23
        Me.txt_silk_refdes_ht_start.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmd_setup_layers_for_silk
        '
        Me.cmd_setup_layers_for_silk.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmd_setup_layers_for_silk.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_setup_layers_for_silk.ForeColor = System.Drawing.Color.Black
        Me.cmd_setup_layers_for_silk.Location = New System.Drawing.Point(9, 266)
        Me.cmd_setup_layers_for_silk.Name = "cmd_setup_layers_for_silk"
        Me.cmd_setup_layers_for_silk.Size = New System.Drawing.Size(80, 35)
        Me.cmd_setup_layers_for_silk.TabIndex = 22
        Me.cmd_setup_layers_for_silk.Text = "Setup Layers for Silk"
        Me.cmd_setup_layers_for_silk.UseVisualStyleBackColor = False
        '
        'rb_silk_selected_refdes
        '
        Me.rb_silk_selected_refdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_silk_selected_refdes.ForeColor = System.Drawing.Color.Black
        Me.rb_silk_selected_refdes.Location = New System.Drawing.Point(6, 133)
        Me.rb_silk_selected_refdes.Name = "rb_silk_selected_refdes"
        Me.rb_silk_selected_refdes.Size = New System.Drawing.Size(133, 24)
        Me.rb_silk_selected_refdes.TabIndex = 21
        Me.rb_silk_selected_refdes.TabStop = True
        Me.rb_silk_selected_refdes.Text = "Selected Components"
        Me.rb_silk_selected_refdes.UseVisualStyleBackColor = True
        '
        'rb_silk_all_refdes
        '
        Me.rb_silk_all_refdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_silk_all_refdes.ForeColor = System.Drawing.Color.Black
        Me.rb_silk_all_refdes.Location = New System.Drawing.Point(6, 115)
        Me.rb_silk_all_refdes.Name = "rb_silk_all_refdes"
        Me.rb_silk_all_refdes.Size = New System.Drawing.Size(104, 24)
        Me.rb_silk_all_refdes.TabIndex = 20
        Me.rb_silk_all_refdes.TabStop = True
        Me.rb_silk_all_refdes.Text = "All Components"
        Me.rb_silk_all_refdes.UseVisualStyleBackColor = True
        '
        'cmd_place_silk_refdes
        '
        Me.cmd_place_silk_refdes.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_place_silk_refdes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_place_silk_refdes.ForeColor = System.Drawing.Color.DarkGreen
        Me.cmd_place_silk_refdes.Location = New System.Drawing.Point(527, 158)
        Me.cmd_place_silk_refdes.Name = "cmd_place_silk_refdes"
        Me.cmd_place_silk_refdes.Size = New System.Drawing.Size(128, 28)
        Me.cmd_place_silk_refdes.TabIndex = 19
        Me.cmd_place_silk_refdes.Text = "Silk Auto Place"
        Me.cmd_place_silk_refdes.UseVisualStyleBackColor = False
        '
        'lbl_dist_past_part_edge
        '
        Me.lbl_dist_past_part_edge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_dist_past_part_edge.ForeColor = System.Drawing.Color.Black
        Me.lbl_dist_past_part_edge.Location = New System.Drawing.Point(345, 26)
        Me.lbl_dist_past_part_edge.Name = "lbl_dist_past_part_edge"
        Me.lbl_dist_past_part_edge.Size = New System.Drawing.Size(107, 18)
        Me.lbl_dist_past_part_edge.TabIndex = 37
        Me.lbl_dist_past_part_edge.Text = "Distance Past Part Edge"
        Me.lbl_dist_past_part_edge.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_max_cross_distance
        '
        Me.lbl_max_cross_distance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_max_cross_distance.ForeColor = System.Drawing.Color.Black
        Me.lbl_max_cross_distance.Location = New System.Drawing.Point(66, 27)
        Me.lbl_max_cross_distance.Name = "lbl_max_cross_distance"
        Me.lbl_max_cross_distance.Size = New System.Drawing.Size(107, 17)
        Me.lbl_max_cross_distance.TabIndex = 36
        Me.lbl_max_cross_distance.Text = "Max Cross Distance"
        Me.lbl_max_cross_distance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_dist_past_part_edge
        '
        Me.txt_dist_past_part_edge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_dist_past_part_edge.Location = New System.Drawing.Point(291, 24)
        Me.txt_dist_past_part_edge.Name = "txt_dist_past_part_edge"
        Me.txt_dist_past_part_edge.Size = New System.Drawing.Size(50, 20)
        Me.txt_dist_past_part_edge.TabIndex = 35
        Me.txt_dist_past_part_edge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_max_cross_distance
        '
        Me.txt_max_cross_distance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_max_cross_distance.Location = New System.Drawing.Point(12, 24)
        Me.txt_max_cross_distance.Name = "txt_max_cross_distance"
        Me.txt_max_cross_distance.Size = New System.Drawing.Size(50, 20)
        Me.txt_max_cross_distance.TabIndex = 34
        Me.txt_max_cross_distance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'bx_cross_dist
        '
        Me.bx_cross_dist.BackgroundImage = CType(resources.GetObject("bx_cross_dist.BackgroundImage"), System.Drawing.Image)
        Me.bx_cross_dist.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bx_cross_dist.Location = New System.Drawing.Point(180, 12)
        Me.bx_cross_dist.Name = "bx_cross_dist"
        Me.bx_cross_dist.Size = New System.Drawing.Size(80, 36)
        Me.bx_cross_dist.TabIndex = 38
        Me.bx_cross_dist.TabStop = False
        '
        'bx_dist_past_part
        '
        Me.bx_dist_past_part.BackgroundImage = CType(resources.GetObject("bx_dist_past_part.BackgroundImage"), System.Drawing.Image)
        Me.bx_dist_past_part.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.bx_dist_past_part.Location = New System.Drawing.Point(459, 16)
        Me.bx_dist_past_part.Name = "bx_dist_past_part"
        Me.bx_dist_past_part.Size = New System.Drawing.Size(80, 36)
        Me.bx_dist_past_part.TabIndex = 39
        Me.bx_dist_past_part.TabStop = False
        '
        'cmd_mark_as_fixed
        '
        Me.cmd_mark_as_fixed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_mark_as_fixed.Location = New System.Drawing.Point(854, 484)
        Me.cmd_mark_as_fixed.Name = "cmd_mark_as_fixed"
        Me.cmd_mark_as_fixed.Size = New System.Drawing.Size(20, 20)
        Me.cmd_mark_as_fixed.TabIndex = 46
        Me.cmd_mark_as_fixed.UseVisualStyleBackColor = True
        '
        'lbl_mark_as_fixed
        '
        Me.lbl_mark_as_fixed.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_mark_as_fixed.ForeColor = System.Drawing.Color.Black
        Me.lbl_mark_as_fixed.Location = New System.Drawing.Point(880, 485)
        Me.lbl_mark_as_fixed.Name = "lbl_mark_as_fixed"
        Me.lbl_mark_as_fixed.Size = New System.Drawing.Size(164, 18)
        Me.lbl_mark_as_fixed.TabIndex = 57
        Me.lbl_mark_as_fixed.Text = "Mark as Fixed, Remove from List"
        Me.lbl_mark_as_fixed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_load_error_list
        '
        Me.lbl_load_error_list.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_load_error_list.ForeColor = System.Drawing.Color.Black
        Me.lbl_load_error_list.Location = New System.Drawing.Point(880, 532)
        Me.lbl_load_error_list.Name = "lbl_load_error_list"
        Me.lbl_load_error_list.Size = New System.Drawing.Size(82, 18)
        Me.lbl_load_error_list.TabIndex = 59
        Me.lbl_load_error_list.Text = "Load Error List"
        Me.lbl_load_error_list.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_load_error_list
        '
        Me.cmd_load_error_list.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_load_error_list.Location = New System.Drawing.Point(854, 531)
        Me.cmd_load_error_list.Name = "cmd_load_error_list"
        Me.cmd_load_error_list.Size = New System.Drawing.Size(20, 20)
        Me.cmd_load_error_list.TabIndex = 58
        Me.cmd_load_error_list.UseVisualStyleBackColor = True
        '
        'lbl_save_error_list
        '
        Me.lbl_save_error_list.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_save_error_list.ForeColor = System.Drawing.Color.Black
        Me.lbl_save_error_list.Location = New System.Drawing.Point(880, 509)
        Me.lbl_save_error_list.Name = "lbl_save_error_list"
        Me.lbl_save_error_list.Size = New System.Drawing.Size(82, 18)
        Me.lbl_save_error_list.TabIndex = 61
        Me.lbl_save_error_list.Text = "Save Error List"
        Me.lbl_save_error_list.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_save_error_list
        '
        Me.cmd_save_error_list.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_save_error_list.Location = New System.Drawing.Point(854, 508)
        Me.cmd_save_error_list.Name = "cmd_save_error_list"
        Me.cmd_save_error_list.Size = New System.Drawing.Size(20, 20)
        Me.cmd_save_error_list.TabIndex = 60
        Me.cmd_save_error_list.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(851, 10)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(164, 18)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "Error List"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(851, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(164, 18)
        Me.Label10.TabIndex = 63
        Me.Label10.Text = "Click to Zoom to Selected Part"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chk_keep_on_top
        '
        Me.chk_keep_on_top.AutoSize = True
        Me.chk_keep_on_top.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_keep_on_top.Location = New System.Drawing.Point(12, 1)
        Me.chk_keep_on_top.Name = "chk_keep_on_top"
        Me.chk_keep_on_top.Size = New System.Drawing.Size(90, 17)
        Me.chk_keep_on_top.TabIndex = 65
        Me.chk_keep_on_top.Text = "Keep On Top"
        Me.chk_keep_on_top.UseVisualStyleBackColor = True
        '
        'lbl_try_placing_selected_part
        '
        Me.lbl_try_placing_selected_part.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_try_placing_selected_part.ForeColor = System.Drawing.Color.Black
        Me.lbl_try_placing_selected_part.Location = New System.Drawing.Point(880, 556)
        Me.lbl_try_placing_selected_part.Name = "lbl_try_placing_selected_part"
        Me.lbl_try_placing_selected_part.Size = New System.Drawing.Size(169, 18)
        Me.lbl_try_placing_selected_part.TabIndex = 68
        Me.lbl_try_placing_selected_part.Text = "Try Select Comp Again"
        Me.lbl_try_placing_selected_part.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_try_placing_selected_part
        '
        Me.cmd_try_placing_selected_part.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_try_placing_selected_part.Location = New System.Drawing.Point(854, 555)
        Me.cmd_try_placing_selected_part.Name = "cmd_try_placing_selected_part"
        Me.cmd_try_placing_selected_part.Size = New System.Drawing.Size(20, 20)
        Me.cmd_try_placing_selected_part.TabIndex = 67
        Me.cmd_try_placing_selected_part.UseVisualStyleBackColor = True
        '
        'lst_need_to_fix
        '
        Me.lst_need_to_fix.FullRowSelect = True
        Me.lst_need_to_fix.GridLines = True
        Me.lst_need_to_fix.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lst_need_to_fix.HideSelection = False
        Me.lst_need_to_fix.Location = New System.Drawing.Point(854, 49)
        Me.lst_need_to_fix.MultiSelect = False
        Me.lst_need_to_fix.Name = "lst_need_to_fix"
        Me.lst_need_to_fix.Size = New System.Drawing.Size(190, 433)
        Me.lst_need_to_fix.TabIndex = 69
        Me.lst_need_to_fix.UseCompatibleStateImageBehavior = False
        Me.lst_need_to_fix.View = System.Windows.Forms.View.Details
        '
        'cmd_select_comps_from_designators
        '
        Me.cmd_select_comps_from_designators.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_select_comps_from_designators.Location = New System.Drawing.Point(665, 248)
        Me.cmd_select_comps_from_designators.Name = "cmd_select_comps_from_designators"
        Me.cmd_select_comps_from_designators.Size = New System.Drawing.Size(30, 26)
        Me.cmd_select_comps_from_designators.TabIndex = 70
        Me.cmd_select_comps_from_designators.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(701, 247)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(133, 31)
        Me.TextBox1.TabIndex = 71
        Me.TextBox1.Text = "Select components of Selected Designators"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(756, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 18)
        Me.Label15.TabIndex = 73
        Me.Label15.Text = "Save PCB"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(730, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(20, 20)
        Me.Button1.TabIndex = 72
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1052, 650)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.cmd_select_comps_from_designators)
        Me.Controls.Add(Me.lst_need_to_fix)
        Me.Controls.Add(Me.lbl_try_placing_selected_part)
        Me.Controls.Add(Me.cmd_try_placing_selected_part)
        Me.Controls.Add(Me.chk_keep_on_top)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lbl_save_error_list)
        Me.Controls.Add(Me.cmd_save_error_list)
        Me.Controls.Add(Me.lbl_load_error_list)
        Me.Controls.Add(Me.cmd_load_error_list)
        Me.Controls.Add(Me.lbl_mark_as_fixed)
        Me.Controls.Add(Me.cmd_mark_as_fixed)
        Me.Controls.Add(Me.bx_dist_past_part)
        Me.Controls.Add(Me.bx_cross_dist)
        Me.Controls.Add(Me.lbl_dist_past_part_edge)
        Me.Controls.Add(Me.lbl_max_cross_distance)
        Me.Controls.Add(Me.txt_dist_past_part_edge)
        Me.Controls.Add(Me.txt_max_cross_distance)
        Me.Controls.Add(Me.grp_silk_refdes)
        Me.Controls.Add(Me.grp_place_assy_refdes)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.cmd_quit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Place Designators v1.06"
        Me.grp_place_assy_refdes.ResumeLayout(False)
        Me.grp_place_assy_refdes.PerformLayout()
        Me.grp_silk_refdes.ResumeLayout(False)
        Me.grp_silk_refdes.PerformLayout()
        CType(Me.ctrl_scan_steps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bx_cross_dist, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bx_dist_past_part, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
