<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.btn_close = New System.Windows.Forms.Button()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.pcb_pn = New System.Windows.Forms.TextBox()
        Me.pcb_fab_drawing = New System.Windows.Forms.TextBox()
        Me.pcb_designer = New System.Windows.Forms.TextBox()
        Me.description = New System.Windows.Forms.TextBox()
        Me.engineer = New System.Windows.Forms.TextBox()
        Me.pcb_fab_drawing_rev = New System.Windows.Forms.TextBox()
        Me.pcb_pn_rev = New System.Windows.Forms.TextBox()
        Me.lbl_pcb_material = New System.Windows.Forms.Label()
        Me.lbl_pcb_dir = New System.Windows.Forms.Label()
        Me.lbl_pcb_designer = New System.Windows.Forms.Label()
        Me.lbl_description = New System.Windows.Forms.Label()
        Me.lbl_engineer = New System.Windows.Forms.Label()
        Me.lbl_pcb_dir_rev = New System.Windows.Forms.Label()
        Me.lbl_pcb_material_rev = New System.Windows.Forms.Label()
        Me.grp_design_packet = New System.Windows.Forms.GroupBox()
        Me.lbl_itar_ear = New System.Windows.Forms.Label()
        Me.itar_ear = New System.Windows.Forms.TextBox()
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.lbl_create_verify_directories = New System.Windows.Forms.Label()
        Me.lbl_create_gerber_setup = New System.Windows.Forms.Label()
        Me.cmd_create_gerber_setup = New System.Windows.Forms.Button()
        Me.cmd_create_characterization_file = New System.Windows.Forms.Button()
        Me.lbl_create_characterization_file = New System.Windows.Forms.Label()
        Me.cmd_create_readme = New System.Windows.Forms.Button()
        Me.lbl_create_readme = New System.Windows.Forms.Label()
        Me.cmd_export_ipcd356 = New System.Windows.Forms.Button()
        Me.lbl_export_ipcd356 = New System.Windows.Forms.Label()
        Me.cmd_exp_silkscreen_generator = New System.Windows.Forms.Button()
        Me.lbl_exp_silkscreen_generator = New System.Windows.Forms.Label()
        Me.cmd_fab_silkscreen_generator = New System.Windows.Forms.Button()
        Me.lbl_fab_output_silkscreen_generator = New System.Windows.Forms.Label()
        Me.cmd_fab_output_gerber = New System.Windows.Forms.Button()
        Me.lbl_fab_output_gerber = New System.Windows.Forms.Label()
        Me.cmd_fablink_output_ncdrill = New System.Windows.Forms.Button()
        Me.lbl_fablink_output_ncdrill = New System.Windows.Forms.Label()
        Me.cmd_zip_output_files = New System.Windows.Forms.Button()
        Me.lbl_zip_output_files = New System.Windows.Forms.Label()
        Me.lbl_add_legend = New System.Windows.Forms.Label()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.cmd_create_verify_directories = New System.Windows.Forms.Button()
        Me.cmd_add_legend = New System.Windows.Forms.Button()
        Me.cmd_clear_panel = New System.Windows.Forms.Button()
        Me.lbl_clear_panel = New System.Windows.Forms.Label()
        Me.cmd_clear_legend_area = New System.Windows.Forms.Button()
        Me.lbl_clear_legend_area = New System.Windows.Forms.Label()
        Me.lbl_update_panel = New System.Windows.Forms.Label()
        Me.cmd_update_panel = New System.Windows.Forms.Button()
        Me.lbl_ouput_pcb_variant_data = New System.Windows.Forms.Label()
        Me.cmd_ouput_pcb_variant_data = New System.Windows.Forms.Button()
        Me.cmd_add_end_contours = New System.Windows.Forms.Button()
        Me.lbl_add_end_contours = New System.Windows.Forms.Label()
        Me.lbl_warning_clear_panel = New System.Windows.Forms.Label()
        Me.lbl_warning_readme = New System.Windows.Forms.Label()
        Me.cmd_checklists = New System.Windows.Forms.Button()
        Me.grp_utilities = New System.Windows.Forms.GroupBox()
        Me.cmd_fit_mfg_outline_to_board = New System.Windows.Forms.Button()
        Me.lbl_fit_mfg_outline_to_board = New System.Windows.Forms.Label()
        Me.cmd_fit_mfg_outline_to_all = New System.Windows.Forms.Button()
        Me.lbl_fit_mfg_outline_to_all = New System.Windows.Forms.Label()
        Me.cmd_clear_sm_from_trace = New System.Windows.Forms.Button()
        Me.lbl_clear_sm_from_trace = New System.Windows.Forms.Label()
        Me.lbl_checklists = New System.Windows.Forms.Label()
        Me.cmd_complete_file_list = New System.Windows.Forms.Button()
        Me.lbl_complete_file_list = New System.Windows.Forms.Label()
        Me.cmd_create_hot_net_data = New System.Windows.Forms.Button()
        Me.lbl_create_hot_net_data = New System.Windows.Forms.Label()
        Me.cmd_ground_vias = New System.Windows.Forms.Button()
        Me.lbl_ground_vias = New System.Windows.Forms.Label()
        Me.rb_dim_unit_um = New System.Windows.Forms.RadioButton()
        Me.rb_dim_unit_mm = New System.Windows.Forms.RadioButton()
        Me.rb_dim_unit_inch = New System.Windows.Forms.RadioButton()
        Me.rb_dim_unit_mil = New System.Windows.Forms.RadioButton()
        Me.lbl_dim_units = New System.Windows.Forms.Label()
        Me.cmd_kwickfit_setup = New System.Windows.Forms.Button()
        Me.lbl_kwickfit_setup = New System.Windows.Forms.Label()
        Me.lbl_close_file_first = New System.Windows.Forms.Label()
        Me.lbl_zip_design = New System.Windows.Forms.Label()
        Me.cmd_zip_design = New System.Windows.Forms.Button()
        Me.grp_output_data = New System.Windows.Forms.GroupBox()
        Me.cmd_output_odb = New System.Windows.Forms.Button()
        Me.lbl_output_odb = New System.Windows.Forms.Label()
        Me.lbl_warning_fab_dwg = New System.Windows.Forms.Label()
        Me.cmd_status_light = New System.Windows.Forms.Button()
        Me.grp_panel_setup = New System.Windows.Forms.GroupBox()
        Me.lbl_select_dim_userlayer = New System.Windows.Forms.Label()
        Me.cbo_select_userlayer = New System.Windows.Forms.ComboBox()
        Me.cmd_panel_help = New System.Windows.Forms.Button()
        Me.lbl_panel_trouble = New System.Windows.Forms.Label()
        Me.cmd_test = New System.Windows.Forms.Button()
        Me.lbl_test = New System.Windows.Forms.Label()
        Me.pb_fury = New System.Windows.Forms.PictureBox()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.rb_export_from_fablink = New System.Windows.Forms.RadioButton()
        Me.rb_export_from_expedition = New System.Windows.Forms.RadioButton()
        Me.lbl_export_from = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chk_basic_dims = New System.Windows.Forms.CheckBox()
        Me.grp_design_packet.SuspendLayout()
        Me.grp_utilities.SuspendLayout()
        Me.grp_output_data.SuspendLayout()
        Me.grp_panel_setup.SuspendLayout()
        CType(Me.pb_fury, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.DarkRed
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.ForeColor = System.Drawing.Color.White
        Me.btn_close.Location = New System.Drawing.Point(674, 695)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(60, 28)
        Me.btn_close.TabIndex = 38
        Me.btn_close.Text = "E X I T"
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'pcb_pn
        '
        Me.pcb_pn.Location = New System.Drawing.Point(105, 44)
        Me.pcb_pn.Name = "pcb_pn"
        Me.pcb_pn.ReadOnly = True
        Me.pcb_pn.Size = New System.Drawing.Size(150, 20)
        Me.pcb_pn.TabIndex = 5
        '
        'pcb_fab_drawing
        '
        Me.pcb_fab_drawing.Location = New System.Drawing.Point(105, 70)
        Me.pcb_fab_drawing.Name = "pcb_fab_drawing"
        Me.pcb_fab_drawing.ReadOnly = True
        Me.pcb_fab_drawing.Size = New System.Drawing.Size(150, 20)
        Me.pcb_fab_drawing.TabIndex = 9
        '
        'pcb_designer
        '
        Me.pcb_designer.Location = New System.Drawing.Point(498, 19)
        Me.pcb_designer.Name = "pcb_designer"
        Me.pcb_designer.ReadOnly = True
        Me.pcb_designer.Size = New System.Drawing.Size(194, 20)
        Me.pcb_designer.TabIndex = 32
        '
        'description
        '
        Me.description.Location = New System.Drawing.Point(105, 19)
        Me.description.Name = "description"
        Me.description.ReadOnly = True
        Me.description.Size = New System.Drawing.Size(269, 20)
        Me.description.TabIndex = 4
        '
        'engineer
        '
        Me.engineer.Location = New System.Drawing.Point(498, 44)
        Me.engineer.Name = "engineer"
        Me.engineer.ReadOnly = True
        Me.engineer.Size = New System.Drawing.Size(194, 20)
        Me.engineer.TabIndex = 33
        '
        'pcb_fab_drawing_rev
        '
        Me.pcb_fab_drawing_rev.Location = New System.Drawing.Point(330, 70)
        Me.pcb_fab_drawing_rev.Name = "pcb_fab_drawing_rev"
        Me.pcb_fab_drawing_rev.ReadOnly = True
        Me.pcb_fab_drawing_rev.Size = New System.Drawing.Size(44, 20)
        Me.pcb_fab_drawing_rev.TabIndex = 11
        Me.pcb_fab_drawing_rev.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pcb_pn_rev
        '
        Me.pcb_pn_rev.Location = New System.Drawing.Point(330, 44)
        Me.pcb_pn_rev.Name = "pcb_pn_rev"
        Me.pcb_pn_rev.ReadOnly = True
        Me.pcb_pn_rev.Size = New System.Drawing.Size(44, 20)
        Me.pcb_pn_rev.TabIndex = 7
        Me.pcb_pn_rev.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_pcb_material
        '
        Me.lbl_pcb_material.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pcb_material.Location = New System.Drawing.Point(7, 44)
        Me.lbl_pcb_material.Name = "lbl_pcb_material"
        Me.lbl_pcb_material.Size = New System.Drawing.Size(92, 20)
        Me.lbl_pcb_material.TabIndex = 47
        Me.lbl_pcb_material.Text = "PCB Material"
        Me.lbl_pcb_material.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_pcb_dir
        '
        Me.lbl_pcb_dir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pcb_dir.Location = New System.Drawing.Point(7, 70)
        Me.lbl_pcb_dir.Name = "lbl_pcb_dir"
        Me.lbl_pcb_dir.Size = New System.Drawing.Size(92, 20)
        Me.lbl_pcb_dir.TabIndex = 48
        Me.lbl_pcb_dir.Text = "PCB DIR"
        Me.lbl_pcb_dir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_pcb_designer
        '
        Me.lbl_pcb_designer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pcb_designer.Location = New System.Drawing.Point(400, 21)
        Me.lbl_pcb_designer.Name = "lbl_pcb_designer"
        Me.lbl_pcb_designer.Size = New System.Drawing.Size(91, 20)
        Me.lbl_pcb_designer.TabIndex = 54
        Me.lbl_pcb_designer.Text = "PCB Designer"
        Me.lbl_pcb_designer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_description
        '
        Me.lbl_description.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_description.Location = New System.Drawing.Point(7, 19)
        Me.lbl_description.Name = "lbl_description"
        Me.lbl_description.Size = New System.Drawing.Size(92, 20)
        Me.lbl_description.TabIndex = 62
        Me.lbl_description.Text = "Description"
        Me.lbl_description.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_engineer
        '
        Me.lbl_engineer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_engineer.Location = New System.Drawing.Point(400, 46)
        Me.lbl_engineer.Name = "lbl_engineer"
        Me.lbl_engineer.Size = New System.Drawing.Size(92, 20)
        Me.lbl_engineer.TabIndex = 55
        Me.lbl_engineer.Text = "Engineer"
        Me.lbl_engineer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_pcb_dir_rev
        '
        Me.lbl_pcb_dir_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pcb_dir_rev.Location = New System.Drawing.Point(284, 70)
        Me.lbl_pcb_dir_rev.Name = "lbl_pcb_dir_rev"
        Me.lbl_pcb_dir_rev.Size = New System.Drawing.Size(40, 20)
        Me.lbl_pcb_dir_rev.TabIndex = 71
        Me.lbl_pcb_dir_rev.Text = "Rev:"
        Me.lbl_pcb_dir_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_pcb_material_rev
        '
        Me.lbl_pcb_material_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_pcb_material_rev.Location = New System.Drawing.Point(284, 44)
        Me.lbl_pcb_material_rev.Name = "lbl_pcb_material_rev"
        Me.lbl_pcb_material_rev.Size = New System.Drawing.Size(40, 20)
        Me.lbl_pcb_material_rev.TabIndex = 70
        Me.lbl_pcb_material_rev.Text = "Rev"
        Me.lbl_pcb_material_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grp_design_packet
        '
        Me.grp_design_packet.Controls.Add(Me.lbl_engineer)
        Me.grp_design_packet.Controls.Add(Me.lbl_itar_ear)
        Me.grp_design_packet.Controls.Add(Me.lbl_pcb_dir_rev)
        Me.grp_design_packet.Controls.Add(Me.lbl_pcb_designer)
        Me.grp_design_packet.Controls.Add(Me.engineer)
        Me.grp_design_packet.Controls.Add(Me.lbl_pcb_material_rev)
        Me.grp_design_packet.Controls.Add(Me.pcb_designer)
        Me.grp_design_packet.Controls.Add(Me.lbl_pcb_dir)
        Me.grp_design_packet.Controls.Add(Me.lbl_pcb_material)
        Me.grp_design_packet.Controls.Add(Me.itar_ear)
        Me.grp_design_packet.Controls.Add(Me.lbl_description)
        Me.grp_design_packet.Controls.Add(Me.pcb_fab_drawing_rev)
        Me.grp_design_packet.Controls.Add(Me.pcb_pn_rev)
        Me.grp_design_packet.Controls.Add(Me.description)
        Me.grp_design_packet.Controls.Add(Me.pcb_fab_drawing)
        Me.grp_design_packet.Controls.Add(Me.pcb_pn)
        Me.grp_design_packet.Location = New System.Drawing.Point(12, 42)
        Me.grp_design_packet.Name = "grp_design_packet"
        Me.grp_design_packet.Size = New System.Drawing.Size(711, 102)
        Me.grp_design_packet.TabIndex = 113
        Me.grp_design_packet.TabStop = False
        Me.grp_design_packet.Text = "Design Information"
        '
        'lbl_itar_ear
        '
        Me.lbl_itar_ear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_itar_ear.Location = New System.Drawing.Point(415, 70)
        Me.lbl_itar_ear.Name = "lbl_itar_ear"
        Me.lbl_itar_ear.Size = New System.Drawing.Size(77, 20)
        Me.lbl_itar_ear.TabIndex = 71
        Me.lbl_itar_ear.Text = "ITAR / EAR"
        Me.lbl_itar_ear.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'itar_ear
        '
        Me.itar_ear.Location = New System.Drawing.Point(498, 70)
        Me.itar_ear.Name = "itar_ear"
        Me.itar_ear.ReadOnly = True
        Me.itar_ear.Size = New System.Drawing.Size(43, 20)
        Me.itar_ear.TabIndex = 11
        Me.itar_ear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_create_verify_directories
        '
        Me.lbl_create_verify_directories.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_create_verify_directories.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_create_verify_directories.Location = New System.Drawing.Point(66, 148)
        Me.lbl_create_verify_directories.Name = "lbl_create_verify_directories"
        Me.lbl_create_verify_directories.Size = New System.Drawing.Size(225, 20)
        Me.lbl_create_verify_directories.TabIndex = 54
        Me.lbl_create_verify_directories.Text = "Create / Verify Directories"
        Me.lbl_create_verify_directories.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_create_gerber_setup
        '
        Me.lbl_create_gerber_setup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_create_gerber_setup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_create_gerber_setup.Location = New System.Drawing.Point(51, 150)
        Me.lbl_create_gerber_setup.Name = "lbl_create_gerber_setup"
        Me.lbl_create_gerber_setup.Size = New System.Drawing.Size(263, 20)
        Me.lbl_create_gerber_setup.TabIndex = 54
        Me.lbl_create_gerber_setup.Text = "Gerber Setup"
        Me.lbl_create_gerber_setup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_create_gerber_setup
        '
        Me.cmd_create_gerber_setup.Location = New System.Drawing.Point(16, 150)
        Me.cmd_create_gerber_setup.Name = "cmd_create_gerber_setup"
        Me.cmd_create_gerber_setup.Size = New System.Drawing.Size(25, 20)
        Me.cmd_create_gerber_setup.TabIndex = 114
        Me.cmd_create_gerber_setup.UseVisualStyleBackColor = True
        '
        'cmd_create_characterization_file
        '
        Me.cmd_create_characterization_file.Location = New System.Drawing.Point(16, 390)
        Me.cmd_create_characterization_file.Name = "cmd_create_characterization_file"
        Me.cmd_create_characterization_file.Size = New System.Drawing.Size(25, 20)
        Me.cmd_create_characterization_file.TabIndex = 116
        Me.cmd_create_characterization_file.UseVisualStyleBackColor = True
        '
        'lbl_create_characterization_file
        '
        Me.lbl_create_characterization_file.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_create_characterization_file.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_create_characterization_file.Location = New System.Drawing.Point(51, 390)
        Me.lbl_create_characterization_file.Name = "lbl_create_characterization_file"
        Me.lbl_create_characterization_file.Size = New System.Drawing.Size(140, 20)
        Me.lbl_create_characterization_file.TabIndex = 115
        Me.lbl_create_characterization_file.Text = "Create Quote Sheet"
        Me.lbl_create_characterization_file.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_create_readme
        '
        Me.cmd_create_readme.Location = New System.Drawing.Point(16, 300)
        Me.cmd_create_readme.Name = "cmd_create_readme"
        Me.cmd_create_readme.Size = New System.Drawing.Size(25, 20)
        Me.cmd_create_readme.TabIndex = 118
        Me.cmd_create_readme.UseVisualStyleBackColor = True
        '
        'lbl_create_readme
        '
        Me.lbl_create_readme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_create_readme.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_create_readme.Location = New System.Drawing.Point(51, 300)
        Me.lbl_create_readme.Name = "lbl_create_readme"
        Me.lbl_create_readme.Size = New System.Drawing.Size(136, 20)
        Me.lbl_create_readme.TabIndex = 117
        Me.lbl_create_readme.Text = "Create Readme File"
        Me.lbl_create_readme.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_export_ipcd356
        '
        Me.cmd_export_ipcd356.Location = New System.Drawing.Point(16, 270)
        Me.cmd_export_ipcd356.Name = "cmd_export_ipcd356"
        Me.cmd_export_ipcd356.Size = New System.Drawing.Size(25, 20)
        Me.cmd_export_ipcd356.TabIndex = 122
        Me.cmd_export_ipcd356.UseVisualStyleBackColor = True
        '
        'lbl_export_ipcd356
        '
        Me.lbl_export_ipcd356.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_export_ipcd356.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_export_ipcd356.Location = New System.Drawing.Point(51, 270)
        Me.lbl_export_ipcd356.Name = "lbl_export_ipcd356"
        Me.lbl_export_ipcd356.Size = New System.Drawing.Size(172, 20)
        Me.lbl_export_ipcd356.TabIndex = 121
        Me.lbl_export_ipcd356.Text = "Export IPCD356 Netlist File"
        Me.lbl_export_ipcd356.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_exp_silkscreen_generator
        '
        Me.cmd_exp_silkscreen_generator.Location = New System.Drawing.Point(16, 30)
        Me.cmd_exp_silkscreen_generator.Name = "cmd_exp_silkscreen_generator"
        Me.cmd_exp_silkscreen_generator.Size = New System.Drawing.Size(25, 20)
        Me.cmd_exp_silkscreen_generator.TabIndex = 124
        Me.cmd_exp_silkscreen_generator.UseVisualStyleBackColor = True
        '
        'lbl_exp_silkscreen_generator
        '
        Me.lbl_exp_silkscreen_generator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_exp_silkscreen_generator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_exp_silkscreen_generator.Location = New System.Drawing.Point(51, 30)
        Me.lbl_exp_silkscreen_generator.Name = "lbl_exp_silkscreen_generator"
        Me.lbl_exp_silkscreen_generator.Size = New System.Drawing.Size(225, 20)
        Me.lbl_exp_silkscreen_generator.TabIndex = 123
        Me.lbl_exp_silkscreen_generator.Text = "Xpedition Silkscreen Generator"
        Me.lbl_exp_silkscreen_generator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_fab_silkscreen_generator
        '
        Me.cmd_fab_silkscreen_generator.Location = New System.Drawing.Point(16, 120)
        Me.cmd_fab_silkscreen_generator.Name = "cmd_fab_silkscreen_generator"
        Me.cmd_fab_silkscreen_generator.Size = New System.Drawing.Size(25, 20)
        Me.cmd_fab_silkscreen_generator.TabIndex = 130
        Me.cmd_fab_silkscreen_generator.UseVisualStyleBackColor = True
        '
        'lbl_fab_output_silkscreen_generator
        '
        Me.lbl_fab_output_silkscreen_generator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_fab_output_silkscreen_generator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_fab_output_silkscreen_generator.Location = New System.Drawing.Point(51, 120)
        Me.lbl_fab_output_silkscreen_generator.Name = "lbl_fab_output_silkscreen_generator"
        Me.lbl_fab_output_silkscreen_generator.Size = New System.Drawing.Size(225, 20)
        Me.lbl_fab_output_silkscreen_generator.TabIndex = 129
        Me.lbl_fab_output_silkscreen_generator.Text = "Fablink Silkscreen Generator"
        Me.lbl_fab_output_silkscreen_generator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_fab_output_gerber
        '
        Me.cmd_fab_output_gerber.Location = New System.Drawing.Point(16, 210)
        Me.cmd_fab_output_gerber.Name = "cmd_fab_output_gerber"
        Me.cmd_fab_output_gerber.Size = New System.Drawing.Size(25, 20)
        Me.cmd_fab_output_gerber.TabIndex = 132
        Me.cmd_fab_output_gerber.UseVisualStyleBackColor = True
        '
        'lbl_fab_output_gerber
        '
        Me.lbl_fab_output_gerber.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_fab_output_gerber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_fab_output_gerber.Location = New System.Drawing.Point(51, 210)
        Me.lbl_fab_output_gerber.Name = "lbl_fab_output_gerber"
        Me.lbl_fab_output_gerber.Size = New System.Drawing.Size(172, 20)
        Me.lbl_fab_output_gerber.TabIndex = 131
        Me.lbl_fab_output_gerber.Text = "Fablink Output Gerber"
        Me.lbl_fab_output_gerber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_fablink_output_ncdrill
        '
        Me.cmd_fablink_output_ncdrill.Location = New System.Drawing.Point(16, 180)
        Me.cmd_fablink_output_ncdrill.Name = "cmd_fablink_output_ncdrill"
        Me.cmd_fablink_output_ncdrill.Size = New System.Drawing.Size(25, 20)
        Me.cmd_fablink_output_ncdrill.TabIndex = 134
        Me.cmd_fablink_output_ncdrill.UseVisualStyleBackColor = True
        '
        'lbl_fablink_output_ncdrill
        '
        Me.lbl_fablink_output_ncdrill.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_fablink_output_ncdrill.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_fablink_output_ncdrill.Location = New System.Drawing.Point(51, 180)
        Me.lbl_fablink_output_ncdrill.Name = "lbl_fablink_output_ncdrill"
        Me.lbl_fablink_output_ncdrill.Size = New System.Drawing.Size(141, 20)
        Me.lbl_fablink_output_ncdrill.TabIndex = 133
        Me.lbl_fablink_output_ncdrill.Text = "Fablink Output NC Drill"
        Me.lbl_fablink_output_ncdrill.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_zip_output_files
        '
        Me.cmd_zip_output_files.Location = New System.Drawing.Point(16, 330)
        Me.cmd_zip_output_files.Name = "cmd_zip_output_files"
        Me.cmd_zip_output_files.Size = New System.Drawing.Size(25, 20)
        Me.cmd_zip_output_files.TabIndex = 140
        Me.cmd_zip_output_files.UseVisualStyleBackColor = True
        '
        'lbl_zip_output_files
        '
        Me.lbl_zip_output_files.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_zip_output_files.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_zip_output_files.Location = New System.Drawing.Point(51, 330)
        Me.lbl_zip_output_files.Name = "lbl_zip_output_files"
        Me.lbl_zip_output_files.Size = New System.Drawing.Size(135, 20)
        Me.lbl_zip_output_files.TabIndex = 139
        Me.lbl_zip_output_files.Text = "Zip Fabrication Files"
        Me.lbl_zip_output_files.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_add_legend
        '
        Me.lbl_add_legend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_add_legend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_add_legend.Location = New System.Drawing.Point(55, 57)
        Me.lbl_add_legend.Name = "lbl_add_legend"
        Me.lbl_add_legend.Size = New System.Drawing.Size(225, 20)
        Me.lbl_add_legend.TabIndex = 129
        Me.lbl_add_legend.Text = "Add Legend to Panel"
        Me.lbl_add_legend.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pb_status
        '
        Me.pb_status.Location = New System.Drawing.Point(0, 721)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(740, 10)
        Me.pb_status.TabIndex = 147
        '
        'lbl_status
        '
        Me.lbl_status.BackColor = System.Drawing.SystemColors.Control
        Me.lbl_status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_status.Location = New System.Drawing.Point(31, 699)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(635, 18)
        Me.lbl_status.TabIndex = 148
        '
        'cmd_create_verify_directories
        '
        Me.cmd_create_verify_directories.Location = New System.Drawing.Point(31, 148)
        Me.cmd_create_verify_directories.Name = "cmd_create_verify_directories"
        Me.cmd_create_verify_directories.Size = New System.Drawing.Size(25, 20)
        Me.cmd_create_verify_directories.TabIndex = 114
        Me.cmd_create_verify_directories.UseVisualStyleBackColor = True
        '
        'cmd_add_legend
        '
        Me.cmd_add_legend.Location = New System.Drawing.Point(20, 57)
        Me.cmd_add_legend.Name = "cmd_add_legend"
        Me.cmd_add_legend.Size = New System.Drawing.Size(25, 20)
        Me.cmd_add_legend.TabIndex = 150
        Me.cmd_add_legend.UseVisualStyleBackColor = True
        '
        'cmd_clear_panel
        '
        Me.cmd_clear_panel.Location = New System.Drawing.Point(20, 87)
        Me.cmd_clear_panel.Name = "cmd_clear_panel"
        Me.cmd_clear_panel.Size = New System.Drawing.Size(25, 20)
        Me.cmd_clear_panel.TabIndex = 152
        Me.cmd_clear_panel.UseVisualStyleBackColor = True
        '
        'lbl_clear_panel
        '
        Me.lbl_clear_panel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_clear_panel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_clear_panel.Location = New System.Drawing.Point(55, 87)
        Me.lbl_clear_panel.Name = "lbl_clear_panel"
        Me.lbl_clear_panel.Size = New System.Drawing.Size(80, 20)
        Me.lbl_clear_panel.TabIndex = 151
        Me.lbl_clear_panel.Text = "Clear Panel"
        Me.lbl_clear_panel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_clear_legend_area
        '
        Me.cmd_clear_legend_area.Location = New System.Drawing.Point(20, 27)
        Me.cmd_clear_legend_area.Name = "cmd_clear_legend_area"
        Me.cmd_clear_legend_area.Size = New System.Drawing.Size(25, 20)
        Me.cmd_clear_legend_area.TabIndex = 154
        Me.cmd_clear_legend_area.UseVisualStyleBackColor = True
        '
        'lbl_clear_legend_area
        '
        Me.lbl_clear_legend_area.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_clear_legend_area.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_clear_legend_area.Location = New System.Drawing.Point(55, 27)
        Me.lbl_clear_legend_area.Name = "lbl_clear_legend_area"
        Me.lbl_clear_legend_area.Size = New System.Drawing.Size(225, 20)
        Me.lbl_clear_legend_area.TabIndex = 153
        Me.lbl_clear_legend_area.Text = "Clear Legend Area"
        Me.lbl_clear_legend_area.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_update_panel
        '
        Me.lbl_update_panel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_update_panel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_update_panel.Location = New System.Drawing.Point(51, 90)
        Me.lbl_update_panel.Name = "lbl_update_panel"
        Me.lbl_update_panel.Size = New System.Drawing.Size(225, 20)
        Me.lbl_update_panel.TabIndex = 157
        Me.lbl_update_panel.Text = "Update PCB data in Panel"
        Me.lbl_update_panel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_update_panel
        '
        Me.cmd_update_panel.Location = New System.Drawing.Point(16, 90)
        Me.cmd_update_panel.Name = "cmd_update_panel"
        Me.cmd_update_panel.Size = New System.Drawing.Size(25, 20)
        Me.cmd_update_panel.TabIndex = 158
        Me.cmd_update_panel.UseVisualStyleBackColor = True
        '
        'lbl_ouput_pcb_variant_data
        '
        Me.lbl_ouput_pcb_variant_data.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ouput_pcb_variant_data.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_ouput_pcb_variant_data.Location = New System.Drawing.Point(51, 60)
        Me.lbl_ouput_pcb_variant_data.Name = "lbl_ouput_pcb_variant_data"
        Me.lbl_ouput_pcb_variant_data.Size = New System.Drawing.Size(225, 20)
        Me.lbl_ouput_pcb_variant_data.TabIndex = 159
        Me.lbl_ouput_pcb_variant_data.Text = "Output PCB Variant data"
        Me.lbl_ouput_pcb_variant_data.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_ouput_pcb_variant_data
        '
        Me.cmd_ouput_pcb_variant_data.Location = New System.Drawing.Point(16, 60)
        Me.cmd_ouput_pcb_variant_data.Name = "cmd_ouput_pcb_variant_data"
        Me.cmd_ouput_pcb_variant_data.Size = New System.Drawing.Size(25, 20)
        Me.cmd_ouput_pcb_variant_data.TabIndex = 160
        Me.cmd_ouput_pcb_variant_data.UseVisualStyleBackColor = True
        '
        'cmd_add_end_contours
        '
        Me.cmd_add_end_contours.Location = New System.Drawing.Point(20, 98)
        Me.cmd_add_end_contours.Name = "cmd_add_end_contours"
        Me.cmd_add_end_contours.Size = New System.Drawing.Size(25, 20)
        Me.cmd_add_end_contours.TabIndex = 162
        Me.cmd_add_end_contours.UseVisualStyleBackColor = True
        '
        'lbl_add_end_contours
        '
        Me.lbl_add_end_contours.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_add_end_contours.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_add_end_contours.Location = New System.Drawing.Point(55, 98)
        Me.lbl_add_end_contours.Name = "lbl_add_end_contours"
        Me.lbl_add_end_contours.Size = New System.Drawing.Size(169, 20)
        Me.lbl_add_end_contours.TabIndex = 161
        Me.lbl_add_end_contours.Text = "Add Edge Contours to PCB"
        Me.lbl_add_end_contours.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_warning_clear_panel
        '
        Me.lbl_warning_clear_panel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_warning_clear_panel.ForeColor = System.Drawing.Color.Red
        Me.lbl_warning_clear_panel.Location = New System.Drawing.Point(136, 87)
        Me.lbl_warning_clear_panel.Name = "lbl_warning_clear_panel"
        Me.lbl_warning_clear_panel.Size = New System.Drawing.Size(177, 20)
        Me.lbl_warning_clear_panel.TabIndex = 163
        Me.lbl_warning_clear_panel.Text = "Deletes everything in Panel"
        Me.lbl_warning_clear_panel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_warning_readme
        '
        Me.lbl_warning_readme.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_warning_readme.ForeColor = System.Drawing.Color.Red
        Me.lbl_warning_readme.Location = New System.Drawing.Point(177, 300)
        Me.lbl_warning_readme.Name = "lbl_warning_readme"
        Me.lbl_warning_readme.Size = New System.Drawing.Size(137, 20)
        Me.lbl_warning_readme.TabIndex = 163
        Me.lbl_warning_readme.Text = "Create Gerber, Drill first"
        Me.lbl_warning_readme.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_checklists
        '
        Me.cmd_checklists.Location = New System.Drawing.Point(20, 248)
        Me.cmd_checklists.Name = "cmd_checklists"
        Me.cmd_checklists.Size = New System.Drawing.Size(25, 20)
        Me.cmd_checklists.TabIndex = 164
        Me.cmd_checklists.UseVisualStyleBackColor = True
        '
        'grp_utilities
        '
        Me.grp_utilities.Controls.Add(Me.cmd_fit_mfg_outline_to_board)
        Me.grp_utilities.Controls.Add(Me.lbl_fit_mfg_outline_to_board)
        Me.grp_utilities.Controls.Add(Me.cmd_fit_mfg_outline_to_all)
        Me.grp_utilities.Controls.Add(Me.lbl_fit_mfg_outline_to_all)
        Me.grp_utilities.Controls.Add(Me.cmd_clear_sm_from_trace)
        Me.grp_utilities.Controls.Add(Me.lbl_clear_sm_from_trace)
        Me.grp_utilities.Controls.Add(Me.lbl_checklists)
        Me.grp_utilities.Controls.Add(Me.cmd_complete_file_list)
        Me.grp_utilities.Controls.Add(Me.lbl_complete_file_list)
        Me.grp_utilities.Controls.Add(Me.cmd_create_hot_net_data)
        Me.grp_utilities.Controls.Add(Me.lbl_create_hot_net_data)
        Me.grp_utilities.Controls.Add(Me.cmd_ground_vias)
        Me.grp_utilities.Controls.Add(Me.cmd_checklists)
        Me.grp_utilities.Controls.Add(Me.lbl_ground_vias)
        Me.grp_utilities.Controls.Add(Me.cmd_add_end_contours)
        Me.grp_utilities.Controls.Add(Me.lbl_add_end_contours)
        Me.grp_utilities.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_utilities.ForeColor = System.Drawing.Color.Blue
        Me.grp_utilities.Location = New System.Drawing.Point(365, 401)
        Me.grp_utilities.Name = "grp_utilities"
        Me.grp_utilities.Size = New System.Drawing.Size(359, 286)
        Me.grp_utilities.TabIndex = 165
        Me.grp_utilities.TabStop = False
        Me.grp_utilities.Text = "Other Utilities"
        '
        'cmd_fit_mfg_outline_to_board
        '
        Me.cmd_fit_mfg_outline_to_board.Location = New System.Drawing.Point(20, 38)
        Me.cmd_fit_mfg_outline_to_board.Name = "cmd_fit_mfg_outline_to_board"
        Me.cmd_fit_mfg_outline_to_board.Size = New System.Drawing.Size(25, 20)
        Me.cmd_fit_mfg_outline_to_board.TabIndex = 190
        Me.cmd_fit_mfg_outline_to_board.UseVisualStyleBackColor = True
        '
        'lbl_fit_mfg_outline_to_board
        '
        Me.lbl_fit_mfg_outline_to_board.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_fit_mfg_outline_to_board.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_fit_mfg_outline_to_board.Location = New System.Drawing.Point(55, 38)
        Me.lbl_fit_mfg_outline_to_board.Name = "lbl_fit_mfg_outline_to_board"
        Me.lbl_fit_mfg_outline_to_board.Size = New System.Drawing.Size(225, 20)
        Me.lbl_fit_mfg_outline_to_board.TabIndex = 189
        Me.lbl_fit_mfg_outline_to_board.Text = "Fit  MFG and TF Outline to Board"
        Me.lbl_fit_mfg_outline_to_board.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_fit_mfg_outline_to_all
        '
        Me.cmd_fit_mfg_outline_to_all.Location = New System.Drawing.Point(20, 68)
        Me.cmd_fit_mfg_outline_to_all.Name = "cmd_fit_mfg_outline_to_all"
        Me.cmd_fit_mfg_outline_to_all.Size = New System.Drawing.Size(25, 20)
        Me.cmd_fit_mfg_outline_to_all.TabIndex = 188
        Me.cmd_fit_mfg_outline_to_all.UseVisualStyleBackColor = True
        '
        'lbl_fit_mfg_outline_to_all
        '
        Me.lbl_fit_mfg_outline_to_all.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_fit_mfg_outline_to_all.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_fit_mfg_outline_to_all.Location = New System.Drawing.Point(55, 68)
        Me.lbl_fit_mfg_outline_to_all.Name = "lbl_fit_mfg_outline_to_all"
        Me.lbl_fit_mfg_outline_to_all.Size = New System.Drawing.Size(230, 20)
        Me.lbl_fit_mfg_outline_to_all.TabIndex = 187
        Me.lbl_fit_mfg_outline_to_all.Text = "Fit  MFG and TF Outline to Everything"
        Me.lbl_fit_mfg_outline_to_all.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_clear_sm_from_trace
        '
        Me.cmd_clear_sm_from_trace.Location = New System.Drawing.Point(20, 158)
        Me.cmd_clear_sm_from_trace.Name = "cmd_clear_sm_from_trace"
        Me.cmd_clear_sm_from_trace.Size = New System.Drawing.Size(25, 20)
        Me.cmd_clear_sm_from_trace.TabIndex = 186
        Me.cmd_clear_sm_from_trace.UseVisualStyleBackColor = True
        '
        'lbl_clear_sm_from_trace
        '
        Me.lbl_clear_sm_from_trace.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_clear_sm_from_trace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_clear_sm_from_trace.Location = New System.Drawing.Point(55, 158)
        Me.lbl_clear_sm_from_trace.Name = "lbl_clear_sm_from_trace"
        Me.lbl_clear_sm_from_trace.Size = New System.Drawing.Size(198, 20)
        Me.lbl_clear_sm_from_trace.TabIndex = 185
        Me.lbl_clear_sm_from_trace.Text = "Clear Solder Mask from Trace"
        Me.lbl_clear_sm_from_trace.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_checklists
        '
        Me.lbl_checklists.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_checklists.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_checklists.Location = New System.Drawing.Point(55, 248)
        Me.lbl_checklists.Name = "lbl_checklists"
        Me.lbl_checklists.Size = New System.Drawing.Size(80, 20)
        Me.lbl_checklists.TabIndex = 184
        Me.lbl_checklists.Text = "Checklists"
        Me.lbl_checklists.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_complete_file_list
        '
        Me.cmd_complete_file_list.Location = New System.Drawing.Point(20, 218)
        Me.cmd_complete_file_list.Name = "cmd_complete_file_list"
        Me.cmd_complete_file_list.Size = New System.Drawing.Size(25, 20)
        Me.cmd_complete_file_list.TabIndex = 183
        Me.cmd_complete_file_list.UseVisualStyleBackColor = True
        '
        'lbl_complete_file_list
        '
        Me.lbl_complete_file_list.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_complete_file_list.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_complete_file_list.Location = New System.Drawing.Point(55, 218)
        Me.lbl_complete_file_list.Name = "lbl_complete_file_list"
        Me.lbl_complete_file_list.Size = New System.Drawing.Size(213, 20)
        Me.lbl_complete_file_list.TabIndex = 182
        Me.lbl_complete_file_list.Text = "Report Complete Upload File List"
        Me.lbl_complete_file_list.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_create_hot_net_data
        '
        Me.cmd_create_hot_net_data.Location = New System.Drawing.Point(20, 128)
        Me.cmd_create_hot_net_data.Name = "cmd_create_hot_net_data"
        Me.cmd_create_hot_net_data.Size = New System.Drawing.Size(25, 20)
        Me.cmd_create_hot_net_data.TabIndex = 178
        Me.cmd_create_hot_net_data.UseVisualStyleBackColor = True
        '
        'lbl_create_hot_net_data
        '
        Me.lbl_create_hot_net_data.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_create_hot_net_data.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_create_hot_net_data.Location = New System.Drawing.Point(55, 128)
        Me.lbl_create_hot_net_data.Name = "lbl_create_hot_net_data"
        Me.lbl_create_hot_net_data.Size = New System.Drawing.Size(185, 20)
        Me.lbl_create_hot_net_data.TabIndex = 177
        Me.lbl_create_hot_net_data.Text = "Create 3D Board Models"
        Me.lbl_create_hot_net_data.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_ground_vias
        '
        Me.cmd_ground_vias.Location = New System.Drawing.Point(20, 188)
        Me.cmd_ground_vias.Name = "cmd_ground_vias"
        Me.cmd_ground_vias.Size = New System.Drawing.Size(25, 20)
        Me.cmd_ground_vias.TabIndex = 181
        Me.cmd_ground_vias.UseVisualStyleBackColor = True
        '
        'lbl_ground_vias
        '
        Me.lbl_ground_vias.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_ground_vias.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_ground_vias.Location = New System.Drawing.Point(55, 188)
        Me.lbl_ground_vias.Name = "lbl_ground_vias"
        Me.lbl_ground_vias.Size = New System.Drawing.Size(95, 20)
        Me.lbl_ground_vias.TabIndex = 180
        Me.lbl_ground_vias.Text = "Add GND vias"
        Me.lbl_ground_vias.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rb_dim_unit_um
        '
        Me.rb_dim_unit_um.AutoSize = True
        Me.rb_dim_unit_um.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_dim_unit_um.Location = New System.Drawing.Point(279, 127)
        Me.rb_dim_unit_um.Name = "rb_dim_unit_um"
        Me.rb_dim_unit_um.Size = New System.Drawing.Size(43, 20)
        Me.rb_dim_unit_um.TabIndex = 199
        Me.rb_dim_unit_um.TabStop = True
        Me.rb_dim_unit_um.Text = "um"
        Me.rb_dim_unit_um.UseVisualStyleBackColor = True
        '
        'rb_dim_unit_mm
        '
        Me.rb_dim_unit_mm.AutoSize = True
        Me.rb_dim_unit_mm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_dim_unit_mm.Location = New System.Drawing.Point(279, 105)
        Me.rb_dim_unit_mm.Name = "rb_dim_unit_mm"
        Me.rb_dim_unit_mm.Size = New System.Drawing.Size(47, 20)
        Me.rb_dim_unit_mm.TabIndex = 198
        Me.rb_dim_unit_mm.TabStop = True
        Me.rb_dim_unit_mm.Text = "mm"
        Me.rb_dim_unit_mm.UseVisualStyleBackColor = True
        '
        'rb_dim_unit_inch
        '
        Me.rb_dim_unit_inch.AutoSize = True
        Me.rb_dim_unit_inch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_dim_unit_inch.Location = New System.Drawing.Point(279, 83)
        Me.rb_dim_unit_inch.Name = "rb_dim_unit_inch"
        Me.rb_dim_unit_inch.Size = New System.Drawing.Size(64, 20)
        Me.rb_dim_unit_inch.TabIndex = 197
        Me.rb_dim_unit_inch.TabStop = True
        Me.rb_dim_unit_inch.Text = "inches"
        Me.rb_dim_unit_inch.UseVisualStyleBackColor = True
        '
        'rb_dim_unit_mil
        '
        Me.rb_dim_unit_mil.AutoSize = True
        Me.rb_dim_unit_mil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rb_dim_unit_mil.Location = New System.Drawing.Point(279, 61)
        Me.rb_dim_unit_mil.Name = "rb_dim_unit_mil"
        Me.rb_dim_unit_mil.Size = New System.Drawing.Size(70, 20)
        Me.rb_dim_unit_mil.TabIndex = 196
        Me.rb_dim_unit_mil.TabStop = True
        Me.rb_dim_unit_mil.Text = "mils (th)"
        Me.rb_dim_unit_mil.UseVisualStyleBackColor = True
        '
        'lbl_dim_units
        '
        Me.lbl_dim_units.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_dim_units.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_dim_units.Location = New System.Drawing.Point(203, 87)
        Me.lbl_dim_units.Name = "lbl_dim_units"
        Me.lbl_dim_units.Size = New System.Drawing.Size(67, 20)
        Me.lbl_dim_units.TabIndex = 195
        Me.lbl_dim_units.Text = "Dim Units"
        Me.lbl_dim_units.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_kwickfit_setup
        '
        Me.cmd_kwickfit_setup.Location = New System.Drawing.Point(20, 117)
        Me.cmd_kwickfit_setup.Name = "cmd_kwickfit_setup"
        Me.cmd_kwickfit_setup.Size = New System.Drawing.Size(25, 20)
        Me.cmd_kwickfit_setup.TabIndex = 179
        Me.cmd_kwickfit_setup.UseVisualStyleBackColor = True
        '
        'lbl_kwickfit_setup
        '
        Me.lbl_kwickfit_setup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_kwickfit_setup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_kwickfit_setup.Location = New System.Drawing.Point(55, 117)
        Me.lbl_kwickfit_setup.Name = "lbl_kwickfit_setup"
        Me.lbl_kwickfit_setup.Size = New System.Drawing.Size(135, 20)
        Me.lbl_kwickfit_setup.TabIndex = 177
        Me.lbl_kwickfit_setup.Text = "Panel Setup Wizard"
        Me.lbl_kwickfit_setup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_close_file_first
        '
        Me.lbl_close_file_first.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_close_file_first.ForeColor = System.Drawing.Color.Red
        Me.lbl_close_file_first.Location = New System.Drawing.Point(166, 420)
        Me.lbl_close_file_first.Name = "lbl_close_file_first"
        Me.lbl_close_file_first.Size = New System.Drawing.Size(114, 20)
        Me.lbl_close_file_first.TabIndex = 164
        Me.lbl_close_file_first.Text = "Close all Files First"
        Me.lbl_close_file_first.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_zip_design
        '
        Me.lbl_zip_design.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_zip_design.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_zip_design.Location = New System.Drawing.Point(51, 420)
        Me.lbl_zip_design.Name = "lbl_zip_design"
        Me.lbl_zip_design.Size = New System.Drawing.Size(111, 20)
        Me.lbl_zip_design.TabIndex = 145
        Me.lbl_zip_design.Text = "Zip Entire Design"
        Me.lbl_zip_design.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_zip_design
        '
        Me.cmd_zip_design.Location = New System.Drawing.Point(16, 420)
        Me.cmd_zip_design.Name = "cmd_zip_design"
        Me.cmd_zip_design.Size = New System.Drawing.Size(25, 20)
        Me.cmd_zip_design.TabIndex = 146
        Me.cmd_zip_design.UseVisualStyleBackColor = True
        '
        'grp_output_data
        '
        Me.grp_output_data.Controls.Add(Me.lbl_close_file_first)
        Me.grp_output_data.Controls.Add(Me.lbl_zip_design)
        Me.grp_output_data.Controls.Add(Me.cmd_output_odb)
        Me.grp_output_data.Controls.Add(Me.cmd_zip_design)
        Me.grp_output_data.Controls.Add(Me.lbl_output_odb)
        Me.grp_output_data.Controls.Add(Me.lbl_export_ipcd356)
        Me.grp_output_data.Controls.Add(Me.cmd_create_characterization_file)
        Me.grp_output_data.Controls.Add(Me.cmd_create_gerber_setup)
        Me.grp_output_data.Controls.Add(Me.lbl_create_characterization_file)
        Me.grp_output_data.Controls.Add(Me.cmd_exp_silkscreen_generator)
        Me.grp_output_data.Controls.Add(Me.lbl_warning_fab_dwg)
        Me.grp_output_data.Controls.Add(Me.lbl_create_gerber_setup)
        Me.grp_output_data.Controls.Add(Me.lbl_warning_readme)
        Me.grp_output_data.Controls.Add(Me.cmd_fablink_output_ncdrill)
        Me.grp_output_data.Controls.Add(Me.lbl_exp_silkscreen_generator)
        Me.grp_output_data.Controls.Add(Me.lbl_fablink_output_ncdrill)
        Me.grp_output_data.Controls.Add(Me.cmd_fab_output_gerber)
        Me.grp_output_data.Controls.Add(Me.cmd_export_ipcd356)
        Me.grp_output_data.Controls.Add(Me.lbl_fab_output_gerber)
        Me.grp_output_data.Controls.Add(Me.lbl_ouput_pcb_variant_data)
        Me.grp_output_data.Controls.Add(Me.cmd_fab_silkscreen_generator)
        Me.grp_output_data.Controls.Add(Me.cmd_zip_output_files)
        Me.grp_output_data.Controls.Add(Me.lbl_create_readme)
        Me.grp_output_data.Controls.Add(Me.cmd_ouput_pcb_variant_data)
        Me.grp_output_data.Controls.Add(Me.lbl_fab_output_silkscreen_generator)
        Me.grp_output_data.Controls.Add(Me.lbl_zip_output_files)
        Me.grp_output_data.Controls.Add(Me.cmd_update_panel)
        Me.grp_output_data.Controls.Add(Me.lbl_update_panel)
        Me.grp_output_data.Controls.Add(Me.cmd_create_readme)
        Me.grp_output_data.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_output_data.ForeColor = System.Drawing.Color.Blue
        Me.grp_output_data.Location = New System.Drawing.Point(20, 195)
        Me.grp_output_data.Name = "grp_output_data"
        Me.grp_output_data.Size = New System.Drawing.Size(327, 458)
        Me.grp_output_data.TabIndex = 168
        Me.grp_output_data.TabStop = False
        Me.grp_output_data.Text = "Process Design Output Data:"
        '
        'cmd_output_odb
        '
        Me.cmd_output_odb.Location = New System.Drawing.Point(16, 240)
        Me.cmd_output_odb.Name = "cmd_output_odb"
        Me.cmd_output_odb.Size = New System.Drawing.Size(25, 20)
        Me.cmd_output_odb.TabIndex = 165
        Me.cmd_output_odb.UseVisualStyleBackColor = True
        '
        'lbl_output_odb
        '
        Me.lbl_output_odb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_output_odb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_output_odb.Location = New System.Drawing.Point(51, 240)
        Me.lbl_output_odb.Name = "lbl_output_odb"
        Me.lbl_output_odb.Size = New System.Drawing.Size(180, 20)
        Me.lbl_output_odb.TabIndex = 164
        Me.lbl_output_odb.Text = "Output ODB++ and GENCAD"
        Me.lbl_output_odb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_warning_fab_dwg
        '
        Me.lbl_warning_fab_dwg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_warning_fab_dwg.ForeColor = System.Drawing.Color.Red
        Me.lbl_warning_fab_dwg.Location = New System.Drawing.Point(176, 330)
        Me.lbl_warning_fab_dwg.Name = "lbl_warning_fab_dwg"
        Me.lbl_warning_fab_dwg.Size = New System.Drawing.Size(142, 20)
        Me.lbl_warning_fab_dwg.TabIndex = 163
        Me.lbl_warning_fab_dwg.Text = "Create Fab Drawing First"
        Me.lbl_warning_fab_dwg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_status_light
        '
        Me.cmd_status_light.BackColor = System.Drawing.Color.Green
        Me.cmd_status_light.Location = New System.Drawing.Point(4, 698)
        Me.cmd_status_light.Name = "cmd_status_light"
        Me.cmd_status_light.Size = New System.Drawing.Size(23, 20)
        Me.cmd_status_light.TabIndex = 169
        Me.cmd_status_light.UseVisualStyleBackColor = False
        '
        'grp_panel_setup
        '
        Me.grp_panel_setup.Controls.Add(Me.chk_basic_dims)
        Me.grp_panel_setup.Controls.Add(Me.lbl_select_dim_userlayer)
        Me.grp_panel_setup.Controls.Add(Me.cbo_select_userlayer)
        Me.grp_panel_setup.Controls.Add(Me.rb_dim_unit_um)
        Me.grp_panel_setup.Controls.Add(Me.cmd_panel_help)
        Me.grp_panel_setup.Controls.Add(Me.rb_dim_unit_mm)
        Me.grp_panel_setup.Controls.Add(Me.rb_dim_unit_inch)
        Me.grp_panel_setup.Controls.Add(Me.lbl_panel_trouble)
        Me.grp_panel_setup.Controls.Add(Me.rb_dim_unit_mil)
        Me.grp_panel_setup.Controls.Add(Me.cmd_kwickfit_setup)
        Me.grp_panel_setup.Controls.Add(Me.cmd_clear_panel)
        Me.grp_panel_setup.Controls.Add(Me.lbl_dim_units)
        Me.grp_panel_setup.Controls.Add(Me.lbl_kwickfit_setup)
        Me.grp_panel_setup.Controls.Add(Me.lbl_warning_clear_panel)
        Me.grp_panel_setup.Controls.Add(Me.lbl_clear_panel)
        Me.grp_panel_setup.Controls.Add(Me.cmd_clear_legend_area)
        Me.grp_panel_setup.Controls.Add(Me.cmd_add_legend)
        Me.grp_panel_setup.Controls.Add(Me.lbl_add_legend)
        Me.grp_panel_setup.Controls.Add(Me.lbl_clear_legend_area)
        Me.grp_panel_setup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grp_panel_setup.ForeColor = System.Drawing.Color.Blue
        Me.grp_panel_setup.Location = New System.Drawing.Point(365, 198)
        Me.grp_panel_setup.Name = "grp_panel_setup"
        Me.grp_panel_setup.Size = New System.Drawing.Size(359, 184)
        Me.grp_panel_setup.TabIndex = 170
        Me.grp_panel_setup.TabStop = False
        Me.grp_panel_setup.Text = "Panel Setup"
        '
        'lbl_select_dim_userlayer
        '
        Me.lbl_select_dim_userlayer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_select_dim_userlayer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_select_dim_userlayer.Location = New System.Drawing.Point(166, 155)
        Me.lbl_select_dim_userlayer.Name = "lbl_select_dim_userlayer"
        Me.lbl_select_dim_userlayer.Size = New System.Drawing.Size(189, 20)
        Me.lbl_select_dim_userlayer.TabIndex = 201
        Me.lbl_select_dim_userlayer.Text = "Select Dimensions UserLayer"
        Me.lbl_select_dim_userlayer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbo_select_userlayer
        '
        Me.cbo_select_userlayer.FormattingEnabled = True
        Me.cbo_select_userlayer.Location = New System.Drawing.Point(20, 151)
        Me.cbo_select_userlayer.Name = "cbo_select_userlayer"
        Me.cbo_select_userlayer.Size = New System.Drawing.Size(140, 24)
        Me.cbo_select_userlayer.TabIndex = 200
        '
        'cmd_panel_help
        '
        Me.cmd_panel_help.BackColor = System.Drawing.Color.Blue
        Me.cmd_panel_help.ForeColor = System.Drawing.Color.White
        Me.cmd_panel_help.Location = New System.Drawing.Point(330, 107)
        Me.cmd_panel_help.Name = "cmd_panel_help"
        Me.cmd_panel_help.Size = New System.Drawing.Size(25, 25)
        Me.cmd_panel_help.TabIndex = 181
        Me.cmd_panel_help.Text = "?"
        Me.cmd_panel_help.UseVisualStyleBackColor = False
        '
        'lbl_panel_trouble
        '
        Me.lbl_panel_trouble.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_panel_trouble.ForeColor = System.Drawing.Color.Red
        Me.lbl_panel_trouble.Location = New System.Drawing.Point(258, 105)
        Me.lbl_panel_trouble.Name = "lbl_panel_trouble"
        Me.lbl_panel_trouble.Size = New System.Drawing.Size(77, 34)
        Me.lbl_panel_trouble.TabIndex = 180
        Me.lbl_panel_trouble.Text = "Trouble with Panel Setup?"
        Me.lbl_panel_trouble.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmd_test
        '
        Me.cmd_test.Location = New System.Drawing.Point(361, 148)
        Me.cmd_test.Name = "cmd_test"
        Me.cmd_test.Size = New System.Drawing.Size(25, 20)
        Me.cmd_test.TabIndex = 174
        Me.cmd_test.UseVisualStyleBackColor = True
        Me.cmd_test.Visible = False
        '
        'lbl_test
        '
        Me.lbl_test.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_test.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_test.Location = New System.Drawing.Point(387, 148)
        Me.lbl_test.Name = "lbl_test"
        Me.lbl_test.Size = New System.Drawing.Size(44, 20)
        Me.lbl_test.TabIndex = 185
        Me.lbl_test.Text = "Test"
        Me.lbl_test.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lbl_test.Visible = False
        '
        'pb_fury
        '
        Me.pb_fury.BackgroundImage = CType(resources.GetObject("pb_fury.BackgroundImage"), System.Drawing.Image)
        Me.pb_fury.InitialImage = CType(resources.GetObject("pb_fury.InitialImage"), System.Drawing.Image)
        Me.pb_fury.Location = New System.Drawing.Point(209, 57)
        Me.pb_fury.Name = "pb_fury"
        Me.pb_fury.Size = New System.Drawing.Size(60, 43)
        Me.pb_fury.TabIndex = 180
        Me.pb_fury.TabStop = False
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(-3, -3)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 186
        '
        'rb_export_from_fablink
        '
        Me.rb_export_from_fablink.AutoSize = True
        Me.rb_export_from_fablink.Location = New System.Drawing.Point(645, 150)
        Me.rb_export_from_fablink.Name = "rb_export_from_fablink"
        Me.rb_export_from_fablink.Size = New System.Drawing.Size(59, 17)
        Me.rb_export_from_fablink.TabIndex = 187
        Me.rb_export_from_fablink.TabStop = True
        Me.rb_export_from_fablink.Text = "Fablink"
        Me.rb_export_from_fablink.UseVisualStyleBackColor = True
        '
        'rb_export_from_expedition
        '
        Me.rb_export_from_expedition.AutoSize = True
        Me.rb_export_from_expedition.Location = New System.Drawing.Point(645, 171)
        Me.rb_export_from_expedition.Name = "rb_export_from_expedition"
        Me.rb_export_from_expedition.Size = New System.Drawing.Size(69, 17)
        Me.rb_export_from_expedition.TabIndex = 188
        Me.rb_export_from_expedition.TabStop = True
        Me.rb_export_from_expedition.Text = "Xpedition"
        Me.rb_export_from_expedition.UseVisualStyleBackColor = True
        '
        'lbl_export_from
        '
        Me.lbl_export_from.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_export_from.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_export_from.Location = New System.Drawing.Point(558, 147)
        Me.lbl_export_from.Name = "lbl_export_from"
        Me.lbl_export_from.Size = New System.Drawing.Size(83, 20)
        Me.lbl_export_from.TabIndex = 189
        Me.lbl_export_from.Text = "Export From:"
        Me.lbl_export_from.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(12, -5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(712, 20)
        Me.Label1.TabIndex = 190
        Me.Label1.Text = "WARNING; THIS BETA SOFTWARE MAY NOT WORK IN YOUR ENVIRONMENT."
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(12, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(712, 20)
        Me.Label2.TabIndex = 191
        Me.Label2.Text = "ALWAYS VERIFY RESULTS AND ALWAYS BACKUP YOIUR DESIGN DATA."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chk_basic_dims
        '
        Me.chk_basic_dims.AutoSize = True
        Me.chk_basic_dims.Location = New System.Drawing.Point(27, 117)
        Me.chk_basic_dims.Name = "chk_basic_dims"
        Me.chk_basic_dims.Size = New System.Drawing.Size(134, 20)
        Me.chk_basic_dims.TabIndex = 202
        Me.chk_basic_dims.Text = "Basic Dimensions"
        Me.chk_basic_dims.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(741, 738)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lbl_export_from)
        Me.Controls.Add(Me.rb_export_from_expedition)
        Me.Controls.Add(Me.rb_export_from_fablink)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.lbl_test)
        Me.Controls.Add(Me.cmd_create_verify_directories)
        Me.Controls.Add(Me.lbl_create_verify_directories)
        Me.Controls.Add(Me.cmd_test)
        Me.Controls.Add(Me.grp_panel_setup)
        Me.Controls.Add(Me.cmd_status_light)
        Me.Controls.Add(Me.grp_output_data)
        Me.Controls.Add(Me.grp_utilities)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.grp_design_packet)
        Me.Controls.Add(Me.btn_close)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(757, 807)
        Me.MinimumSize = New System.Drawing.Size(757, 600)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Post Process v1.01"
        Me.grp_design_packet.ResumeLayout(False)
        Me.grp_design_packet.PerformLayout()
        Me.grp_utilities.ResumeLayout(False)
        Me.grp_output_data.ResumeLayout(False)
        Me.grp_panel_setup.ResumeLayout(False)
        Me.grp_panel_setup.PerformLayout()
        CType(Me.pb_fury, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents lbl_get_label_images As Label
    Private lbl_fit_mfg_outline_to_all As Label
    Private WithEvents cmd_fit_mfg_outline_to_all As Button
    Private lbl_fit_mfg_outline_to_board As Label
    Private WithEvents cmd_fit_mfg_outline_to_board As Button
    Private lbl_clear_sm_from_trace As Label
    Private WithEvents cmd_clear_sm_from_trace As Button
    Private pb_fury As PictureBox
    Private lbl_output_odb As Label
    Private WithEvents cmd_output_odb As Button
    Private lbl_test As Label
    Private WithEvents cmd_test As Button
    Private lbl_checklists As Label
    Private lbl_complete_file_list As Label
    Private WithEvents cmd_complete_file_list As Button
    Private grp_utilities As GroupBox
    Private WithEvents cmd_zip_design As Button
    Private lbl_zip_design As Label
    Private lbl_close_file_first As Label
    Private lbl_warning_fab_dwg As Label
    Public WithEvents cmd_status_light As Button
    Private lbl_ground_vias As Label
    Private WithEvents cmd_ground_vias As Button
    Private grp_output_data As GroupBox
    Private lbl_warning_readme As Label
    Private lbl_create_hot_net_data As Label
    Private WithEvents cmd_create_hot_net_data As Button
    Private WithEvents cmd_checklists As Button
    Private lbl_add_end_contours As Label
    Private WithEvents cmd_add_end_contours As Button
    Private WithEvents cmd_ouput_pcb_variant_data As Button
    Private lbl_ouput_pcb_variant_data As Label
    Public pb_status As ProgressBar
    Public lbl_status As Label
    Private lbl_itar_ear As Label
    Public itar_ear As TextBox
    Private lbl_zip_output_files As Label
    Private WithEvents cmd_zip_output_files As Button
    Private WithEvents cmd_fablink_output_ncdrill As Button
    Private WithEvents cmd_fab_output_gerber As Button
    Private lbl_exp_silkscreen_generator As Label
    Private WithEvents cmd_exp_silkscreen_generator As Button
    Private lbl_export_ipcd356 As Label
    Private WithEvents cmd_export_ipcd356 As Button
    Private lbl_create_readme As Label
    Private WithEvents cmd_create_readme As Button
    Private lbl_create_characterization_file As Label
    Private WithEvents cmd_create_characterization_file As Button
    Private WithEvents cmd_create_gerber_setup As Button
    Private lbl_create_gerber_setup As Label
    Private lbl_create_verify_directories As Label
    Private WithEvents cmd_create_verify_directories As Button
    Private description As TextBox
    Private pcb_pn As TextBox
    Private pcb_pn_rev As TextBox
    Private pcb_fab_drawing_rev As TextBox
    Private engineer As TextBox
    Private pcb_designer As TextBox
    Private pcb_fab_drawing As TextBox
    Public dlg_open As OpenFileDialog
    Public dlg_save As SaveFileDialog
    Private WithEvents grp_design_packet As GroupBox
    Private lbl_pcb_material As Label
    Private lbl_pcb_material_rev As Label
    Private lbl_pcb_dir_rev As Label
    Private lbl_engineer As Label
    Private lbl_description As Label
    Private lbl_pcb_designer As Label
    Private lbl_pcb_dir As Label
    Private WithEvents btn_close As Button
    Friend WithEvents rb_export_from_fablink As RadioButton
    Friend WithEvents rb_export_from_expedition As RadioButton
    Public WithEvents cmd_update_panel As Button
    Public WithEvents lbl_update_panel As Label
    Public WithEvents lbl_fab_output_silkscreen_generator As Label
    Public WithEvents cmd_fab_silkscreen_generator As Button
    Public WithEvents lbl_fablink_output_ncdrill As Label
    Public WithEvents lbl_fab_output_gerber As Label
    Friend WithEvents rb_dim_unit_um As RadioButton
    Friend WithEvents rb_dim_unit_mm As RadioButton
    Friend WithEvents rb_dim_unit_inch As RadioButton
    Friend WithEvents rb_dim_unit_mil As RadioButton
    Public WithEvents lbl_panel_trouble As Label
    Public WithEvents cmd_panel_help As Button
    Public WithEvents lbl_kwickfit_setup As Label
    Public WithEvents cmd_kwickfit_setup As Button
    Public WithEvents lbl_warning_clear_panel As Label
    Public WithEvents lbl_clear_panel As Label
    Public WithEvents cmd_clear_panel As Button
    Public WithEvents lbl_clear_legend_area As Label
    Public WithEvents cmd_clear_legend_area As Button
    Public WithEvents lbl_add_legend As Label
    Public WithEvents cmd_add_legend As Button
    Public WithEvents grp_panel_setup As GroupBox
    Public WithEvents lbl_dim_units As Label
    Private WithEvents lbl_export_from As Label
    Private WithEvents Label1 As Label
    Private WithEvents Label2 As Label
    Public WithEvents lbl_select_dim_userlayer As Label
    Friend WithEvents cbo_select_userlayer As ComboBox
    Friend WithEvents chk_basic_dims As CheckBox
End Class
