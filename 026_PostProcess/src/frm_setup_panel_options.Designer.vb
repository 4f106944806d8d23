<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_setup_panel_options
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chk_array_fiducials = New System.Windows.Forms.CheckBox()
        Me.rb_breakaway_horizontal = New System.Windows.Forms.RadioButton()
        Me.rb_breakaway_vertical = New System.Windows.Forms.RadioButton()
        Me.chk_breakaway_drills = New System.Windows.Forms.CheckBox()
        Me.chk_tooling_holes = New System.Windows.Forms.CheckBox()
        Me.grp_v_scores = New System.Windows.Forms.GroupBox()
        Me.lbl_vscores_full = New System.Windows.Forms.Label()
        Me.chk_vscore_array_t_f = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_array_t = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_array_r_f = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_array_r = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_array_l_f = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_array_l = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_array_b_f = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_array_b = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_t_f = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_r_f = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_t = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_l_f = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_r = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_b_f = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_l = New System.Windows.Forms.CheckBox()
        Me.chk_vscore_b = New System.Windows.Forms.CheckBox()
        Me.lbl_select_cell = New System.Windows.Forms.Label()
        Me.cbo_select_fiducial_cell = New System.Windows.Forms.ComboBox()
        Me.grp_fiducials = New System.Windows.Forms.GroupBox()
        Me.lbl_select_hole = New System.Windows.Forms.Label()
        Me.cbo_select_tooling_hole = New System.Windows.Forms.ComboBox()
        Me.grp_setup_tooling_holes = New System.Windows.Forms.GroupBox()
        Me.grp_breakaway_holes = New System.Windows.Forms.GroupBox()
        Me.lbl_select_breakaway_hole = New System.Windows.Forms.Label()
        Me.cbo_select_breakaway_hole = New System.Windows.Forms.ComboBox()
        Me.chk_compass = New System.Windows.Forms.CheckBox()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.grp_v_scores.SuspendLayout
        Me.grp_fiducials.SuspendLayout
        Me.grp_setup_tooling_holes.SuspendLayout
        Me.grp_breakaway_holes.SuspendLayout
        Me.SuspendLayout
        '
        'chk_array_fiducials
        '
        Me.chk_array_fiducials.Location = New System.Drawing.Point(17, 19)
        Me.chk_array_fiducials.Name = "chk_array_fiducials"
        Me.chk_array_fiducials.Size = New System.Drawing.Size(124, 20)
        Me.chk_array_fiducials.TabIndex = 59
        Me.chk_array_fiducials.Text = "Array Fiducials"
        Me.chk_array_fiducials.UseVisualStyleBackColor = true
        AddHandler Me.chk_array_fiducials.CheckedChanged, AddressOf Me.Chk_array_fiducialsCheckedChanged
        '
        'rb_breakaway_horizontal
        '
        Me.rb_breakaway_horizontal.Location = New System.Drawing.Point(17, 122)
        Me.rb_breakaway_horizontal.Name = "rb_breakaway_horizontal"
        Me.rb_breakaway_horizontal.Size = New System.Drawing.Size(76, 20)
        Me.rb_breakaway_horizontal.TabIndex = 58
        Me.rb_breakaway_horizontal.TabStop = true
        Me.rb_breakaway_horizontal.Text = "Horizontal"
        Me.rb_breakaway_horizontal.UseVisualStyleBackColor = true
        AddHandler Me.rb_breakaway_horizontal.CheckedChanged, AddressOf Me.Rb_breakaway_horizontalCheckedChanged
        '
        'rb_breakaway_vertical
        '
        Me.rb_breakaway_vertical.Location = New System.Drawing.Point(17, 104)
        Me.rb_breakaway_vertical.Name = "rb_breakaway_vertical"
        Me.rb_breakaway_vertical.Size = New System.Drawing.Size(76, 20)
        Me.rb_breakaway_vertical.TabIndex = 57
        Me.rb_breakaway_vertical.TabStop = true
        Me.rb_breakaway_vertical.Text = "Vertical"
        Me.rb_breakaway_vertical.UseVisualStyleBackColor = true
        AddHandler Me.rb_breakaway_vertical.CheckedChanged, AddressOf Me.Rb_breakaway_verticalCheckedChanged
        '
        'chk_breakaway_drills
        '
        Me.chk_breakaway_drills.Location = New System.Drawing.Point(17, 22)
        Me.chk_breakaway_drills.Name = "chk_breakaway_drills"
        Me.chk_breakaway_drills.Size = New System.Drawing.Size(124, 20)
        Me.chk_breakaway_drills.TabIndex = 56
        Me.chk_breakaway_drills.Text = "Breakaway Drills"
        Me.chk_breakaway_drills.UseVisualStyleBackColor = true
        AddHandler Me.chk_breakaway_drills.CheckedChanged, AddressOf Me.Chk_breakaway_drillsCheckedChanged
        '
        'chk_tooling_holes
        '
        Me.chk_tooling_holes.Location = New System.Drawing.Point(22, 31)
        Me.chk_tooling_holes.Name = "chk_tooling_holes"
        Me.chk_tooling_holes.Size = New System.Drawing.Size(124, 20)
        Me.chk_tooling_holes.TabIndex = 55
        Me.chk_tooling_holes.Text = "Tooling Holes"
        Me.chk_tooling_holes.UseVisualStyleBackColor = true
        AddHandler Me.chk_tooling_holes.CheckedChanged, AddressOf Me.Chk_tooling_holesCheckedChanged
        '
        'grp_v_scores
        '
        Me.grp_v_scores.Controls.Add(Me.lbl_vscores_full)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_array_t_f)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_array_t)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_array_r_f)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_array_r)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_array_l_f)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_array_l)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_array_b_f)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_array_b)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_t_f)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_r_f)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_t)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_l_f)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_r)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_b_f)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_l)
        Me.grp_v_scores.Controls.Add(Me.chk_vscore_b)
        Me.grp_v_scores.Location = New System.Drawing.Point(226, 13)
        Me.grp_v_scores.Name = "grp_v_scores"
        Me.grp_v_scores.Size = New System.Drawing.Size(190, 276)
        Me.grp_v_scores.TabIndex = 60
        Me.grp_v_scores.TabStop = false
        Me.grp_v_scores.Text = "V-Scores"
        '
        'lbl_vscores_full
        '
        Me.lbl_vscores_full.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbl_vscores_full.Location = New System.Drawing.Point(148, 11)
        Me.lbl_vscores_full.Name = "lbl_vscores_full"
        Me.lbl_vscores_full.Size = New System.Drawing.Size(28, 16)
        Me.lbl_vscores_full.TabIndex = 74
        Me.lbl_vscores_full.Text = "Full"
        Me.lbl_vscores_full.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chk_vscore_array_t_f
        '
        Me.chk_vscore_array_t_f.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_array_t_f.Location = New System.Drawing.Point(157, 159)
        Me.chk_vscore_array_t_f.Name = "chk_vscore_array_t_f"
        Me.chk_vscore_array_t_f.Size = New System.Drawing.Size(19, 21)
        Me.chk_vscore_array_t_f.TabIndex = 81
        Me.chk_vscore_array_t_f.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_array_t_f.CheckedChanged, AddressOf Me.Chk_vscore_array_t_fCheckedChanged
        '
        'chk_vscore_array_t
        '
        Me.chk_vscore_array_t.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_array_t.Location = New System.Drawing.Point(12, 159)
        Me.chk_vscore_array_t.Name = "chk_vscore_array_t"
        Me.chk_vscore_array_t.Size = New System.Drawing.Size(114, 21)
        Me.chk_vscore_array_t.TabIndex = 39
        Me.chk_vscore_array_t.Text = "Array Border Top"
        Me.chk_vscore_array_t.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_array_t.CheckedChanged, AddressOf Me.Chk_vscore_array_tCheckedChanged
        '
        'chk_vscore_array_r_f
        '
        Me.chk_vscore_array_r_f.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_array_r_f.Location = New System.Drawing.Point(157, 240)
        Me.chk_vscore_array_r_f.Name = "chk_vscore_array_r_f"
        Me.chk_vscore_array_r_f.Size = New System.Drawing.Size(19, 21)
        Me.chk_vscore_array_r_f.TabIndex = 80
        Me.chk_vscore_array_r_f.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_array_r_f.CheckedChanged, AddressOf Me.Chk_vscore_array_r_fCheckedChanged
        '
        'chk_vscore_array_r
        '
        Me.chk_vscore_array_r.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_array_r.Location = New System.Drawing.Point(12, 240)
        Me.chk_vscore_array_r.Name = "chk_vscore_array_r"
        Me.chk_vscore_array_r.Size = New System.Drawing.Size(139, 21)
        Me.chk_vscore_array_r.TabIndex = 38
        Me.chk_vscore_array_r.Text = "Array Border Right Side"
        Me.chk_vscore_array_r.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_array_r.CheckedChanged, AddressOf Me.Chk_vscore_array_rCheckedChanged
        '
        'chk_vscore_array_l_f
        '
        Me.chk_vscore_array_l_f.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_array_l_f.Location = New System.Drawing.Point(157, 213)
        Me.chk_vscore_array_l_f.Name = "chk_vscore_array_l_f"
        Me.chk_vscore_array_l_f.Size = New System.Drawing.Size(19, 21)
        Me.chk_vscore_array_l_f.TabIndex = 79
        Me.chk_vscore_array_l_f.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_array_l_f.CheckedChanged, AddressOf Me.Chk_vscore_array_l_fCheckedChanged
        '
        'chk_vscore_array_l
        '
        Me.chk_vscore_array_l.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_array_l.Location = New System.Drawing.Point(12, 213)
        Me.chk_vscore_array_l.Name = "chk_vscore_array_l"
        Me.chk_vscore_array_l.Size = New System.Drawing.Size(139, 21)
        Me.chk_vscore_array_l.TabIndex = 37
        Me.chk_vscore_array_l.Text = "Array Border Left Side"
        Me.chk_vscore_array_l.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_array_l.CheckedChanged, AddressOf Me.Chk_vscore_array_lCheckedChanged
        '
        'chk_vscore_array_b_f
        '
        Me.chk_vscore_array_b_f.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_array_b_f.Location = New System.Drawing.Point(157, 186)
        Me.chk_vscore_array_b_f.Name = "chk_vscore_array_b_f"
        Me.chk_vscore_array_b_f.Size = New System.Drawing.Size(19, 21)
        Me.chk_vscore_array_b_f.TabIndex = 78
        Me.chk_vscore_array_b_f.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_array_b_f.CheckedChanged, AddressOf Me.Chk_vscore_array_b_fCheckedChanged
        '
        'chk_vscore_array_b
        '
        Me.chk_vscore_array_b.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_array_b.Location = New System.Drawing.Point(12, 186)
        Me.chk_vscore_array_b.Name = "chk_vscore_array_b"
        Me.chk_vscore_array_b.Size = New System.Drawing.Size(128, 21)
        Me.chk_vscore_array_b.TabIndex = 36
        Me.chk_vscore_array_b.Text = "Array Border Bottom"
        Me.chk_vscore_array_b.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_array_b.CheckedChanged, AddressOf Me.Chk_vscore_array_bCheckedChanged
        '
        'chk_vscore_t_f
        '
        Me.chk_vscore_t_f.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_t_f.Location = New System.Drawing.Point(157, 30)
        Me.chk_vscore_t_f.Name = "chk_vscore_t_f"
        Me.chk_vscore_t_f.Size = New System.Drawing.Size(19, 21)
        Me.chk_vscore_t_f.TabIndex = 77
        Me.chk_vscore_t_f.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_t_f.CheckedChanged, AddressOf Me.Chk_vscore_t_fCheckedChanged
        '
        'chk_vscore_r_f
        '
        Me.chk_vscore_r_f.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_r_f.Location = New System.Drawing.Point(157, 111)
        Me.chk_vscore_r_f.Name = "chk_vscore_r_f"
        Me.chk_vscore_r_f.Size = New System.Drawing.Size(19, 21)
        Me.chk_vscore_r_f.TabIndex = 76
        Me.chk_vscore_r_f.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_r_f.CheckedChanged, AddressOf Me.Chk_vscore_r_fCheckedChanged
        '
        'chk_vscore_t
        '
        Me.chk_vscore_t.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_t.Location = New System.Drawing.Point(12, 30)
        Me.chk_vscore_t.Name = "chk_vscore_t"
        Me.chk_vscore_t.Size = New System.Drawing.Size(114, 21)
        Me.chk_vscore_t.TabIndex = 35
        Me.chk_vscore_t.Text = "Board Top"
        Me.chk_vscore_t.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_t.CheckedChanged, AddressOf Me.Chk_vscore_tCheckedChanged
        '
        'chk_vscore_l_f
        '
        Me.chk_vscore_l_f.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_l_f.Location = New System.Drawing.Point(157, 84)
        Me.chk_vscore_l_f.Name = "chk_vscore_l_f"
        Me.chk_vscore_l_f.Size = New System.Drawing.Size(19, 21)
        Me.chk_vscore_l_f.TabIndex = 75
        Me.chk_vscore_l_f.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_l_f.CheckedChanged, AddressOf Me.Chk_vscore_l_fCheckedChanged
        '
        'chk_vscore_r
        '
        Me.chk_vscore_r.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_r.Location = New System.Drawing.Point(12, 111)
        Me.chk_vscore_r.Name = "chk_vscore_r"
        Me.chk_vscore_r.Size = New System.Drawing.Size(114, 21)
        Me.chk_vscore_r.TabIndex = 34
        Me.chk_vscore_r.Text = "Board Right Side"
        Me.chk_vscore_r.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_r.CheckedChanged, AddressOf Me.Chk_vscore_rCheckedChanged
        '
        'chk_vscore_b_f
        '
        Me.chk_vscore_b_f.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_b_f.Location = New System.Drawing.Point(157, 57)
        Me.chk_vscore_b_f.Name = "chk_vscore_b_f"
        Me.chk_vscore_b_f.Size = New System.Drawing.Size(19, 21)
        Me.chk_vscore_b_f.TabIndex = 74
        Me.chk_vscore_b_f.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_b_f.CheckedChanged, AddressOf Me.Chk_vscore_b_fCheckedChanged
        '
        'chk_vscore_l
        '
        Me.chk_vscore_l.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_l.Location = New System.Drawing.Point(12, 84)
        Me.chk_vscore_l.Name = "chk_vscore_l"
        Me.chk_vscore_l.Size = New System.Drawing.Size(114, 21)
        Me.chk_vscore_l.TabIndex = 33
        Me.chk_vscore_l.Text = "Board Left Side"
        Me.chk_vscore_l.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_l.CheckedChanged, AddressOf Me.Chk_vscore_lCheckedChanged
        '
        'chk_vscore_b
        '
        Me.chk_vscore_b.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.chk_vscore_b.Location = New System.Drawing.Point(12, 57)
        Me.chk_vscore_b.Name = "chk_vscore_b"
        Me.chk_vscore_b.Size = New System.Drawing.Size(114, 21)
        Me.chk_vscore_b.TabIndex = 32
        Me.chk_vscore_b.Text = "Board Bottom"
        Me.chk_vscore_b.UseVisualStyleBackColor = true
        AddHandler Me.chk_vscore_b.CheckedChanged, AddressOf Me.Chk_vscore_bCheckedChanged
        '
        'lbl_select_cell
        '
        Me.lbl_select_cell.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbl_select_cell.Location = New System.Drawing.Point(17, 42)
        Me.lbl_select_cell.Name = "lbl_select_cell"
        Me.lbl_select_cell.Size = New System.Drawing.Size(191, 20)
        Me.lbl_select_cell.TabIndex = 62
        Me.lbl_select_cell.Text = "Select Fiducial Cell"
        Me.lbl_select_cell.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbo_select_fiducial_cell
        '
        Me.cbo_select_fiducial_cell.FormattingEnabled = true
        Me.cbo_select_fiducial_cell.Location = New System.Drawing.Point(17, 65)
        Me.cbo_select_fiducial_cell.Name = "cbo_select_fiducial_cell"
        Me.cbo_select_fiducial_cell.Size = New System.Drawing.Size(168, 21)
        Me.cbo_select_fiducial_cell.TabIndex = 61
        AddHandler Me.cbo_select_fiducial_cell.SelectedIndexChanged, AddressOf Me.Cbo_select_fiducial_cellSelectedIndexChanged
        '
        'grp_fiducials
        '
        Me.grp_fiducials.Controls.Add(Me.chk_array_fiducials)
        Me.grp_fiducials.Controls.Add(Me.cbo_select_fiducial_cell)
        Me.grp_fiducials.Controls.Add(Me.lbl_select_cell)
        Me.grp_fiducials.Location = New System.Drawing.Point(12, 144)
        Me.grp_fiducials.Name = "grp_fiducials"
        Me.grp_fiducials.Size = New System.Drawing.Size(197, 102)
        Me.grp_fiducials.TabIndex = 65
        Me.grp_fiducials.TabStop = false
        Me.grp_fiducials.Text = "Fiducials"
        '
        'lbl_select_hole
        '
        Me.lbl_select_hole.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbl_select_hole.Location = New System.Drawing.Point(22, 59)
        Me.lbl_select_hole.Name = "lbl_select_hole"
        Me.lbl_select_hole.Size = New System.Drawing.Size(158, 16)
        Me.lbl_select_hole.TabIndex = 70
        Me.lbl_select_hole.Text = "Select Tooling Hole Cell:"
        Me.lbl_select_hole.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbo_select_tooling_hole
        '
        Me.cbo_select_tooling_hole.FormattingEnabled = true
        Me.cbo_select_tooling_hole.Location = New System.Drawing.Point(22, 78)
        Me.cbo_select_tooling_hole.Name = "cbo_select_tooling_hole"
        Me.cbo_select_tooling_hole.Size = New System.Drawing.Size(163, 21)
        Me.cbo_select_tooling_hole.TabIndex = 69
        AddHandler Me.cbo_select_tooling_hole.SelectedIndexChanged, AddressOf Me.Cbo_select_tooling_holeSelectedIndexChanged
        '
        'grp_setup_tooling_holes
        '
        Me.grp_setup_tooling_holes.Controls.Add(Me.chk_tooling_holes)
        Me.grp_setup_tooling_holes.Controls.Add(Me.lbl_select_hole)
        Me.grp_setup_tooling_holes.Controls.Add(Me.cbo_select_tooling_hole)
        Me.grp_setup_tooling_holes.Location = New System.Drawing.Point(12, 13)
        Me.grp_setup_tooling_holes.Name = "grp_setup_tooling_holes"
        Me.grp_setup_tooling_holes.Size = New System.Drawing.Size(197, 114)
        Me.grp_setup_tooling_holes.TabIndex = 72
        Me.grp_setup_tooling_holes.TabStop = false
        Me.grp_setup_tooling_holes.Text = "Tooling Holes"
        '
        'grp_breakaway_holes
        '
        Me.grp_breakaway_holes.Controls.Add(Me.rb_breakaway_vertical)
        Me.grp_breakaway_holes.Controls.Add(Me.rb_breakaway_horizontal)
        Me.grp_breakaway_holes.Controls.Add(Me.lbl_select_breakaway_hole)
        Me.grp_breakaway_holes.Controls.Add(Me.cbo_select_breakaway_hole)
        Me.grp_breakaway_holes.Controls.Add(Me.chk_breakaway_drills)
        Me.grp_breakaway_holes.Location = New System.Drawing.Point(12, 274)
        Me.grp_breakaway_holes.Name = "grp_breakaway_holes"
        Me.grp_breakaway_holes.Size = New System.Drawing.Size(197, 160)
        Me.grp_breakaway_holes.TabIndex = 73
        Me.grp_breakaway_holes.TabStop = false
        Me.grp_breakaway_holes.Text = "Breakaway Holes"
        '
        'lbl_select_breakaway_hole
        '
        Me.lbl_select_breakaway_hole.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lbl_select_breakaway_hole.Location = New System.Drawing.Point(17, 49)
        Me.lbl_select_breakaway_hole.Name = "lbl_select_breakaway_hole"
        Me.lbl_select_breakaway_hole.Size = New System.Drawing.Size(163, 16)
        Me.lbl_select_breakaway_hole.TabIndex = 76
        Me.lbl_select_breakaway_hole.Text = "Select Breakaway Hole Cell:"
        Me.lbl_select_breakaway_hole.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cbo_select_breakaway_hole
        '
        Me.cbo_select_breakaway_hole.FormattingEnabled = true
        Me.cbo_select_breakaway_hole.Location = New System.Drawing.Point(17, 68)
        Me.cbo_select_breakaway_hole.Name = "cbo_select_breakaway_hole"
        Me.cbo_select_breakaway_hole.Size = New System.Drawing.Size(163, 21)
        Me.cbo_select_breakaway_hole.TabIndex = 75
        AddHandler Me.cbo_select_breakaway_hole.SelectedIndexChanged, AddressOf Me.Cbo_select_breakaway_holeSelectedIndexChanged
        '
        'chk_compass
        '
        Me.chk_compass.Location = New System.Drawing.Point(242, 414)
        Me.chk_compass.Name = "chk_compass"
        Me.chk_compass.Size = New System.Drawing.Size(124, 20)
        Me.chk_compass.TabIndex = 57
        Me.chk_compass.Text = "Compass"
        Me.chk_compass.UseVisualStyleBackColor = true
        AddHandler Me.chk_compass.CheckedChanged, AddressOf Me.Chk_compassCheckedChanged
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(-3, -1)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 188
        AddHandler Me.lbl_get_label_images.Click, AddressOf Me.Lbl_get_label_imagesClick
        '
        'frm_setup_panel_options
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(426, 443)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.grp_breakaway_holes)
        Me.Controls.Add(Me.grp_setup_tooling_holes)
        Me.Controls.Add(Me.grp_fiducials)
        Me.Controls.Add(Me.grp_v_scores)
        Me.Controls.Add(Me.chk_compass)
        Me.Name = "frm_setup_panel_options"
        Me.Text = "Panel Setup Options"
        AddHandler Load, AddressOf Me.Frm_setup_panel_optionsLoad
        Me.grp_v_scores.ResumeLayout(false)
        Me.grp_fiducials.ResumeLayout(false)
        Me.grp_setup_tooling_holes.ResumeLayout(false)
        Me.grp_breakaway_holes.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub

    Private lbl_get_label_images As Label
    Public chk_vscore_b_f As CheckBox
    Public chk_vscore_l_f As CheckBox
    Public chk_vscore_r_f As CheckBox
    Public chk_vscore_t_f As CheckBox
    Public chk_vscore_array_b_f As CheckBox
    Public chk_vscore_array_l_f As CheckBox
    Public chk_vscore_array_r_f As CheckBox
    Public chk_vscore_array_t_f As CheckBox
    Private lbl_vscores_full As Label
    Public chk_compass As CheckBox
    Private grp_breakaway_holes As GroupBox
    Private lbl_select_breakaway_hole As Label
    Public cbo_select_breakaway_hole As ComboBox
    Public cbo_select_tooling_hole As ComboBox
    Private grp_setup_tooling_holes As GroupBox
    Private lbl_select_hole As Label
    Public cbo_select_fiducial_cell As ComboBox
    Private grp_fiducials As GroupBox
    Private lbl_select_cell As Label
    Public chk_vscore_array_b As CheckBox
    Public chk_vscore_array_l As CheckBox
    Public chk_vscore_array_r As CheckBox
    Public chk_vscore_array_t As CheckBox
    Public chk_vscore_t As CheckBox
    Public chk_vscore_r As CheckBox
    Public chk_vscore_l As CheckBox
    Public chk_vscore_b As CheckBox
    Private grp_v_scores As GroupBox
    Public chk_tooling_holes As CheckBox
    Public chk_breakaway_drills As CheckBox
    Public rb_breakaway_vertical As RadioButton
    Public rb_breakaway_horizontal As RadioButton
    Public chk_array_fiducials As CheckBox
End Class
