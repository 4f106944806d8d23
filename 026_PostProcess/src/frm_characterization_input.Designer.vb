Partial Class frm_characterization_input
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.txt_cc1 = New System.Windows.Forms.TextBox()
        Me.lbl_date = New System.Windows.Forms.Label()
        Me.txt_date = New System.Windows.Forms.TextBox()
        Me.lbl_pcb_designer = New System.Windows.Forms.Label()
        Me.txt_designer = New System.Windows.Forms.TextBox()
        Me.lbl_number_of_layers = New System.Windows.Forms.Label()
        Me.txt_number_of_layers = New System.Windows.Forms.TextBox()
        Me.lbl_description = New System.Windows.Forms.Label()
        Me.txt_pcb_description = New System.Windows.Forms.TextBox()
        Me.lbl_pcb_material = New System.Windows.Forms.Label()
        Me.txt_material_number = New System.Windows.Forms.TextBox()
        Me.lbl_pth_qty = New System.Windows.Forms.Label()
        Me.lbl_smallest_space = New System.Windows.Forms.Label()
        Me.txt_smallest_space = New System.Windows.Forms.TextBox()
        Me.lbl_etch_tolerance = New System.Windows.Forms.Label()
        Me.lbl_cu_thk_all = New System.Windows.Forms.Label()
        Me.lbl_board_material = New System.Windows.Forms.Label()
        Me.lbl_array_qty = New System.Windows.Forms.Label()
        Me.txt_array_qty = New System.Windows.Forms.TextBox()
        Me.lbl_image_width = New System.Windows.Forms.Label()
        Me.txt_image_width = New System.Windows.Forms.TextBox()
        Me.lbl_pth_tool_qty = New System.Windows.Forms.Label()
        Me.txt_pth_tool_qty = New System.Windows.Forms.TextBox()
        Me.lbl_smallest_trace = New System.Windows.Forms.Label()
        Me.txt_smallest_trace = New System.Windows.Forms.TextBox()
        Me.lbl_special_feature_tolerance = New System.Windows.Forms.Label()
        Me.txt_special_feature_tolerance = New System.Windows.Forms.TextBox()
        Me.lbl_cu_thk_outer = New System.Windows.Forms.Label()
        Me.lbl_teflon_material = New System.Windows.Forms.Label()
        Me.lbl_depanel_method = New System.Windows.Forms.Label()
        Me.lbl_image_length = New System.Windows.Forms.Label()
        Me.txt_image_length = New System.Windows.Forms.TextBox()
        Me.lbl_pcb_material_rev = New System.Windows.Forms.Label()
        Me.txt_material_rev = New System.Windows.Forms.TextBox()
        Me.lbl_min_hole_size = New System.Windows.Forms.Label()
        Me.txt_min_hole_size = New System.Windows.Forms.TextBox()
        Me.lbl_cu_thk_inner = New System.Windows.Forms.Label()
        Me.lbl_single_image_size = New System.Windows.Forms.Label()
        Me.lbl_pcb_thickness = New System.Windows.Forms.Label()
        Me.lbl_smt_pads_bot_qty = New System.Windows.Forms.Label()
        Me.txt_smt_pads_bot_qty = New System.Windows.Forms.TextBox()
        Me.lbl_soldermask_sides = New System.Windows.Forms.Label()
        Me.lbl_smt_pads_top_qty = New System.Windows.Forms.Label()
        Me.txt_smt_pads_top_qty = New System.Windows.Forms.TextBox()
        Me.lbl_npth_tool_qty = New System.Windows.Forms.Label()
        Me.txt_npth_tool_qty = New System.Windows.Forms.TextBox()
        Me.lbl_npth_qty = New System.Windows.Forms.Label()
        Me.txt_npth_qty = New System.Windows.Forms.TextBox()
        Me.lbl_pcb_dir_rev = New System.Windows.Forms.Label()
        Me.txt_fab_dir_rev = New System.Windows.Forms.TextBox()
        Me.lbl_pcb_dir = New System.Windows.Forms.Label()
        Me.txt_fab_dir = New System.Windows.Forms.TextBox()
        Me.lbl_image_type = New System.Windows.Forms.Label()
        Me.chk_smt = New System.Windows.Forms.CheckBox()
        Me.chk_continuity_test = New System.Windows.Forms.CheckBox()
        Me.chk_soldermask = New System.Windows.Forms.CheckBox()
        Me.grp_process = New System.Windows.Forms.GroupBox()
        Me.chk_tdr_testing = New System.Windows.Forms.CheckBox()
        Me.cbo_soldermask_type = New System.Windows.Forms.ComboBox()
        Me.cbo_soldermask_sides = New System.Windows.Forms.ComboBox()
        Me.txt_special_comments = New System.Windows.Forms.TextBox()
        Me.chk_via_fill = New System.Windows.Forms.CheckBox()
        Me.chk_gold_edge = New System.Windows.Forms.CheckBox()
        Me.chk_silkscreen = New System.Windows.Forms.CheckBox()
        Me.chk_controlled_impedance = New System.Windows.Forms.CheckBox()
        Me.rb_sm_over_enig = New System.Windows.Forms.RadioButton()
        Me.rb_sm_over_traces_with_enig = New System.Windows.Forms.RadioButton()
        Me.rb_smobc = New System.Windows.Forms.RadioButton()
        Me.txt_gold_edge_length = New System.Windows.Forms.TextBox()
        Me.txt_gold_edge_width = New System.Windows.Forms.TextBox()
        Me.lbl_special_comments = New System.Windows.Forms.Label()
        Me.lbl_gold_edge_length = New System.Windows.Forms.Label()
        Me.lbl_gold_edge_width = New System.Windows.Forms.Label()
        Me.lbl_soldermask_type = New System.Windows.Forms.Label()
        Me.grp_through_holes = New System.Windows.Forms.GroupBox()
        Me.lbl_np_slot_sizes = New System.Windows.Forms.Label()
        Me.lbl_pl_slot_sizes = New System.Windows.Forms.Label()
        Me.lbl_np_slot_qty = New System.Windows.Forms.Label()
        Me.lbl_pl_slot_qty = New System.Windows.Forms.Label()
        Me.txt_np_slot_sizes = New System.Windows.Forms.TextBox()
        Me.txt_pl_slot_sizes = New System.Windows.Forms.TextBox()
        Me.txt_np_slot_qty = New System.Windows.Forms.TextBox()
        Me.txt_pl_slot_qty = New System.Windows.Forms.TextBox()
        Me.cmd_get_drill_data = New System.Windows.Forms.Button()
        Me.txt_pth_qty = New System.Windows.Forms.TextBox()
        Me.lbl_get_drill_data = New System.Windows.Forms.Label()
        Me.grp_smt = New System.Windows.Forms.GroupBox()
        Me.grp_features = New System.Windows.Forms.GroupBox()
        Me.chk_special_feature_tolerance = New System.Windows.Forms.CheckBox()
        Me.lbl_get_min_trace = New System.Windows.Forms.Label()
        Me.cmd_get_min_trace = New System.Windows.Forms.Button()
        Me.cmd_min_space_help = New System.Windows.Forms.Button()
        Me.cbo_etch_tolerance = New System.Windows.Forms.ComboBox()
        Me.grp_board_info = New System.Windows.Forms.GroupBox()
        Me.cbo_pcb_thickness = New System.Windows.Forms.ComboBox()
        Me.cbo_cu_thk_inner = New System.Windows.Forms.ComboBox()
        Me.cbo_cu_thk_outer = New System.Windows.Forms.ComboBox()
        Me.cbo_cu_thk_all = New System.Windows.Forms.ComboBox()
        Me.cbo_teflon_material = New System.Windows.Forms.ComboBox()
        Me.cbo_board_material = New System.Windows.Forms.ComboBox()
        Me.grp_panel = New System.Windows.Forms.GroupBox()
        Me.txt_single_image_size = New System.Windows.Forms.TextBox()
        Me.cbo_depanel_method = New System.Windows.Forms.ComboBox()
        Me.rb_array = New System.Windows.Forms.RadioButton()
        Me.rb_single = New System.Windows.Forms.RadioButton()
        Me.grp_design_info = New System.Windows.Forms.GroupBox()
        Me.txt_itar_ear = New System.Windows.Forms.TextBox()
        Me.lbl_itar_ear = New System.Windows.Forms.Label()
        Me.cmd_cc1 = New System.Windows.Forms.Button()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.cmd_process_form_to_document = New System.Windows.Forms.Button()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.cmd_test = New System.Windows.Forms.Button()
        Me.cmd_load_saved_data = New System.Windows.Forms.Button()
        Me.cmd_save_data = New System.Windows.Forms.Button()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.grp_process.SuspendLayout()
        Me.grp_through_holes.SuspendLayout()
        Me.grp_smt.SuspendLayout()
        Me.grp_features.SuspendLayout()
        Me.grp_board_info.SuspendLayout()
        Me.grp_panel.SuspendLayout()
        Me.grp_design_info.SuspendLayout()
        Me.SuspendLayout()
        '
        'txt_cc1
        '
        Me.txt_cc1.Location = New System.Drawing.Point(495, 18)
        Me.txt_cc1.Name = "txt_cc1"
        Me.txt_cc1.Size = New System.Drawing.Size(48, 20)
        Me.txt_cc1.TabIndex = 6
        '
        'lbl_date
        '
        Me.lbl_date.Location = New System.Drawing.Point(23, 26)
        Me.lbl_date.Name = "lbl_date"
        Me.lbl_date.Size = New System.Drawing.Size(34, 20)
        Me.lbl_date.TabIndex = 3
        Me.lbl_date.Text = "Date"
        Me.lbl_date.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_date
        '
        Me.txt_date.Location = New System.Drawing.Point(62, 26)
        Me.txt_date.Name = "txt_date"
        Me.txt_date.Size = New System.Drawing.Size(100, 20)
        Me.txt_date.TabIndex = 1
        '
        'lbl_pcb_designer
        '
        Me.lbl_pcb_designer.Location = New System.Drawing.Point(170, 26)
        Me.lbl_pcb_designer.Name = "lbl_pcb_designer"
        Me.lbl_pcb_designer.Size = New System.Drawing.Size(73, 20)
        Me.lbl_pcb_designer.TabIndex = 5
        Me.lbl_pcb_designer.Text = "PCB Designer"
        Me.lbl_pcb_designer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_designer
        '
        Me.txt_designer.BackColor = System.Drawing.Color.White
        Me.txt_designer.Location = New System.Drawing.Point(248, 26)
        Me.txt_designer.Name = "txt_designer"
        Me.txt_designer.Size = New System.Drawing.Size(219, 20)
        Me.txt_designer.TabIndex = 2
        '
        'lbl_number_of_layers
        '
        Me.lbl_number_of_layers.Location = New System.Drawing.Point(1, 16)
        Me.lbl_number_of_layers.Name = "lbl_number_of_layers"
        Me.lbl_number_of_layers.Size = New System.Drawing.Size(95, 20)
        Me.lbl_number_of_layers.TabIndex = 15
        Me.lbl_number_of_layers.Text = "Number of Layers"
        Me.lbl_number_of_layers.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_number_of_layers
        '
        Me.txt_number_of_layers.Location = New System.Drawing.Point(101, 16)
        Me.txt_number_of_layers.Name = "txt_number_of_layers"
        Me.txt_number_of_layers.Size = New System.Drawing.Size(42, 20)
        Me.txt_number_of_layers.TabIndex = 16
        '
        'lbl_description
        '
        Me.lbl_description.Location = New System.Drawing.Point(20, 65)
        Me.lbl_description.Name = "lbl_description"
        Me.lbl_description.Size = New System.Drawing.Size(65, 20)
        Me.lbl_description.TabIndex = 13
        Me.lbl_description.Text = "Description"
        Me.lbl_description.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_pcb_description
        '
        Me.txt_pcb_description.Location = New System.Drawing.Point(90, 65)
        Me.txt_pcb_description.Name = "txt_pcb_description"
        Me.txt_pcb_description.Size = New System.Drawing.Size(455, 20)
        Me.txt_pcb_description.TabIndex = 9
        '
        'lbl_pcb_material
        '
        Me.lbl_pcb_material.Location = New System.Drawing.Point(15, 42)
        Me.lbl_pcb_material.Name = "lbl_pcb_material"
        Me.lbl_pcb_material.Size = New System.Drawing.Size(70, 20)
        Me.lbl_pcb_material.TabIndex = 11
        Me.lbl_pcb_material.Text = "PCB Material"
        Me.lbl_pcb_material.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_material_number
        '
        Me.txt_material_number.Location = New System.Drawing.Point(90, 42)
        Me.txt_material_number.Name = "txt_material_number"
        Me.txt_material_number.Size = New System.Drawing.Size(106, 20)
        Me.txt_material_number.TabIndex = 7
        '
        'lbl_pth_qty
        '
        Me.lbl_pth_qty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_pth_qty.Location = New System.Drawing.Point(142, 18)
        Me.lbl_pth_qty.Name = "lbl_pth_qty"
        Me.lbl_pth_qty.Size = New System.Drawing.Size(48, 20)
        Me.lbl_pth_qty.TabIndex = 31
        Me.lbl_pth_qty.Text = "PTH Qty"
        Me.lbl_pth_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_smallest_space
        '
        Me.lbl_smallest_space.Location = New System.Drawing.Point(7, 41)
        Me.lbl_smallest_space.Name = "lbl_smallest_space"
        Me.lbl_smallest_space.Size = New System.Drawing.Size(83, 20)
        Me.lbl_smallest_space.TabIndex = 29
        Me.lbl_smallest_space.Text = "Smallest Space"
        Me.lbl_smallest_space.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_smallest_space
        '
        Me.txt_smallest_space.Location = New System.Drawing.Point(89, 41)
        Me.txt_smallest_space.Name = "txt_smallest_space"
        Me.txt_smallest_space.Size = New System.Drawing.Size(49, 20)
        Me.txt_smallest_space.TabIndex = 26
        '
        'lbl_etch_tolerance
        '
        Me.lbl_etch_tolerance.Location = New System.Drawing.Point(6, 17)
        Me.lbl_etch_tolerance.Name = "lbl_etch_tolerance"
        Me.lbl_etch_tolerance.Size = New System.Drawing.Size(83, 20)
        Me.lbl_etch_tolerance.TabIndex = 27
        Me.lbl_etch_tolerance.Text = "Etch Tolerance"
        Me.lbl_etch_tolerance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_cu_thk_all
        '
        Me.lbl_cu_thk_all.Location = New System.Drawing.Point(1, 65)
        Me.lbl_cu_thk_all.Name = "lbl_cu_thk_all"
        Me.lbl_cu_thk_all.Size = New System.Drawing.Size(95, 33)
        Me.lbl_cu_thk_all.TabIndex = 25
        Me.lbl_cu_thk_all.Text = "Copper Thickness All Layers"
        Me.lbl_cu_thk_all.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_board_material
        '
        Me.lbl_board_material.Location = New System.Drawing.Point(9, 42)
        Me.lbl_board_material.Name = "lbl_board_material"
        Me.lbl_board_material.Size = New System.Drawing.Size(76, 20)
        Me.lbl_board_material.TabIndex = 23
        Me.lbl_board_material.Text = "Board Material"
        Me.lbl_board_material.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_array_qty
        '
        Me.lbl_array_qty.Location = New System.Drawing.Point(9, 42)
        Me.lbl_array_qty.Name = "lbl_array_qty"
        Me.lbl_array_qty.Size = New System.Drawing.Size(69, 20)
        Me.lbl_array_qty.TabIndex = 21
        Me.lbl_array_qty.Text = "Qty per Array"
        Me.lbl_array_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_array_qty
        '
        Me.txt_array_qty.Location = New System.Drawing.Point(83, 42)
        Me.txt_array_qty.Name = "txt_array_qty"
        Me.txt_array_qty.Size = New System.Drawing.Size(100, 20)
        Me.txt_array_qty.TabIndex = 13
        '
        'lbl_image_width
        '
        Me.lbl_image_width.Location = New System.Drawing.Point(230, 20)
        Me.lbl_image_width.Name = "lbl_image_width"
        Me.lbl_image_width.Size = New System.Drawing.Size(90, 20)
        Me.lbl_image_width.TabIndex = 17
        Me.lbl_image_width.Text = "Image Width (in) :"
        Me.lbl_image_width.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_image_width
        '
        Me.txt_image_width.Location = New System.Drawing.Point(325, 20)
        Me.txt_image_width.Name = "txt_image_width"
        Me.txt_image_width.Size = New System.Drawing.Size(100, 20)
        Me.txt_image_width.TabIndex = 10
        '
        'lbl_pth_tool_qty
        '
        Me.lbl_pth_tool_qty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_pth_tool_qty.Location = New System.Drawing.Point(251, 18)
        Me.lbl_pth_tool_qty.Name = "lbl_pth_tool_qty"
        Me.lbl_pth_tool_qty.Size = New System.Drawing.Size(74, 20)
        Me.lbl_pth_tool_qty.TabIndex = 63
        Me.lbl_pth_tool_qty.Text = "PTH Tool Qty"
        Me.lbl_pth_tool_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_pth_tool_qty
        '
        Me.txt_pth_tool_qty.Location = New System.Drawing.Point(326, 18)
        Me.txt_pth_tool_qty.Name = "txt_pth_tool_qty"
        Me.txt_pth_tool_qty.Size = New System.Drawing.Size(48, 20)
        Me.txt_pth_tool_qty.TabIndex = 62
        '
        'lbl_smallest_trace
        '
        Me.lbl_smallest_trace.Location = New System.Drawing.Point(301, 41)
        Me.lbl_smallest_trace.Name = "lbl_smallest_trace"
        Me.lbl_smallest_trace.Size = New System.Drawing.Size(80, 20)
        Me.lbl_smallest_trace.TabIndex = 61
        Me.lbl_smallest_trace.Text = "Smallest Trace"
        Me.lbl_smallest_trace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_smallest_trace
        '
        Me.txt_smallest_trace.Location = New System.Drawing.Point(397, 42)
        Me.txt_smallest_trace.Name = "txt_smallest_trace"
        Me.txt_smallest_trace.Size = New System.Drawing.Size(48, 20)
        Me.txt_smallest_trace.TabIndex = 27
        '
        'lbl_special_feature_tolerance
        '
        Me.lbl_special_feature_tolerance.Location = New System.Drawing.Point(257, 17)
        Me.lbl_special_feature_tolerance.Name = "lbl_special_feature_tolerance"
        Me.lbl_special_feature_tolerance.Size = New System.Drawing.Size(137, 20)
        Me.lbl_special_feature_tolerance.TabIndex = 59
        Me.lbl_special_feature_tolerance.Text = "Special Feature Tolerance"
        Me.lbl_special_feature_tolerance.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_special_feature_tolerance
        '
        Me.txt_special_feature_tolerance.Location = New System.Drawing.Point(397, 17)
        Me.txt_special_feature_tolerance.Name = "txt_special_feature_tolerance"
        Me.txt_special_feature_tolerance.Size = New System.Drawing.Size(48, 20)
        Me.txt_special_feature_tolerance.TabIndex = 24
        '
        'lbl_cu_thk_outer
        '
        Me.lbl_cu_thk_outer.Location = New System.Drawing.Point(222, 65)
        Me.lbl_cu_thk_outer.Name = "lbl_cu_thk_outer"
        Me.lbl_cu_thk_outer.Size = New System.Drawing.Size(100, 33)
        Me.lbl_cu_thk_outer.TabIndex = 57
        Me.lbl_cu_thk_outer.Text = "Copper Thickness Outer Layers"
        Me.lbl_cu_thk_outer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_teflon_material
        '
        Me.lbl_teflon_material.Location = New System.Drawing.Point(387, 42)
        Me.lbl_teflon_material.Name = "lbl_teflon_material"
        Me.lbl_teflon_material.Size = New System.Drawing.Size(99, 20)
        Me.lbl_teflon_material.TabIndex = 55
        Me.lbl_teflon_material.Text = "Teflon Mat'l Type"
        Me.lbl_teflon_material.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_depanel_method
        '
        Me.lbl_depanel_method.Location = New System.Drawing.Point(185, 42)
        Me.lbl_depanel_method.Name = "lbl_depanel_method"
        Me.lbl_depanel_method.Size = New System.Drawing.Size(120, 20)
        Me.lbl_depanel_method.TabIndex = 53
        Me.lbl_depanel_method.Text = "Depanelization Method"
        Me.lbl_depanel_method.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_image_length
        '
        Me.lbl_image_length.Location = New System.Drawing.Point(480, 20)
        Me.lbl_image_length.Name = "lbl_image_length"
        Me.lbl_image_length.Size = New System.Drawing.Size(100, 20)
        Me.lbl_image_length.TabIndex = 49
        Me.lbl_image_length.Text = "Image Length (in) :"
        Me.lbl_image_length.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_image_length
        '
        Me.txt_image_length.Location = New System.Drawing.Point(585, 20)
        Me.txt_image_length.Name = "txt_image_length"
        Me.txt_image_length.Size = New System.Drawing.Size(100, 20)
        Me.txt_image_length.TabIndex = 12
        '
        'lbl_pcb_material_rev
        '
        Me.lbl_pcb_material_rev.Location = New System.Drawing.Point(205, 42)
        Me.lbl_pcb_material_rev.Name = "lbl_pcb_material_rev"
        Me.lbl_pcb_material_rev.Size = New System.Drawing.Size(45, 20)
        Me.lbl_pcb_material_rev.TabIndex = 43
        Me.lbl_pcb_material_rev.Text = "Rev"
        Me.lbl_pcb_material_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_material_rev
        '
        Me.txt_material_rev.Location = New System.Drawing.Point(250, 42)
        Me.txt_material_rev.Name = "txt_material_rev"
        Me.txt_material_rev.Size = New System.Drawing.Size(39, 20)
        Me.txt_material_rev.TabIndex = 8
        '
        'lbl_min_hole_size
        '
        Me.lbl_min_hole_size.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_min_hole_size.Location = New System.Drawing.Point(3, 57)
        Me.lbl_min_hole_size.Name = "lbl_min_hole_size"
        Me.lbl_min_hole_size.Size = New System.Drawing.Size(53, 20)
        Me.lbl_min_hole_size.TabIndex = 95
        Me.lbl_min_hole_size.Text = "Min Hole Size"
        Me.lbl_min_hole_size.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'txt_min_hole_size
        '
        Me.txt_min_hole_size.Location = New System.Drawing.Point(56, 55)
        Me.txt_min_hole_size.Name = "txt_min_hole_size"
        Me.txt_min_hole_size.Size = New System.Drawing.Size(48, 20)
        Me.txt_min_hole_size.TabIndex = 94
        '
        'lbl_cu_thk_inner
        '
        Me.lbl_cu_thk_inner.Location = New System.Drawing.Point(459, 65)
        Me.lbl_cu_thk_inner.Name = "lbl_cu_thk_inner"
        Me.lbl_cu_thk_inner.Size = New System.Drawing.Size(100, 32)
        Me.lbl_cu_thk_inner.TabIndex = 89
        Me.lbl_cu_thk_inner.Text = "Copper Thickness Inner Layers"
        Me.lbl_cu_thk_inner.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_single_image_size
        '
        Me.lbl_single_image_size.Location = New System.Drawing.Point(455, 43)
        Me.lbl_single_image_size.Name = "lbl_single_image_size"
        Me.lbl_single_image_size.Size = New System.Drawing.Size(125, 20)
        Me.lbl_single_image_size.TabIndex = 85
        Me.lbl_single_image_size.Text = "Single Image Size (in) :"
        Me.lbl_single_image_size.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_pcb_thickness
        '
        Me.lbl_pcb_thickness.Location = New System.Drawing.Point(148, 16)
        Me.lbl_pcb_thickness.Name = "lbl_pcb_thickness"
        Me.lbl_pcb_thickness.Size = New System.Drawing.Size(81, 20)
        Me.lbl_pcb_thickness.TabIndex = 79
        Me.lbl_pcb_thickness.Text = "PCB Thickness"
        Me.lbl_pcb_thickness.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_smt_pads_bot_qty
        '
        Me.lbl_smt_pads_bot_qty.Location = New System.Drawing.Point(442, 20)
        Me.lbl_smt_pads_bot_qty.Name = "lbl_smt_pads_bot_qty"
        Me.lbl_smt_pads_bot_qty.Size = New System.Drawing.Size(125, 20)
        Me.lbl_smt_pads_bot_qty.TabIndex = 115
        Me.lbl_smt_pads_bot_qty.Text = "Qty of SMT Pads Bottom"
        Me.lbl_smt_pads_bot_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_smt_pads_bot_qty
        '
        Me.txt_smt_pads_bot_qty.Location = New System.Drawing.Point(572, 20)
        Me.txt_smt_pads_bot_qty.Name = "txt_smt_pads_bot_qty"
        Me.txt_smt_pads_bot_qty.Size = New System.Drawing.Size(100, 20)
        Me.txt_smt_pads_bot_qty.TabIndex = 114
        '
        'lbl_soldermask_sides
        '
        Me.lbl_soldermask_sides.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_soldermask_sides.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_soldermask_sides.Location = New System.Drawing.Point(282, 20)
        Me.lbl_soldermask_sides.Name = "lbl_soldermask_sides"
        Me.lbl_soldermask_sides.Size = New System.Drawing.Size(103, 20)
        Me.lbl_soldermask_sides.TabIndex = 109
        Me.lbl_soldermask_sides.Text = "Solder Mask Sides"
        Me.lbl_soldermask_sides.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_smt_pads_top_qty
        '
        Me.lbl_smt_pads_top_qty.Location = New System.Drawing.Point(211, 19)
        Me.lbl_smt_pads_top_qty.Name = "lbl_smt_pads_top_qty"
        Me.lbl_smt_pads_top_qty.Size = New System.Drawing.Size(120, 20)
        Me.lbl_smt_pads_top_qty.TabIndex = 107
        Me.lbl_smt_pads_top_qty.Text = "Qty of SMT Pads Top"
        Me.lbl_smt_pads_top_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_smt_pads_top_qty
        '
        Me.txt_smt_pads_top_qty.Location = New System.Drawing.Point(336, 19)
        Me.txt_smt_pads_top_qty.Name = "txt_smt_pads_top_qty"
        Me.txt_smt_pads_top_qty.Size = New System.Drawing.Size(100, 20)
        Me.txt_smt_pads_top_qty.TabIndex = 106
        '
        'lbl_npth_tool_qty
        '
        Me.lbl_npth_tool_qty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_npth_tool_qty.Location = New System.Drawing.Point(516, 18)
        Me.lbl_npth_tool_qty.Name = "lbl_npth_tool_qty"
        Me.lbl_npth_tool_qty.Size = New System.Drawing.Size(81, 20)
        Me.lbl_npth_tool_qty.TabIndex = 105
        Me.lbl_npth_tool_qty.Text = "NPTH Tool Qty"
        Me.lbl_npth_tool_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_npth_tool_qty
        '
        Me.txt_npth_tool_qty.Location = New System.Drawing.Point(601, 18)
        Me.txt_npth_tool_qty.Name = "txt_npth_tool_qty"
        Me.txt_npth_tool_qty.Size = New System.Drawing.Size(49, 20)
        Me.txt_npth_tool_qty.TabIndex = 104
        '
        'lbl_npth_qty
        '
        Me.lbl_npth_qty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_npth_qty.Location = New System.Drawing.Point(401, 18)
        Me.lbl_npth_qty.Name = "lbl_npth_qty"
        Me.lbl_npth_qty.Size = New System.Drawing.Size(59, 20)
        Me.lbl_npth_qty.TabIndex = 97
        Me.lbl_npth_qty.Text = "NPTH Qty"
        Me.lbl_npth_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_npth_qty
        '
        Me.txt_npth_qty.Location = New System.Drawing.Point(461, 18)
        Me.txt_npth_qty.Name = "txt_npth_qty"
        Me.txt_npth_qty.Size = New System.Drawing.Size(46, 20)
        Me.txt_npth_qty.TabIndex = 96
        '
        'lbl_pcb_dir_rev
        '
        Me.lbl_pcb_dir_rev.Location = New System.Drawing.Point(205, 19)
        Me.lbl_pcb_dir_rev.Name = "lbl_pcb_dir_rev"
        Me.lbl_pcb_dir_rev.Size = New System.Drawing.Size(45, 20)
        Me.lbl_pcb_dir_rev.TabIndex = 123
        Me.lbl_pcb_dir_rev.Text = "Rev"
        Me.lbl_pcb_dir_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_fab_dir_rev
        '
        Me.txt_fab_dir_rev.Location = New System.Drawing.Point(250, 19)
        Me.txt_fab_dir_rev.Name = "txt_fab_dir_rev"
        Me.txt_fab_dir_rev.Size = New System.Drawing.Size(39, 20)
        Me.txt_fab_dir_rev.TabIndex = 4
        '
        'lbl_pcb_dir
        '
        Me.lbl_pcb_dir.Location = New System.Drawing.Point(30, 19)
        Me.lbl_pcb_dir.Name = "lbl_pcb_dir"
        Me.lbl_pcb_dir.Size = New System.Drawing.Size(55, 20)
        Me.lbl_pcb_dir.TabIndex = 121
        Me.lbl_pcb_dir.Text = "PCB DIR"
        Me.lbl_pcb_dir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_fab_dir
        '
        Me.txt_fab_dir.Location = New System.Drawing.Point(90, 19)
        Me.txt_fab_dir.Name = "txt_fab_dir"
        Me.txt_fab_dir.Size = New System.Drawing.Size(106, 20)
        Me.txt_fab_dir.TabIndex = 3
        '
        'lbl_image_type
        '
        Me.lbl_image_type.Location = New System.Drawing.Point(9, 19)
        Me.lbl_image_type.Name = "lbl_image_type"
        Me.lbl_image_type.Size = New System.Drawing.Size(69, 20)
        Me.lbl_image_type.TabIndex = 19
        Me.lbl_image_type.Text = "Image Type"
        Me.lbl_image_type.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chk_smt
        '
        Me.chk_smt.Location = New System.Drawing.Point(20, 22)
        Me.chk_smt.Name = "chk_smt"
        Me.chk_smt.Size = New System.Drawing.Size(174, 18)
        Me.chk_smt.TabIndex = 29
        Me.chk_smt.Text = "SMT Components?"
        Me.chk_smt.UseVisualStyleBackColor = True
        '
        'chk_continuity_test
        '
        Me.chk_continuity_test.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_continuity_test.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_continuity_test.Location = New System.Drawing.Point(19, 177)
        Me.chk_continuity_test.Name = "chk_continuity_test"
        Me.chk_continuity_test.Size = New System.Drawing.Size(124, 18)
        Me.chk_continuity_test.TabIndex = 160
        Me.chk_continuity_test.Text = "Continuity Check?"
        Me.chk_continuity_test.UseVisualStyleBackColor = True
        '
        'chk_soldermask
        '
        Me.chk_soldermask.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_soldermask.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_soldermask.Location = New System.Drawing.Point(546, 23)
        Me.chk_soldermask.Name = "chk_soldermask"
        Me.chk_soldermask.Size = New System.Drawing.Size(103, 18)
        Me.chk_soldermask.TabIndex = 162
        Me.chk_soldermask.Text = "No Solder Mask"
        Me.chk_soldermask.UseVisualStyleBackColor = True
        '
        'grp_process
        '
        Me.grp_process.Controls.Add(Me.chk_tdr_testing)
        Me.grp_process.Controls.Add(Me.cbo_soldermask_type)
        Me.grp_process.Controls.Add(Me.cbo_soldermask_sides)
        Me.grp_process.Controls.Add(Me.txt_special_comments)
        Me.grp_process.Controls.Add(Me.chk_via_fill)
        Me.grp_process.Controls.Add(Me.chk_gold_edge)
        Me.grp_process.Controls.Add(Me.chk_silkscreen)
        Me.grp_process.Controls.Add(Me.chk_controlled_impedance)
        Me.grp_process.Controls.Add(Me.chk_continuity_test)
        Me.grp_process.Controls.Add(Me.rb_sm_over_enig)
        Me.grp_process.Controls.Add(Me.chk_soldermask)
        Me.grp_process.Controls.Add(Me.rb_sm_over_traces_with_enig)
        Me.grp_process.Controls.Add(Me.rb_smobc)
        Me.grp_process.Controls.Add(Me.txt_gold_edge_length)
        Me.grp_process.Controls.Add(Me.txt_gold_edge_width)
        Me.grp_process.Controls.Add(Me.lbl_special_comments)
        Me.grp_process.Controls.Add(Me.lbl_gold_edge_length)
        Me.grp_process.Controls.Add(Me.lbl_gold_edge_width)
        Me.grp_process.Controls.Add(Me.lbl_soldermask_type)
        Me.grp_process.Controls.Add(Me.lbl_soldermask_sides)
        Me.grp_process.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_process.ForeColor = System.Drawing.Color.RoyalBlue
        Me.grp_process.Location = New System.Drawing.Point(20, 582)
        Me.grp_process.Name = "grp_process"
        Me.grp_process.Size = New System.Drawing.Size(685, 309)
        Me.grp_process.TabIndex = 163
        Me.grp_process.TabStop = False
        Me.grp_process.Text = "Process Options"
        '
        'chk_tdr_testing
        '
        Me.chk_tdr_testing.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_tdr_testing.Location = New System.Drawing.Point(328, 177)
        Me.chk_tdr_testing.Name = "chk_tdr_testing"
        Me.chk_tdr_testing.Size = New System.Drawing.Size(120, 18)
        Me.chk_tdr_testing.TabIndex = 167
        Me.chk_tdr_testing.Text = "TDR Testing"
        Me.chk_tdr_testing.UseVisualStyleBackColor = True
        '
        'cbo_soldermask_type
        '
        Me.cbo_soldermask_type.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_soldermask_type.FormattingEnabled = True
        Me.cbo_soldermask_type.Location = New System.Drawing.Point(117, 20)
        Me.cbo_soldermask_type.Name = "cbo_soldermask_type"
        Me.cbo_soldermask_type.Size = New System.Drawing.Size(100, 21)
        Me.cbo_soldermask_type.TabIndex = 30
        '
        'cbo_soldermask_sides
        '
        Me.cbo_soldermask_sides.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_soldermask_sides.FormattingEnabled = True
        Me.cbo_soldermask_sides.Location = New System.Drawing.Point(390, 20)
        Me.cbo_soldermask_sides.Name = "cbo_soldermask_sides"
        Me.cbo_soldermask_sides.Size = New System.Drawing.Size(100, 21)
        Me.cbo_soldermask_sides.TabIndex = 165
        '
        'txt_special_comments
        '
        Me.txt_special_comments.Location = New System.Drawing.Point(8, 218)
        Me.txt_special_comments.Multiline = True
        Me.txt_special_comments.Name = "txt_special_comments"
        Me.txt_special_comments.Size = New System.Drawing.Size(674, 85)
        Me.txt_special_comments.TabIndex = 164
        '
        'chk_via_fill
        '
        Me.chk_via_fill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_via_fill.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_via_fill.Location = New System.Drawing.Point(19, 147)
        Me.chk_via_fill.Name = "chk_via_fill"
        Me.chk_via_fill.Size = New System.Drawing.Size(543, 24)
        Me.chk_via_fill.TabIndex = 163
        Me.chk_via_fill.Text = "Selective, non-conductive epoxy-filled and capped vias – See fabrication drawing(" & _
            "s) for details. "
        Me.chk_via_fill.UseVisualStyleBackColor = True
        '
        'chk_gold_edge
        '
        Me.chk_gold_edge.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_gold_edge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_gold_edge.Location = New System.Drawing.Point(20, 47)
        Me.chk_gold_edge.Name = "chk_gold_edge"
        Me.chk_gold_edge.Size = New System.Drawing.Size(85, 18)
        Me.chk_gold_edge.TabIndex = 160
        Me.chk_gold_edge.Text = "Gold Edge"
        Me.chk_gold_edge.UseVisualStyleBackColor = True
        '
        'chk_silkscreen
        '
        Me.chk_silkscreen.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_silkscreen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_silkscreen.Location = New System.Drawing.Point(496, 177)
        Me.chk_silkscreen.Name = "chk_silkscreen"
        Me.chk_silkscreen.Size = New System.Drawing.Size(81, 18)
        Me.chk_silkscreen.TabIndex = 160
        Me.chk_silkscreen.Text = "Silkscreen"
        Me.chk_silkscreen.UseVisualStyleBackColor = True
        '
        'chk_controlled_impedance
        '
        Me.chk_controlled_impedance.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chk_controlled_impedance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_controlled_impedance.Location = New System.Drawing.Point(171, 177)
        Me.chk_controlled_impedance.Name = "chk_controlled_impedance"
        Me.chk_controlled_impedance.Size = New System.Drawing.Size(134, 18)
        Me.chk_controlled_impedance.TabIndex = 160
        Me.chk_controlled_impedance.Text = "Controlled Impedance"
        Me.chk_controlled_impedance.UseVisualStyleBackColor = True
        '
        'rb_sm_over_enig
        '
        Me.rb_sm_over_enig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_sm_over_enig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_sm_over_enig.Location = New System.Drawing.Point(18, 123)
        Me.rb_sm_over_enig.Name = "rb_sm_over_enig"
        Me.rb_sm_over_enig.Size = New System.Drawing.Size(454, 20)
        Me.rb_sm_over_enig.TabIndex = 0
        Me.rb_sm_over_enig.TabStop = True
        Me.rb_sm_over_enig.Text = "Solder Mask over 3-6 micro inches immersion gold over 125-250 micro inches electro" & _
            "less nickel."
        Me.rb_sm_over_enig.UseVisualStyleBackColor = True
        '
        'rb_sm_over_traces_with_enig
        '
        Me.rb_sm_over_traces_with_enig.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_sm_over_traces_with_enig.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_sm_over_traces_with_enig.Location = New System.Drawing.Point(18, 97)
        Me.rb_sm_over_traces_with_enig.Name = "rb_sm_over_traces_with_enig"
        Me.rb_sm_over_traces_with_enig.Size = New System.Drawing.Size(593, 20)
        Me.rb_sm_over_traces_with_enig.TabIndex = 0
        Me.rb_sm_over_traces_with_enig.TabStop = True
        Me.rb_sm_over_traces_with_enig.Text = "SMOBC then 3-6 micro inches immersion gold over 125-250 micro inches electroless " & _
            "nickel on exposed copper."
        Me.rb_sm_over_traces_with_enig.UseVisualStyleBackColor = True
        '
        'rb_smobc
        '
        Me.rb_smobc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_smobc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_smobc.Location = New System.Drawing.Point(18, 75)
        Me.rb_smobc.Name = "rb_smobc"
        Me.rb_smobc.Size = New System.Drawing.Size(236, 20)
        Me.rb_smobc.TabIndex = 0
        Me.rb_smobc.TabStop = True
        Me.rb_smobc.Text = "SMOBC (with leveled lead-free solder)"
        Me.rb_smobc.UseVisualStyleBackColor = True
        '
        'txt_gold_edge_length
        '
        Me.txt_gold_edge_length.Location = New System.Drawing.Point(392, 44)
        Me.txt_gold_edge_length.Name = "txt_gold_edge_length"
        Me.txt_gold_edge_length.Size = New System.Drawing.Size(50, 21)
        Me.txt_gold_edge_length.TabIndex = 108
        '
        'txt_gold_edge_width
        '
        Me.txt_gold_edge_width.Location = New System.Drawing.Point(224, 45)
        Me.txt_gold_edge_width.Name = "txt_gold_edge_width"
        Me.txt_gold_edge_width.Size = New System.Drawing.Size(50, 21)
        Me.txt_gold_edge_width.TabIndex = 108
        '
        'lbl_special_comments
        '
        Me.lbl_special_comments.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_special_comments.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_special_comments.Location = New System.Drawing.Point(11, 198)
        Me.lbl_special_comments.Name = "lbl_special_comments"
        Me.lbl_special_comments.Size = New System.Drawing.Size(101, 20)
        Me.lbl_special_comments.TabIndex = 109
        Me.lbl_special_comments.Text = "Special Comments:"
        Me.lbl_special_comments.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_gold_edge_length
        '
        Me.lbl_gold_edge_length.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_gold_edge_length.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_gold_edge_length.Location = New System.Drawing.Point(285, 44)
        Me.lbl_gold_edge_length.Name = "lbl_gold_edge_length"
        Me.lbl_gold_edge_length.Size = New System.Drawing.Size(102, 20)
        Me.lbl_gold_edge_length.TabIndex = 109
        Me.lbl_gold_edge_length.Text = "Gold Edge Length"
        Me.lbl_gold_edge_length.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_gold_edge_width
        '
        Me.lbl_gold_edge_width.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_gold_edge_width.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_gold_edge_width.Location = New System.Drawing.Point(116, 45)
        Me.lbl_gold_edge_width.Name = "lbl_gold_edge_width"
        Me.lbl_gold_edge_width.Size = New System.Drawing.Size(103, 20)
        Me.lbl_gold_edge_width.TabIndex = 109
        Me.lbl_gold_edge_width.Text = "Gold Edge Width"
        Me.lbl_gold_edge_width.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_soldermask_type
        '
        Me.lbl_soldermask_type.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_soldermask_type.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_soldermask_type.Location = New System.Drawing.Point(7, 20)
        Me.lbl_soldermask_type.Name = "lbl_soldermask_type"
        Me.lbl_soldermask_type.Size = New System.Drawing.Size(103, 20)
        Me.lbl_soldermask_type.TabIndex = 109
        Me.lbl_soldermask_type.Text = "Solder Mask Type"
        Me.lbl_soldermask_type.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grp_through_holes
        '
        Me.grp_through_holes.Controls.Add(Me.lbl_np_slot_sizes)
        Me.grp_through_holes.Controls.Add(Me.lbl_pl_slot_sizes)
        Me.grp_through_holes.Controls.Add(Me.lbl_np_slot_qty)
        Me.grp_through_holes.Controls.Add(Me.lbl_pl_slot_qty)
        Me.grp_through_holes.Controls.Add(Me.txt_np_slot_sizes)
        Me.grp_through_holes.Controls.Add(Me.txt_pl_slot_sizes)
        Me.grp_through_holes.Controls.Add(Me.txt_np_slot_qty)
        Me.grp_through_holes.Controls.Add(Me.txt_pl_slot_qty)
        Me.grp_through_holes.Controls.Add(Me.cmd_get_drill_data)
        Me.grp_through_holes.Controls.Add(Me.txt_pth_qty)
        Me.grp_through_holes.Controls.Add(Me.lbl_pth_qty)
        Me.grp_through_holes.Controls.Add(Me.txt_pth_tool_qty)
        Me.grp_through_holes.Controls.Add(Me.lbl_pth_tool_qty)
        Me.grp_through_holes.Controls.Add(Me.txt_min_hole_size)
        Me.grp_through_holes.Controls.Add(Me.lbl_get_drill_data)
        Me.grp_through_holes.Controls.Add(Me.txt_npth_qty)
        Me.grp_through_holes.Controls.Add(Me.lbl_npth_qty)
        Me.grp_through_holes.Controls.Add(Me.lbl_min_hole_size)
        Me.grp_through_holes.Controls.Add(Me.txt_npth_tool_qty)
        Me.grp_through_holes.Controls.Add(Me.lbl_npth_tool_qty)
        Me.grp_through_holes.ForeColor = System.Drawing.Color.RoyalBlue
        Me.grp_through_holes.Location = New System.Drawing.Point(19, 411)
        Me.grp_through_holes.Name = "grp_through_holes"
        Me.grp_through_holes.Size = New System.Drawing.Size(684, 107)
        Me.grp_through_holes.TabIndex = 164
        Me.grp_through_holes.TabStop = False
        Me.grp_through_holes.Text = "Through Holes (counts are for single boards)"
        '
        'lbl_np_slot_sizes
        '
        Me.lbl_np_slot_sizes.ForeColor = System.Drawing.Color.Black
        Me.lbl_np_slot_sizes.Location = New System.Drawing.Point(244, 80)
        Me.lbl_np_slot_sizes.Name = "lbl_np_slot_sizes"
        Me.lbl_np_slot_sizes.Size = New System.Drawing.Size(88, 20)
        Me.lbl_np_slot_sizes.TabIndex = 114
        Me.lbl_np_slot_sizes.Text = "NPTH Slot Sizes"
        Me.lbl_np_slot_sizes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_pl_slot_sizes
        '
        Me.lbl_pl_slot_sizes.ForeColor = System.Drawing.Color.Black
        Me.lbl_pl_slot_sizes.Location = New System.Drawing.Point(244, 55)
        Me.lbl_pl_slot_sizes.Name = "lbl_pl_slot_sizes"
        Me.lbl_pl_slot_sizes.Size = New System.Drawing.Size(88, 20)
        Me.lbl_pl_slot_sizes.TabIndex = 113
        Me.lbl_pl_slot_sizes.Text = "PTH Slot Sizes"
        Me.lbl_pl_slot_sizes.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_np_slot_qty
        '
        Me.lbl_np_slot_qty.ForeColor = System.Drawing.Color.Black
        Me.lbl_np_slot_qty.Location = New System.Drawing.Point(104, 80)
        Me.lbl_np_slot_qty.Name = "lbl_np_slot_qty"
        Me.lbl_np_slot_qty.Size = New System.Drawing.Size(80, 20)
        Me.lbl_np_slot_qty.TabIndex = 112
        Me.lbl_np_slot_qty.Text = "NPTH Slot Qty"
        Me.lbl_np_slot_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_pl_slot_qty
        '
        Me.lbl_pl_slot_qty.ForeColor = System.Drawing.Color.Black
        Me.lbl_pl_slot_qty.Location = New System.Drawing.Point(114, 55)
        Me.lbl_pl_slot_qty.Name = "lbl_pl_slot_qty"
        Me.lbl_pl_slot_qty.Size = New System.Drawing.Size(70, 20)
        Me.lbl_pl_slot_qty.TabIndex = 111
        Me.lbl_pl_slot_qty.Text = "PTH Slot Qty"
        Me.lbl_pl_slot_qty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_np_slot_sizes
        '
        Me.txt_np_slot_sizes.Location = New System.Drawing.Point(335, 80)
        Me.txt_np_slot_sizes.Name = "txt_np_slot_sizes"
        Me.txt_np_slot_sizes.Size = New System.Drawing.Size(340, 20)
        Me.txt_np_slot_sizes.TabIndex = 110
        '
        'txt_pl_slot_sizes
        '
        Me.txt_pl_slot_sizes.Location = New System.Drawing.Point(335, 55)
        Me.txt_pl_slot_sizes.Name = "txt_pl_slot_sizes"
        Me.txt_pl_slot_sizes.Size = New System.Drawing.Size(340, 20)
        Me.txt_pl_slot_sizes.TabIndex = 109
        '
        'txt_np_slot_qty
        '
        Me.txt_np_slot_qty.Location = New System.Drawing.Point(190, 80)
        Me.txt_np_slot_qty.Name = "txt_np_slot_qty"
        Me.txt_np_slot_qty.Size = New System.Drawing.Size(48, 20)
        Me.txt_np_slot_qty.TabIndex = 108
        '
        'txt_pl_slot_qty
        '
        Me.txt_pl_slot_qty.Location = New System.Drawing.Point(190, 55)
        Me.txt_pl_slot_qty.Name = "txt_pl_slot_qty"
        Me.txt_pl_slot_qty.Size = New System.Drawing.Size(48, 20)
        Me.txt_pl_slot_qty.TabIndex = 107
        '
        'cmd_get_drill_data
        '
        Me.cmd_get_drill_data.BackColor = System.Drawing.Color.DarkOrange
        Me.cmd_get_drill_data.Location = New System.Drawing.Point(10, 15)
        Me.cmd_get_drill_data.Name = "cmd_get_drill_data"
        Me.cmd_get_drill_data.Size = New System.Drawing.Size(25, 25)
        Me.cmd_get_drill_data.TabIndex = 28
        Me.cmd_get_drill_data.UseVisualStyleBackColor = False
        '
        'txt_pth_qty
        '
        Me.txt_pth_qty.Location = New System.Drawing.Point(191, 18)
        Me.txt_pth_qty.Name = "txt_pth_qty"
        Me.txt_pth_qty.Size = New System.Drawing.Size(46, 20)
        Me.txt_pth_qty.TabIndex = 30
        '
        'lbl_get_drill_data
        '
        Me.lbl_get_drill_data.ForeColor = System.Drawing.Color.MediumBlue
        Me.lbl_get_drill_data.Location = New System.Drawing.Point(33, 17)
        Me.lbl_get_drill_data.Name = "lbl_get_drill_data"
        Me.lbl_get_drill_data.Size = New System.Drawing.Size(73, 20)
        Me.lbl_get_drill_data.TabIndex = 95
        Me.lbl_get_drill_data.Text = "Get Drill Data"
        Me.lbl_get_drill_data.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'grp_smt
        '
        Me.grp_smt.Controls.Add(Me.chk_smt)
        Me.grp_smt.Controls.Add(Me.txt_smt_pads_top_qty)
        Me.grp_smt.Controls.Add(Me.lbl_smt_pads_top_qty)
        Me.grp_smt.Controls.Add(Me.txt_smt_pads_bot_qty)
        Me.grp_smt.Controls.Add(Me.lbl_smt_pads_bot_qty)
        Me.grp_smt.Location = New System.Drawing.Point(20, 524)
        Me.grp_smt.Name = "grp_smt"
        Me.grp_smt.Size = New System.Drawing.Size(685, 50)
        Me.grp_smt.TabIndex = 165
        Me.grp_smt.TabStop = False
        Me.grp_smt.Text = "SMT Options"
        '
        'grp_features
        '
        Me.grp_features.Controls.Add(Me.chk_special_feature_tolerance)
        Me.grp_features.Controls.Add(Me.lbl_get_min_trace)
        Me.grp_features.Controls.Add(Me.cmd_get_min_trace)
        Me.grp_features.Controls.Add(Me.cmd_min_space_help)
        Me.grp_features.Controls.Add(Me.cbo_etch_tolerance)
        Me.grp_features.Controls.Add(Me.lbl_etch_tolerance)
        Me.grp_features.Controls.Add(Me.txt_smallest_space)
        Me.grp_features.Controls.Add(Me.lbl_smallest_space)
        Me.grp_features.Controls.Add(Me.txt_special_feature_tolerance)
        Me.grp_features.Controls.Add(Me.lbl_special_feature_tolerance)
        Me.grp_features.Controls.Add(Me.txt_smallest_trace)
        Me.grp_features.Controls.Add(Me.lbl_smallest_trace)
        Me.grp_features.Location = New System.Drawing.Point(19, 339)
        Me.grp_features.Name = "grp_features"
        Me.grp_features.Size = New System.Drawing.Size(684, 66)
        Me.grp_features.TabIndex = 166
        Me.grp_features.TabStop = False
        Me.grp_features.Text = "Feature Sizes"
        '
        'chk_special_feature_tolerance
        '
        Me.chk_special_feature_tolerance.Location = New System.Drawing.Point(454, 19)
        Me.chk_special_feature_tolerance.Name = "chk_special_feature_tolerance"
        Me.chk_special_feature_tolerance.Size = New System.Drawing.Size(176, 20)
        Me.chk_special_feature_tolerance.TabIndex = 25
        Me.chk_special_feature_tolerance.Text = "No Special Feature Tolerance"
        Me.chk_special_feature_tolerance.UseVisualStyleBackColor = True
        '
        'lbl_get_min_trace
        '
        Me.lbl_get_min_trace.ForeColor = System.Drawing.Color.MediumBlue
        Me.lbl_get_min_trace.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.lbl_get_min_trace.Location = New System.Drawing.Point(476, 40)
        Me.lbl_get_min_trace.Name = "lbl_get_min_trace"
        Me.lbl_get_min_trace.Size = New System.Drawing.Size(157, 21)
        Me.lbl_get_min_trace.TabIndex = 65
        Me.lbl_get_min_trace.Text = "Get minimum trace"
        Me.lbl_get_min_trace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_get_min_trace
        '
        Me.cmd_get_min_trace.Location = New System.Drawing.Point(453, 40)
        Me.cmd_get_min_trace.Name = "cmd_get_min_trace"
        Me.cmd_get_min_trace.Size = New System.Drawing.Size(22, 22)
        Me.cmd_get_min_trace.TabIndex = 64
        Me.cmd_get_min_trace.UseVisualStyleBackColor = True
        '
        'cmd_min_space_help
        '
        Me.cmd_min_space_help.BackColor = System.Drawing.Color.Blue
        Me.cmd_min_space_help.ForeColor = System.Drawing.Color.White
        Me.cmd_min_space_help.Location = New System.Drawing.Point(144, 40)
        Me.cmd_min_space_help.Name = "cmd_min_space_help"
        Me.cmd_min_space_help.Size = New System.Drawing.Size(22, 22)
        Me.cmd_min_space_help.TabIndex = 63
        Me.cmd_min_space_help.Text = "?"
        Me.cmd_min_space_help.UseVisualStyleBackColor = False
        '
        'cbo_etch_tolerance
        '
        Me.cbo_etch_tolerance.FormattingEnabled = True
        Me.cbo_etch_tolerance.Location = New System.Drawing.Point(89, 17)
        Me.cbo_etch_tolerance.Name = "cbo_etch_tolerance"
        Me.cbo_etch_tolerance.Size = New System.Drawing.Size(107, 21)
        Me.cbo_etch_tolerance.TabIndex = 23
        '
        'grp_board_info
        '
        Me.grp_board_info.Controls.Add(Me.cbo_pcb_thickness)
        Me.grp_board_info.Controls.Add(Me.cbo_cu_thk_inner)
        Me.grp_board_info.Controls.Add(Me.cbo_cu_thk_outer)
        Me.grp_board_info.Controls.Add(Me.cbo_cu_thk_all)
        Me.grp_board_info.Controls.Add(Me.cbo_teflon_material)
        Me.grp_board_info.Controls.Add(Me.cbo_board_material)
        Me.grp_board_info.Controls.Add(Me.txt_number_of_layers)
        Me.grp_board_info.Controls.Add(Me.lbl_number_of_layers)
        Me.grp_board_info.Controls.Add(Me.lbl_board_material)
        Me.grp_board_info.Controls.Add(Me.lbl_cu_thk_all)
        Me.grp_board_info.Controls.Add(Me.lbl_teflon_material)
        Me.grp_board_info.Controls.Add(Me.lbl_cu_thk_outer)
        Me.grp_board_info.Controls.Add(Me.lbl_pcb_thickness)
        Me.grp_board_info.Controls.Add(Me.lbl_cu_thk_inner)
        Me.grp_board_info.Location = New System.Drawing.Point(19, 226)
        Me.grp_board_info.Name = "grp_board_info"
        Me.grp_board_info.Size = New System.Drawing.Size(685, 104)
        Me.grp_board_info.TabIndex = 167
        Me.grp_board_info.TabStop = False
        Me.grp_board_info.Text = "Board Data"
        '
        'cbo_pcb_thickness
        '
        Me.cbo_pcb_thickness.FormattingEnabled = True
        Me.cbo_pcb_thickness.Location = New System.Drawing.Point(234, 16)
        Me.cbo_pcb_thickness.Name = "cbo_pcb_thickness"
        Me.cbo_pcb_thickness.Size = New System.Drawing.Size(46, 21)
        Me.cbo_pcb_thickness.TabIndex = 17
        '
        'cbo_cu_thk_inner
        '
        Me.cbo_cu_thk_inner.FormattingEnabled = True
        Me.cbo_cu_thk_inner.Location = New System.Drawing.Point(565, 72)
        Me.cbo_cu_thk_inner.Name = "cbo_cu_thk_inner"
        Me.cbo_cu_thk_inner.Size = New System.Drawing.Size(80, 21)
        Me.cbo_cu_thk_inner.TabIndex = 22
        '
        'cbo_cu_thk_outer
        '
        Me.cbo_cu_thk_outer.FormattingEnabled = True
        Me.cbo_cu_thk_outer.Location = New System.Drawing.Point(327, 72)
        Me.cbo_cu_thk_outer.Name = "cbo_cu_thk_outer"
        Me.cbo_cu_thk_outer.Size = New System.Drawing.Size(80, 21)
        Me.cbo_cu_thk_outer.TabIndex = 21
        '
        'cbo_cu_thk_all
        '
        Me.cbo_cu_thk_all.FormattingEnabled = True
        Me.cbo_cu_thk_all.Location = New System.Drawing.Point(100, 72)
        Me.cbo_cu_thk_all.Name = "cbo_cu_thk_all"
        Me.cbo_cu_thk_all.Size = New System.Drawing.Size(124, 21)
        Me.cbo_cu_thk_all.TabIndex = 20
        '
        'cbo_teflon_material
        '
        Me.cbo_teflon_material.FormattingEnabled = True
        Me.cbo_teflon_material.Location = New System.Drawing.Point(487, 42)
        Me.cbo_teflon_material.Name = "cbo_teflon_material"
        Me.cbo_teflon_material.Size = New System.Drawing.Size(100, 21)
        Me.cbo_teflon_material.TabIndex = 19
        '
        'cbo_board_material
        '
        Me.cbo_board_material.FormattingEnabled = True
        Me.cbo_board_material.Location = New System.Drawing.Point(90, 42)
        Me.cbo_board_material.Name = "cbo_board_material"
        Me.cbo_board_material.Size = New System.Drawing.Size(291, 21)
        Me.cbo_board_material.TabIndex = 18
        '
        'grp_panel
        '
        Me.grp_panel.Controls.Add(Me.txt_single_image_size)
        Me.grp_panel.Controls.Add(Me.cbo_depanel_method)
        Me.grp_panel.Controls.Add(Me.rb_array)
        Me.grp_panel.Controls.Add(Me.rb_single)
        Me.grp_panel.Controls.Add(Me.txt_image_width)
        Me.grp_panel.Controls.Add(Me.lbl_image_width)
        Me.grp_panel.Controls.Add(Me.lbl_image_type)
        Me.grp_panel.Controls.Add(Me.txt_array_qty)
        Me.grp_panel.Controls.Add(Me.lbl_array_qty)
        Me.grp_panel.Controls.Add(Me.txt_image_length)
        Me.grp_panel.Controls.Add(Me.lbl_image_length)
        Me.grp_panel.Controls.Add(Me.lbl_depanel_method)
        Me.grp_panel.Controls.Add(Me.lbl_single_image_size)
        Me.grp_panel.Location = New System.Drawing.Point(19, 150)
        Me.grp_panel.Name = "grp_panel"
        Me.grp_panel.Size = New System.Drawing.Size(684, 73)
        Me.grp_panel.TabIndex = 168
        Me.grp_panel.TabStop = False
        Me.grp_panel.Text = "Panel Data"
        '
        'txt_single_image_size
        '
        Me.txt_single_image_size.Location = New System.Drawing.Point(585, 42)
        Me.txt_single_image_size.Name = "txt_single_image_size"
        Me.txt_single_image_size.Size = New System.Drawing.Size(100, 20)
        Me.txt_single_image_size.TabIndex = 15
        '
        'cbo_depanel_method
        '
        Me.cbo_depanel_method.FormattingEnabled = True
        Me.cbo_depanel_method.Location = New System.Drawing.Point(310, 42)
        Me.cbo_depanel_method.Name = "cbo_depanel_method"
        Me.cbo_depanel_method.Size = New System.Drawing.Size(138, 21)
        Me.cbo_depanel_method.TabIndex = 14
        '
        'rb_array
        '
        Me.rb_array.Location = New System.Drawing.Point(148, 20)
        Me.rb_array.Name = "rb_array"
        Me.rb_array.Size = New System.Drawing.Size(67, 19)
        Me.rb_array.TabIndex = 87
        Me.rb_array.TabStop = True
        Me.rb_array.Text = "Array"
        Me.rb_array.UseVisualStyleBackColor = True
        '
        'rb_single
        '
        Me.rb_single.Location = New System.Drawing.Point(85, 20)
        Me.rb_single.Name = "rb_single"
        Me.rb_single.Size = New System.Drawing.Size(58, 20)
        Me.rb_single.TabIndex = 86
        Me.rb_single.TabStop = True
        Me.rb_single.Text = "Single"
        Me.rb_single.UseVisualStyleBackColor = True
        '
        'grp_design_info
        '
        Me.grp_design_info.Controls.Add(Me.txt_itar_ear)
        Me.grp_design_info.Controls.Add(Me.lbl_itar_ear)
        Me.grp_design_info.Controls.Add(Me.cmd_cc1)
        Me.grp_design_info.Controls.Add(Me.txt_fab_dir)
        Me.grp_design_info.Controls.Add(Me.txt_cc1)
        Me.grp_design_info.Controls.Add(Me.txt_material_number)
        Me.grp_design_info.Controls.Add(Me.lbl_pcb_material)
        Me.grp_design_info.Controls.Add(Me.txt_pcb_description)
        Me.grp_design_info.Controls.Add(Me.lbl_description)
        Me.grp_design_info.Controls.Add(Me.txt_material_rev)
        Me.grp_design_info.Controls.Add(Me.lbl_pcb_material_rev)
        Me.grp_design_info.Controls.Add(Me.lbl_pcb_dir)
        Me.grp_design_info.Controls.Add(Me.txt_fab_dir_rev)
        Me.grp_design_info.Controls.Add(Me.lbl_pcb_dir_rev)
        Me.grp_design_info.Location = New System.Drawing.Point(19, 52)
        Me.grp_design_info.Name = "grp_design_info"
        Me.grp_design_info.Size = New System.Drawing.Size(561, 92)
        Me.grp_design_info.TabIndex = 170
        Me.grp_design_info.TabStop = False
        Me.grp_design_info.Text = "Design Information"
        '
        'txt_itar_ear
        '
        Me.txt_itar_ear.Location = New System.Drawing.Point(380, 20)
        Me.txt_itar_ear.Name = "txt_itar_ear"
        Me.txt_itar_ear.Size = New System.Drawing.Size(55, 20)
        Me.txt_itar_ear.TabIndex = 5
        '
        'lbl_itar_ear
        '
        Me.lbl_itar_ear.Location = New System.Drawing.Point(295, 20)
        Me.lbl_itar_ear.Name = "lbl_itar_ear"
        Me.lbl_itar_ear.Size = New System.Drawing.Size(80, 20)
        Me.lbl_itar_ear.TabIndex = 126
        Me.lbl_itar_ear.Text = "ITAR / EAR"
        Me.lbl_itar_ear.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_cc1
        '
        Me.cmd_cc1.Location = New System.Drawing.Point(455, 18)
        Me.cmd_cc1.Name = "cmd_cc1"
        Me.cmd_cc1.Size = New System.Drawing.Size(36, 20)
        Me.cmd_cc1.TabIndex = 124
        Me.cmd_cc1.Text = "CC1"
        Me.cmd_cc1.UseVisualStyleBackColor = True
        '
        'pb_status
        '
        Me.pb_status.Location = New System.Drawing.Point(28, 893)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(677, 10)
        Me.pb_status.TabIndex = 171
        '
        'cmd_process_form_to_document
        '
        Me.cmd_process_form_to_document.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_process_form_to_document.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_process_form_to_document.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_process_form_to_document.Location = New System.Drawing.Point(23, 912)
        Me.cmd_process_form_to_document.Name = "cmd_process_form_to_document"
        Me.cmd_process_form_to_document.Size = New System.Drawing.Size(162, 39)
        Me.cmd_process_form_to_document.TabIndex = 172
        Me.cmd_process_form_to_document.Text = "Complete the Document"
        Me.cmd_process_form_to_document.UseVisualStyleBackColor = False
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.DarkRed
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.ForeColor = System.Drawing.Color.White
        Me.btn_close.Location = New System.Drawing.Point(637, 923)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(66, 28)
        Me.btn_close.TabIndex = 173
        Me.btn_close.Text = "E X I T"
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'cmd_test
        '
        Me.cmd_test.Location = New System.Drawing.Point(647, 117)
        Me.cmd_test.Name = "cmd_test"
        Me.cmd_test.Size = New System.Drawing.Size(56, 20)
        Me.cmd_test.TabIndex = 174
        Me.cmd_test.Text = "Test"
        Me.cmd_test.UseVisualStyleBackColor = True
        '
        'cmd_load_saved_data
        '
        Me.cmd_load_saved_data.Location = New System.Drawing.Point(598, 25)
        Me.cmd_load_saved_data.Name = "cmd_load_saved_data"
        Me.cmd_load_saved_data.Size = New System.Drawing.Size(107, 20)
        Me.cmd_load_saved_data.TabIndex = 175
        Me.cmd_load_saved_data.Text = "Load Saved Data"
        Me.cmd_load_saved_data.UseVisualStyleBackColor = True
        '
        'cmd_save_data
        '
        Me.cmd_save_data.Location = New System.Drawing.Point(557, 927)
        Me.cmd_save_data.Name = "cmd_save_data"
        Me.cmd_save_data.Size = New System.Drawing.Size(73, 20)
        Me.cmd_save_data.TabIndex = 176
        Me.cmd_save_data.Text = "Save Data"
        Me.cmd_save_data.UseVisualStyleBackColor = True
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(-1, -3)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 188
        '
        'frm_characterization_input
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(723, 954)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.cmd_save_data)
        Me.Controls.Add(Me.cmd_load_saved_data)
        Me.Controls.Add(Me.cmd_test)
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.cmd_process_form_to_document)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.grp_design_info)
        Me.Controls.Add(Me.grp_panel)
        Me.Controls.Add(Me.grp_board_info)
        Me.Controls.Add(Me.grp_features)
        Me.Controls.Add(Me.grp_smt)
        Me.Controls.Add(Me.grp_through_holes)
        Me.Controls.Add(Me.grp_process)
        Me.Controls.Add(Me.lbl_pcb_designer)
        Me.Controls.Add(Me.txt_designer)
        Me.Controls.Add(Me.lbl_date)
        Me.Controls.Add(Me.txt_date)
        Me.Name = "frm_characterization_input"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Characterization File Input"
        Me.grp_process.ResumeLayout(False)
        Me.grp_process.PerformLayout()
        Me.grp_through_holes.ResumeLayout(False)
        Me.grp_through_holes.PerformLayout()
        Me.grp_smt.ResumeLayout(False)
        Me.grp_smt.PerformLayout()
        Me.grp_features.ResumeLayout(False)
        Me.grp_features.PerformLayout()
        Me.grp_board_info.ResumeLayout(False)
        Me.grp_board_info.PerformLayout()
        Me.grp_panel.ResumeLayout(False)
        Me.grp_panel.PerformLayout()
        Me.grp_design_info.ResumeLayout(False)
        Me.grp_design_info.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
