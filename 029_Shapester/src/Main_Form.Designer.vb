Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog()
        Me.lbl_destination_layers = New System.Windows.Forms.Label()
        Me.txt_info = New System.Windows.Forms.TextBox()
        Me.cmd_go = New System.Windows.Forms.Button()
        Me.cmd_quit = New System.Windows.Forms.Button()
        Me.lbl_go_copy_objects = New System.Windows.Forms.Label()
        Me.cmd_make_plane_shape_from_pads = New System.Windows.Forms.Button()
        Me.lbl_make_plane_shape_from_pads = New System.Windows.Forms.Label()
        Me.cmd_make_plane_obstruct_from_pads = New System.Windows.Forms.Button()
        Me.lbl_make_plane_obstruct_from_pads = New System.Windows.Forms.Label()
        Me.PadHugTrackBar = New System.Windows.Forms.TrackBar()
        Me.lbl_hug_pads = New System.Windows.Forms.Label()
        Me.lbl_stretch_across_pads = New System.Windows.Forms.Label()
        Me.rb_square = New System.Windows.Forms.RadioButton()
        Me.rb_round = New System.Windows.Forms.RadioButton()
        Me.rb_chamfered = New System.Windows.Forms.RadioButton()
        Me.cmd_sm_clearance = New System.Windows.Forms.Button()
        Me.lbl_sm_clearance = New System.Windows.Forms.Label()
        Me.txt_oversize_value = New System.Windows.Forms.TextBox()
        Me.lbl_oversize_value = New System.Windows.Forms.Label()
        Me.cmd_delete_zero_width_traces = New System.Windows.Forms.Button()
        Me.lbl_delete_zero_width_traces = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.cmd_add_plane_clearance_under_pads = New System.Windows.Forms.Button()
        Me.lbl_add_plane_clearance_under_pads = New System.Windows.Forms.Label()
        Me.chk_process_individually = New System.Windows.Forms.CheckBox()
        Me.chk_use_layers = New System.Windows.Forms.CheckBox()
        Me.chk_topmost = New System.Windows.Forms.CheckBox()
        Me.cmd_make_sm_clearance_from_contour = New System.Windows.Forms.Button()
        Me.lbl_make_sm_clearance_from_contour = New System.Windows.Forms.Label()
        Me.chk_sm_top = New System.Windows.Forms.CheckBox()
        Me.chk_sm_bottom = New System.Windows.Forms.CheckBox()
        Me.cmd_reselect_last = New System.Windows.Forms.Button()
        Me.lbl_reselect_last = New System.Windows.Forms.Label()
        Me.chk_keep_selection = New System.Windows.Forms.CheckBox()
        Me.cmd_undo = New System.Windows.Forms.Button()
        Me.lbl_undo = New System.Windows.Forms.Label()
        Me.chk_bury_pins = New System.Windows.Forms.CheckBox()
        Me.lbl_status_label = New System.Windows.Forms.Label()
        Me.rb_square_round = New System.Windows.Forms.RadioButton()
        Me.cmd_toggle_convert_plane_area = New System.Windows.Forms.Button()
        Me.lbl_toggle_convert_plane_area = New System.Windows.Forms.Label()
        Me.chk_enable_plane_selection = New System.Windows.Forms.CheckBox()
        Me.lbl_shape_creation_controls = New System.Windows.Forms.Label()
        Me.lbl_corner_mode = New System.Windows.Forms.Label()
        Me.lbl_selection_tools = New System.Windows.Forms.Label()
        Me.lbl_copy_objects = New System.Windows.Forms.Label()
        Me.chk_lock_created = New System.Windows.Forms.CheckBox()
        Me.chk_fix_created = New System.Windows.Forms.CheckBox()
        Me.chk_make_planes_route_keepouts = New System.Windows.Forms.CheckBox()
        Me.cmd_auto_full_layer_sm_pad_clearance = New System.Windows.Forms.Button()
        Me.lbl_auto_full_layer_sm_pad_clearance = New System.Windows.Forms.Label()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.lbl_conductive_shape_clearance = New System.Windows.Forms.Label()
        Me.txt_conductive_shape_clearance = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmd_compute_min_radius = New System.Windows.Forms.Button()
        Me.lbl_compute_min_radius = New System.Windows.Forms.Label()
        Me.cmd_fill_space_with_plane = New System.Windows.Forms.Button()
        Me.lbl_fill_space_with_plane = New System.Windows.Forms.Label()
        Me.cbo_select_net = New System.Windows.Forms.ComboBox()
        Me.grp_oversize_mode = New System.Windows.Forms.GroupBox()
        Me.rb_ovs_mode_at_once = New System.Windows.Forms.RadioButton()
        Me.rb_ovs_mode_steps = New System.Windows.Forms.RadioButton()
        Me.cmd_clear_sm_text_lettering = New System.Windows.Forms.Button()
        Me.lbl_clear_sm_text_lettering = New System.Windows.Forms.Label()
        Me.cmd_get_selected_objects = New System.Windows.Forms.Button()
        Me.lbl_get_selected_objects = New System.Windows.Forms.Label()
        Me.chk_select_entire_net = New System.Windows.Forms.CheckBox()
        Me.cmd_test = New System.Windows.Forms.Button()
        Me.lbl_board_outline_sm_clearance = New System.Windows.Forms.Label()
        Me.cmd_board_outline_sm_clearance = New System.Windows.Forms.Button()
        Me.lbl_trim_planes_to_route_border = New System.Windows.Forms.Label()
        Me.cmd_trim_planes_to_route_border = New System.Windows.Forms.Button()
        Me.chk_round_again = New System.Windows.Forms.CheckBox()
        Me.txt_destination_layers = New System.Windows.Forms.TextBox()
        Me.cmd_bury_pins = New System.Windows.Forms.Button()
        Me.lbl_bury_pins = New System.Windows.Forms.Label()
        Me.cmd_unbury_pins = New System.Windows.Forms.Button()
        Me.lbl_unbury_pins = New System.Windows.Forms.Label()
        Me.cmd_make_plane_on_gnd_pins = New System.Windows.Forms.Button()
        Me.lbl_make_plane_on_gnd_pins = New System.Windows.Forms.Label()
        Me.lbl_trim_plane_with_another_plane = New System.Windows.Forms.Label()
        Me.cmd_trim_plane_with_another_plane = New System.Windows.Forms.Button()
        Me.cmd_delete_sm_from_board_outline = New System.Windows.Forms.Button()
        Me.lbl_delete_sm_from_board_outline = New System.Windows.Forms.Label()
        Me.lbl_create_route_boarder_from_board_outline = New System.Windows.Forms.Label()
        Me.cmd_create_route_boarder_from_board_outline = New System.Windows.Forms.Button()
        Me.lbl_chamfer_corners = New System.Windows.Forms.Label()
        Me.cmd_chamfer_corner = New System.Windows.Forms.Button()
        Me.txt_chamfer_distance = New System.Windows.Forms.TextBox()
        Me.lbl_chamfer_distance = New System.Windows.Forms.Label()
        Me.lbl_round_corner = New System.Windows.Forms.Label()
        Me.cmd_round_corner = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.panel_broken_toys = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.panel_hug_pads = New System.Windows.Forms.Panel()
        Me.tc = New System.Windows.Forms.TabControl()
        Me.tp1 = New System.Windows.Forms.TabPage()
        Me.tp2 = New System.Windows.Forms.TabPage()
        Me.cmd_make_perimeter_loop_plane_shape = New System.Windows.Forms.Button()
        Me.lbl_make_perimeter_loop_plane_shape = New System.Windows.Forms.Label()
        Me.cmd_make_plane_shape_from_polygon = New System.Windows.Forms.Button()
        Me.lbl_make_plane_shape_from_polygon = New System.Windows.Forms.Label()
        Me.cmd_make_conductive_shape_from_polygon = New System.Windows.Forms.Button()
        Me.lbl_make_conductive_shape_from_polygon = New System.Windows.Forms.Label()
        Me.tp3 = New System.Windows.Forms.TabPage()
        Me.cmd_set_diameter_of_userlayer_circles = New System.Windows.Forms.Button()
        Me.lbl_set_diameter_of_userlayer_circles = New System.Windows.Forms.Label()
        Me.chk_do_entire_shape = New System.Windows.Forms.CheckBox()
        Me.txt_corner_mode_chamfer_size = New System.Windows.Forms.TextBox()
        Me.lbl_corner_mode_chamfer_size = New System.Windows.Forms.Label()
        CType(Me.PadHugTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grp_oversize_mode.SuspendLayout()
        Me.panel_broken_toys.SuspendLayout()
        Me.panel_hug_pads.SuspendLayout()
        Me.tc.SuspendLayout()
        Me.tp1.SuspendLayout()
        Me.tp2.SuspendLayout()
        Me.tp3.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'lbl_destination_layers
        '
        Me.lbl_destination_layers.Location = New System.Drawing.Point(26, 134)
        Me.lbl_destination_layers.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_destination_layers.Name = "lbl_destination_layers"
        Me.lbl_destination_layers.Size = New System.Drawing.Size(146, 23)
        Me.lbl_destination_layers.TabIndex = 2
        Me.lbl_destination_layers.Text = "Destination Layers"
        '
        'txt_info
        '
        Me.txt_info.Location = New System.Drawing.Point(22, 40)
        Me.txt_info.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_info.Multiline = True
        Me.txt_info.Name = "txt_info"
        Me.txt_info.Size = New System.Drawing.Size(396, 73)
        Me.txt_info.TabIndex = 4
        '
        'cmd_go
        '
        Me.cmd_go.BackColor = System.Drawing.Color.LimeGreen
        Me.cmd_go.Location = New System.Drawing.Point(429, 78)
        Me.cmd_go.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_go.Name = "cmd_go"
        Me.cmd_go.Size = New System.Drawing.Size(38, 38)
        Me.cmd_go.TabIndex = 6
        Me.cmd_go.UseVisualStyleBackColor = False
        '
        'cmd_quit
        '
        Me.cmd_quit.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_quit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_quit.ForeColor = System.Drawing.Color.White
        Me.cmd_quit.Location = New System.Drawing.Point(738, 926)
        Me.cmd_quit.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_quit.Name = "cmd_quit"
        Me.cmd_quit.Size = New System.Drawing.Size(98, 38)
        Me.cmd_quit.TabIndex = 7
        Me.cmd_quit.Text = "E X I T"
        Me.cmd_quit.UseVisualStyleBackColor = False
        '
        'lbl_go_copy_objects
        '
        Me.lbl_go_copy_objects.Location = New System.Drawing.Point(474, 83)
        Me.lbl_go_copy_objects.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_go_copy_objects.Name = "lbl_go_copy_objects"
        Me.lbl_go_copy_objects.Size = New System.Drawing.Size(118, 34)
        Me.lbl_go_copy_objects.TabIndex = 2
        Me.lbl_go_copy_objects.Text = "Paste Objects"
        Me.lbl_go_copy_objects.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_make_plane_shape_from_pads
        '
        Me.cmd_make_plane_shape_from_pads.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_make_plane_shape_from_pads.BackgroundImage = My.Resources.Resources.make_plane_shape
        Me.cmd_make_plane_shape_from_pads.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_make_plane_shape_from_pads.Location = New System.Drawing.Point(22, 72)
        Me.cmd_make_plane_shape_from_pads.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_make_plane_shape_from_pads.Name = "cmd_make_plane_shape_from_pads"
        Me.cmd_make_plane_shape_from_pads.Size = New System.Drawing.Size(38, 38)
        Me.cmd_make_plane_shape_from_pads.TabIndex = 12
        Me.cmd_make_plane_shape_from_pads.UseVisualStyleBackColor = False
        '
        'lbl_make_plane_shape_from_pads
        '
        Me.lbl_make_plane_shape_from_pads.Location = New System.Drawing.Point(68, 80)
        Me.lbl_make_plane_shape_from_pads.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_make_plane_shape_from_pads.Name = "lbl_make_plane_shape_from_pads"
        Me.lbl_make_plane_shape_from_pads.Size = New System.Drawing.Size(99, 23)
        Me.lbl_make_plane_shape_from_pads.TabIndex = 11
        Me.lbl_make_plane_shape_from_pads.Text = "Make Plane Shape"
        '
        'cmd_make_plane_obstruct_from_pads
        '
        Me.cmd_make_plane_obstruct_from_pads.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_make_plane_obstruct_from_pads.BackgroundImage = My.Resources.Resources.make_plane_obstruct
        Me.cmd_make_plane_obstruct_from_pads.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_make_plane_obstruct_from_pads.Location = New System.Drawing.Point(22, 128)
        Me.cmd_make_plane_obstruct_from_pads.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_make_plane_obstruct_from_pads.Name = "cmd_make_plane_obstruct_from_pads"
        Me.cmd_make_plane_obstruct_from_pads.Size = New System.Drawing.Size(38, 38)
        Me.cmd_make_plane_obstruct_from_pads.TabIndex = 14
        Me.cmd_make_plane_obstruct_from_pads.UseVisualStyleBackColor = False
        '
        'lbl_make_plane_obstruct_from_pads
        '
        Me.lbl_make_plane_obstruct_from_pads.Location = New System.Drawing.Point(68, 135)
        Me.lbl_make_plane_obstruct_from_pads.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_make_plane_obstruct_from_pads.Name = "lbl_make_plane_obstruct_from_pads"
        Me.lbl_make_plane_obstruct_from_pads.Size = New System.Drawing.Size(180, 23)
        Me.lbl_make_plane_obstruct_from_pads.TabIndex = 13
        Me.lbl_make_plane_obstruct_from_pads.Text = "Make Plane Obstruct"
        '
        'PadHugTrackBar
        '
        Me.PadHugTrackBar.Location = New System.Drawing.Point(2, 34)
        Me.PadHugTrackBar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PadHugTrackBar.Maximum = 1000
        Me.PadHugTrackBar.Minimum = 1
        Me.PadHugTrackBar.Name = "PadHugTrackBar"
        Me.PadHugTrackBar.Size = New System.Drawing.Size(510, 69)
        Me.PadHugTrackBar.TabIndex = 15
        Me.PadHugTrackBar.Value = 1
        '
        'lbl_hug_pads
        '
        Me.lbl_hug_pads.Location = New System.Drawing.Point(2, 6)
        Me.lbl_hug_pads.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_hug_pads.Name = "lbl_hug_pads"
        Me.lbl_hug_pads.Size = New System.Drawing.Size(94, 23)
        Me.lbl_hug_pads.TabIndex = 16
        Me.lbl_hug_pads.Text = "Hug Pads"
        '
        'lbl_stretch_across_pads
        '
        Me.lbl_stretch_across_pads.Location = New System.Drawing.Point(332, 6)
        Me.lbl_stretch_across_pads.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_stretch_across_pads.Name = "lbl_stretch_across_pads"
        Me.lbl_stretch_across_pads.Size = New System.Drawing.Size(178, 23)
        Me.lbl_stretch_across_pads.TabIndex = 16
        Me.lbl_stretch_across_pads.Text = "Stretch Between Pads"
        Me.lbl_stretch_across_pads.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'rb_square
        '
        Me.rb_square.Location = New System.Drawing.Point(24, 351)
        Me.rb_square.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rb_square.Name = "rb_square"
        Me.rb_square.Size = New System.Drawing.Size(96, 31)
        Me.rb_square.TabIndex = 18
        Me.rb_square.TabStop = True
        Me.rb_square.Text = "Square"
        Me.rb_square.UseVisualStyleBackColor = True
        '
        'rb_round
        '
        Me.rb_round.Location = New System.Drawing.Point(24, 389)
        Me.rb_round.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rb_round.Name = "rb_round"
        Me.rb_round.Size = New System.Drawing.Size(96, 31)
        Me.rb_round.TabIndex = 19
        Me.rb_round.TabStop = True
        Me.rb_round.Text = "Round"
        Me.rb_round.UseVisualStyleBackColor = True
        '
        'rb_chamfered
        '
        Me.rb_chamfered.Location = New System.Drawing.Point(130, 351)
        Me.rb_chamfered.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rb_chamfered.Name = "rb_chamfered"
        Me.rb_chamfered.Size = New System.Drawing.Size(142, 31)
        Me.rb_chamfered.TabIndex = 20
        Me.rb_chamfered.TabStop = True
        Me.rb_chamfered.Text = "Chamfered"
        Me.rb_chamfered.UseVisualStyleBackColor = True
        '
        'cmd_sm_clearance
        '
        Me.cmd_sm_clearance.BackColor = System.Drawing.Color.DarkGreen
        Me.cmd_sm_clearance.BackgroundImage = My.Resources.Resources.make_soldermask_clearance
        Me.cmd_sm_clearance.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_sm_clearance.Location = New System.Drawing.Point(22, 251)
        Me.cmd_sm_clearance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_sm_clearance.Name = "cmd_sm_clearance"
        Me.cmd_sm_clearance.Size = New System.Drawing.Size(38, 38)
        Me.cmd_sm_clearance.TabIndex = 23
        Me.cmd_sm_clearance.UseVisualStyleBackColor = False
        '
        'lbl_sm_clearance
        '
        Me.lbl_sm_clearance.Location = New System.Drawing.Point(68, 260)
        Me.lbl_sm_clearance.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_sm_clearance.Name = "lbl_sm_clearance"
        Me.lbl_sm_clearance.Size = New System.Drawing.Size(256, 23)
        Me.lbl_sm_clearance.TabIndex = 22
        Me.lbl_sm_clearance.Text = "Make Solder Mask  Clearance"
        '
        'txt_oversize_value
        '
        Me.txt_oversize_value.Location = New System.Drawing.Point(555, 205)
        Me.txt_oversize_value.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_oversize_value.Name = "txt_oversize_value"
        Me.txt_oversize_value.Size = New System.Drawing.Size(97, 26)
        Me.txt_oversize_value.TabIndex = 24
        Me.txt_oversize_value.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_oversize_value
        '
        Me.lbl_oversize_value.Location = New System.Drawing.Point(663, 211)
        Me.lbl_oversize_value.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_oversize_value.Name = "lbl_oversize_value"
        Me.lbl_oversize_value.Size = New System.Drawing.Size(178, 23)
        Me.lbl_oversize_value.TabIndex = 25
        Me.lbl_oversize_value.Text = "Oversize Amount (mils)"
        '
        'cmd_delete_zero_width_traces
        '
        Me.cmd_delete_zero_width_traces.Location = New System.Drawing.Point(693, 108)
        Me.cmd_delete_zero_width_traces.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_delete_zero_width_traces.Name = "cmd_delete_zero_width_traces"
        Me.cmd_delete_zero_width_traces.Size = New System.Drawing.Size(22, 23)
        Me.cmd_delete_zero_width_traces.TabIndex = 28
        Me.cmd_delete_zero_width_traces.UseVisualStyleBackColor = True
        '
        'lbl_delete_zero_width_traces
        '
        Me.lbl_delete_zero_width_traces.Location = New System.Drawing.Point(722, 100)
        Me.lbl_delete_zero_width_traces.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_delete_zero_width_traces.Name = "lbl_delete_zero_width_traces"
        Me.lbl_delete_zero_width_traces.Size = New System.Drawing.Size(108, 51)
        Me.lbl_delete_zero_width_traces.TabIndex = 27
        Me.lbl_delete_zero_width_traces.Text = "Delete zero width traces"
        '
        'lbl_status
        '
        Me.lbl_status.Location = New System.Drawing.Point(84, 938)
        Me.lbl_status.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(648, 23)
        Me.lbl_status.TabIndex = 29
        Me.lbl_status.Text = "Status:"
        '
        'cmd_add_plane_clearance_under_pads
        '
        Me.cmd_add_plane_clearance_under_pads.BackColor = System.Drawing.Color.LightSteelBlue
        Me.cmd_add_plane_clearance_under_pads.BackgroundImage = My.Resources.Resources.make_adjacent_layer_plane_clearance
        Me.cmd_add_plane_clearance_under_pads.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_add_plane_clearance_under_pads.Location = New System.Drawing.Point(22, 189)
        Me.cmd_add_plane_clearance_under_pads.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_add_plane_clearance_under_pads.Name = "cmd_add_plane_clearance_under_pads"
        Me.cmd_add_plane_clearance_under_pads.Size = New System.Drawing.Size(38, 38)
        Me.cmd_add_plane_clearance_under_pads.TabIndex = 31
        Me.cmd_add_plane_clearance_under_pads.UseVisualStyleBackColor = False
        '
        'lbl_add_plane_clearance_under_pads
        '
        Me.lbl_add_plane_clearance_under_pads.Location = New System.Drawing.Point(68, 197)
        Me.lbl_add_plane_clearance_under_pads.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_add_plane_clearance_under_pads.Name = "lbl_add_plane_clearance_under_pads"
        Me.lbl_add_plane_clearance_under_pads.Size = New System.Drawing.Size(490, 23)
        Me.lbl_add_plane_clearance_under_pads.TabIndex = 30
        Me.lbl_add_plane_clearance_under_pads.Text = "Make Plane Obstruct on Adjacent Layers Under SMT Pads"
        '
        'chk_process_individually
        '
        Me.chk_process_individually.Location = New System.Drawing.Point(561, 195)
        Me.chk_process_individually.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_process_individually.Name = "chk_process_individually"
        Me.chk_process_individually.Size = New System.Drawing.Size(226, 31)
        Me.chk_process_individually.TabIndex = 32
        Me.chk_process_individually.Text = "Process pads individually"
        Me.chk_process_individually.UseVisualStyleBackColor = True
        '
        'chk_use_layers
        '
        Me.chk_use_layers.Location = New System.Drawing.Point(210, 18)
        Me.chk_use_layers.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_use_layers.Name = "chk_use_layers"
        Me.chk_use_layers.Size = New System.Drawing.Size(219, 28)
        Me.chk_use_layers.TabIndex = 33
        Me.chk_use_layers.Text = "Use Destination Layers"
        Me.chk_use_layers.UseVisualStyleBackColor = True
        '
        'chk_topmost
        '
        Me.chk_topmost.Location = New System.Drawing.Point(693, 52)
        Me.chk_topmost.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_topmost.Name = "chk_topmost"
        Me.chk_topmost.Size = New System.Drawing.Size(142, 31)
        Me.chk_topmost.TabIndex = 34
        Me.chk_topmost.Text = "Keep on Top"
        Me.chk_topmost.UseVisualStyleBackColor = True
        '
        'cmd_make_sm_clearance_from_contour
        '
        Me.cmd_make_sm_clearance_from_contour.BackColor = System.Drawing.Color.DarkGreen
        Me.cmd_make_sm_clearance_from_contour.BackgroundImage = My.Resources.Resources.add_soldermask_to_contour
        Me.cmd_make_sm_clearance_from_contour.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_make_sm_clearance_from_contour.Location = New System.Drawing.Point(392, 251)
        Me.cmd_make_sm_clearance_from_contour.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_make_sm_clearance_from_contour.Name = "cmd_make_sm_clearance_from_contour"
        Me.cmd_make_sm_clearance_from_contour.Size = New System.Drawing.Size(38, 38)
        Me.cmd_make_sm_clearance_from_contour.TabIndex = 36
        Me.cmd_make_sm_clearance_from_contour.UseVisualStyleBackColor = False
        '
        'lbl_make_sm_clearance_from_contour
        '
        Me.lbl_make_sm_clearance_from_contour.Location = New System.Drawing.Point(436, 257)
        Me.lbl_make_sm_clearance_from_contour.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_make_sm_clearance_from_contour.Name = "lbl_make_sm_clearance_from_contour"
        Me.lbl_make_sm_clearance_from_contour.Size = New System.Drawing.Size(318, 23)
        Me.lbl_make_sm_clearance_from_contour.TabIndex = 35
        Me.lbl_make_sm_clearance_from_contour.Text = "Make Solder Mask Clearance from Contour"
        '
        'chk_sm_top
        '
        Me.chk_sm_top.Location = New System.Drawing.Point(528, 289)
        Me.chk_sm_top.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_sm_top.Name = "chk_sm_top"
        Me.chk_sm_top.Size = New System.Drawing.Size(68, 31)
        Me.chk_sm_top.TabIndex = 37
        Me.chk_sm_top.Text = "Top"
        Me.chk_sm_top.UseVisualStyleBackColor = True
        '
        'chk_sm_bottom
        '
        Me.chk_sm_bottom.Location = New System.Drawing.Point(604, 289)
        Me.chk_sm_bottom.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_sm_bottom.Name = "chk_sm_bottom"
        Me.chk_sm_bottom.Size = New System.Drawing.Size(98, 31)
        Me.chk_sm_bottom.TabIndex = 38
        Me.chk_sm_bottom.Text = "Bottom"
        Me.chk_sm_bottom.UseVisualStyleBackColor = True
        '
        'cmd_reselect_last
        '
        Me.cmd_reselect_last.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_reselect_last.Location = New System.Drawing.Point(718, 345)
        Me.cmd_reselect_last.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_reselect_last.Name = "cmd_reselect_last"
        Me.cmd_reselect_last.Size = New System.Drawing.Size(38, 38)
        Me.cmd_reselect_last.TabIndex = 40
        Me.cmd_reselect_last.UseVisualStyleBackColor = False
        '
        'lbl_reselect_last
        '
        Me.lbl_reselect_last.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_reselect_last.Location = New System.Drawing.Point(756, 352)
        Me.lbl_reselect_last.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_reselect_last.Name = "lbl_reselect_last"
        Me.lbl_reselect_last.Size = New System.Drawing.Size(80, 23)
        Me.lbl_reselect_last.TabIndex = 39
        Me.lbl_reselect_last.Text = "Reselect"
        Me.lbl_reselect_last.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chk_keep_selection
        '
        Me.chk_keep_selection.Location = New System.Drawing.Point(558, 352)
        Me.chk_keep_selection.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_keep_selection.Name = "chk_keep_selection"
        Me.chk_keep_selection.Size = New System.Drawing.Size(165, 31)
        Me.chk_keep_selection.TabIndex = 41
        Me.chk_keep_selection.Text = "Keep Selection"
        Me.chk_keep_selection.UseVisualStyleBackColor = True
        '
        'cmd_undo
        '
        Me.cmd_undo.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_undo.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_undo.ForeColor = System.Drawing.Color.White
        Me.cmd_undo.Location = New System.Drawing.Point(786, 429)
        Me.cmd_undo.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_undo.Name = "cmd_undo"
        Me.cmd_undo.Size = New System.Drawing.Size(45, 46)
        Me.cmd_undo.TabIndex = 43
        Me.cmd_undo.Text = "X"
        Me.cmd_undo.UseVisualStyleBackColor = False
        '
        'lbl_undo
        '
        Me.lbl_undo.Location = New System.Drawing.Point(718, 442)
        Me.lbl_undo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_undo.Name = "lbl_undo"
        Me.lbl_undo.Size = New System.Drawing.Size(62, 23)
        Me.lbl_undo.TabIndex = 42
        Me.lbl_undo.Text = "Undo"
        Me.lbl_undo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'chk_bury_pins
        '
        Me.chk_bury_pins.Location = New System.Drawing.Point(210, 49)
        Me.chk_bury_pins.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_bury_pins.Name = "chk_bury_pins"
        Me.chk_bury_pins.Size = New System.Drawing.Size(105, 31)
        Me.chk_bury_pins.TabIndex = 44
        Me.chk_bury_pins.Text = "Bury Pins"
        Me.chk_bury_pins.UseVisualStyleBackColor = True
        '
        'lbl_status_label
        '
        Me.lbl_status_label.AutoSize = True
        Me.lbl_status_label.Location = New System.Drawing.Point(15, 938)
        Me.lbl_status_label.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_status_label.Name = "lbl_status_label"
        Me.lbl_status_label.Size = New System.Drawing.Size(60, 20)
        Me.lbl_status_label.TabIndex = 45
        Me.lbl_status_label.Text = "Status:"
        '
        'rb_square_round
        '
        Me.rb_square_round.Location = New System.Drawing.Point(129, 389)
        Me.rb_square_round.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rb_square_round.Name = "rb_square_round"
        Me.rb_square_round.Size = New System.Drawing.Size(210, 31)
        Me.rb_square_round.TabIndex = 46
        Me.rb_square_round.TabStop = True
        Me.rb_square_round.Text = "Mixed Square / Round"
        Me.rb_square_round.UseVisualStyleBackColor = True
        '
        'cmd_toggle_convert_plane_area
        '
        Me.cmd_toggle_convert_plane_area.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_toggle_convert_plane_area.BackgroundImage = My.Resources.Resources.convert_plane_to_conductive_area
        Me.cmd_toggle_convert_plane_area.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_toggle_convert_plane_area.Location = New System.Drawing.Point(22, 200)
        Me.cmd_toggle_convert_plane_area.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_toggle_convert_plane_area.Name = "cmd_toggle_convert_plane_area"
        Me.cmd_toggle_convert_plane_area.Size = New System.Drawing.Size(38, 38)
        Me.cmd_toggle_convert_plane_area.TabIndex = 48
        Me.cmd_toggle_convert_plane_area.UseVisualStyleBackColor = False
        '
        'lbl_toggle_convert_plane_area
        '
        Me.lbl_toggle_convert_plane_area.Location = New System.Drawing.Point(68, 198)
        Me.lbl_toggle_convert_plane_area.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_toggle_convert_plane_area.Name = "lbl_toggle_convert_plane_area"
        Me.lbl_toggle_convert_plane_area.Size = New System.Drawing.Size(308, 51)
        Me.lbl_toggle_convert_plane_area.TabIndex = 47
        Me.lbl_toggle_convert_plane_area.Text = "Convert Conductive Area to Plane Shape, or Shape to Area"
        '
        'chk_enable_plane_selection
        '
        Me.chk_enable_plane_selection.AutoSize = True
        Me.chk_enable_plane_selection.Location = New System.Drawing.Point(558, 394)
        Me.chk_enable_plane_selection.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_enable_plane_selection.Name = "chk_enable_plane_selection"
        Me.chk_enable_plane_selection.Size = New System.Drawing.Size(199, 24)
        Me.chk_enable_plane_selection.TabIndex = 49
        Me.chk_enable_plane_selection.Text = "Enable Plane Selection"
        Me.chk_enable_plane_selection.UseVisualStyleBackColor = True
        '
        'lbl_shape_creation_controls
        '
        Me.lbl_shape_creation_controls.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_shape_creation_controls.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbl_shape_creation_controls.Location = New System.Drawing.Point(16, 174)
        Me.lbl_shape_creation_controls.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_shape_creation_controls.Name = "lbl_shape_creation_controls"
        Me.lbl_shape_creation_controls.Size = New System.Drawing.Size(308, 23)
        Me.lbl_shape_creation_controls.TabIndex = 50
        Me.lbl_shape_creation_controls.Text = "Shape Creation Parameters"
        '
        'lbl_corner_mode
        '
        Me.lbl_corner_mode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_corner_mode.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbl_corner_mode.Location = New System.Drawing.Point(20, 320)
        Me.lbl_corner_mode.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_corner_mode.Name = "lbl_corner_mode"
        Me.lbl_corner_mode.Size = New System.Drawing.Size(140, 23)
        Me.lbl_corner_mode.TabIndex = 51
        Me.lbl_corner_mode.Text = "Corners"
        '
        'lbl_selection_tools
        '
        Me.lbl_selection_tools.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_selection_tools.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbl_selection_tools.Location = New System.Drawing.Point(556, 320)
        Me.lbl_selection_tools.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_selection_tools.Name = "lbl_selection_tools"
        Me.lbl_selection_tools.Size = New System.Drawing.Size(140, 23)
        Me.lbl_selection_tools.TabIndex = 52
        Me.lbl_selection_tools.Text = "Selection"
        '
        'lbl_copy_objects
        '
        Me.lbl_copy_objects.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_copy_objects.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbl_copy_objects.Location = New System.Drawing.Point(24, 8)
        Me.lbl_copy_objects.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_copy_objects.Name = "lbl_copy_objects"
        Me.lbl_copy_objects.Size = New System.Drawing.Size(246, 23)
        Me.lbl_copy_objects.TabIndex = 59
        Me.lbl_copy_objects.Text = "Copy to Other Layers"
        '
        'chk_lock_created
        '
        Me.chk_lock_created.AutoSize = True
        Me.chk_lock_created.Location = New System.Drawing.Point(555, 280)
        Me.chk_lock_created.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_lock_created.Name = "chk_lock_created"
        Me.chk_lock_created.Size = New System.Drawing.Size(188, 24)
        Me.chk_lock_created.TabIndex = 63
        Me.chk_lock_created.Text = "Lock Created Objects"
        Me.chk_lock_created.UseVisualStyleBackColor = True
        '
        'chk_fix_created
        '
        Me.chk_fix_created.AutoSize = True
        Me.chk_fix_created.Location = New System.Drawing.Point(555, 245)
        Me.chk_fix_created.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_fix_created.Name = "chk_fix_created"
        Me.chk_fix_created.Size = New System.Drawing.Size(174, 24)
        Me.chk_fix_created.TabIndex = 64
        Me.chk_fix_created.Text = "Fix Created Objects"
        Me.chk_fix_created.UseVisualStyleBackColor = True
        '
        'chk_make_planes_route_keepouts
        '
        Me.chk_make_planes_route_keepouts.AutoSize = True
        Me.chk_make_planes_route_keepouts.Location = New System.Drawing.Point(459, 20)
        Me.chk_make_planes_route_keepouts.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_make_planes_route_keepouts.Name = "chk_make_planes_route_keepouts"
        Me.chk_make_planes_route_keepouts.Size = New System.Drawing.Size(293, 24)
        Me.chk_make_planes_route_keepouts.TabIndex = 68
        Me.chk_make_planes_route_keepouts.Text = "Make Plane Shapes Trace Keepouts"
        Me.chk_make_planes_route_keepouts.UseVisualStyleBackColor = True
        '
        'cmd_auto_full_layer_sm_pad_clearance
        '
        Me.cmd_auto_full_layer_sm_pad_clearance.BackColor = System.Drawing.Color.DarkGreen
        Me.cmd_auto_full_layer_sm_pad_clearance.BackgroundImage = My.Resources.Resources.full_layer_soldermask_clearance
        Me.cmd_auto_full_layer_sm_pad_clearance.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_auto_full_layer_sm_pad_clearance.Location = New System.Drawing.Point(22, 78)
        Me.cmd_auto_full_layer_sm_pad_clearance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_auto_full_layer_sm_pad_clearance.Name = "cmd_auto_full_layer_sm_pad_clearance"
        Me.cmd_auto_full_layer_sm_pad_clearance.Size = New System.Drawing.Size(38, 38)
        Me.cmd_auto_full_layer_sm_pad_clearance.TabIndex = 76
        Me.cmd_auto_full_layer_sm_pad_clearance.UseVisualStyleBackColor = False
        '
        'lbl_auto_full_layer_sm_pad_clearance
        '
        Me.lbl_auto_full_layer_sm_pad_clearance.Location = New System.Drawing.Point(68, 88)
        Me.lbl_auto_full_layer_sm_pad_clearance.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_auto_full_layer_sm_pad_clearance.Name = "lbl_auto_full_layer_sm_pad_clearance"
        Me.lbl_auto_full_layer_sm_pad_clearance.Size = New System.Drawing.Size(272, 23)
        Me.lbl_auto_full_layer_sm_pad_clearance.TabIndex = 77
        Me.lbl_auto_full_layer_sm_pad_clearance.Text = "Full Layer Solder Mask Clearance"
        '
        'pb_status
        '
        Me.pb_status.ForeColor = System.Drawing.Color.LimeGreen
        Me.pb_status.Location = New System.Drawing.Point(2, 968)
        Me.pb_status.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(850, 12)
        Me.pb_status.TabIndex = 78
        '
        'lbl_conductive_shape_clearance
        '
        Me.lbl_conductive_shape_clearance.Location = New System.Drawing.Point(302, 95)
        Me.lbl_conductive_shape_clearance.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_conductive_shape_clearance.Name = "lbl_conductive_shape_clearance"
        Me.lbl_conductive_shape_clearance.Size = New System.Drawing.Size(195, 23)
        Me.lbl_conductive_shape_clearance.TabIndex = 80
        Me.lbl_conductive_shape_clearance.Text = "Clearance / Oversize amt:"
        '
        'txt_conductive_shape_clearance
        '
        Me.txt_conductive_shape_clearance.Location = New System.Drawing.Point(506, 89)
        Me.txt_conductive_shape_clearance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_conductive_shape_clearance.Name = "txt_conductive_shape_clearance"
        Me.txt_conductive_shape_clearance.Size = New System.Drawing.Size(66, 26)
        Me.txt_conductive_shape_clearance.TabIndex = 79
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'cmd_compute_min_radius
        '
        Me.cmd_compute_min_radius.Location = New System.Drawing.Point(34, 34)
        Me.cmd_compute_min_radius.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_compute_min_radius.Name = "cmd_compute_min_radius"
        Me.cmd_compute_min_radius.Size = New System.Drawing.Size(22, 23)
        Me.cmd_compute_min_radius.TabIndex = 83
        Me.cmd_compute_min_radius.UseVisualStyleBackColor = True
        Me.cmd_compute_min_radius.Visible = False
        '
        'lbl_compute_min_radius
        '
        Me.lbl_compute_min_radius.Location = New System.Drawing.Point(63, 31)
        Me.lbl_compute_min_radius.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_compute_min_radius.Name = "lbl_compute_min_radius"
        Me.lbl_compute_min_radius.Size = New System.Drawing.Size(172, 29)
        Me.lbl_compute_min_radius.TabIndex = 82
        Me.lbl_compute_min_radius.Text = "Compute Min Radius"
        Me.lbl_compute_min_radius.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_compute_min_radius.Visible = False
        '
        'cmd_fill_space_with_plane
        '
        Me.cmd_fill_space_with_plane.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_fill_space_with_plane.BackgroundImage = My.Resources.Resources.fill_space_with_plane
        Me.cmd_fill_space_with_plane.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_fill_space_with_plane.Location = New System.Drawing.Point(22, 374)
        Me.cmd_fill_space_with_plane.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_fill_space_with_plane.Name = "cmd_fill_space_with_plane"
        Me.cmd_fill_space_with_plane.Size = New System.Drawing.Size(38, 38)
        Me.cmd_fill_space_with_plane.TabIndex = 85
        Me.cmd_fill_space_with_plane.UseVisualStyleBackColor = False
        '
        'lbl_fill_space_with_plane
        '
        Me.lbl_fill_space_with_plane.Location = New System.Drawing.Point(68, 380)
        Me.lbl_fill_space_with_plane.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_fill_space_with_plane.Name = "lbl_fill_space_with_plane"
        Me.lbl_fill_space_with_plane.Size = New System.Drawing.Size(231, 28)
        Me.lbl_fill_space_with_plane.TabIndex = 86
        Me.lbl_fill_space_with_plane.Text = "Fill Empty Spaces with Plane"
        Me.lbl_fill_space_with_plane.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbo_select_net
        '
        Me.cbo_select_net.FormattingEnabled = True
        Me.cbo_select_net.Location = New System.Drawing.Point(506, 49)
        Me.cbo_select_net.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cbo_select_net.Name = "cbo_select_net"
        Me.cbo_select_net.Size = New System.Drawing.Size(253, 28)
        Me.cbo_select_net.TabIndex = 87
        '
        'grp_oversize_mode
        '
        Me.grp_oversize_mode.Controls.Add(Me.rb_ovs_mode_at_once)
        Me.grp_oversize_mode.Controls.Add(Me.rb_ovs_mode_steps)
        Me.grp_oversize_mode.Location = New System.Drawing.Point(400, 98)
        Me.grp_oversize_mode.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_oversize_mode.Name = "grp_oversize_mode"
        Me.grp_oversize_mode.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.grp_oversize_mode.Size = New System.Drawing.Size(162, 142)
        Me.grp_oversize_mode.TabIndex = 89
        Me.grp_oversize_mode.TabStop = False
        Me.grp_oversize_mode.Text = "Oversize Mode"
        Me.grp_oversize_mode.Visible = False
        '
        'rb_ovs_mode_at_once
        '
        Me.rb_ovs_mode_at_once.Location = New System.Drawing.Point(32, 75)
        Me.rb_ovs_mode_at_once.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rb_ovs_mode_at_once.Name = "rb_ovs_mode_at_once"
        Me.rb_ovs_mode_at_once.Size = New System.Drawing.Size(142, 31)
        Me.rb_ovs_mode_at_once.TabIndex = 21
        Me.rb_ovs_mode_at_once.TabStop = True
        Me.rb_ovs_mode_at_once.Text = "All at Once"
        Me.rb_ovs_mode_at_once.UseVisualStyleBackColor = True
        '
        'rb_ovs_mode_steps
        '
        Me.rb_ovs_mode_steps.Location = New System.Drawing.Point(32, 37)
        Me.rb_ovs_mode_steps.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.rb_ovs_mode_steps.Name = "rb_ovs_mode_steps"
        Me.rb_ovs_mode_steps.Size = New System.Drawing.Size(142, 31)
        Me.rb_ovs_mode_steps.TabIndex = 20
        Me.rb_ovs_mode_steps.TabStop = True
        Me.rb_ovs_mode_steps.Text = "Steps"
        Me.rb_ovs_mode_steps.UseVisualStyleBackColor = True
        '
        'cmd_clear_sm_text_lettering
        '
        Me.cmd_clear_sm_text_lettering.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmd_clear_sm_text_lettering.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_clear_sm_text_lettering.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_clear_sm_text_lettering.ForeColor = System.Drawing.Color.Chartreuse
        Me.cmd_clear_sm_text_lettering.Location = New System.Drawing.Point(22, 202)
        Me.cmd_clear_sm_text_lettering.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_clear_sm_text_lettering.Name = "cmd_clear_sm_text_lettering"
        Me.cmd_clear_sm_text_lettering.Size = New System.Drawing.Size(38, 38)
        Me.cmd_clear_sm_text_lettering.TabIndex = 91
        Me.cmd_clear_sm_text_lettering.Text = "AB"
        Me.cmd_clear_sm_text_lettering.UseVisualStyleBackColor = False
        '
        'lbl_clear_sm_text_lettering
        '
        Me.lbl_clear_sm_text_lettering.Location = New System.Drawing.Point(69, 211)
        Me.lbl_clear_sm_text_lettering.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_clear_sm_text_lettering.Name = "lbl_clear_sm_text_lettering"
        Me.lbl_clear_sm_text_lettering.Size = New System.Drawing.Size(296, 31)
        Me.lbl_clear_sm_text_lettering.TabIndex = 92
        Me.lbl_clear_sm_text_lettering.Text = "Add Solder Mask Clearance to Text"
        '
        'cmd_get_selected_objects
        '
        Me.cmd_get_selected_objects.BackColor = System.Drawing.Color.CornflowerBlue
        Me.cmd_get_selected_objects.Location = New System.Drawing.Point(429, 40)
        Me.cmd_get_selected_objects.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_get_selected_objects.Name = "cmd_get_selected_objects"
        Me.cmd_get_selected_objects.Size = New System.Drawing.Size(38, 38)
        Me.cmd_get_selected_objects.TabIndex = 93
        Me.cmd_get_selected_objects.UseVisualStyleBackColor = False
        '
        'lbl_get_selected_objects
        '
        Me.lbl_get_selected_objects.Location = New System.Drawing.Point(470, 48)
        Me.lbl_get_selected_objects.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_get_selected_objects.Name = "lbl_get_selected_objects"
        Me.lbl_get_selected_objects.Size = New System.Drawing.Size(188, 23)
        Me.lbl_get_selected_objects.TabIndex = 94
        Me.lbl_get_selected_objects.Text = "Copy Selected Objects:"
        Me.lbl_get_selected_objects.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chk_select_entire_net
        '
        Me.chk_select_entire_net.Location = New System.Drawing.Point(400, 37)
        Me.chk_select_entire_net.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_select_entire_net.Name = "chk_select_entire_net"
        Me.chk_select_entire_net.Size = New System.Drawing.Size(174, 31)
        Me.chk_select_entire_net.TabIndex = 95
        Me.chk_select_entire_net.Text = "Select Entire Net"
        Me.chk_select_entire_net.UseVisualStyleBackColor = True
        Me.chk_select_entire_net.Visible = False
        '
        'cmd_test
        '
        Me.cmd_test.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_test.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.cmd_test.Location = New System.Drawing.Point(285, 31)
        Me.cmd_test.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_test.Name = "cmd_test"
        Me.cmd_test.Size = New System.Drawing.Size(78, 38)
        Me.cmd_test.TabIndex = 96
        Me.cmd_test.Text = "TEST"
        Me.cmd_test.UseVisualStyleBackColor = False
        Me.cmd_test.Visible = False
        '
        'lbl_board_outline_sm_clearance
        '
        Me.lbl_board_outline_sm_clearance.Location = New System.Drawing.Point(64, 149)
        Me.lbl_board_outline_sm_clearance.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_board_outline_sm_clearance.Name = "lbl_board_outline_sm_clearance"
        Me.lbl_board_outline_sm_clearance.Size = New System.Drawing.Size(327, 32)
        Me.lbl_board_outline_sm_clearance.TabIndex = 98
        Me.lbl_board_outline_sm_clearance.Text = "Add Solder Mask Clearance to Board Outline"
        '
        'cmd_board_outline_sm_clearance
        '
        Me.cmd_board_outline_sm_clearance.BackColor = System.Drawing.Color.DarkGreen
        Me.cmd_board_outline_sm_clearance.BackgroundImage = My.Resources.Resources.add_soldermask_to_board_outline
        Me.cmd_board_outline_sm_clearance.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_board_outline_sm_clearance.Location = New System.Drawing.Point(22, 140)
        Me.cmd_board_outline_sm_clearance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_board_outline_sm_clearance.Name = "cmd_board_outline_sm_clearance"
        Me.cmd_board_outline_sm_clearance.Size = New System.Drawing.Size(38, 38)
        Me.cmd_board_outline_sm_clearance.TabIndex = 97
        Me.cmd_board_outline_sm_clearance.UseVisualStyleBackColor = False
        '
        'lbl_trim_planes_to_route_border
        '
        Me.lbl_trim_planes_to_route_border.Location = New System.Drawing.Point(68, 142)
        Me.lbl_trim_planes_to_route_border.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_trim_planes_to_route_border.Name = "lbl_trim_planes_to_route_border"
        Me.lbl_trim_planes_to_route_border.Size = New System.Drawing.Size(237, 31)
        Me.lbl_trim_planes_to_route_border.TabIndex = 100
        Me.lbl_trim_planes_to_route_border.Text = "Trim Planes to Route Border"
        Me.lbl_trim_planes_to_route_border.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_trim_planes_to_route_border
        '
        Me.cmd_trim_planes_to_route_border.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_trim_planes_to_route_border.BackgroundImage = My.Resources.Resources.trim_planes_to_board_outline
        Me.cmd_trim_planes_to_route_border.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_trim_planes_to_route_border.ForeColor = System.Drawing.Color.DarkRed
        Me.cmd_trim_planes_to_route_border.Location = New System.Drawing.Point(22, 138)
        Me.cmd_trim_planes_to_route_border.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_trim_planes_to_route_border.Name = "cmd_trim_planes_to_route_border"
        Me.cmd_trim_planes_to_route_border.Size = New System.Drawing.Size(38, 38)
        Me.cmd_trim_planes_to_route_border.TabIndex = 99
        Me.cmd_trim_planes_to_route_border.UseVisualStyleBackColor = False
        '
        'chk_round_again
        '
        Me.chk_round_again.Location = New System.Drawing.Point(346, 389)
        Me.chk_round_again.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_round_again.Name = "chk_round_again"
        Me.chk_round_again.Size = New System.Drawing.Size(144, 31)
        Me.chk_round_again.TabIndex = 101
        Me.chk_round_again.Text = "Round Again"
        Me.chk_round_again.UseVisualStyleBackColor = True
        '
        'txt_destination_layers
        '
        Me.txt_destination_layers.Location = New System.Drawing.Point(180, 129)
        Me.txt_destination_layers.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_destination_layers.Name = "txt_destination_layers"
        Me.txt_destination_layers.Size = New System.Drawing.Size(238, 26)
        Me.txt_destination_layers.TabIndex = 102
        '
        'cmd_bury_pins
        '
        Me.cmd_bury_pins.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_bury_pins.Location = New System.Drawing.Point(692, 15)
        Me.cmd_bury_pins.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_bury_pins.Name = "cmd_bury_pins"
        Me.cmd_bury_pins.Size = New System.Drawing.Size(38, 38)
        Me.cmd_bury_pins.TabIndex = 104
        Me.cmd_bury_pins.UseVisualStyleBackColor = False
        '
        'lbl_bury_pins
        '
        Me.lbl_bury_pins.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_bury_pins.Location = New System.Drawing.Point(578, 26)
        Me.lbl_bury_pins.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_bury_pins.Name = "lbl_bury_pins"
        Me.lbl_bury_pins.Size = New System.Drawing.Size(100, 23)
        Me.lbl_bury_pins.TabIndex = 103
        Me.lbl_bury_pins.Text = "Bury Pins"
        Me.lbl_bury_pins.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_unbury_pins
        '
        Me.cmd_unbury_pins.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_unbury_pins.Location = New System.Drawing.Point(692, 72)
        Me.cmd_unbury_pins.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_unbury_pins.Name = "cmd_unbury_pins"
        Me.cmd_unbury_pins.Size = New System.Drawing.Size(38, 38)
        Me.cmd_unbury_pins.TabIndex = 106
        Me.cmd_unbury_pins.UseVisualStyleBackColor = False
        '
        'lbl_unbury_pins
        '
        Me.lbl_unbury_pins.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_unbury_pins.Location = New System.Drawing.Point(530, 80)
        Me.lbl_unbury_pins.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_unbury_pins.Name = "lbl_unbury_pins"
        Me.lbl_unbury_pins.Size = New System.Drawing.Size(153, 23)
        Me.lbl_unbury_pins.TabIndex = 105
        Me.lbl_unbury_pins.Text = "Thermal Tie Pins"
        Me.lbl_unbury_pins.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_make_plane_on_gnd_pins
        '
        Me.cmd_make_plane_on_gnd_pins.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_make_plane_on_gnd_pins.BackgroundImage = My.Resources.Resources.make_plane_from_gnd_pads
        Me.cmd_make_plane_on_gnd_pins.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_make_plane_on_gnd_pins.Location = New System.Drawing.Point(22, 312)
        Me.cmd_make_plane_on_gnd_pins.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_make_plane_on_gnd_pins.Name = "cmd_make_plane_on_gnd_pins"
        Me.cmd_make_plane_on_gnd_pins.Size = New System.Drawing.Size(38, 38)
        Me.cmd_make_plane_on_gnd_pins.TabIndex = 108
        Me.cmd_make_plane_on_gnd_pins.UseVisualStyleBackColor = False
        '
        'lbl_make_plane_on_gnd_pins
        '
        Me.lbl_make_plane_on_gnd_pins.Location = New System.Drawing.Point(68, 320)
        Me.lbl_make_plane_on_gnd_pins.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_make_plane_on_gnd_pins.Name = "lbl_make_plane_on_gnd_pins"
        Me.lbl_make_plane_on_gnd_pins.Size = New System.Drawing.Size(368, 23)
        Me.lbl_make_plane_on_gnd_pins.TabIndex = 107
        Me.lbl_make_plane_on_gnd_pins.Text = "Make Plane Shape on a Component's  NET Pins"
        '
        'lbl_trim_plane_with_another_plane
        '
        Me.lbl_trim_plane_with_another_plane.Location = New System.Drawing.Point(436, 142)
        Me.lbl_trim_plane_with_another_plane.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_trim_plane_with_another_plane.Name = "lbl_trim_plane_with_another_plane"
        Me.lbl_trim_plane_with_another_plane.Size = New System.Drawing.Size(237, 31)
        Me.lbl_trim_plane_with_another_plane.TabIndex = 113
        Me.lbl_trim_plane_with_another_plane.Text = "Trim Plane with Another Plane"
        Me.lbl_trim_plane_with_another_plane.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_trim_plane_with_another_plane
        '
        Me.cmd_trim_plane_with_another_plane.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_trim_plane_with_another_plane.BackgroundImage = My.Resources.Resources.trim_planes_to_board_outline
        Me.cmd_trim_plane_with_another_plane.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_trim_plane_with_another_plane.ForeColor = System.Drawing.Color.DarkRed
        Me.cmd_trim_plane_with_another_plane.Location = New System.Drawing.Point(392, 138)
        Me.cmd_trim_plane_with_another_plane.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_trim_plane_with_another_plane.Name = "cmd_trim_plane_with_another_plane"
        Me.cmd_trim_plane_with_another_plane.Size = New System.Drawing.Size(38, 38)
        Me.cmd_trim_plane_with_another_plane.TabIndex = 112
        Me.cmd_trim_plane_with_another_plane.UseVisualStyleBackColor = False
        '
        'cmd_delete_sm_from_board_outline
        '
        Me.cmd_delete_sm_from_board_outline.BackColor = System.Drawing.Color.DarkGreen
        Me.cmd_delete_sm_from_board_outline.BackgroundImage = CType(resources.GetObject("cmd_delete_sm_from_board_outline.BackgroundImage"), System.Drawing.Image)
        Me.cmd_delete_sm_from_board_outline.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_delete_sm_from_board_outline.Location = New System.Drawing.Point(400, 140)
        Me.cmd_delete_sm_from_board_outline.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_delete_sm_from_board_outline.Name = "cmd_delete_sm_from_board_outline"
        Me.cmd_delete_sm_from_board_outline.Size = New System.Drawing.Size(38, 38)
        Me.cmd_delete_sm_from_board_outline.TabIndex = 114
        Me.cmd_delete_sm_from_board_outline.UseVisualStyleBackColor = False
        '
        'lbl_delete_sm_from_board_outline
        '
        Me.lbl_delete_sm_from_board_outline.Location = New System.Drawing.Point(440, 149)
        Me.lbl_delete_sm_from_board_outline.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_delete_sm_from_board_outline.Name = "lbl_delete_sm_from_board_outline"
        Me.lbl_delete_sm_from_board_outline.Size = New System.Drawing.Size(364, 32)
        Me.lbl_delete_sm_from_board_outline.TabIndex = 115
        Me.lbl_delete_sm_from_board_outline.Text = "Delete Solder Mask Clearance from Board Outline"
        '
        'lbl_create_route_boarder_from_board_outline
        '
        Me.lbl_create_route_boarder_from_board_outline.Location = New System.Drawing.Point(68, 22)
        Me.lbl_create_route_boarder_from_board_outline.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_create_route_boarder_from_board_outline.Name = "lbl_create_route_boarder_from_board_outline"
        Me.lbl_create_route_boarder_from_board_outline.Size = New System.Drawing.Size(358, 31)
        Me.lbl_create_route_boarder_from_board_outline.TabIndex = 117
        Me.lbl_create_route_boarder_from_board_outline.Text = "Create Route Border by Offsetting Board Outline"
        Me.lbl_create_route_boarder_from_board_outline.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_create_route_boarder_from_board_outline
        '
        Me.cmd_create_route_boarder_from_board_outline.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_create_route_boarder_from_board_outline.BackgroundImage = My.Resources.Resources.trim_planes_to_board_outline
        Me.cmd_create_route_boarder_from_board_outline.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_create_route_boarder_from_board_outline.ForeColor = System.Drawing.Color.DarkRed
        Me.cmd_create_route_boarder_from_board_outline.Location = New System.Drawing.Point(22, 15)
        Me.cmd_create_route_boarder_from_board_outline.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_create_route_boarder_from_board_outline.Name = "cmd_create_route_boarder_from_board_outline"
        Me.cmd_create_route_boarder_from_board_outline.Size = New System.Drawing.Size(38, 38)
        Me.cmd_create_route_boarder_from_board_outline.TabIndex = 116
        Me.cmd_create_route_boarder_from_board_outline.UseVisualStyleBackColor = False
        '
        'lbl_chamfer_corners
        '
        Me.lbl_chamfer_corners.Location = New System.Drawing.Point(68, 86)
        Me.lbl_chamfer_corners.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_chamfer_corners.Name = "lbl_chamfer_corners"
        Me.lbl_chamfer_corners.Size = New System.Drawing.Size(126, 23)
        Me.lbl_chamfer_corners.TabIndex = 119
        Me.lbl_chamfer_corners.Text = "Chamfer Corner"
        '
        'cmd_chamfer_corner
        '
        Me.cmd_chamfer_corner.BackColor = System.Drawing.Color.DarkGreen
        Me.cmd_chamfer_corner.BackgroundImage = My.Resources.Resources.chamfer_corner
        Me.cmd_chamfer_corner.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_chamfer_corner.Location = New System.Drawing.Point(22, 77)
        Me.cmd_chamfer_corner.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_chamfer_corner.Name = "cmd_chamfer_corner"
        Me.cmd_chamfer_corner.Size = New System.Drawing.Size(38, 38)
        Me.cmd_chamfer_corner.TabIndex = 120
        Me.cmd_chamfer_corner.UseVisualStyleBackColor = False
        '
        'txt_chamfer_distance
        '
        Me.txt_chamfer_distance.Location = New System.Drawing.Point(231, 20)
        Me.txt_chamfer_distance.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_chamfer_distance.Name = "txt_chamfer_distance"
        Me.txt_chamfer_distance.Size = New System.Drawing.Size(66, 26)
        Me.txt_chamfer_distance.TabIndex = 121
        '
        'lbl_chamfer_distance
        '
        Me.lbl_chamfer_distance.Location = New System.Drawing.Point(309, 25)
        Me.lbl_chamfer_distance.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_chamfer_distance.Name = "lbl_chamfer_distance"
        Me.lbl_chamfer_distance.Size = New System.Drawing.Size(171, 23)
        Me.lbl_chamfer_distance.TabIndex = 122
        Me.lbl_chamfer_distance.Text = "Chamfer / Radius Size"
        '
        'lbl_round_corner
        '
        Me.lbl_round_corner.Location = New System.Drawing.Point(68, 25)
        Me.lbl_round_corner.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_round_corner.Name = "lbl_round_corner"
        Me.lbl_round_corner.Size = New System.Drawing.Size(126, 23)
        Me.lbl_round_corner.TabIndex = 123
        Me.lbl_round_corner.Text = "Round Corner"
        '
        'cmd_round_corner
        '
        Me.cmd_round_corner.BackColor = System.Drawing.Color.DarkGreen
        Me.cmd_round_corner.BackgroundImage = My.Resources.Resources.radius_corner
        Me.cmd_round_corner.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_round_corner.Location = New System.Drawing.Point(22, 15)
        Me.cmd_round_corner.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_round_corner.Name = "cmd_round_corner"
        Me.cmd_round_corner.Size = New System.Drawing.Size(38, 38)
        Me.cmd_round_corner.TabIndex = 124
        Me.cmd_round_corner.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(366, 55)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 23)
        Me.Label1.TabIndex = 118
        Me.Label1.Text = "Select Net >>>"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'panel_broken_toys
        '
        Me.panel_broken_toys.Controls.Add(Me.Button1)
        Me.panel_broken_toys.Controls.Add(Me.chk_select_entire_net)
        Me.panel_broken_toys.Controls.Add(Me.cmd_compute_min_radius)
        Me.panel_broken_toys.Controls.Add(Me.grp_oversize_mode)
        Me.panel_broken_toys.Controls.Add(Me.lbl_compute_min_radius)
        Me.panel_broken_toys.Controls.Add(Me.cmd_test)
        Me.panel_broken_toys.Location = New System.Drawing.Point(932, 82)
        Me.panel_broken_toys.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panel_broken_toys.Name = "panel_broken_toys"
        Me.panel_broken_toys.Size = New System.Drawing.Size(622, 262)
        Me.panel_broken_toys.TabIndex = 130
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Button1.Location = New System.Drawing.Point(68, 180)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(237, 38)
        Me.Button1.TabIndex = 137
        Me.Button1.Text = "clear motiongfx"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'panel_hug_pads
        '
        Me.panel_hug_pads.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panel_hug_pads.Controls.Add(Me.lbl_hug_pads)
        Me.panel_hug_pads.Controls.Add(Me.lbl_stretch_across_pads)
        Me.panel_hug_pads.Controls.Add(Me.PadHugTrackBar)
        Me.panel_hug_pads.Location = New System.Drawing.Point(18, 205)
        Me.panel_hug_pads.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.panel_hug_pads.Name = "panel_hug_pads"
        Me.panel_hug_pads.Size = New System.Drawing.Size(518, 94)
        Me.panel_hug_pads.TabIndex = 131
        '
        'tc
        '
        Me.tc.Controls.Add(Me.tp1)
        Me.tc.Controls.Add(Me.tp2)
        Me.tc.Controls.Add(Me.tp3)
        Me.tc.Location = New System.Drawing.Point(18, 442)
        Me.tc.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tc.Name = "tc"
        Me.tc.SelectedIndex = 0
        Me.tc.Size = New System.Drawing.Size(810, 475)
        Me.tc.TabIndex = 134
        '
        'tp1
        '
        Me.tp1.BackColor = System.Drawing.SystemColors.Control
        Me.tp1.Controls.Add(Me.Label1)
        Me.tp1.Controls.Add(Me.cmd_make_plane_shape_from_pads)
        Me.tp1.Controls.Add(Me.chk_sm_bottom)
        Me.tp1.Controls.Add(Me.lbl_make_plane_shape_from_pads)
        Me.tp1.Controls.Add(Me.lbl_fill_space_with_plane)
        Me.tp1.Controls.Add(Me.chk_sm_top)
        Me.tp1.Controls.Add(Me.chk_make_planes_route_keepouts)
        Me.tp1.Controls.Add(Me.cmd_sm_clearance)
        Me.tp1.Controls.Add(Me.cbo_select_net)
        Me.tp1.Controls.Add(Me.cmd_make_sm_clearance_from_contour)
        Me.tp1.Controls.Add(Me.chk_bury_pins)
        Me.tp1.Controls.Add(Me.lbl_add_plane_clearance_under_pads)
        Me.tp1.Controls.Add(Me.txt_conductive_shape_clearance)
        Me.tp1.Controls.Add(Me.lbl_make_sm_clearance_from_contour)
        Me.tp1.Controls.Add(Me.lbl_conductive_shape_clearance)
        Me.tp1.Controls.Add(Me.chk_process_individually)
        Me.tp1.Controls.Add(Me.cmd_fill_space_with_plane)
        Me.tp1.Controls.Add(Me.chk_use_layers)
        Me.tp1.Controls.Add(Me.cmd_make_plane_on_gnd_pins)
        Me.tp1.Controls.Add(Me.cmd_make_plane_obstruct_from_pads)
        Me.tp1.Controls.Add(Me.cmd_add_plane_clearance_under_pads)
        Me.tp1.Controls.Add(Me.lbl_make_plane_on_gnd_pins)
        Me.tp1.Controls.Add(Me.lbl_sm_clearance)
        Me.tp1.Controls.Add(Me.lbl_make_plane_obstruct_from_pads)
        Me.tp1.Location = New System.Drawing.Point(4, 29)
        Me.tp1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tp1.Name = "tp1"
        Me.tp1.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tp1.Size = New System.Drawing.Size(802, 442)
        Me.tp1.TabIndex = 0
        Me.tp1.Text = "Make Shapes"
        '
        'tp2
        '
        Me.tp2.BackColor = System.Drawing.SystemColors.Control
        Me.tp2.Controls.Add(Me.cmd_make_perimeter_loop_plane_shape)
        Me.tp2.Controls.Add(Me.lbl_make_perimeter_loop_plane_shape)
        Me.tp2.Controls.Add(Me.cmd_make_plane_shape_from_polygon)
        Me.tp2.Controls.Add(Me.lbl_make_plane_shape_from_polygon)
        Me.tp2.Controls.Add(Me.cmd_make_conductive_shape_from_polygon)
        Me.tp2.Controls.Add(Me.lbl_make_conductive_shape_from_polygon)
        Me.tp2.Controls.Add(Me.cmd_create_route_boarder_from_board_outline)
        Me.tp2.Controls.Add(Me.lbl_create_route_boarder_from_board_outline)
        Me.tp2.Controls.Add(Me.lbl_delete_sm_from_board_outline)
        Me.tp2.Controls.Add(Me.lbl_clear_sm_text_lettering)
        Me.tp2.Controls.Add(Me.cmd_delete_sm_from_board_outline)
        Me.tp2.Controls.Add(Me.cmd_auto_full_layer_sm_pad_clearance)
        Me.tp2.Controls.Add(Me.lbl_board_outline_sm_clearance)
        Me.tp2.Controls.Add(Me.lbl_auto_full_layer_sm_pad_clearance)
        Me.tp2.Controls.Add(Me.cmd_board_outline_sm_clearance)
        Me.tp2.Controls.Add(Me.cmd_clear_sm_text_lettering)
        Me.tp2.Location = New System.Drawing.Point(4, 29)
        Me.tp2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tp2.Name = "tp2"
        Me.tp2.Padding = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tp2.Size = New System.Drawing.Size(802, 442)
        Me.tp2.TabIndex = 1
        Me.tp2.Text = "Make More"
        '
        'cmd_make_perimeter_loop_plane_shape
        '
        Me.cmd_make_perimeter_loop_plane_shape.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_make_perimeter_loop_plane_shape.BackgroundImage = My.Resources.Resources.trim_planes_to_board_outline
        Me.cmd_make_perimeter_loop_plane_shape.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_make_perimeter_loop_plane_shape.ForeColor = System.Drawing.Color.DarkRed
        Me.cmd_make_perimeter_loop_plane_shape.Location = New System.Drawing.Point(22, 377)
        Me.cmd_make_perimeter_loop_plane_shape.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_make_perimeter_loop_plane_shape.Name = "cmd_make_perimeter_loop_plane_shape"
        Me.cmd_make_perimeter_loop_plane_shape.Size = New System.Drawing.Size(38, 38)
        Me.cmd_make_perimeter_loop_plane_shape.TabIndex = 122
        Me.cmd_make_perimeter_loop_plane_shape.UseVisualStyleBackColor = False
        '
        'lbl_make_perimeter_loop_plane_shape
        '
        Me.lbl_make_perimeter_loop_plane_shape.Location = New System.Drawing.Point(68, 383)
        Me.lbl_make_perimeter_loop_plane_shape.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_make_perimeter_loop_plane_shape.Name = "lbl_make_perimeter_loop_plane_shape"
        Me.lbl_make_perimeter_loop_plane_shape.Size = New System.Drawing.Size(358, 31)
        Me.lbl_make_perimeter_loop_plane_shape.TabIndex = 123
        Me.lbl_make_perimeter_loop_plane_shape.Text = "Make Perimeter Loop Plane Shape"
        Me.lbl_make_perimeter_loop_plane_shape.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_make_plane_shape_from_polygon
        '
        Me.cmd_make_plane_shape_from_polygon.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_make_plane_shape_from_polygon.BackgroundImage = My.Resources.Resources.make_conductive_shape_from_polygon1
        Me.cmd_make_plane_shape_from_polygon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_make_plane_shape_from_polygon.Location = New System.Drawing.Point(22, 322)
        Me.cmd_make_plane_shape_from_polygon.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_make_plane_shape_from_polygon.Name = "cmd_make_plane_shape_from_polygon"
        Me.cmd_make_plane_shape_from_polygon.Size = New System.Drawing.Size(38, 38)
        Me.cmd_make_plane_shape_from_polygon.TabIndex = 121
        Me.cmd_make_plane_shape_from_polygon.UseVisualStyleBackColor = False
        '
        'lbl_make_plane_shape_from_polygon
        '
        Me.lbl_make_plane_shape_from_polygon.Location = New System.Drawing.Point(68, 329)
        Me.lbl_make_plane_shape_from_polygon.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_make_plane_shape_from_polygon.Name = "lbl_make_plane_shape_from_polygon"
        Me.lbl_make_plane_shape_from_polygon.Size = New System.Drawing.Size(351, 23)
        Me.lbl_make_plane_shape_from_polygon.TabIndex = 120
        Me.lbl_make_plane_shape_from_polygon.Text = "Make Plane Shape from Pin and Polygon"
        '
        'cmd_make_conductive_shape_from_polygon
        '
        Me.cmd_make_conductive_shape_from_polygon.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_make_conductive_shape_from_polygon.BackgroundImage = My.Resources.Resources.make_conductive_shape_from_polygon1
        Me.cmd_make_conductive_shape_from_polygon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_make_conductive_shape_from_polygon.Location = New System.Drawing.Point(22, 263)
        Me.cmd_make_conductive_shape_from_polygon.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_make_conductive_shape_from_polygon.Name = "cmd_make_conductive_shape_from_polygon"
        Me.cmd_make_conductive_shape_from_polygon.Size = New System.Drawing.Size(38, 38)
        Me.cmd_make_conductive_shape_from_polygon.TabIndex = 119
        Me.cmd_make_conductive_shape_from_polygon.UseVisualStyleBackColor = False
        '
        'lbl_make_conductive_shape_from_polygon
        '
        Me.lbl_make_conductive_shape_from_polygon.Location = New System.Drawing.Point(68, 271)
        Me.lbl_make_conductive_shape_from_polygon.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_make_conductive_shape_from_polygon.Name = "lbl_make_conductive_shape_from_polygon"
        Me.lbl_make_conductive_shape_from_polygon.Size = New System.Drawing.Size(351, 23)
        Me.lbl_make_conductive_shape_from_polygon.TabIndex = 118
        Me.lbl_make_conductive_shape_from_polygon.Text = "Make Conductive Shape from Pin and Polygon"
        '
        'tp3
        '
        Me.tp3.BackColor = System.Drawing.SystemColors.Control
        Me.tp3.Controls.Add(Me.cmd_set_diameter_of_userlayer_circles)
        Me.tp3.Controls.Add(Me.lbl_set_diameter_of_userlayer_circles)
        Me.tp3.Controls.Add(Me.chk_do_entire_shape)
        Me.tp3.Controls.Add(Me.cmd_round_corner)
        Me.tp3.Controls.Add(Me.lbl_round_corner)
        Me.tp3.Controls.Add(Me.cmd_unbury_pins)
        Me.tp3.Controls.Add(Me.cmd_chamfer_corner)
        Me.tp3.Controls.Add(Me.lbl_unbury_pins)
        Me.tp3.Controls.Add(Me.lbl_chamfer_corners)
        Me.tp3.Controls.Add(Me.cmd_trim_planes_to_route_border)
        Me.tp3.Controls.Add(Me.lbl_toggle_convert_plane_area)
        Me.tp3.Controls.Add(Me.lbl_trim_planes_to_route_border)
        Me.tp3.Controls.Add(Me.lbl_bury_pins)
        Me.tp3.Controls.Add(Me.cmd_bury_pins)
        Me.tp3.Controls.Add(Me.cmd_toggle_convert_plane_area)
        Me.tp3.Controls.Add(Me.cmd_trim_plane_with_another_plane)
        Me.tp3.Controls.Add(Me.txt_chamfer_distance)
        Me.tp3.Controls.Add(Me.lbl_chamfer_distance)
        Me.tp3.Controls.Add(Me.lbl_trim_plane_with_another_plane)
        Me.tp3.Location = New System.Drawing.Point(4, 29)
        Me.tp3.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tp3.Name = "tp3"
        Me.tp3.Size = New System.Drawing.Size(802, 442)
        Me.tp3.TabIndex = 2
        Me.tp3.Text = "Modify Shapes"
        '
        'cmd_set_diameter_of_userlayer_circles
        '
        Me.cmd_set_diameter_of_userlayer_circles.BackColor = System.Drawing.Color.DarkGreen
        Me.cmd_set_diameter_of_userlayer_circles.BackgroundImage = My.Resources.Resources.radius_corner
        Me.cmd_set_diameter_of_userlayer_circles.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_set_diameter_of_userlayer_circles.Location = New System.Drawing.Point(22, 263)
        Me.cmd_set_diameter_of_userlayer_circles.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.cmd_set_diameter_of_userlayer_circles.Name = "cmd_set_diameter_of_userlayer_circles"
        Me.cmd_set_diameter_of_userlayer_circles.Size = New System.Drawing.Size(38, 38)
        Me.cmd_set_diameter_of_userlayer_circles.TabIndex = 127
        Me.cmd_set_diameter_of_userlayer_circles.UseVisualStyleBackColor = False
        '
        'lbl_set_diameter_of_userlayer_circles
        '
        Me.lbl_set_diameter_of_userlayer_circles.Location = New System.Drawing.Point(68, 273)
        Me.lbl_set_diameter_of_userlayer_circles.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_set_diameter_of_userlayer_circles.Name = "lbl_set_diameter_of_userlayer_circles"
        Me.lbl_set_diameter_of_userlayer_circles.Size = New System.Drawing.Size(237, 23)
        Me.lbl_set_diameter_of_userlayer_circles.TabIndex = 126
        Me.lbl_set_diameter_of_userlayer_circles.Text = "Set Diameter of Userlayer Circles"
        '
        'chk_do_entire_shape
        '
        Me.chk_do_entire_shape.Location = New System.Drawing.Point(231, 77)
        Me.chk_do_entire_shape.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.chk_do_entire_shape.Name = "chk_do_entire_shape"
        Me.chk_do_entire_shape.Size = New System.Drawing.Size(274, 31)
        Me.chk_do_entire_shape.TabIndex = 125
        Me.chk_do_entire_shape.Text = "Chamfer / Round Entire Shape"
        Me.chk_do_entire_shape.UseVisualStyleBackColor = True
        '
        'txt_corner_mode_chamfer_size
        '
        Me.txt_corner_mode_chamfer_size.Location = New System.Drawing.Point(255, 351)
        Me.txt_corner_mode_chamfer_size.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txt_corner_mode_chamfer_size.Name = "txt_corner_mode_chamfer_size"
        Me.txt_corner_mode_chamfer_size.Size = New System.Drawing.Size(66, 26)
        Me.txt_corner_mode_chamfer_size.TabIndex = 135
        '
        'lbl_corner_mode_chamfer_size
        '
        Me.lbl_corner_mode_chamfer_size.Location = New System.Drawing.Point(333, 355)
        Me.lbl_corner_mode_chamfer_size.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_corner_mode_chamfer_size.Name = "lbl_corner_mode_chamfer_size"
        Me.lbl_corner_mode_chamfer_size.Size = New System.Drawing.Size(171, 23)
        Me.lbl_corner_mode_chamfer_size.TabIndex = 136
        Me.lbl_corner_mode_chamfer_size.Text = "Chamfer Size"
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(852, 983)
        Me.Controls.Add(Me.txt_corner_mode_chamfer_size)
        Me.Controls.Add(Me.lbl_corner_mode_chamfer_size)
        Me.Controls.Add(Me.panel_hug_pads)
        Me.Controls.Add(Me.panel_broken_toys)
        Me.Controls.Add(Me.lbl_shape_creation_controls)
        Me.Controls.Add(Me.txt_destination_layers)
        Me.Controls.Add(Me.lbl_get_selected_objects)
        Me.Controls.Add(Me.rb_square)
        Me.Controls.Add(Me.cmd_get_selected_objects)
        Me.Controls.Add(Me.rb_round)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.rb_chamfered)
        Me.Controls.Add(Me.txt_oversize_value)
        Me.Controls.Add(Me.lbl_copy_objects)
        Me.Controls.Add(Me.lbl_oversize_value)
        Me.Controls.Add(Me.lbl_status_label)
        Me.Controls.Add(Me.lbl_reselect_last)
        Me.Controls.Add(Me.chk_topmost)
        Me.Controls.Add(Me.cmd_reselect_last)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.chk_keep_selection)
        Me.Controls.Add(Me.cmd_delete_zero_width_traces)
        Me.Controls.Add(Me.rb_square_round)
        Me.Controls.Add(Me.lbl_delete_zero_width_traces)
        Me.Controls.Add(Me.lbl_undo)
        Me.Controls.Add(Me.chk_enable_plane_selection)
        Me.Controls.Add(Me.cmd_undo)
        Me.Controls.Add(Me.lbl_corner_mode)
        Me.Controls.Add(Me.lbl_selection_tools)
        Me.Controls.Add(Me.cmd_quit)
        Me.Controls.Add(Me.chk_round_again)
        Me.Controls.Add(Me.cmd_go)
        Me.Controls.Add(Me.chk_lock_created)
        Me.Controls.Add(Me.txt_info)
        Me.Controls.Add(Me.chk_fix_created)
        Me.Controls.Add(Me.lbl_go_copy_objects)
        Me.Controls.Add(Me.lbl_destination_layers)
        Me.Controls.Add(Me.tc)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Shapester v1.04"
        CType(Me.PadHugTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grp_oversize_mode.ResumeLayout(False)
        Me.panel_broken_toys.ResumeLayout(False)
        Me.panel_hug_pads.ResumeLayout(False)
        Me.panel_hug_pads.PerformLayout()
        Me.tc.ResumeLayout(False)
        Me.tp1.ResumeLayout(False)
        Me.tp1.PerformLayout()
        Me.tp2.ResumeLayout(False)
        Me.tp3.ResumeLayout(False)
        Me.tp3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
