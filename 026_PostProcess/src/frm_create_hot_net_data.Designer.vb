Partial Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.cmd_create_hot_net_data = New System.Windows.Forms.Button()
        Me.lbl_create_hot_net_data = New System.Windows.Forms.Label()
        Me.cbo_chassis_net = New System.Windows.Forms.ComboBox()
        Me.lbl_chassis_net_cbobox_label_1 = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.chk_hot_copper_top = New System.Windows.Forms.CheckBox()
        Me.chk_ground_copper_top = New System.Windows.Forms.CheckBox()
        Me.chk_hot_copper_bottom = New System.Windows.Forms.CheckBox()
        Me.chk_sm_top = New System.Windows.Forms.CheckBox()
        Me.chk_sm_bottom = New System.Windows.Forms.CheckBox()
        Me.chk_ground_copper_bottom = New System.Windows.Forms.CheckBox()
        Me.chk_flip_output = New System.Windows.Forms.CheckBox()
        Me.chk_all_on_off = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chk_rf_walls_1 = New System.Windows.Forms.CheckBox()
        Me.chk_ss_bottom = New System.Windows.Forms.CheckBox()
        Me.chk_ss_top = New System.Windows.Forms.CheckBox()
        Me.chk_comps_bottom = New System.Windows.Forms.CheckBox()
        Me.chk_comps_bottom_1_2_mm = New System.Windows.Forms.CheckBox()
        Me.chk_comps_bottom_2mm = New System.Windows.Forms.CheckBox()
        Me.chk_internal_copper_layers = New System.Windows.Forms.CheckBox()
        Me.chk_vias = New System.Windows.Forms.CheckBox()
        Me.chk_bottom_copper_all_nets = New System.Windows.Forms.CheckBox()
        Me.chk_top_copper_all_nets = New System.Windows.Forms.CheckBox()
        Me.cmd_test = New System.Windows.Forms.Button()
        Me.chk_dielectric_layers = New System.Windows.Forms.CheckBox()
        Me.chk_remove_unused_pins = New System.Windows.Forms.CheckBox()
        Me.chk_non_via_plated_holes = New System.Windows.Forms.CheckBox()
        Me.chk_non_plated_holes = New System.Windows.Forms.CheckBox()
        Me.chk_dxf_file_only = New System.Windows.Forms.CheckBox()
        Me.chk_board_with_cutouts = New System.Windows.Forms.CheckBox()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_dir = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmd_add_parts_to_sw_model = New System.Windows.Forms.Button()
        Me.lbl_add_parts_to_sw_model = New System.Windows.Forms.Label()
        Me.lbl_chassis_net_cbobox_label_2 = New System.Windows.Forms.Label()
        Me.chk_use_total_board_thickness = New System.Windows.Forms.CheckBox()
        Me.lbl_use_total_board_thickness = New System.Windows.Forms.Label()
        Me.cmd_export_IDF = New System.Windows.Forms.Button()
        Me.lbl_export_IDF = New System.Windows.Forms.Label()
        Me.chk_rf_walls_2 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.DarkRed
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.ForeColor = System.Drawing.Color.White
        Me.btn_close.Location = New System.Drawing.Point(288, 420)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(60, 23)
        Me.btn_close.TabIndex = 174
        Me.btn_close.Text = "E X I T"
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'cmd_create_hot_net_data
        '
        Me.cmd_create_hot_net_data.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmd_create_hot_net_data.Location = New System.Drawing.Point(14, 420)
        Me.cmd_create_hot_net_data.Name = "cmd_create_hot_net_data"
        Me.cmd_create_hot_net_data.Size = New System.Drawing.Size(20, 20)
        Me.cmd_create_hot_net_data.TabIndex = 176
        Me.cmd_create_hot_net_data.UseVisualStyleBackColor = False
        '
        'lbl_create_hot_net_data
        '
        Me.lbl_create_hot_net_data.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_create_hot_net_data.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_create_hot_net_data.Location = New System.Drawing.Point(40, 420)
        Me.lbl_create_hot_net_data.Name = "lbl_create_hot_net_data"
        Me.lbl_create_hot_net_data.Size = New System.Drawing.Size(105, 20)
        Me.lbl_create_hot_net_data.TabIndex = 175
        Me.lbl_create_hot_net_data.Text = "Create the data"
        Me.lbl_create_hot_net_data.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbo_chassis_net
        '
        Me.cbo_chassis_net.FormattingEnabled = True
        Me.cbo_chassis_net.Location = New System.Drawing.Point(14, 36)
        Me.cbo_chassis_net.Name = "cbo_chassis_net"
        Me.cbo_chassis_net.Size = New System.Drawing.Size(265, 21)
        Me.cbo_chassis_net.TabIndex = 177
        '
        'lbl_chassis_net_cbobox_label_1
        '
        Me.lbl_chassis_net_cbobox_label_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_chassis_net_cbobox_label_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_chassis_net_cbobox_label_1.Location = New System.Drawing.Point(14, 13)
        Me.lbl_chassis_net_cbobox_label_1.Name = "lbl_chassis_net_cbobox_label_1"
        Me.lbl_chassis_net_cbobox_label_1.Size = New System.Drawing.Size(215, 20)
        Me.lbl_chassis_net_cbobox_label_1.TabIndex = 175
        Me.lbl_chassis_net_cbobox_label_1.Text = "Select Chassis Connection Net"
        Me.lbl_chassis_net_cbobox_label_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_status
        '
        Me.lbl_status.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_status.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_status.Location = New System.Drawing.Point(12, 446)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(332, 58)
        Me.lbl_status.TabIndex = 181
        Me.lbl_status.Text = " "
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pb_status
        '
        Me.pb_status.Location = New System.Drawing.Point(7, 507)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(341, 12)
        Me.pb_status.TabIndex = 182
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(0, 0)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 194
        '
        'chk_hot_copper_top
        '
        Me.chk_hot_copper_top.AutoSize = True
        Me.chk_hot_copper_top.Location = New System.Drawing.Point(17, 90)
        Me.chk_hot_copper_top.Name = "chk_hot_copper_top"
        Me.chk_hot_copper_top.Size = New System.Drawing.Size(102, 17)
        Me.chk_hot_copper_top.TabIndex = 195
        Me.chk_hot_copper_top.Text = "Hot Copper Top"
        Me.chk_hot_copper_top.UseVisualStyleBackColor = True
        '
        'chk_ground_copper_top
        '
        Me.chk_ground_copper_top.AutoSize = True
        Me.chk_ground_copper_top.Location = New System.Drawing.Point(17, 113)
        Me.chk_ground_copper_top.Name = "chk_ground_copper_top"
        Me.chk_ground_copper_top.Size = New System.Drawing.Size(120, 17)
        Me.chk_ground_copper_top.TabIndex = 196
        Me.chk_ground_copper_top.Text = "Ground Copper Top"
        Me.chk_ground_copper_top.UseVisualStyleBackColor = True
        '
        'chk_hot_copper_bottom
        '
        Me.chk_hot_copper_bottom.AutoSize = True
        Me.chk_hot_copper_bottom.Location = New System.Drawing.Point(14, 175)
        Me.chk_hot_copper_bottom.Name = "chk_hot_copper_bottom"
        Me.chk_hot_copper_bottom.Size = New System.Drawing.Size(116, 17)
        Me.chk_hot_copper_bottom.TabIndex = 198
        Me.chk_hot_copper_bottom.Text = "Hot Copper Bottom"
        Me.chk_hot_copper_bottom.UseVisualStyleBackColor = True
        '
        'chk_sm_top
        '
        Me.chk_sm_top.AutoSize = True
        Me.chk_sm_top.Location = New System.Drawing.Point(217, 90)
        Me.chk_sm_top.Name = "chk_sm_top"
        Me.chk_sm_top.Size = New System.Drawing.Size(107, 17)
        Me.chk_sm_top.TabIndex = 197
        Me.chk_sm_top.Text = "Solder Mask Top"
        Me.chk_sm_top.UseVisualStyleBackColor = True
        '
        'chk_sm_bottom
        '
        Me.chk_sm_bottom.AutoSize = True
        Me.chk_sm_bottom.Location = New System.Drawing.Point(214, 175)
        Me.chk_sm_bottom.Name = "chk_sm_bottom"
        Me.chk_sm_bottom.Size = New System.Drawing.Size(121, 17)
        Me.chk_sm_bottom.TabIndex = 200
        Me.chk_sm_bottom.Text = "Solder Mask Bottom"
        Me.chk_sm_bottom.UseVisualStyleBackColor = True
        '
        'chk_ground_copper_bottom
        '
        Me.chk_ground_copper_bottom.AutoSize = True
        Me.chk_ground_copper_bottom.Location = New System.Drawing.Point(14, 198)
        Me.chk_ground_copper_bottom.Name = "chk_ground_copper_bottom"
        Me.chk_ground_copper_bottom.Size = New System.Drawing.Size(134, 17)
        Me.chk_ground_copper_bottom.TabIndex = 199
        Me.chk_ground_copper_bottom.Text = "Ground Copper Bottom"
        Me.chk_ground_copper_bottom.UseVisualStyleBackColor = True
        '
        'chk_flip_output
        '
        Me.chk_flip_output.AutoSize = True
        Me.chk_flip_output.Location = New System.Drawing.Point(17, 320)
        Me.chk_flip_output.Name = "chk_flip_output"
        Me.chk_flip_output.Size = New System.Drawing.Size(179, 17)
        Me.chk_flip_output.TabIndex = 205
        Me.chk_flip_output.Text = "Mirror / Flip output around X axis"
        Me.chk_flip_output.UseVisualStyleBackColor = True
        '
        'chk_all_on_off
        '
        Me.chk_all_on_off.AutoSize = True
        Me.chk_all_on_off.Location = New System.Drawing.Point(17, 297)
        Me.chk_all_on_off.Name = "chk_all_on_off"
        Me.chk_all_on_off.Size = New System.Drawing.Size(93, 17)
        Me.chk_all_on_off.TabIndex = 208
        Me.chk_all_on_off.Text = "All On / All Off"
        Me.chk_all_on_off.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(14, 289)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(332, 2)
        Me.Label1.TabIndex = 209
        Me.Label1.Text = " "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(10, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(332, 2)
        Me.Label2.TabIndex = 210
        Me.Label2.Text = " "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chk_rf_walls_1
        '
        Me.chk_rf_walls_1.AutoSize = True
        Me.chk_rf_walls_1.Location = New System.Drawing.Point(217, 113)
        Me.chk_rf_walls_1.Name = "chk_rf_walls_1"
        Me.chk_rf_walls_1.Size = New System.Drawing.Size(91, 17)
        Me.chk_rf_walls_1.TabIndex = 211
        Me.chk_rf_walls_1.Text = "Top RF Walls"
        Me.chk_rf_walls_1.UseVisualStyleBackColor = True
        '
        'chk_ss_bottom
        '
        Me.chk_ss_bottom.AutoSize = True
        Me.chk_ss_bottom.Location = New System.Drawing.Point(307, 189)
        Me.chk_ss_bottom.Name = "chk_ss_bottom"
        Me.chk_ss_bottom.Size = New System.Drawing.Size(116, 17)
        Me.chk_ss_bottom.TabIndex = 212
        Me.chk_ss_bottom.Text = "Silk Screen Bottom"
        Me.chk_ss_bottom.UseVisualStyleBackColor = True
        Me.chk_ss_bottom.Visible = False
        '
        'chk_ss_top
        '
        Me.chk_ss_top.AutoSize = True
        Me.chk_ss_top.Location = New System.Drawing.Point(307, 166)
        Me.chk_ss_top.Name = "chk_ss_top"
        Me.chk_ss_top.Size = New System.Drawing.Size(102, 17)
        Me.chk_ss_top.TabIndex = 213
        Me.chk_ss_top.Text = "Silk Screen Top"
        Me.chk_ss_top.UseVisualStyleBackColor = True
        Me.chk_ss_top.Visible = False
        '
        'chk_comps_bottom
        '
        Me.chk_comps_bottom.AutoSize = True
        Me.chk_comps_bottom.Location = New System.Drawing.Point(307, 90)
        Me.chk_comps_bottom.Name = "chk_comps_bottom"
        Me.chk_comps_bottom.Size = New System.Drawing.Size(155, 17)
        Me.chk_comps_bottom.TabIndex = 214
        Me.chk_comps_bottom.Text = "Bottom Components < 1mm"
        Me.chk_comps_bottom.UseVisualStyleBackColor = True
        Me.chk_comps_bottom.Visible = False
        '
        'chk_comps_bottom_1_2_mm
        '
        Me.chk_comps_bottom_1_2_mm.AutoSize = True
        Me.chk_comps_bottom_1_2_mm.Location = New System.Drawing.Point(307, 113)
        Me.chk_comps_bottom_1_2_mm.Name = "chk_comps_bottom_1_2_mm"
        Me.chk_comps_bottom_1_2_mm.Size = New System.Drawing.Size(155, 17)
        Me.chk_comps_bottom_1_2_mm.TabIndex = 215
        Me.chk_comps_bottom_1_2_mm.Text = "Bottom Components 1-2mm"
        Me.chk_comps_bottom_1_2_mm.UseVisualStyleBackColor = True
        Me.chk_comps_bottom_1_2_mm.Visible = False
        '
        'chk_comps_bottom_2mm
        '
        Me.chk_comps_bottom_2mm.AutoSize = True
        Me.chk_comps_bottom_2mm.Location = New System.Drawing.Point(307, 136)
        Me.chk_comps_bottom_2mm.Name = "chk_comps_bottom_2mm"
        Me.chk_comps_bottom_2mm.Size = New System.Drawing.Size(155, 17)
        Me.chk_comps_bottom_2mm.TabIndex = 216
        Me.chk_comps_bottom_2mm.Text = "Bottom Components > 2mm"
        Me.chk_comps_bottom_2mm.UseVisualStyleBackColor = True
        Me.chk_comps_bottom_2mm.Visible = False
        '
        'chk_internal_copper_layers
        '
        Me.chk_internal_copper_layers.AutoSize = True
        Me.chk_internal_copper_layers.Location = New System.Drawing.Point(10, 257)
        Me.chk_internal_copper_layers.Name = "chk_internal_copper_layers"
        Me.chk_internal_copper_layers.Size = New System.Drawing.Size(132, 17)
        Me.chk_internal_copper_layers.TabIndex = 220
        Me.chk_internal_copper_layers.Text = "Internal Copper Layers"
        Me.chk_internal_copper_layers.UseVisualStyleBackColor = True
        '
        'chk_vias
        '
        Me.chk_vias.AutoSize = True
        Me.chk_vias.Location = New System.Drawing.Point(307, 248)
        Me.chk_vias.Name = "chk_vias"
        Me.chk_vias.Size = New System.Drawing.Size(46, 17)
        Me.chk_vias.TabIndex = 219
        Me.chk_vias.Text = "Vias"
        Me.chk_vias.UseVisualStyleBackColor = True
        Me.chk_vias.Visible = False
        '
        'chk_bottom_copper_all_nets
        '
        Me.chk_bottom_copper_all_nets.AutoSize = True
        Me.chk_bottom_copper_all_nets.Location = New System.Drawing.Point(14, 221)
        Me.chk_bottom_copper_all_nets.Name = "chk_bottom_copper_all_nets"
        Me.chk_bottom_copper_all_nets.Size = New System.Drawing.Size(135, 17)
        Me.chk_bottom_copper_all_nets.TabIndex = 218
        Me.chk_bottom_copper_all_nets.Text = "Bottom Copper All Nets"
        Me.chk_bottom_copper_all_nets.UseVisualStyleBackColor = True
        '
        'chk_top_copper_all_nets
        '
        Me.chk_top_copper_all_nets.AutoSize = True
        Me.chk_top_copper_all_nets.Location = New System.Drawing.Point(17, 136)
        Me.chk_top_copper_all_nets.Name = "chk_top_copper_all_nets"
        Me.chk_top_copper_all_nets.Size = New System.Drawing.Size(121, 17)
        Me.chk_top_copper_all_nets.TabIndex = 217
        Me.chk_top_copper_all_nets.Text = "Top Copper All Nets"
        Me.chk_top_copper_all_nets.UseVisualStyleBackColor = True
        '
        'cmd_test
        '
        Me.cmd_test.Location = New System.Drawing.Point(262, 421)
        Me.cmd_test.Name = "cmd_test"
        Me.cmd_test.Size = New System.Drawing.Size(20, 20)
        Me.cmd_test.TabIndex = 221
        Me.cmd_test.UseVisualStyleBackColor = True
        '
        'chk_dielectric_layers
        '
        Me.chk_dielectric_layers.AutoSize = True
        Me.chk_dielectric_layers.Location = New System.Drawing.Point(307, 212)
        Me.chk_dielectric_layers.Name = "chk_dielectric_layers"
        Me.chk_dielectric_layers.Size = New System.Drawing.Size(104, 17)
        Me.chk_dielectric_layers.TabIndex = 222
        Me.chk_dielectric_layers.Text = "Dielectric Layers"
        Me.chk_dielectric_layers.UseVisualStyleBackColor = True
        Me.chk_dielectric_layers.Visible = False
        '
        'chk_remove_unused_pins
        '
        Me.chk_remove_unused_pins.AutoSize = True
        Me.chk_remove_unused_pins.Location = New System.Drawing.Point(200, 297)
        Me.chk_remove_unused_pins.Name = "chk_remove_unused_pins"
        Me.chk_remove_unused_pins.Size = New System.Drawing.Size(129, 17)
        Me.chk_remove_unused_pins.TabIndex = 223
        Me.chk_remove_unused_pins.Text = "Remove Unused Pins"
        Me.chk_remove_unused_pins.UseVisualStyleBackColor = True
        '
        'chk_non_via_plated_holes
        '
        Me.chk_non_via_plated_holes.AutoSize = True
        Me.chk_non_via_plated_holes.Location = New System.Drawing.Point(307, 271)
        Me.chk_non_via_plated_holes.Name = "chk_non_via_plated_holes"
        Me.chk_non_via_plated_holes.Size = New System.Drawing.Size(126, 17)
        Me.chk_non_via_plated_holes.TabIndex = 224
        Me.chk_non_via_plated_holes.Text = "Non-via Plated Holes"
        Me.chk_non_via_plated_holes.UseVisualStyleBackColor = True
        Me.chk_non_via_plated_holes.Visible = False
        '
        'chk_non_plated_holes
        '
        Me.chk_non_plated_holes.AutoSize = True
        Me.chk_non_plated_holes.Location = New System.Drawing.Point(307, 294)
        Me.chk_non_plated_holes.Name = "chk_non_plated_holes"
        Me.chk_non_plated_holes.Size = New System.Drawing.Size(109, 17)
        Me.chk_non_plated_holes.TabIndex = 225
        Me.chk_non_plated_holes.Text = "Non-Plated Holes"
        Me.chk_non_plated_holes.UseVisualStyleBackColor = True
        Me.chk_non_plated_holes.Visible = False
        '
        'chk_dxf_file_only
        '
        Me.chk_dxf_file_only.AutoSize = True
        Me.chk_dxf_file_only.Location = New System.Drawing.Point(200, 320)
        Me.chk_dxf_file_only.Name = "chk_dxf_file_only"
        Me.chk_dxf_file_only.Size = New System.Drawing.Size(124, 17)
        Me.chk_dxf_file_only.TabIndex = 226
        Me.chk_dxf_file_only.Text = "Create DXF files only"
        Me.chk_dxf_file_only.UseVisualStyleBackColor = True
        '
        'chk_board_with_cutouts
        '
        Me.chk_board_with_cutouts.AutoSize = True
        Me.chk_board_with_cutouts.Location = New System.Drawing.Point(307, 317)
        Me.chk_board_with_cutouts.Name = "chk_board_with_cutouts"
        Me.chk_board_with_cutouts.Size = New System.Drawing.Size(115, 17)
        Me.chk_board_with_cutouts.TabIndex = 227
        Me.chk_board_with_cutouts.Text = "Board with Cutouts"
        Me.chk_board_with_cutouts.UseVisualStyleBackColor = True
        Me.chk_board_with_cutouts.Visible = False
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'cmd_add_parts_to_sw_model
        '
        Me.cmd_add_parts_to_sw_model.Location = New System.Drawing.Point(14, 343)
        Me.cmd_add_parts_to_sw_model.Name = "cmd_add_parts_to_sw_model"
        Me.cmd_add_parts_to_sw_model.Size = New System.Drawing.Size(20, 20)
        Me.cmd_add_parts_to_sw_model.TabIndex = 229
        Me.cmd_add_parts_to_sw_model.UseVisualStyleBackColor = True
        '
        'lbl_add_parts_to_sw_model
        '
        Me.lbl_add_parts_to_sw_model.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_add_parts_to_sw_model.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_add_parts_to_sw_model.Location = New System.Drawing.Point(38, 342)
        Me.lbl_add_parts_to_sw_model.Name = "lbl_add_parts_to_sw_model"
        Me.lbl_add_parts_to_sw_model.Size = New System.Drawing.Size(208, 20)
        Me.lbl_add_parts_to_sw_model.TabIndex = 228
        Me.lbl_add_parts_to_sw_model.Text = "Add SolidWorks Parts to Assembly"
        Me.lbl_add_parts_to_sw_model.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_chassis_net_cbobox_label_2
        '
        Me.lbl_chassis_net_cbobox_label_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_chassis_net_cbobox_label_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_chassis_net_cbobox_label_2.Location = New System.Drawing.Point(14, 66)
        Me.lbl_chassis_net_cbobox_label_2.Name = "lbl_chassis_net_cbobox_label_2"
        Me.lbl_chassis_net_cbobox_label_2.Size = New System.Drawing.Size(245, 20)
        Me.lbl_chassis_net_cbobox_label_2.TabIndex = 175
        Me.lbl_chassis_net_cbobox_label_2.Text = "Select Layers for 3D Model Creation:"
        '
        'chk_use_total_board_thickness
        '
        Me.chk_use_total_board_thickness.AutoSize = True
        Me.chk_use_total_board_thickness.Location = New System.Drawing.Point(17, 384)
        Me.chk_use_total_board_thickness.Name = "chk_use_total_board_thickness"
        Me.chk_use_total_board_thickness.Size = New System.Drawing.Size(15, 14)
        Me.chk_use_total_board_thickness.TabIndex = 230
        Me.chk_use_total_board_thickness.UseVisualStyleBackColor = True
        '
        'lbl_use_total_board_thickness
        '
        Me.lbl_use_total_board_thickness.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_use_total_board_thickness.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_use_total_board_thickness.Location = New System.Drawing.Point(38, 374)
        Me.lbl_use_total_board_thickness.Name = "lbl_use_total_board_thickness"
        Me.lbl_use_total_board_thickness.Size = New System.Drawing.Size(208, 34)
        Me.lbl_use_total_board_thickness.TabIndex = 231
        Me.lbl_use_total_board_thickness.Text = "Use Total Board Thickness for IDF and 3D Models"
        Me.lbl_use_total_board_thickness.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_export_IDF
        '
        Me.cmd_export_IDF.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmd_export_IDF.Location = New System.Drawing.Point(151, 420)
        Me.cmd_export_IDF.Name = "cmd_export_IDF"
        Me.cmd_export_IDF.Size = New System.Drawing.Size(20, 20)
        Me.cmd_export_IDF.TabIndex = 233
        Me.cmd_export_IDF.UseVisualStyleBackColor = False
        '
        'lbl_export_IDF
        '
        Me.lbl_export_IDF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_export_IDF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_export_IDF.Location = New System.Drawing.Point(177, 420)
        Me.lbl_export_IDF.Name = "lbl_export_IDF"
        Me.lbl_export_IDF.Size = New System.Drawing.Size(78, 20)
        Me.lbl_export_IDF.TabIndex = 232
        Me.lbl_export_IDF.Text = "Export IDF"
        Me.lbl_export_IDF.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chk_rf_walls_2
        '
        Me.chk_rf_walls_2.AutoSize = True
        Me.chk_rf_walls_2.Location = New System.Drawing.Point(214, 198)
        Me.chk_rf_walls_2.Name = "chk_rf_walls_2"
        Me.chk_rf_walls_2.Size = New System.Drawing.Size(105, 17)
        Me.chk_rf_walls_2.TabIndex = 234
        Me.chk_rf_walls_2.Text = "Bottom RF Walls"
        Me.chk_rf_walls_2.UseVisualStyleBackColor = True
        '
        'frm_create_hot_net_data
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 527)
        Me.Controls.Add(Me.chk_rf_walls_2)
        Me.Controls.Add(Me.cmd_export_IDF)
        Me.Controls.Add(Me.lbl_export_IDF)
        Me.Controls.Add(Me.lbl_use_total_board_thickness)
        Me.Controls.Add(Me.chk_use_total_board_thickness)
        Me.Controls.Add(Me.cmd_add_parts_to_sw_model)
        Me.Controls.Add(Me.lbl_add_parts_to_sw_model)
        Me.Controls.Add(Me.chk_board_with_cutouts)
        Me.Controls.Add(Me.chk_dxf_file_only)
        Me.Controls.Add(Me.chk_non_plated_holes)
        Me.Controls.Add(Me.chk_non_via_plated_holes)
        Me.Controls.Add(Me.chk_remove_unused_pins)
        Me.Controls.Add(Me.chk_dielectric_layers)
        Me.Controls.Add(Me.cmd_test)
        Me.Controls.Add(Me.chk_internal_copper_layers)
        Me.Controls.Add(Me.chk_vias)
        Me.Controls.Add(Me.chk_bottom_copper_all_nets)
        Me.Controls.Add(Me.chk_top_copper_all_nets)
        Me.Controls.Add(Me.chk_comps_bottom_2mm)
        Me.Controls.Add(Me.chk_comps_bottom_1_2_mm)
        Me.Controls.Add(Me.chk_comps_bottom)
        Me.Controls.Add(Me.chk_ss_top)
        Me.Controls.Add(Me.chk_ss_bottom)
        Me.Controls.Add(Me.chk_rf_walls_1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.chk_all_on_off)
        Me.Controls.Add(Me.chk_flip_output)
        Me.Controls.Add(Me.chk_sm_bottom)
        Me.Controls.Add(Me.chk_ground_copper_bottom)
        Me.Controls.Add(Me.chk_hot_copper_bottom)
        Me.Controls.Add(Me.chk_sm_top)
        Me.Controls.Add(Me.chk_ground_copper_top)
        Me.Controls.Add(Me.chk_hot_copper_top)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.cbo_chassis_net)
        Me.Controls.Add(Me.cmd_create_hot_net_data)
        Me.Controls.Add(Me.lbl_chassis_net_cbobox_label_2)
        Me.Controls.Add(Me.lbl_chassis_net_cbobox_label_1)
        Me.Controls.Add(Me.lbl_create_hot_net_data)
        Me.Controls.Add(Me.btn_close)
        Me.Name = "frm_create_hot_net_data"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create 3D Board Models"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents lbl_get_label_images As System.Windows.Forms.Label
    Private WithEvents pb_status As System.Windows.Forms.ProgressBar
    Private WithEvents cbo_chassis_net As System.Windows.Forms.ComboBox
    Private WithEvents cmd_create_hot_net_data As System.Windows.Forms.Button
End Class
