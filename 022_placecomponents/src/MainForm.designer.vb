Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        btn_close = New System.Windows.Forms.Button()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.cmd_group_by_sch_sheet = New System.Windows.Forms.Button()
        Me.lbl_group_by_sch_sheet = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.cbo_example_anchor_part = New System.Windows.Forms.ComboBox()
        Me.grp_copy_placement = New System.Windows.Forms.GroupBox()
        Me.lbl_jarowinkler_coefficient_2 = New System.Windows.Forms.Label()
        Me.lbl_jarowinkler_coefficient = New System.Windows.Forms.Label()
        Me.txt_jarowinkler_coefficient = New System.Windows.Forms.TextBox()
        Me.lbl_go_copy_placement = New System.Windows.Forms.Label()
        Me.cmd_go_copy_placement = New System.Windows.Forms.Button()
        Me.lbl_read_parts_to_place = New System.Windows.Forms.Label()
        Me.lbl_anchor_to_be_placed = New System.Windows.Forms.Label()
        Me.lbl_parts_to_place = New System.Windows.Forms.Label()
        Me.cmd_read_parts_to_place = New System.Windows.Forms.Button()
        Me.lbl_example_parts = New System.Windows.Forms.Label()
        Me.lbl_example_anchor = New System.Windows.Forms.Label()
        Me.lbl_read_example_parts = New System.Windows.Forms.Label()
        Me.lst_parts_to_place = New System.Windows.Forms.ListBox()
        Me.lst_example_parts = New System.Windows.Forms.ListBox()
        Me.cmd_read_example_parts = New System.Windows.Forms.Button()
        Me.cbo_anchor_to_be_placed = New System.Windows.Forms.ComboBox()
        Me.lbl_height_threshold_1 = New System.Windows.Forms.Label()
        Me.txt_height_threshold = New System.Windows.Forms.TextBox()
        Me.lbl_height_threshold_2 = New System.Windows.Forms.Label()
        Me.cmd_select_tall_comps = New System.Windows.Forms.Button()
        Me.lbl_draw_component_profiles = New System.Windows.Forms.Label()
        Me.cmd_draw_component_profiles = New System.Windows.Forms.Button()
        Me.lbl_userlayer = New System.Windows.Forms.Label()
        Me.cbo_userlayer = New System.Windows.Forms.ComboBox()
        Me.lbl_draw_wave_clearances = New System.Windows.Forms.Label()
        Me.cmd_draw_wave_clearances = New System.Windows.Forms.Button()
        Me.lbl_get_tallest_comp_in_group = New System.Windows.Forms.Label()
        Me.cmd_tallest_comp = New System.Windows.Forms.Button()
        Me.grp_setup = New System.Windows.Forms.GroupBox()
        Me.rb_horizontal = New System.Windows.Forms.RadioButton()
        Me.cbo_grp_clearance = New System.Windows.Forms.ComboBox()
        Me.lbl_grp_clearance = New System.Windows.Forms.Label()
        Me.rb_vertical = New System.Windows.Forms.RadioButton()
        Me.chk_sort = New System.Windows.Forms.CheckBox()
        Me.chk_sort_by_current_location = New System.Windows.Forms.CheckBox()
        Me.cbo_nearest_angle = New System.Windows.Forms.ComboBox()
        Me.lbl_angle = New System.Windows.Forms.Label()
        Me.lbl_straighten_comps = New System.Windows.Forms.Label()
        Me.cmd_straighten_comps = New System.Windows.Forms.Button()
        Me.grp_create_modify_groups = New System.Windows.Forms.GroupBox()
        Me.lbl_update_selected_group_location = New System.Windows.Forms.Label()
        Me.cmd_update_selected_group_location = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_delete_component_groups = New System.Windows.Forms.Label()
        Me.cmd_delete_component_groups = New System.Windows.Forms.Button()
        Me.cmd_select_component_groups = New System.Windows.Forms.Button()
        Me.lbl_highlight_all_component_groups = New System.Windows.Forms.Label()
        Me.lbl_select_component_groups = New System.Windows.Forms.Label()
        Me.cmd_highlight_all_component_groups = New System.Windows.Forms.Button()
        Me.chk_parts_on_active_side_only = New System.Windows.Forms.CheckBox()
        Me.lbl_clear_all_component_groups = New System.Windows.Forms.Label()
        Me.cmd_clear_all_component_groups = New System.Windows.Forms.Button()
        Me.grp_ungrouped_components = New System.Windows.Forms.GroupBox()
        Me.cmd_align_condense = New System.Windows.Forms.Button()
        Me.lbl_align_condense = New System.Windows.Forms.Label()
        Me.cmd_order_comps_by_fromtos = New System.Windows.Forms.Button()
        Me.lbl_order_comps_by_fromtos = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_trace_to_pin_mode = New System.Windows.Forms.Label()
        Me.lbl_t2p_continue = New System.Windows.Forms.Label()
        Me.cmd_t2p_continue = New System.Windows.Forms.Button()
        Me.lbl_pin_to_pin_mode = New System.Windows.Forms.Label()
        Me.lbl_select_components_for_net_connection_swap = New System.Windows.Forms.Label()
        Me.lbl_p2p_continue = New System.Windows.Forms.Label()
        Me.cmd_select_components_for_net_connection_swap = New System.Windows.Forms.Button()
        Me.cmd_continue_ordering_component_groups = New System.Windows.Forms.Button()
        Me.lbl_swap_component_groups = New System.Windows.Forms.Label()
        Me.cmd_swap_component_groups = New System.Windows.Forms.Button()
        Me.cmd_align_condense_component_groups = New System.Windows.Forms.Button()
        Me.lbl_align_condense_component_groups = New System.Windows.Forms.Label()
        Me.lbl_status_label = New System.Windows.Forms.Label()
        Me.cmd_status = New System.Windows.Forms.Button()
        Me.lbl_report_pin_pitch_data = New System.Windows.Forms.Label()
        Me.cmd_report_pin_pitch_data = New System.Windows.Forms.Button()
        Me.lbl_report_comp_locations = New System.Windows.Forms.Label()
        Me.cmd_report_comp_locations = New System.Windows.Forms.Button()
        Me.grp_copy_placement.SuspendLayout()
        Me.grp_setup.SuspendLayout()
        Me.grp_create_modify_groups.SuspendLayout()
        Me.grp_ungrouped_components.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btn_close
        '
        btn_close.BackColor = System.Drawing.Color.DarkRed
        btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btn_close.ForeColor = System.Drawing.Color.White
        btn_close.Location = New System.Drawing.Point(600, 822)
        btn_close.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        btn_close.Name = "btn_close"
        btn_close.Size = New System.Drawing.Size(82, 46)
        btn_close.TabIndex = 143
        btn_close.Text = "E X I T"
        btn_close.UseVisualStyleBackColor = False
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'cmd_group_by_sch_sheet
        '
        Me.cmd_group_by_sch_sheet.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_group_by_sch_sheet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_group_by_sch_sheet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_group_by_sch_sheet.Location = New System.Drawing.Point(18, 17)
        Me.cmd_group_by_sch_sheet.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_group_by_sch_sheet.Name = "cmd_group_by_sch_sheet"
        Me.cmd_group_by_sch_sheet.Size = New System.Drawing.Size(38, 38)
        Me.cmd_group_by_sch_sheet.TabIndex = 144
        Me.cmd_group_by_sch_sheet.UseVisualStyleBackColor = False
        '
        'lbl_group_by_sch_sheet
        '
        Me.lbl_group_by_sch_sheet.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_group_by_sch_sheet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_group_by_sch_sheet.Location = New System.Drawing.Point(58, 17)
        Me.lbl_group_by_sch_sheet.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_group_by_sch_sheet.Name = "lbl_group_by_sch_sheet"
        Me.lbl_group_by_sch_sheet.Size = New System.Drawing.Size(248, 31)
        Me.lbl_group_by_sch_sheet.TabIndex = 145
        Me.lbl_group_by_sch_sheet.Text = "Group Parts by Schematic Sheet"
        Me.lbl_group_by_sch_sheet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_status
        '
        Me.lbl_status.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_status.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_status.Location = New System.Drawing.Point(76, 818)
        Me.lbl_status.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(514, 47)
        Me.lbl_status.TabIndex = 146
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pb_status
        '
        Me.pb_status.Location = New System.Drawing.Point(0, 886)
        Me.pb_status.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(1328, 8)
        Me.pb_status.TabIndex = 147
        '
        'cbo_example_anchor_part
        '
        Me.cbo_example_anchor_part.BackColor = System.Drawing.SystemColors.Window
        Me.cbo_example_anchor_part.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_example_anchor_part.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbo_example_anchor_part.FormattingEnabled = True
        Me.cbo_example_anchor_part.Location = New System.Drawing.Point(16, 435)
        Me.cbo_example_anchor_part.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbo_example_anchor_part.Name = "cbo_example_anchor_part"
        Me.cbo_example_anchor_part.Size = New System.Drawing.Size(169, 30)
        Me.cbo_example_anchor_part.TabIndex = 150
        '
        'grp_copy_placement
        '
        Me.grp_copy_placement.BackColor = System.Drawing.Color.Gainsboro
        Me.grp_copy_placement.Controls.Add(Me.lbl_jarowinkler_coefficient_2)
        Me.grp_copy_placement.Controls.Add(Me.lbl_jarowinkler_coefficient)
        Me.grp_copy_placement.Controls.Add(Me.txt_jarowinkler_coefficient)
        Me.grp_copy_placement.Controls.Add(Me.lbl_go_copy_placement)
        Me.grp_copy_placement.Controls.Add(Me.cmd_go_copy_placement)
        Me.grp_copy_placement.Controls.Add(Me.lbl_read_parts_to_place)
        Me.grp_copy_placement.Controls.Add(Me.lbl_anchor_to_be_placed)
        Me.grp_copy_placement.Controls.Add(Me.lbl_parts_to_place)
        Me.grp_copy_placement.Controls.Add(Me.cmd_read_parts_to_place)
        Me.grp_copy_placement.Controls.Add(Me.lbl_example_parts)
        Me.grp_copy_placement.Controls.Add(Me.lbl_example_anchor)
        Me.grp_copy_placement.Controls.Add(Me.lbl_read_example_parts)
        Me.grp_copy_placement.Controls.Add(Me.lst_parts_to_place)
        Me.grp_copy_placement.Controls.Add(Me.lst_example_parts)
        Me.grp_copy_placement.Controls.Add(Me.cmd_read_example_parts)
        Me.grp_copy_placement.Controls.Add(Me.cbo_example_anchor_part)
        Me.grp_copy_placement.Controls.Add(Me.cbo_anchor_to_be_placed)
        Me.grp_copy_placement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grp_copy_placement.Location = New System.Drawing.Point(20, 229)
        Me.grp_copy_placement.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_copy_placement.Name = "grp_copy_placement"
        Me.grp_copy_placement.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_copy_placement.Size = New System.Drawing.Size(654, 548)
        Me.grp_copy_placement.TabIndex = 152
        Me.grp_copy_placement.TabStop = False
        Me.grp_copy_placement.Text = "Copy Placement"
        '
        'lbl_jarowinkler_coefficient_2
        '
        Me.lbl_jarowinkler_coefficient_2.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_jarowinkler_coefficient_2.Location = New System.Drawing.Point(100, 506)
        Me.lbl_jarowinkler_coefficient_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_jarowinkler_coefficient_2.Name = "lbl_jarowinkler_coefficient_2"
        Me.lbl_jarowinkler_coefficient_2.Size = New System.Drawing.Size(285, 23)
        Me.lbl_jarowinkler_coefficient_2.TabIndex = 181
        Me.lbl_jarowinkler_coefficient_2.Text = "0 = anything goes, 1 = exact match"
        Me.lbl_jarowinkler_coefficient_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_jarowinkler_coefficient
        '
        Me.lbl_jarowinkler_coefficient.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_jarowinkler_coefficient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_jarowinkler_coefficient.Location = New System.Drawing.Point(99, 475)
        Me.lbl_jarowinkler_coefficient.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_jarowinkler_coefficient.Name = "lbl_jarowinkler_coefficient"
        Me.lbl_jarowinkler_coefficient.Size = New System.Drawing.Size(285, 31)
        Me.lbl_jarowinkler_coefficient.TabIndex = 180
        Me.lbl_jarowinkler_coefficient.Text = "Connection String Matching Threshold"
        Me.lbl_jarowinkler_coefficient.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txt_jarowinkler_coefficient
        '
        Me.txt_jarowinkler_coefficient.BackColor = System.Drawing.SystemColors.Window
        Me.txt_jarowinkler_coefficient.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_jarowinkler_coefficient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_jarowinkler_coefficient.Location = New System.Drawing.Point(20, 489)
        Me.txt_jarowinkler_coefficient.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_jarowinkler_coefficient.Name = "txt_jarowinkler_coefficient"
        Me.txt_jarowinkler_coefficient.Size = New System.Drawing.Size(68, 28)
        Me.txt_jarowinkler_coefficient.TabIndex = 180
        Me.txt_jarowinkler_coefficient.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_go_copy_placement
        '
        Me.lbl_go_copy_placement.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_go_copy_placement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_go_copy_placement.Location = New System.Drawing.Point(458, 489)
        Me.lbl_go_copy_placement.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_go_copy_placement.Name = "lbl_go_copy_placement"
        Me.lbl_go_copy_placement.Size = New System.Drawing.Size(129, 31)
        Me.lbl_go_copy_placement.TabIndex = 164
        Me.lbl_go_copy_placement.Text = "Place the Parts"
        Me.lbl_go_copy_placement.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_go_copy_placement
        '
        Me.cmd_go_copy_placement.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_go_copy_placement.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_go_copy_placement.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_go_copy_placement.Location = New System.Drawing.Point(411, 485)
        Me.cmd_go_copy_placement.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_go_copy_placement.Name = "cmd_go_copy_placement"
        Me.cmd_go_copy_placement.Size = New System.Drawing.Size(38, 38)
        Me.cmd_go_copy_placement.TabIndex = 163
        Me.cmd_go_copy_placement.UseVisualStyleBackColor = False
        '
        'lbl_read_parts_to_place
        '
        Me.lbl_read_parts_to_place.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_read_parts_to_place.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_read_parts_to_place.Location = New System.Drawing.Point(366, 40)
        Me.lbl_read_parts_to_place.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_read_parts_to_place.Name = "lbl_read_parts_to_place"
        Me.lbl_read_parts_to_place.Size = New System.Drawing.Size(248, 31)
        Me.lbl_read_parts_to_place.TabIndex = 162
        Me.lbl_read_parts_to_place.Text = "Read Selected parts to Place"
        Me.lbl_read_parts_to_place.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_anchor_to_be_placed
        '
        Me.lbl_anchor_to_be_placed.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_anchor_to_be_placed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_anchor_to_be_placed.Location = New System.Drawing.Point(327, 406)
        Me.lbl_anchor_to_be_placed.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_anchor_to_be_placed.Name = "lbl_anchor_to_be_placed"
        Me.lbl_anchor_to_be_placed.Size = New System.Drawing.Size(202, 25)
        Me.lbl_anchor_to_be_placed.TabIndex = 158
        Me.lbl_anchor_to_be_placed.Text = "Anchor Part to be Placed:"
        '
        'lbl_parts_to_place
        '
        Me.lbl_parts_to_place.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_parts_to_place.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_parts_to_place.Location = New System.Drawing.Point(322, 88)
        Me.lbl_parts_to_place.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_parts_to_place.Name = "lbl_parts_to_place"
        Me.lbl_parts_to_place.Size = New System.Drawing.Size(120, 25)
        Me.lbl_parts_to_place.TabIndex = 156
        Me.lbl_parts_to_place.Text = "Parts to Place"
        '
        'cmd_read_parts_to_place
        '
        Me.cmd_read_parts_to_place.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_read_parts_to_place.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_read_parts_to_place.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_read_parts_to_place.Location = New System.Drawing.Point(321, 35)
        Me.cmd_read_parts_to_place.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_read_parts_to_place.Name = "cmd_read_parts_to_place"
        Me.cmd_read_parts_to_place.Size = New System.Drawing.Size(38, 38)
        Me.cmd_read_parts_to_place.TabIndex = 161
        Me.cmd_read_parts_to_place.UseVisualStyleBackColor = False
        '
        'lbl_example_parts
        '
        Me.lbl_example_parts.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_example_parts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_example_parts.Location = New System.Drawing.Point(12, 88)
        Me.lbl_example_parts.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_example_parts.Name = "lbl_example_parts"
        Me.lbl_example_parts.Size = New System.Drawing.Size(111, 25)
        Me.lbl_example_parts.TabIndex = 155
        Me.lbl_example_parts.Text = "Example Parts"
        '
        'lbl_example_anchor
        '
        Me.lbl_example_anchor.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_example_anchor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_example_anchor.Location = New System.Drawing.Point(16, 406)
        Me.lbl_example_anchor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_example_anchor.Name = "lbl_example_anchor"
        Me.lbl_example_anchor.Size = New System.Drawing.Size(171, 25)
        Me.lbl_example_anchor.TabIndex = 157
        Me.lbl_example_anchor.Text = "Example Anchor Part:"
        '
        'lbl_read_example_parts
        '
        Me.lbl_read_example_parts.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_read_example_parts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_read_example_parts.Location = New System.Drawing.Point(62, 38)
        Me.lbl_read_example_parts.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_read_example_parts.Name = "lbl_read_example_parts"
        Me.lbl_read_example_parts.Size = New System.Drawing.Size(248, 31)
        Me.lbl_read_example_parts.TabIndex = 160
        Me.lbl_read_example_parts.Text = "Read Selected parts as Example"
        Me.lbl_read_example_parts.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lst_parts_to_place
        '
        Me.lst_parts_to_place.BackColor = System.Drawing.SystemColors.Control
        Me.lst_parts_to_place.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lst_parts_to_place.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_parts_to_place.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lst_parts_to_place.FormattingEnabled = True
        Me.lst_parts_to_place.ItemHeight = 22
        Me.lst_parts_to_place.Location = New System.Drawing.Point(322, 112)
        Me.lst_parts_to_place.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lst_parts_to_place.Name = "lst_parts_to_place"
        Me.lst_parts_to_place.Size = New System.Drawing.Size(206, 266)
        Me.lst_parts_to_place.TabIndex = 154
        '
        'lst_example_parts
        '
        Me.lst_example_parts.BackColor = System.Drawing.SystemColors.Control
        Me.lst_example_parts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lst_example_parts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lst_example_parts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lst_example_parts.FormattingEnabled = True
        Me.lst_example_parts.ItemHeight = 22
        Me.lst_example_parts.Location = New System.Drawing.Point(12, 112)
        Me.lst_example_parts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.lst_example_parts.Name = "lst_example_parts"
        Me.lst_example_parts.Size = New System.Drawing.Size(174, 266)
        Me.lst_example_parts.TabIndex = 152
        '
        'cmd_read_example_parts
        '
        Me.cmd_read_example_parts.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_read_example_parts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_read_example_parts.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_read_example_parts.Location = New System.Drawing.Point(16, 34)
        Me.cmd_read_example_parts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_read_example_parts.Name = "cmd_read_example_parts"
        Me.cmd_read_example_parts.Size = New System.Drawing.Size(38, 38)
        Me.cmd_read_example_parts.TabIndex = 159
        Me.cmd_read_example_parts.UseVisualStyleBackColor = False
        '
        'cbo_anchor_to_be_placed
        '
        Me.cbo_anchor_to_be_placed.BackColor = System.Drawing.SystemColors.Window
        Me.cbo_anchor_to_be_placed.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_anchor_to_be_placed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbo_anchor_to_be_placed.FormattingEnabled = True
        Me.cbo_anchor_to_be_placed.Location = New System.Drawing.Point(327, 435)
        Me.cbo_anchor_to_be_placed.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbo_anchor_to_be_placed.Name = "cbo_anchor_to_be_placed"
        Me.cbo_anchor_to_be_placed.Size = New System.Drawing.Size(200, 30)
        Me.cbo_anchor_to_be_placed.TabIndex = 153
        '
        'lbl_height_threshold_1
        '
        Me.lbl_height_threshold_1.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_height_threshold_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_height_threshold_1.Location = New System.Drawing.Point(352, 65)
        Me.lbl_height_threshold_1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_height_threshold_1.Name = "lbl_height_threshold_1"
        Me.lbl_height_threshold_1.Size = New System.Drawing.Size(182, 31)
        Me.lbl_height_threshold_1.TabIndex = 182
        Me.lbl_height_threshold_1.Text = "Select comps taller than"
        Me.lbl_height_threshold_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_height_threshold
        '
        Me.txt_height_threshold.BackColor = System.Drawing.SystemColors.Control
        Me.txt_height_threshold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txt_height_threshold.Location = New System.Drawing.Point(538, 68)
        Me.txt_height_threshold.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_height_threshold.Name = "txt_height_threshold"
        Me.txt_height_threshold.Size = New System.Drawing.Size(84, 26)
        Me.txt_height_threshold.TabIndex = 181
        Me.txt_height_threshold.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_height_threshold_2
        '
        Me.lbl_height_threshold_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_height_threshold_2.Location = New System.Drawing.Point(628, 65)
        Me.lbl_height_threshold_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_height_threshold_2.Name = "lbl_height_threshold_2"
        Me.lbl_height_threshold_2.Size = New System.Drawing.Size(38, 31)
        Me.lbl_height_threshold_2.TabIndex = 183
        Me.lbl_height_threshold_2.Text = "mils"
        Me.lbl_height_threshold_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_select_tall_comps
        '
        Me.cmd_select_tall_comps.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_select_tall_comps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_select_tall_comps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_select_tall_comps.Location = New System.Drawing.Point(314, 62)
        Me.cmd_select_tall_comps.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_select_tall_comps.Name = "cmd_select_tall_comps"
        Me.cmd_select_tall_comps.Size = New System.Drawing.Size(38, 38)
        Me.cmd_select_tall_comps.TabIndex = 184
        Me.cmd_select_tall_comps.UseVisualStyleBackColor = False
        '
        'lbl_draw_component_profiles
        '
        Me.lbl_draw_component_profiles.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_draw_component_profiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_draw_component_profiles.Location = New System.Drawing.Point(58, 115)
        Me.lbl_draw_component_profiles.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_draw_component_profiles.Name = "lbl_draw_component_profiles"
        Me.lbl_draw_component_profiles.Size = New System.Drawing.Size(206, 31)
        Me.lbl_draw_component_profiles.TabIndex = 192
        Me.lbl_draw_component_profiles.Text = "Draw Component Profiles"
        Me.lbl_draw_component_profiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_draw_component_profiles
        '
        Me.cmd_draw_component_profiles.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_draw_component_profiles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_draw_component_profiles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_draw_component_profiles.Location = New System.Drawing.Point(18, 112)
        Me.cmd_draw_component_profiles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_draw_component_profiles.Name = "cmd_draw_component_profiles"
        Me.cmd_draw_component_profiles.Size = New System.Drawing.Size(38, 38)
        Me.cmd_draw_component_profiles.TabIndex = 191
        Me.cmd_draw_component_profiles.UseVisualStyleBackColor = False
        '
        'lbl_userlayer
        '
        Me.lbl_userlayer.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_userlayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_userlayer.Location = New System.Drawing.Point(252, 115)
        Me.lbl_userlayer.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_userlayer.Name = "lbl_userlayer"
        Me.lbl_userlayer.Size = New System.Drawing.Size(176, 31)
        Me.lbl_userlayer.TabIndex = 193
        Me.lbl_userlayer.Text = "Comp Profile Userlayer"
        Me.lbl_userlayer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbo_userlayer
        '
        Me.cbo_userlayer.BackColor = System.Drawing.SystemColors.Window
        Me.cbo_userlayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbo_userlayer.FormattingEnabled = True
        Me.cbo_userlayer.Location = New System.Drawing.Point(430, 117)
        Me.cbo_userlayer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbo_userlayer.Name = "cbo_userlayer"
        Me.cbo_userlayer.Size = New System.Drawing.Size(241, 28)
        Me.cbo_userlayer.TabIndex = 194
        '
        'lbl_draw_wave_clearances
        '
        Me.lbl_draw_wave_clearances.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_draw_wave_clearances.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_draw_wave_clearances.Location = New System.Drawing.Point(354, 17)
        Me.lbl_draw_wave_clearances.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_draw_wave_clearances.Name = "lbl_draw_wave_clearances"
        Me.lbl_draw_wave_clearances.Size = New System.Drawing.Size(315, 31)
        Me.lbl_draw_wave_clearances.TabIndex = 198
        Me.lbl_draw_wave_clearances.Text = "Draw Thru-Hole Wave Solder Clearances"
        Me.lbl_draw_wave_clearances.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_draw_wave_clearances
        '
        Me.cmd_draw_wave_clearances.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_draw_wave_clearances.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_draw_wave_clearances.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_draw_wave_clearances.Location = New System.Drawing.Point(314, 14)
        Me.cmd_draw_wave_clearances.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_draw_wave_clearances.Name = "cmd_draw_wave_clearances"
        Me.cmd_draw_wave_clearances.Size = New System.Drawing.Size(38, 38)
        Me.cmd_draw_wave_clearances.TabIndex = 197
        Me.cmd_draw_wave_clearances.UseVisualStyleBackColor = False
        '
        'lbl_get_tallest_comp_in_group
        '
        Me.lbl_get_tallest_comp_in_group.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_get_tallest_comp_in_group.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_get_tallest_comp_in_group.Location = New System.Drawing.Point(58, 68)
        Me.lbl_get_tallest_comp_in_group.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_get_tallest_comp_in_group.Name = "lbl_get_tallest_comp_in_group"
        Me.lbl_get_tallest_comp_in_group.Size = New System.Drawing.Size(249, 31)
        Me.lbl_get_tallest_comp_in_group.TabIndex = 200
        Me.lbl_get_tallest_comp_in_group.Text = "Get Tallest Selected Component"
        Me.lbl_get_tallest_comp_in_group.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_tallest_comp
        '
        Me.cmd_tallest_comp.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_tallest_comp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_tallest_comp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_tallest_comp.Location = New System.Drawing.Point(18, 65)
        Me.cmd_tallest_comp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_tallest_comp.Name = "cmd_tallest_comp"
        Me.cmd_tallest_comp.Size = New System.Drawing.Size(38, 38)
        Me.cmd_tallest_comp.TabIndex = 199
        Me.cmd_tallest_comp.UseVisualStyleBackColor = False
        '
        'grp_setup
        '
        Me.grp_setup.BackColor = System.Drawing.Color.Gainsboro
        Me.grp_setup.Controls.Add(Me.rb_horizontal)
        Me.grp_setup.Controls.Add(Me.cbo_grp_clearance)
        Me.grp_setup.Controls.Add(Me.lbl_grp_clearance)
        Me.grp_setup.Controls.Add(Me.rb_vertical)
        Me.grp_setup.Controls.Add(Me.chk_sort)
        Me.grp_setup.Controls.Add(Me.chk_sort_by_current_location)
        Me.grp_setup.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.grp_setup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grp_setup.Location = New System.Drawing.Point(711, 25)
        Me.grp_setup.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_setup.Name = "grp_setup"
        Me.grp_setup.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_setup.Size = New System.Drawing.Size(608, 103)
        Me.grp_setup.TabIndex = 201
        Me.grp_setup.TabStop = False
        Me.grp_setup.Text = "Setups for Align and Condense"
        '
        'rb_horizontal
        '
        Me.rb_horizontal.AutoSize = True
        Me.rb_horizontal.BackColor = System.Drawing.Color.Gainsboro
        Me.rb_horizontal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_horizontal.Location = New System.Drawing.Point(9, 29)
        Me.rb_horizontal.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rb_horizontal.Name = "rb_horizontal"
        Me.rb_horizontal.Size = New System.Drawing.Size(106, 24)
        Me.rb_horizontal.TabIndex = 150
        Me.rb_horizontal.TabStop = True
        Me.rb_horizontal.Text = "Horizontal"
        Me.rb_horizontal.UseVisualStyleBackColor = False
        '
        'cbo_grp_clearance
        '
        Me.cbo_grp_clearance.BackColor = System.Drawing.SystemColors.Control
        Me.cbo_grp_clearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbo_grp_clearance.FormattingEnabled = True
        Me.cbo_grp_clearance.Location = New System.Drawing.Point(162, 22)
        Me.cbo_grp_clearance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbo_grp_clearance.Name = "cbo_grp_clearance"
        Me.cbo_grp_clearance.Size = New System.Drawing.Size(106, 28)
        Me.cbo_grp_clearance.TabIndex = 155
        '
        'lbl_grp_clearance
        '
        Me.lbl_grp_clearance.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_grp_clearance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_grp_clearance.Location = New System.Drawing.Point(279, 23)
        Me.lbl_grp_clearance.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_grp_clearance.Name = "lbl_grp_clearance"
        Me.lbl_grp_clearance.Size = New System.Drawing.Size(268, 31)
        Me.lbl_grp_clearance.TabIndex = 156
        Me.lbl_grp_clearance.Text = "Clearance ( select or type in value )"
        Me.lbl_grp_clearance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rb_vertical
        '
        Me.rb_vertical.AutoSize = True
        Me.rb_vertical.BackColor = System.Drawing.Color.Gainsboro
        Me.rb_vertical.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_vertical.Location = New System.Drawing.Point(9, 65)
        Me.rb_vertical.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rb_vertical.Name = "rb_vertical"
        Me.rb_vertical.Size = New System.Drawing.Size(87, 24)
        Me.rb_vertical.TabIndex = 151
        Me.rb_vertical.TabStop = True
        Me.rb_vertical.Text = "Vertical"
        Me.rb_vertical.UseVisualStyleBackColor = False
        '
        'chk_sort
        '
        Me.chk_sort.AutoSize = True
        Me.chk_sort.BackColor = System.Drawing.Color.Gainsboro
        Me.chk_sort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_sort.Location = New System.Drawing.Point(138, 66)
        Me.chk_sort.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_sort.Name = "chk_sort"
        Me.chk_sort.Size = New System.Drawing.Size(115, 24)
        Me.chk_sort.TabIndex = 154
        Me.chk_sort.Text = "Sort by Ref"
        Me.chk_sort.UseVisualStyleBackColor = False
        '
        'chk_sort_by_current_location
        '
        Me.chk_sort_by_current_location.AutoSize = True
        Me.chk_sort_by_current_location.BackColor = System.Drawing.Color.Gainsboro
        Me.chk_sort_by_current_location.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_sort_by_current_location.Location = New System.Drawing.Point(260, 66)
        Me.chk_sort_by_current_location.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_sort_by_current_location.Name = "chk_sort_by_current_location"
        Me.chk_sort_by_current_location.Size = New System.Drawing.Size(207, 24)
        Me.chk_sort_by_current_location.TabIndex = 162
        Me.chk_sort_by_current_location.Text = "Sort by Current Location"
        Me.chk_sort_by_current_location.UseVisualStyleBackColor = False
        '
        'cbo_nearest_angle
        '
        Me.cbo_nearest_angle.BackColor = System.Drawing.Color.White
        Me.cbo_nearest_angle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbo_nearest_angle.FormattingEnabled = True
        Me.cbo_nearest_angle.Location = New System.Drawing.Point(1082, 643)
        Me.cbo_nearest_angle.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbo_nearest_angle.Name = "cbo_nearest_angle"
        Me.cbo_nearest_angle.Size = New System.Drawing.Size(61, 28)
        Me.cbo_nearest_angle.TabIndex = 212
        '
        'lbl_angle
        '
        Me.lbl_angle.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_angle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_angle.Location = New System.Drawing.Point(1154, 645)
        Me.lbl_angle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_angle.Name = "lbl_angle"
        Me.lbl_angle.Size = New System.Drawing.Size(117, 31)
        Me.lbl_angle.TabIndex = 211
        Me.lbl_angle.Text = "Nearest Angle"
        Me.lbl_angle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_straighten_comps
        '
        Me.lbl_straighten_comps.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_straighten_comps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_straighten_comps.Location = New System.Drawing.Point(1124, 589)
        Me.lbl_straighten_comps.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_straighten_comps.Name = "lbl_straighten_comps"
        Me.lbl_straighten_comps.Size = New System.Drawing.Size(192, 31)
        Me.lbl_straighten_comps.TabIndex = 210
        Me.lbl_straighten_comps.Text = "Straighten Components"
        Me.lbl_straighten_comps.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_straighten_comps
        '
        Me.cmd_straighten_comps.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_straighten_comps.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_straighten_comps.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_straighten_comps.Location = New System.Drawing.Point(1082, 583)
        Me.cmd_straighten_comps.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_straighten_comps.Name = "cmd_straighten_comps"
        Me.cmd_straighten_comps.Size = New System.Drawing.Size(38, 38)
        Me.cmd_straighten_comps.TabIndex = 209
        Me.cmd_straighten_comps.UseVisualStyleBackColor = False
        '
        'grp_create_modify_groups
        '
        Me.grp_create_modify_groups.BackColor = System.Drawing.Color.Gainsboro
        Me.grp_create_modify_groups.Controls.Add(Me.lbl_update_selected_group_location)
        Me.grp_create_modify_groups.Controls.Add(Me.cmd_update_selected_group_location)
        Me.grp_create_modify_groups.Controls.Add(Me.Label1)
        Me.grp_create_modify_groups.Controls.Add(Me.lbl_delete_component_groups)
        Me.grp_create_modify_groups.Controls.Add(Me.cmd_delete_component_groups)
        Me.grp_create_modify_groups.Controls.Add(Me.cmd_select_component_groups)
        Me.grp_create_modify_groups.Controls.Add(Me.lbl_highlight_all_component_groups)
        Me.grp_create_modify_groups.Controls.Add(Me.lbl_select_component_groups)
        Me.grp_create_modify_groups.Controls.Add(Me.cmd_highlight_all_component_groups)
        Me.grp_create_modify_groups.Controls.Add(Me.chk_parts_on_active_side_only)
        Me.grp_create_modify_groups.Controls.Add(Me.lbl_clear_all_component_groups)
        Me.grp_create_modify_groups.Controls.Add(Me.cmd_clear_all_component_groups)
        Me.grp_create_modify_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grp_create_modify_groups.Location = New System.Drawing.Point(711, 363)
        Me.grp_create_modify_groups.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_create_modify_groups.Name = "grp_create_modify_groups"
        Me.grp_create_modify_groups.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_create_modify_groups.Size = New System.Drawing.Size(608, 203)
        Me.grp_create_modify_groups.TabIndex = 208
        Me.grp_create_modify_groups.TabStop = False
        Me.grp_create_modify_groups.Text = "Create / Modify Component Groups"
        '
        'lbl_update_selected_group_location
        '
        Me.lbl_update_selected_group_location.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_update_selected_group_location.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_update_selected_group_location.Location = New System.Drawing.Point(52, 152)
        Me.lbl_update_selected_group_location.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_update_selected_group_location.Name = "lbl_update_selected_group_location"
        Me.lbl_update_selected_group_location.Size = New System.Drawing.Size(252, 31)
        Me.lbl_update_selected_group_location.TabIndex = 183
        Me.lbl_update_selected_group_location.Text = "Update Selected Group Location"
        Me.lbl_update_selected_group_location.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_update_selected_group_location
        '
        Me.cmd_update_selected_group_location.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_update_selected_group_location.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_update_selected_group_location.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_update_selected_group_location.Location = New System.Drawing.Point(9, 148)
        Me.cmd_update_selected_group_location.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_update_selected_group_location.Name = "cmd_update_selected_group_location"
        Me.cmd_update_selected_group_location.Size = New System.Drawing.Size(38, 38)
        Me.cmd_update_selected_group_location.TabIndex = 182
        Me.cmd_update_selected_group_location.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Gainsboro
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(60, 111)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 31)
        Me.Label1.TabIndex = 181
        Me.Label1.Text = "(Select Components then Delete)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_delete_component_groups
        '
        Me.lbl_delete_component_groups.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_delete_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_delete_component_groups.Location = New System.Drawing.Point(56, 86)
        Me.lbl_delete_component_groups.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_delete_component_groups.Name = "lbl_delete_component_groups"
        Me.lbl_delete_component_groups.Size = New System.Drawing.Size(237, 31)
        Me.lbl_delete_component_groups.TabIndex = 180
        Me.lbl_delete_component_groups.Text = "Delete Component Groups"
        Me.lbl_delete_component_groups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_delete_component_groups
        '
        Me.cmd_delete_component_groups.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_delete_component_groups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_delete_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_delete_component_groups.Location = New System.Drawing.Point(9, 91)
        Me.cmd_delete_component_groups.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_delete_component_groups.Name = "cmd_delete_component_groups"
        Me.cmd_delete_component_groups.Size = New System.Drawing.Size(38, 38)
        Me.cmd_delete_component_groups.TabIndex = 179
        Me.cmd_delete_component_groups.UseVisualStyleBackColor = False
        '
        'cmd_select_component_groups
        '
        Me.cmd_select_component_groups.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_select_component_groups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_select_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_select_component_groups.Location = New System.Drawing.Point(9, 35)
        Me.cmd_select_component_groups.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_select_component_groups.Name = "cmd_select_component_groups"
        Me.cmd_select_component_groups.Size = New System.Drawing.Size(38, 38)
        Me.cmd_select_component_groups.TabIndex = 163
        Me.cmd_select_component_groups.UseVisualStyleBackColor = False
        '
        'lbl_highlight_all_component_groups
        '
        Me.lbl_highlight_all_component_groups.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_highlight_all_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_highlight_all_component_groups.Location = New System.Drawing.Point(357, 151)
        Me.lbl_highlight_all_component_groups.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_highlight_all_component_groups.Name = "lbl_highlight_all_component_groups"
        Me.lbl_highlight_all_component_groups.Size = New System.Drawing.Size(237, 31)
        Me.lbl_highlight_all_component_groups.TabIndex = 178
        Me.lbl_highlight_all_component_groups.Text = "Highlight All Component Groups"
        Me.lbl_highlight_all_component_groups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_select_component_groups
        '
        Me.lbl_select_component_groups.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_select_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_select_component_groups.Location = New System.Drawing.Point(51, 40)
        Me.lbl_select_component_groups.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_select_component_groups.Name = "lbl_select_component_groups"
        Me.lbl_select_component_groups.Size = New System.Drawing.Size(236, 31)
        Me.lbl_select_component_groups.TabIndex = 164
        Me.lbl_select_component_groups.Text = "Select New Component Groups"
        Me.lbl_select_component_groups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_highlight_all_component_groups
        '
        Me.cmd_highlight_all_component_groups.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_highlight_all_component_groups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_highlight_all_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_highlight_all_component_groups.Location = New System.Drawing.Point(312, 148)
        Me.cmd_highlight_all_component_groups.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_highlight_all_component_groups.Name = "cmd_highlight_all_component_groups"
        Me.cmd_highlight_all_component_groups.Size = New System.Drawing.Size(38, 38)
        Me.cmd_highlight_all_component_groups.TabIndex = 177
        Me.cmd_highlight_all_component_groups.UseVisualStyleBackColor = False
        '
        'chk_parts_on_active_side_only
        '
        Me.chk_parts_on_active_side_only.AutoSize = True
        Me.chk_parts_on_active_side_only.BackColor = System.Drawing.Color.Gainsboro
        Me.chk_parts_on_active_side_only.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.chk_parts_on_active_side_only.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chk_parts_on_active_side_only.Location = New System.Drawing.Point(312, 45)
        Me.chk_parts_on_active_side_only.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_parts_on_active_side_only.Name = "chk_parts_on_active_side_only"
        Me.chk_parts_on_active_side_only.Size = New System.Drawing.Size(256, 24)
        Me.chk_parts_on_active_side_only.TabIndex = 167
        Me.chk_parts_on_active_side_only.Text = "Select Parts on Active Side Only"
        Me.chk_parts_on_active_side_only.UseVisualStyleBackColor = False
        '
        'lbl_clear_all_component_groups
        '
        Me.lbl_clear_all_component_groups.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_clear_all_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_clear_all_component_groups.Location = New System.Drawing.Point(358, 94)
        Me.lbl_clear_all_component_groups.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_clear_all_component_groups.Name = "lbl_clear_all_component_groups"
        Me.lbl_clear_all_component_groups.Size = New System.Drawing.Size(237, 31)
        Me.lbl_clear_all_component_groups.TabIndex = 176
        Me.lbl_clear_all_component_groups.Text = "Clear All Component Groups"
        Me.lbl_clear_all_component_groups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_clear_all_component_groups
        '
        Me.cmd_clear_all_component_groups.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_clear_all_component_groups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_clear_all_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_clear_all_component_groups.Location = New System.Drawing.Point(312, 91)
        Me.cmd_clear_all_component_groups.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_clear_all_component_groups.Name = "cmd_clear_all_component_groups"
        Me.cmd_clear_all_component_groups.Size = New System.Drawing.Size(38, 38)
        Me.cmd_clear_all_component_groups.TabIndex = 175
        Me.cmd_clear_all_component_groups.UseVisualStyleBackColor = False
        '
        'grp_ungrouped_components
        '
        Me.grp_ungrouped_components.BackColor = System.Drawing.Color.Gainsboro
        Me.grp_ungrouped_components.Controls.Add(Me.cmd_align_condense)
        Me.grp_ungrouped_components.Controls.Add(Me.lbl_align_condense)
        Me.grp_ungrouped_components.Controls.Add(Me.cmd_order_comps_by_fromtos)
        Me.grp_ungrouped_components.Controls.Add(Me.lbl_order_comps_by_fromtos)
        Me.grp_ungrouped_components.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grp_ungrouped_components.Location = New System.Drawing.Point(711, 143)
        Me.grp_ungrouped_components.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_ungrouped_components.Name = "grp_ungrouped_components"
        Me.grp_ungrouped_components.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_ungrouped_components.Size = New System.Drawing.Size(608, 175)
        Me.grp_ungrouped_components.TabIndex = 207
        Me.grp_ungrouped_components.TabStop = False
        Me.grp_ungrouped_components.Text = "Ungrouped Components"
        '
        'cmd_align_condense
        '
        Me.cmd_align_condense.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_align_condense.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_align_condense.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_align_condense.Location = New System.Drawing.Point(15, 29)
        Me.cmd_align_condense.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_align_condense.Name = "cmd_align_condense"
        Me.cmd_align_condense.Size = New System.Drawing.Size(38, 38)
        Me.cmd_align_condense.TabIndex = 146
        Me.cmd_align_condense.UseVisualStyleBackColor = False
        '
        'lbl_align_condense
        '
        Me.lbl_align_condense.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_align_condense.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_align_condense.Location = New System.Drawing.Point(60, 34)
        Me.lbl_align_condense.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_align_condense.Name = "lbl_align_condense"
        Me.lbl_align_condense.Size = New System.Drawing.Size(504, 31)
        Me.lbl_align_condense.TabIndex = 147
        Me.lbl_align_condense.Text = "Align and Condense Components ( select components first )"
        Me.lbl_align_condense.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_order_comps_by_fromtos
        '
        Me.cmd_order_comps_by_fromtos.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_order_comps_by_fromtos.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_order_comps_by_fromtos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_order_comps_by_fromtos.Location = New System.Drawing.Point(15, 97)
        Me.cmd_order_comps_by_fromtos.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_order_comps_by_fromtos.Name = "cmd_order_comps_by_fromtos"
        Me.cmd_order_comps_by_fromtos.Size = New System.Drawing.Size(38, 38)
        Me.cmd_order_comps_by_fromtos.TabIndex = 160
        Me.cmd_order_comps_by_fromtos.UseVisualStyleBackColor = False
        '
        'lbl_order_comps_by_fromtos
        '
        Me.lbl_order_comps_by_fromtos.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_order_comps_by_fromtos.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_order_comps_by_fromtos.Location = New System.Drawing.Point(60, 86)
        Me.lbl_order_comps_by_fromtos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_order_comps_by_fromtos.Name = "lbl_order_comps_by_fromtos"
        Me.lbl_order_comps_by_fromtos.Size = New System.Drawing.Size(543, 66)
        Me.lbl_order_comps_by_fromtos.TabIndex = 161
        Me.lbl_order_comps_by_fromtos.Text = "Order Components by Net Connections ( Select pins on the parts to move, not the pa" &
    "rts themselves. You will be prompted to select a second set of pins on the part " &
    "or parts that won't move)"
        Me.lbl_order_comps_by_fromtos.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupBox1.Controls.Add(Me.lbl_trace_to_pin_mode)
        Me.GroupBox1.Controls.Add(Me.lbl_t2p_continue)
        Me.GroupBox1.Controls.Add(Me.cmd_t2p_continue)
        Me.GroupBox1.Controls.Add(Me.lbl_pin_to_pin_mode)
        Me.GroupBox1.Controls.Add(Me.lbl_select_components_for_net_connection_swap)
        Me.GroupBox1.Controls.Add(Me.lbl_p2p_continue)
        Me.GroupBox1.Controls.Add(Me.cmd_select_components_for_net_connection_swap)
        Me.GroupBox1.Controls.Add(Me.cmd_continue_ordering_component_groups)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.GroupBox1.Location = New System.Drawing.Point(711, 698)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GroupBox1.Size = New System.Drawing.Size(608, 180)
        Me.GroupBox1.TabIndex = 206
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Order Component Groups by Net Connections"
        '
        'lbl_trace_to_pin_mode
        '
        Me.lbl_trace_to_pin_mode.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_trace_to_pin_mode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_trace_to_pin_mode.Location = New System.Drawing.Point(312, 98)
        Me.lbl_trace_to_pin_mode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_trace_to_pin_mode.Name = "lbl_trace_to_pin_mode"
        Me.lbl_trace_to_pin_mode.Size = New System.Drawing.Size(242, 31)
        Me.lbl_trace_to_pin_mode.TabIndex = 178
        Me.lbl_trace_to_pin_mode.Text = "Trace to Pin Mode"
        Me.lbl_trace_to_pin_mode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_t2p_continue
        '
        Me.lbl_t2p_continue.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_t2p_continue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_t2p_continue.Location = New System.Drawing.Point(352, 135)
        Me.lbl_t2p_continue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_t2p_continue.Name = "lbl_t2p_continue"
        Me.lbl_t2p_continue.Size = New System.Drawing.Size(242, 31)
        Me.lbl_t2p_continue.TabIndex = 177
        Me.lbl_t2p_continue.Text = "Continue After Pins are Selected"
        Me.lbl_t2p_continue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_t2p_continue
        '
        Me.cmd_t2p_continue.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_t2p_continue.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_t2p_continue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_t2p_continue.Location = New System.Drawing.Point(308, 131)
        Me.cmd_t2p_continue.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_t2p_continue.Name = "cmd_t2p_continue"
        Me.cmd_t2p_continue.Size = New System.Drawing.Size(38, 38)
        Me.cmd_t2p_continue.TabIndex = 176
        Me.cmd_t2p_continue.UseVisualStyleBackColor = False
        '
        'lbl_pin_to_pin_mode
        '
        Me.lbl_pin_to_pin_mode.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_pin_to_pin_mode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_pin_to_pin_mode.Location = New System.Drawing.Point(10, 92)
        Me.lbl_pin_to_pin_mode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_pin_to_pin_mode.Name = "lbl_pin_to_pin_mode"
        Me.lbl_pin_to_pin_mode.Size = New System.Drawing.Size(242, 31)
        Me.lbl_pin_to_pin_mode.TabIndex = 175
        Me.lbl_pin_to_pin_mode.Text = "Pin to Pin Mode"
        Me.lbl_pin_to_pin_mode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_select_components_for_net_connection_swap
        '
        Me.lbl_select_components_for_net_connection_swap.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_select_components_for_net_connection_swap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_select_components_for_net_connection_swap.Location = New System.Drawing.Point(56, 32)
        Me.lbl_select_components_for_net_connection_swap.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_select_components_for_net_connection_swap.Name = "lbl_select_components_for_net_connection_swap"
        Me.lbl_select_components_for_net_connection_swap.Size = New System.Drawing.Size(196, 31)
        Me.lbl_select_components_for_net_connection_swap.TabIndex = 174
        Me.lbl_select_components_for_net_connection_swap.Text = "Select Component Groups"
        Me.lbl_select_components_for_net_connection_swap.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_p2p_continue
        '
        Me.lbl_p2p_continue.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_p2p_continue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_p2p_continue.Location = New System.Drawing.Point(54, 134)
        Me.lbl_p2p_continue.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_p2p_continue.Name = "lbl_p2p_continue"
        Me.lbl_p2p_continue.Size = New System.Drawing.Size(242, 31)
        Me.lbl_p2p_continue.TabIndex = 166
        Me.lbl_p2p_continue.Text = "Continue After Pins are Selected"
        Me.lbl_p2p_continue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_select_components_for_net_connection_swap
        '
        Me.cmd_select_components_for_net_connection_swap.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_select_components_for_net_connection_swap.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_select_components_for_net_connection_swap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_select_components_for_net_connection_swap.Location = New System.Drawing.Point(9, 29)
        Me.cmd_select_components_for_net_connection_swap.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_select_components_for_net_connection_swap.Name = "cmd_select_components_for_net_connection_swap"
        Me.cmd_select_components_for_net_connection_swap.Size = New System.Drawing.Size(38, 38)
        Me.cmd_select_components_for_net_connection_swap.TabIndex = 173
        Me.cmd_select_components_for_net_connection_swap.UseVisualStyleBackColor = False
        '
        'cmd_continue_ordering_component_groups
        '
        Me.cmd_continue_ordering_component_groups.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_continue_ordering_component_groups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_continue_ordering_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_continue_ordering_component_groups.Location = New System.Drawing.Point(9, 126)
        Me.cmd_continue_ordering_component_groups.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_continue_ordering_component_groups.Name = "cmd_continue_ordering_component_groups"
        Me.cmd_continue_ordering_component_groups.Size = New System.Drawing.Size(38, 38)
        Me.cmd_continue_ordering_component_groups.TabIndex = 165
        Me.cmd_continue_ordering_component_groups.UseVisualStyleBackColor = False
        '
        'lbl_swap_component_groups
        '
        Me.lbl_swap_component_groups.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_swap_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_swap_component_groups.Location = New System.Drawing.Point(765, 645)
        Me.lbl_swap_component_groups.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_swap_component_groups.Name = "lbl_swap_component_groups"
        Me.lbl_swap_component_groups.Size = New System.Drawing.Size(201, 31)
        Me.lbl_swap_component_groups.TabIndex = 205
        Me.lbl_swap_component_groups.Text = "Swap Component Groups"
        Me.lbl_swap_component_groups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_swap_component_groups
        '
        Me.cmd_swap_component_groups.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_swap_component_groups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_swap_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_swap_component_groups.Location = New System.Drawing.Point(720, 640)
        Me.cmd_swap_component_groups.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_swap_component_groups.Name = "cmd_swap_component_groups"
        Me.cmd_swap_component_groups.Size = New System.Drawing.Size(38, 38)
        Me.cmd_swap_component_groups.TabIndex = 204
        Me.cmd_swap_component_groups.UseVisualStyleBackColor = False
        '
        'cmd_align_condense_component_groups
        '
        Me.cmd_align_condense_component_groups.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_align_condense_component_groups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_align_condense_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_align_condense_component_groups.Location = New System.Drawing.Point(720, 583)
        Me.cmd_align_condense_component_groups.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_align_condense_component_groups.Name = "cmd_align_condense_component_groups"
        Me.cmd_align_condense_component_groups.Size = New System.Drawing.Size(38, 38)
        Me.cmd_align_condense_component_groups.TabIndex = 202
        Me.cmd_align_condense_component_groups.UseVisualStyleBackColor = False
        '
        'lbl_align_condense_component_groups
        '
        Me.lbl_align_condense_component_groups.BackColor = System.Drawing.Color.Gainsboro
        Me.lbl_align_condense_component_groups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_align_condense_component_groups.Location = New System.Drawing.Point(765, 589)
        Me.lbl_align_condense_component_groups.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_align_condense_component_groups.Name = "lbl_align_condense_component_groups"
        Me.lbl_align_condense_component_groups.Size = New System.Drawing.Size(308, 31)
        Me.lbl_align_condense_component_groups.TabIndex = 203
        Me.lbl_align_condense_component_groups.Text = "Align and Condense Component Groups"
        Me.lbl_align_condense_component_groups.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_status_label
        '
        Me.lbl_status_label.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_status_label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_status_label.Location = New System.Drawing.Point(27, 783)
        Me.lbl_status_label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_status_label.Name = "lbl_status_label"
        Me.lbl_status_label.Size = New System.Drawing.Size(74, 31)
        Me.lbl_status_label.TabIndex = 213
        Me.lbl_status_label.Text = "Status"
        Me.lbl_status_label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_status
        '
        Me.cmd_status.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_status.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_status.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_status.Location = New System.Drawing.Point(30, 822)
        Me.cmd_status.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_status.Name = "cmd_status"
        Me.cmd_status.Size = New System.Drawing.Size(38, 38)
        Me.cmd_status.TabIndex = 214
        Me.cmd_status.UseVisualStyleBackColor = False
        '
        'lbl_report_pin_pitch_data
        '
        Me.lbl_report_pin_pitch_data.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_report_pin_pitch_data.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_report_pin_pitch_data.Location = New System.Drawing.Point(58, 163)
        Me.lbl_report_pin_pitch_data.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_report_pin_pitch_data.Name = "lbl_report_pin_pitch_data"
        Me.lbl_report_pin_pitch_data.Size = New System.Drawing.Size(182, 31)
        Me.lbl_report_pin_pitch_data.TabIndex = 216
        Me.lbl_report_pin_pitch_data.Text = "Report Pin Pitch Data"
        Me.lbl_report_pin_pitch_data.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_report_pin_pitch_data
        '
        Me.cmd_report_pin_pitch_data.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_report_pin_pitch_data.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_report_pin_pitch_data.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_report_pin_pitch_data.Location = New System.Drawing.Point(18, 160)
        Me.cmd_report_pin_pitch_data.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_report_pin_pitch_data.Name = "cmd_report_pin_pitch_data"
        Me.cmd_report_pin_pitch_data.Size = New System.Drawing.Size(38, 38)
        Me.cmd_report_pin_pitch_data.TabIndex = 215
        Me.cmd_report_pin_pitch_data.UseVisualStyleBackColor = False
        '
        'lbl_report_comp_locations
        '
        Me.lbl_report_comp_locations.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_report_comp_locations.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_report_comp_locations.Location = New System.Drawing.Point(354, 163)
        Me.lbl_report_comp_locations.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_report_comp_locations.Name = "lbl_report_comp_locations"
        Me.lbl_report_comp_locations.Size = New System.Drawing.Size(236, 31)
        Me.lbl_report_comp_locations.TabIndex = 218
        Me.lbl_report_comp_locations.Text = "Report Component Locations"
        Me.lbl_report_comp_locations.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_report_comp_locations
        '
        Me.cmd_report_comp_locations.BackColor = System.Drawing.SystemColors.ControlLight
        Me.cmd_report_comp_locations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmd_report_comp_locations.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmd_report_comp_locations.Location = New System.Drawing.Point(314, 160)
        Me.cmd_report_comp_locations.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_report_comp_locations.Name = "cmd_report_comp_locations"
        Me.cmd_report_comp_locations.Size = New System.Drawing.Size(38, 38)
        Me.cmd_report_comp_locations.TabIndex = 217
        Me.cmd_report_comp_locations.UseVisualStyleBackColor = False
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1332, 900)
        Me.Controls.Add(Me.lbl_report_comp_locations)
        Me.Controls.Add(Me.cmd_report_comp_locations)
        Me.Controls.Add(Me.lbl_report_pin_pitch_data)
        Me.Controls.Add(Me.cmd_report_pin_pitch_data)
        Me.Controls.Add(Me.cmd_status)
        Me.Controls.Add(Me.lbl_status_label)
        Me.Controls.Add(Me.cbo_nearest_angle)
        Me.Controls.Add(Me.lbl_angle)
        Me.Controls.Add(Me.lbl_straighten_comps)
        Me.Controls.Add(Me.cmd_straighten_comps)
        Me.Controls.Add(Me.grp_create_modify_groups)
        Me.Controls.Add(Me.grp_ungrouped_components)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lbl_swap_component_groups)
        Me.Controls.Add(Me.cmd_swap_component_groups)
        Me.Controls.Add(Me.cmd_align_condense_component_groups)
        Me.Controls.Add(Me.lbl_align_condense_component_groups)
        Me.Controls.Add(Me.grp_setup)
        Me.Controls.Add(Me.lbl_get_tallest_comp_in_group)
        Me.Controls.Add(Me.cmd_tallest_comp)
        Me.Controls.Add(Me.lbl_draw_wave_clearances)
        Me.Controls.Add(Me.cmd_draw_wave_clearances)
        Me.Controls.Add(Me.cbo_userlayer)
        Me.Controls.Add(Me.lbl_userlayer)
        Me.Controls.Add(Me.lbl_draw_component_profiles)
        Me.Controls.Add(Me.cmd_draw_component_profiles)
        Me.Controls.Add(Me.cmd_select_tall_comps)
        Me.Controls.Add(Me.lbl_height_threshold_2)
        Me.Controls.Add(Me.lbl_height_threshold_1)
        Me.Controls.Add(Me.txt_height_threshold)
        Me.Controls.Add(Me.grp_copy_placement)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.lbl_group_by_sch_sheet)
        Me.Controls.Add(Me.cmd_group_by_sch_sheet)
        Me.Controls.Add(btn_close)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinimumSize = New System.Drawing.Size(728, 854)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Place Components v1.02"
        Me.grp_copy_placement.ResumeLayout(False)
        Me.grp_copy_placement.PerformLayout()
        Me.grp_setup.ResumeLayout(False)
        Me.grp_setup.PerformLayout()
        Me.grp_create_modify_groups.ResumeLayout(False)
        Me.grp_create_modify_groups.PerformLayout()
        Me.grp_ungrouped_components.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
