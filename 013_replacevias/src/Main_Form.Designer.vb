Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog()
        Me.cbo_select_via = New System.Windows.Forms.ComboBox()
        Me.lbl_choose_via = New System.Windows.Forms.Label()
        Me.lbl_replace_vias = New System.Windows.Forms.Label()
        Me.replace_vias = New System.Windows.Forms.Button()
        Me.lbl_status_lbl = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.cmd_change_net = New System.Windows.Forms.Button()
        Me.lbl_change_net = New System.Windows.Forms.Label()
        Me.cbo_select_new_net = New System.Windows.Forms.ComboBox()
        Me.lbl_select_new_net = New System.Windows.Forms.Label()
        Me.cbo_no_sm_clearance = New System.Windows.Forms.ComboBox()
        Me.lbl_no_sm_clearance = New System.Windows.Forms.Label()
        Me.cbo_sm_clearance_top = New System.Windows.Forms.ComboBox()
        Me.lbl_sm_clearance_top = New System.Windows.Forms.Label()
        Me.cbo_sm_clearance_both = New System.Windows.Forms.ComboBox()
        Me.lbl_sm_clearance_both = New System.Windows.Forms.Label()
        Me.cbo_sm_clearance_bottom = New System.Windows.Forms.ComboBox()
        Me.lbl_sm_clearance_bottom = New System.Windows.Forms.Label()
        Me.lbl_vias_used_in_design = New System.Windows.Forms.Label()
        Me.lbl_replacement_options = New System.Windows.Forms.Label()
        Me.cbo_vias_used = New System.Windows.Forms.ComboBox()
        Me.grp_global_via_replacement = New System.Windows.Forms.GroupBox()
        Me.lbl_load_setup = New System.Windows.Forms.Label()
        Me.lbl_save_setup = New System.Windows.Forms.Label()
        Me.cmd_load_setup = New System.Windows.Forms.Button()
        Me.cmd_save_setup = New System.Windows.Forms.Button()
        Me.cmd_replace_all_vias = New System.Windows.Forms.Button()
        Me.lbl_replace_all_vias = New System.Windows.Forms.Label()
        Me.cmd_create_via_replacement_set = New System.Windows.Forms.Button()
        Me.lbl_create_via_replacement_set = New System.Windows.Forms.Label()
        Me.cmd_change_mtg_hole_net = New System.Windows.Forms.Button()
        Me.lbl_change_mtg_hole_net = New System.Windows.Forms.Label()
        Me.cmd_exit = New System.Windows.Forms.Button()
        Me.cbo_autoselect_vias = New System.Windows.Forms.ComboBox()
        Me.lbl_autoselect_vias = New System.Windows.Forms.Label()
        Me.cbo_span_to_select = New System.Windows.Forms.ComboBox()
        Me.lbl_span_to_select = New System.Windows.Forms.Label()
        Me.lbl_span_to_replace = New System.Windows.Forms.Label()
        Me.cbo_span_to_replace = New System.Windows.Forms.ComboBox()
        Me.cmd_select_all_vias_in_a_span = New System.Windows.Forms.Button()
        Me.lbl_select_all_vias_in_a_span = New System.Windows.Forms.Label()
        Me.grp_global_via_replacement.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'cbo_select_via
        '
        Me.cbo_select_via.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_select_via.FormattingEnabled = True
        Me.cbo_select_via.Location = New System.Drawing.Point(209, 67)
        Me.cbo_select_via.Name = "cbo_select_via"
        Me.cbo_select_via.Size = New System.Drawing.Size(253, 24)
        Me.cbo_select_via.TabIndex = 64
        '
        'lbl_choose_via
        '
        Me.lbl_choose_via.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_choose_via.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_choose_via.Location = New System.Drawing.Point(52, 65)
        Me.lbl_choose_via.Name = "lbl_choose_via"
        Me.lbl_choose_via.Size = New System.Drawing.Size(151, 20)
        Me.lbl_choose_via.TabIndex = 63
        Me.lbl_choose_via.Text = "Select a Replacement Via"
        Me.lbl_choose_via.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_replace_vias
        '
        Me.lbl_replace_vias.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_replace_vias.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_replace_vias.Location = New System.Drawing.Point(66, 101)
        Me.lbl_replace_vias.Name = "lbl_replace_vias"
        Me.lbl_replace_vias.Size = New System.Drawing.Size(338, 20)
        Me.lbl_replace_vias.TabIndex = 66
        Me.lbl_replace_vias.Text = "Replace selected board Vias with the Replacement Via"
        Me.lbl_replace_vias.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'replace_vias
        '
        Me.replace_vias.Location = New System.Drawing.Point(21, 101)
        Me.replace_vias.Name = "replace_vias"
        Me.replace_vias.Size = New System.Drawing.Size(40, 20)
        Me.replace_vias.TabIndex = 67
        Me.replace_vias.UseVisualStyleBackColor = True
        '
        'lbl_status_lbl
        '
        Me.lbl_status_lbl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_status_lbl.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_status_lbl.Location = New System.Drawing.Point(7, 568)
        Me.lbl_status_lbl.Name = "lbl_status_lbl"
        Me.lbl_status_lbl.Size = New System.Drawing.Size(45, 20)
        Me.lbl_status_lbl.TabIndex = 68
        Me.lbl_status_lbl.Text = "Status:"
        Me.lbl_status_lbl.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_status
        '
        Me.lbl_status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_status.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_status.Location = New System.Drawing.Point(52, 568)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(315, 20)
        Me.lbl_status.TabIndex = 68
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pb_status
        '
        Me.pb_status.Location = New System.Drawing.Point(7, 591)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(424, 10)
        Me.pb_status.TabIndex = 70
        '
        'cmd_change_net
        '
        Me.cmd_change_net.Location = New System.Drawing.Point(21, 174)
        Me.cmd_change_net.Name = "cmd_change_net"
        Me.cmd_change_net.Size = New System.Drawing.Size(40, 20)
        Me.cmd_change_net.TabIndex = 74
        Me.cmd_change_net.UseVisualStyleBackColor = True
        '
        'lbl_change_net
        '
        Me.lbl_change_net.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_change_net.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_change_net.Location = New System.Drawing.Point(62, 174)
        Me.lbl_change_net.Name = "lbl_change_net"
        Me.lbl_change_net.Size = New System.Drawing.Size(111, 20)
        Me.lbl_change_net.TabIndex = 73
        Me.lbl_change_net.Text = "Change Via Net"
        Me.lbl_change_net.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbo_select_new_net
        '
        Me.cbo_select_new_net.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_select_new_net.FormattingEnabled = True
        Me.cbo_select_new_net.Location = New System.Drawing.Point(103, 142)
        Me.cbo_select_new_net.Name = "cbo_select_new_net"
        Me.cbo_select_new_net.Size = New System.Drawing.Size(315, 24)
        Me.cbo_select_new_net.TabIndex = 72
        '
        'lbl_select_new_net
        '
        Me.lbl_select_new_net.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_select_new_net.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_select_new_net.Location = New System.Drawing.Point(8, 142)
        Me.lbl_select_new_net.Name = "lbl_select_new_net"
        Me.lbl_select_new_net.Size = New System.Drawing.Size(94, 20)
        Me.lbl_select_new_net.TabIndex = 71
        Me.lbl_select_new_net.Text = "Select New Net"
        Me.lbl_select_new_net.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbo_no_sm_clearance
        '
        Me.cbo_no_sm_clearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_no_sm_clearance.FormattingEnabled = True
        Me.cbo_no_sm_clearance.Location = New System.Drawing.Point(3, 110)
        Me.cbo_no_sm_clearance.Name = "cbo_no_sm_clearance"
        Me.cbo_no_sm_clearance.Size = New System.Drawing.Size(230, 24)
        Me.cbo_no_sm_clearance.TabIndex = 76
        '
        'lbl_no_sm_clearance
        '
        Me.lbl_no_sm_clearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_no_sm_clearance.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_no_sm_clearance.Location = New System.Drawing.Point(240, 110)
        Me.lbl_no_sm_clearance.Name = "lbl_no_sm_clearance"
        Me.lbl_no_sm_clearance.Size = New System.Drawing.Size(121, 20)
        Me.lbl_no_sm_clearance.TabIndex = 75
        Me.lbl_no_sm_clearance.Text = "No SM clearance "
        Me.lbl_no_sm_clearance.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbo_sm_clearance_top
        '
        Me.cbo_sm_clearance_top.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_sm_clearance_top.FormattingEnabled = True
        Me.cbo_sm_clearance_top.Location = New System.Drawing.Point(3, 140)
        Me.cbo_sm_clearance_top.Name = "cbo_sm_clearance_top"
        Me.cbo_sm_clearance_top.Size = New System.Drawing.Size(230, 24)
        Me.cbo_sm_clearance_top.TabIndex = 78
        '
        'lbl_sm_clearance_top
        '
        Me.lbl_sm_clearance_top.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sm_clearance_top.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_sm_clearance_top.Location = New System.Drawing.Point(240, 140)
        Me.lbl_sm_clearance_top.Name = "lbl_sm_clearance_top"
        Me.lbl_sm_clearance_top.Size = New System.Drawing.Size(122, 20)
        Me.lbl_sm_clearance_top.TabIndex = 77
        Me.lbl_sm_clearance_top.Text = "SM clearance top"
        Me.lbl_sm_clearance_top.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbo_sm_clearance_both
        '
        Me.cbo_sm_clearance_both.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_sm_clearance_both.FormattingEnabled = True
        Me.cbo_sm_clearance_both.Location = New System.Drawing.Point(3, 200)
        Me.cbo_sm_clearance_both.Name = "cbo_sm_clearance_both"
        Me.cbo_sm_clearance_both.Size = New System.Drawing.Size(230, 24)
        Me.cbo_sm_clearance_both.TabIndex = 80
        '
        'lbl_sm_clearance_both
        '
        Me.lbl_sm_clearance_both.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sm_clearance_both.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_sm_clearance_both.Location = New System.Drawing.Point(240, 200)
        Me.lbl_sm_clearance_both.Name = "lbl_sm_clearance_both"
        Me.lbl_sm_clearance_both.Size = New System.Drawing.Size(175, 20)
        Me.lbl_sm_clearance_both.TabIndex = 79
        Me.lbl_sm_clearance_both.Text = "SM clearance top and bottom"
        Me.lbl_sm_clearance_both.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbo_sm_clearance_bottom
        '
        Me.cbo_sm_clearance_bottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_sm_clearance_bottom.FormattingEnabled = True
        Me.cbo_sm_clearance_bottom.Location = New System.Drawing.Point(3, 170)
        Me.cbo_sm_clearance_bottom.Name = "cbo_sm_clearance_bottom"
        Me.cbo_sm_clearance_bottom.Size = New System.Drawing.Size(230, 24)
        Me.cbo_sm_clearance_bottom.TabIndex = 82
        '
        'lbl_sm_clearance_bottom
        '
        Me.lbl_sm_clearance_bottom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sm_clearance_bottom.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_sm_clearance_bottom.Location = New System.Drawing.Point(240, 170)
        Me.lbl_sm_clearance_bottom.Name = "lbl_sm_clearance_bottom"
        Me.lbl_sm_clearance_bottom.Size = New System.Drawing.Size(129, 20)
        Me.lbl_sm_clearance_bottom.TabIndex = 81
        Me.lbl_sm_clearance_bottom.Text = "SM clearance bottom"
        Me.lbl_sm_clearance_bottom.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_vias_used_in_design
        '
        Me.lbl_vias_used_in_design.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_vias_used_in_design.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_vias_used_in_design.Location = New System.Drawing.Point(5, 25)
        Me.lbl_vias_used_in_design.Name = "lbl_vias_used_in_design"
        Me.lbl_vias_used_in_design.Size = New System.Drawing.Size(135, 20)
        Me.lbl_vias_used_in_design.TabIndex = 83
        Me.lbl_vias_used_in_design.Text = "Vias Used in Design:"
        Me.lbl_vias_used_in_design.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_replacement_options
        '
        Me.lbl_replacement_options.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_replacement_options.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_replacement_options.Location = New System.Drawing.Point(5, 85)
        Me.lbl_replacement_options.Name = "lbl_replacement_options"
        Me.lbl_replacement_options.Size = New System.Drawing.Size(135, 20)
        Me.lbl_replacement_options.TabIndex = 85
        Me.lbl_replacement_options.Text = "Replacement Options:"
        Me.lbl_replacement_options.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbo_vias_used
        '
        Me.cbo_vias_used.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_vias_used.FormattingEnabled = True
        Me.cbo_vias_used.Location = New System.Drawing.Point(3, 50)
        Me.cbo_vias_used.Name = "cbo_vias_used"
        Me.cbo_vias_used.Size = New System.Drawing.Size(230, 24)
        Me.cbo_vias_used.TabIndex = 86
        '
        'grp_global_via_replacement
        '
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_load_setup)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_save_setup)
        Me.grp_global_via_replacement.Controls.Add(Me.cmd_load_setup)
        Me.grp_global_via_replacement.Controls.Add(Me.cmd_save_setup)
        Me.grp_global_via_replacement.Controls.Add(Me.cmd_replace_all_vias)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_replace_all_vias)
        Me.grp_global_via_replacement.Controls.Add(Me.cmd_create_via_replacement_set)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_create_via_replacement_set)
        Me.grp_global_via_replacement.Controls.Add(Me.cbo_vias_used)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_no_sm_clearance)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_replacement_options)
        Me.grp_global_via_replacement.Controls.Add(Me.cbo_no_sm_clearance)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_vias_used_in_design)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_sm_clearance_top)
        Me.grp_global_via_replacement.Controls.Add(Me.cbo_sm_clearance_bottom)
        Me.grp_global_via_replacement.Controls.Add(Me.cbo_sm_clearance_top)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_sm_clearance_bottom)
        Me.grp_global_via_replacement.Controls.Add(Me.lbl_sm_clearance_both)
        Me.grp_global_via_replacement.Controls.Add(Me.cbo_sm_clearance_both)
        Me.grp_global_via_replacement.ForeColor = System.Drawing.Color.DarkBlue
        Me.grp_global_via_replacement.Location = New System.Drawing.Point(11, 242)
        Me.grp_global_via_replacement.Name = "grp_global_via_replacement"
        Me.grp_global_via_replacement.Size = New System.Drawing.Size(420, 305)
        Me.grp_global_via_replacement.TabIndex = 87
        Me.grp_global_via_replacement.TabStop = False
        Me.grp_global_via_replacement.Text = "Global Via Replacement"
        '
        'lbl_load_setup
        '
        Me.lbl_load_setup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_load_setup.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_load_setup.Location = New System.Drawing.Point(335, 270)
        Me.lbl_load_setup.Name = "lbl_load_setup"
        Me.lbl_load_setup.Size = New System.Drawing.Size(75, 20)
        Me.lbl_load_setup.TabIndex = 94
        Me.lbl_load_setup.Text = "Load Setup"
        Me.lbl_load_setup.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_save_setup
        '
        Me.lbl_save_setup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_save_setup.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_save_setup.Location = New System.Drawing.Point(335, 235)
        Me.lbl_save_setup.Name = "lbl_save_setup"
        Me.lbl_save_setup.Size = New System.Drawing.Size(75, 20)
        Me.lbl_save_setup.TabIndex = 93
        Me.lbl_save_setup.Text = "Save Setup"
        Me.lbl_save_setup.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_load_setup
        '
        Me.cmd_load_setup.Location = New System.Drawing.Point(295, 265)
        Me.cmd_load_setup.Name = "cmd_load_setup"
        Me.cmd_load_setup.Size = New System.Drawing.Size(35, 25)
        Me.cmd_load_setup.TabIndex = 92
        Me.cmd_load_setup.UseVisualStyleBackColor = True
        '
        'cmd_save_setup
        '
        Me.cmd_save_setup.Location = New System.Drawing.Point(295, 235)
        Me.cmd_save_setup.Name = "cmd_save_setup"
        Me.cmd_save_setup.Size = New System.Drawing.Size(35, 25)
        Me.cmd_save_setup.TabIndex = 91
        Me.cmd_save_setup.UseVisualStyleBackColor = True
        '
        'cmd_replace_all_vias
        '
        Me.cmd_replace_all_vias.Location = New System.Drawing.Point(3, 240)
        Me.cmd_replace_all_vias.Name = "cmd_replace_all_vias"
        Me.cmd_replace_all_vias.Size = New System.Drawing.Size(35, 25)
        Me.cmd_replace_all_vias.TabIndex = 90
        Me.cmd_replace_all_vias.UseVisualStyleBackColor = True
        '
        'lbl_replace_all_vias
        '
        Me.lbl_replace_all_vias.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_replace_all_vias.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_replace_all_vias.Location = New System.Drawing.Point(50, 240)
        Me.lbl_replace_all_vias.Name = "lbl_replace_all_vias"
        Me.lbl_replace_all_vias.Size = New System.Drawing.Size(185, 30)
        Me.lbl_replace_all_vias.TabIndex = 89
        Me.lbl_replace_all_vias.Text = "Replace All Board Vias with via replacement sets"
        Me.lbl_replace_all_vias.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_create_via_replacement_set
        '
        Me.cmd_create_via_replacement_set.Location = New System.Drawing.Point(245, 50)
        Me.cmd_create_via_replacement_set.Name = "cmd_create_via_replacement_set"
        Me.cmd_create_via_replacement_set.Size = New System.Drawing.Size(35, 25)
        Me.cmd_create_via_replacement_set.TabIndex = 88
        Me.cmd_create_via_replacement_set.UseVisualStyleBackColor = True
        '
        'lbl_create_via_replacement_set
        '
        Me.lbl_create_via_replacement_set.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_create_via_replacement_set.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_create_via_replacement_set.Location = New System.Drawing.Point(285, 25)
        Me.lbl_create_via_replacement_set.Name = "lbl_create_via_replacement_set"
        Me.lbl_create_via_replacement_set.Size = New System.Drawing.Size(125, 80)
        Me.lbl_create_via_replacement_set.TabIndex = 87
        Me.lbl_create_via_replacement_set.Text = "Create Via Replacement Set with selected board via and replacement options"
        Me.lbl_create_via_replacement_set.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_change_mtg_hole_net
        '
        Me.cmd_change_mtg_hole_net.Location = New System.Drawing.Point(21, 204)
        Me.cmd_change_mtg_hole_net.Name = "cmd_change_mtg_hole_net"
        Me.cmd_change_mtg_hole_net.Size = New System.Drawing.Size(40, 20)
        Me.cmd_change_mtg_hole_net.TabIndex = 89
        Me.cmd_change_mtg_hole_net.UseVisualStyleBackColor = True
        '
        'lbl_change_mtg_hole_net
        '
        Me.lbl_change_mtg_hole_net.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_change_mtg_hole_net.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_change_mtg_hole_net.Location = New System.Drawing.Point(62, 204)
        Me.lbl_change_mtg_hole_net.Name = "lbl_change_mtg_hole_net"
        Me.lbl_change_mtg_hole_net.Size = New System.Drawing.Size(168, 20)
        Me.lbl_change_mtg_hole_net.TabIndex = 88
        Me.lbl_change_mtg_hole_net.Text = "Change Mounting Hole Net"
        Me.lbl_change_mtg_hole_net.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_exit
        '
        Me.cmd_exit.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_exit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_exit.ForeColor = System.Drawing.Color.White
        Me.cmd_exit.Location = New System.Drawing.Point(373, 565)
        Me.cmd_exit.Name = "cmd_exit"
        Me.cmd_exit.Size = New System.Drawing.Size(58, 25)
        Me.cmd_exit.TabIndex = 90
        Me.cmd_exit.Text = "E X I T"
        Me.cmd_exit.UseVisualStyleBackColor = False
        '
        'cbo_autoselect_vias
        '
        Me.cbo_autoselect_vias.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_autoselect_vias.FormattingEnabled = True
        Me.cbo_autoselect_vias.Location = New System.Drawing.Point(209, 37)
        Me.cbo_autoselect_vias.Name = "cbo_autoselect_vias"
        Me.cbo_autoselect_vias.Size = New System.Drawing.Size(253, 24)
        Me.cbo_autoselect_vias.TabIndex = 92
        '
        'lbl_autoselect_vias
        '
        Me.lbl_autoselect_vias.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_autoselect_vias.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_autoselect_vias.Location = New System.Drawing.Point(11, 36)
        Me.lbl_autoselect_vias.Name = "lbl_autoselect_vias"
        Me.lbl_autoselect_vias.Size = New System.Drawing.Size(218, 20)
        Me.lbl_autoselect_vias.TabIndex = 91
        Me.lbl_autoselect_vias.Text = "Auto-Select Vias with this Padstack:"
        Me.lbl_autoselect_vias.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbo_span_to_select
        '
        Me.cbo_span_to_select.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_span_to_select.FormattingEnabled = True
        Me.cbo_span_to_select.Location = New System.Drawing.Point(639, 37)
        Me.cbo_span_to_select.Name = "cbo_span_to_select"
        Me.cbo_span_to_select.Size = New System.Drawing.Size(96, 24)
        Me.cbo_span_to_select.TabIndex = 93
        '
        'lbl_span_to_select
        '
        Me.lbl_span_to_select.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_span_to_select.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_span_to_select.Location = New System.Drawing.Point(544, 39)
        Me.lbl_span_to_select.Name = "lbl_span_to_select"
        Me.lbl_span_to_select.Size = New System.Drawing.Size(94, 20)
        Me.lbl_span_to_select.TabIndex = 94
        Me.lbl_span_to_select.Text = "Span to Select"
        Me.lbl_span_to_select.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_span_to_replace
        '
        Me.lbl_span_to_replace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_span_to_replace.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_span_to_replace.Location = New System.Drawing.Point(468, 69)
        Me.lbl_span_to_replace.Name = "lbl_span_to_replace"
        Me.lbl_span_to_replace.Size = New System.Drawing.Size(170, 20)
        Me.lbl_span_to_replace.TabIndex = 96
        Me.lbl_span_to_replace.Text = "Span for Replacement Vias"
        Me.lbl_span_to_replace.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbo_span_to_replace
        '
        Me.cbo_span_to_replace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbo_span_to_replace.FormattingEnabled = True
        Me.cbo_span_to_replace.Location = New System.Drawing.Point(639, 67)
        Me.cbo_span_to_replace.Name = "cbo_span_to_replace"
        Me.cbo_span_to_replace.Size = New System.Drawing.Size(96, 24)
        Me.cbo_span_to_replace.TabIndex = 95
        '
        'cmd_select_all_vias_in_a_span
        '
        Me.cmd_select_all_vias_in_a_span.Location = New System.Drawing.Point(21, 12)
        Me.cmd_select_all_vias_in_a_span.Name = "cmd_select_all_vias_in_a_span"
        Me.cmd_select_all_vias_in_a_span.Size = New System.Drawing.Size(40, 20)
        Me.cmd_select_all_vias_in_a_span.TabIndex = 98
        Me.cmd_select_all_vias_in_a_span.UseVisualStyleBackColor = True
        '
        'lbl_select_all_vias_in_a_span
        '
        Me.lbl_select_all_vias_in_a_span.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_select_all_vias_in_a_span.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_select_all_vias_in_a_span.Location = New System.Drawing.Point(66, 12)
        Me.lbl_select_all_vias_in_a_span.Name = "lbl_select_all_vias_in_a_span"
        Me.lbl_select_all_vias_in_a_span.Size = New System.Drawing.Size(146, 20)
        Me.lbl_select_all_vias_in_a_span.TabIndex = 97
        Me.lbl_select_all_vias_in_a_span.Text = "Select all Vias in a Span"
        Me.lbl_select_all_vias_in_a_span.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(746, 603)
        Me.Controls.Add(Me.cmd_select_all_vias_in_a_span)
        Me.Controls.Add(Me.lbl_select_all_vias_in_a_span)
        Me.Controls.Add(Me.lbl_span_to_replace)
        Me.Controls.Add(Me.cbo_span_to_replace)
        Me.Controls.Add(Me.lbl_span_to_select)
        Me.Controls.Add(Me.cbo_span_to_select)
        Me.Controls.Add(Me.cbo_autoselect_vias)
        Me.Controls.Add(Me.lbl_autoselect_vias)
        Me.Controls.Add(Me.cmd_exit)
        Me.Controls.Add(Me.cmd_change_mtg_hole_net)
        Me.Controls.Add(Me.lbl_change_mtg_hole_net)
        Me.Controls.Add(Me.grp_global_via_replacement)
        Me.Controls.Add(Me.cmd_change_net)
        Me.Controls.Add(Me.lbl_change_net)
        Me.Controls.Add(Me.cbo_select_new_net)
        Me.Controls.Add(Me.lbl_select_new_net)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.lbl_status_lbl)
        Me.Controls.Add(Me.replace_vias)
        Me.Controls.Add(Me.lbl_replace_vias)
        Me.Controls.Add(Me.cbo_select_via)
        Me.Controls.Add(Me.lbl_choose_via)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Replace Vias v1.01"
        Me.grp_global_via_replacement.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public lbl_load_setup As Label
    Private WithEvents cmd_save_setup As Button
    Private WithEvents cmd_load_setup As Button
    Public lbl_save_setup As Label
    Public lbl_create_via_replacement_set As Label
    Private WithEvents cmd_create_via_replacement_set As Button
    Public lbl_replace_all_vias As Label
    Private WithEvents cmd_replace_all_vias As Button
    Private WithEvents grp_global_via_replacement As GroupBox
    Private WithEvents cbo_vias_used As ComboBox
    Public lbl_replacement_options As Label
    Public lbl_vias_used_in_design As Label
    Public lbl_sm_clearance_bottom As Label
    Private WithEvents cbo_sm_clearance_bottom As ComboBox
    Public lbl_sm_clearance_both As Label
    Private WithEvents cbo_sm_clearance_both As ComboBox
    Public lbl_sm_clearance_top As Label
    Private WithEvents cbo_sm_clearance_top As ComboBox
    Public lbl_no_sm_clearance As Label
    Private WithEvents cbo_no_sm_clearance As ComboBox
    Public lbl_select_new_net As Label
    Private WithEvents cbo_select_new_net As ComboBox
    Public lbl_change_net As Label
    Private WithEvents cmd_change_net As Button
    Private WithEvents pb_status As ProgressBar
    Public lbl_status As Label
    Public lbl_status_lbl As Label
    Private WithEvents replace_vias As Button
    Public lbl_replace_vias As Label
    Public lbl_choose_via As Label
    Private WithEvents cbo_select_via As ComboBox
    Public WithEvents dlg_folder As FolderBrowserDialog
    Public WithEvents dlg_open As OpenFileDialog
    Public WithEvents dlg_save As SaveFileDialog
    Private WithEvents cmd_change_mtg_hole_net As Button
    Public WithEvents lbl_change_mtg_hole_net As Label
    Private WithEvents cmd_exit As Button
    Private WithEvents cbo_autoselect_vias As ComboBox
    Public WithEvents lbl_autoselect_vias As Label
    Private WithEvents cbo_span_to_select As ComboBox
    Public WithEvents lbl_span_to_select As Label
    Public WithEvents lbl_span_to_replace As Label
    Private WithEvents cbo_span_to_replace As ComboBox
    Private WithEvents cmd_select_all_vias_in_a_span As Button
    Public WithEvents lbl_select_all_vias_in_a_span As Label
End Class
