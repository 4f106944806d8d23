Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.btn_close = New System.Windows.Forms.Button()
		Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
		Me.pcb_pn = New System.Windows.Forms.TextBox()
		Me.pcb_fab_drawing = New System.Windows.Forms.TextBox()
		Me.design_files_zip = New System.Windows.Forms.TextBox()
		Me.pcb_designer = New System.Windows.Forms.TextBox()
		Me.description = New System.Windows.Forms.TextBox()
		Me.activity = New System.Windows.Forms.TextBox()
		Me.network_num = New System.Windows.Forms.TextBox()
		Me.change_num = New System.Windows.Forms.TextBox()
		Me.project_num = New System.Windows.Forms.TextBox()
		Me.program_manager = New System.Windows.Forms.TextBox()
		Me.coordinator = New System.Windows.Forms.TextBox()
		Me.engineer = New System.Windows.Forms.TextBox()
		Me.design_files_zip_rev = New System.Windows.Forms.TextBox()
		Me.pcb_fab_drawing_rev = New System.Windows.Forms.TextBox()
		Me.pcb_pn_rev = New System.Windows.Forms.TextBox()
		Me.lbl_pcb_material = New System.Windows.Forms.Label()
		Me.lbl_pcb_dir = New System.Windows.Forms.Label()
		Me.lbl_assy_material = New System.Windows.Forms.Label()
		Me.lbl_design_dir = New System.Windows.Forms.Label()
		Me.lbl_pcb_designer = New System.Windows.Forms.Label()
		Me.lbl_sch_dir = New System.Windows.Forms.Label()
		Me.lbl_assy_dir = New System.Windows.Forms.Label()
		Me.lbl_smt_material = New System.Windows.Forms.Label()
		Me.lbl_description = New System.Windows.Forms.Label()
		Me.lbl_activity = New System.Windows.Forms.Label()
		Me.lbl_network_num = New System.Windows.Forms.Label()
		Me.lbl_change_num = New System.Windows.Forms.Label()
		Me.lbl_project_num = New System.Windows.Forms.Label()
		Me.lbl_program_manager = New System.Windows.Forms.Label()
		Me.lbl_coordinator = New System.Windows.Forms.Label()
		Me.lbl_engineer = New System.Windows.Forms.Label()
		Me.lbl_sch_dir_rev = New System.Windows.Forms.Label()
		Me.lbl_assy_dir_rev = New System.Windows.Forms.Label()
		Me.lbl_smt_material_rev = New System.Windows.Forms.Label()
		Me.lbl_assy_material_rev = New System.Windows.Forms.Label()
		Me.lbl_design_dir_rev = New System.Windows.Forms.Label()
		Me.lbl_pcb_dir_rev = New System.Windows.Forms.Label()
		Me.lbl_pcb_material_rev = New System.Windows.Forms.Label()
		Me.lbl_mechanical_engineer = New System.Windows.Forms.Label()
		Me.mechanical_designer = New System.Windows.Forms.TextBox()
		Me.grp_design_packet = New System.Windows.Forms.GroupBox()
		Me.lbl_assy_cross_reference_code = New System.Windows.Forms.Label()
		Me.lbl_sync_variants = New System.Windows.Forms.Label()
		Me.cmd_sync_variants = New System.Windows.Forms.Button()
		Me.dgv_variants = New System.Windows.Forms.DataGridView()
		Me.lbl_delete_variant = New System.Windows.Forms.Label()
		Me.lbl_reason_for_change = New System.Windows.Forms.Label()
		Me.lbl_new_variant = New System.Windows.Forms.Label()
		Me.reason_for_change = New System.Windows.Forms.TextBox()
		Me.rb_itar = New System.Windows.Forms.RadioButton()
		Me.cmd_delete_variant = New System.Windows.Forms.Button()
		Me.rb_ear = New System.Windows.Forms.RadioButton()
		Me.cmd_new_variant = New System.Windows.Forms.Button()
		Me.lbl_variants = New System.Windows.Forms.Label()
		Me.grp_engineering = New System.Windows.Forms.GroupBox()
		Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
		Me.cmd_save_data = New System.Windows.Forms.Button()
		Me.cmd_open_a_file = New System.Windows.Forms.Button()
		Me.lbl_open_a_file = New System.Windows.Forms.Label()
		Me.cmd_complete_coversheet = New System.Windows.Forms.Button()
		Me.lbl_complete_coversheet = New System.Windows.Forms.Label()
		Me.lbl_copy_schemes = New System.Windows.Forms.Label()
		Me.cmd_copy_schemes = New System.Windows.Forms.Button()
		Me.tooltip = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmd_clear = New System.Windows.Forms.Button()
		Me.cmd_net_colors = New System.Windows.Forms.Button()
		Me.lbl_net_colors = New System.Windows.Forms.Label()
		Me.lbl_status_label = New System.Windows.Forms.Label()
		Me.lbl_status = New System.Windows.Forms.Label()
		Me.lbl_get_label_images = New System.Windows.Forms.Label()
		Me.grp_design_packet.SuspendLayout
		CType(Me.dgv_variants,System.ComponentModel.ISupportInitialize).BeginInit
		Me.grp_engineering.SuspendLayout
		Me.SuspendLayout
		'
		'btn_close
		'
		Me.btn_close.BackColor = System.Drawing.Color.DarkRed
		Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.btn_close.ForeColor = System.Drawing.Color.White
		Me.btn_close.Location = New System.Drawing.Point(710, 584)
		Me.btn_close.Name = "btn_close"
		Me.btn_close.Size = New System.Drawing.Size(55, 30)
		Me.btn_close.TabIndex = 143
		Me.btn_close.Text = "E X I T"
		Me.btn_close.UseVisualStyleBackColor = false
		'
		'dlg_open
		'
		Me.dlg_open.RestoreDirectory = true
		'
		'pcb_pn
		'
		Me.pcb_pn.Location = New System.Drawing.Point(106, 105)
		Me.pcb_pn.Name = "pcb_pn"
		Me.pcb_pn.Size = New System.Drawing.Size(110, 21)
		Me.pcb_pn.TabIndex = 6
		Me.tooltip.SetToolTip(Me.pcb_pn, "PCB Part Number")
		'
		'pcb_fab_drawing
		'
		Me.pcb_fab_drawing.Location = New System.Drawing.Point(375, 105)
		Me.pcb_fab_drawing.Name = "pcb_fab_drawing"
		Me.pcb_fab_drawing.Size = New System.Drawing.Size(110, 21)
		Me.pcb_fab_drawing.TabIndex = 8
		Me.tooltip.SetToolTip(Me.pcb_fab_drawing, "PCB Fabrication Drawing Number")
		'
		'design_files_zip
		'
		Me.design_files_zip.Location = New System.Drawing.Point(614, 105)
		Me.design_files_zip.Name = "design_files_zip"
		Me.design_files_zip.Size = New System.Drawing.Size(110, 21)
		Me.design_files_zip.TabIndex = 10
		Me.tooltip.SetToolTip(Me.design_files_zip, "Document Record Number of the Zip file containing the entire design database. ")
		'
		'pcb_designer
		'
		Me.pcb_designer.Location = New System.Drawing.Point(140, 19)
		Me.pcb_designer.Name = "pcb_designer"
		Me.pcb_designer.Size = New System.Drawing.Size(150, 21)
		Me.pcb_designer.TabIndex = 13
		'
		'description
		'
		Me.description.Location = New System.Drawing.Point(82, 45)
		Me.description.Name = "description"
		Me.description.Size = New System.Drawing.Size(663, 21)
		Me.description.TabIndex = 4
		'
		'activity
		'
		Me.activity.Location = New System.Drawing.Point(679, 19)
		Me.activity.Name = "activity"
		Me.activity.Size = New System.Drawing.Size(66, 21)
		Me.activity.TabIndex = 3
		'
		'network_num
		'
		Me.network_num.Location = New System.Drawing.Point(489, 20)
		Me.network_num.Name = "network_num"
		Me.network_num.Size = New System.Drawing.Size(72, 21)
		Me.network_num.TabIndex = 2
		'
		'change_num
		'
		Me.change_num.Location = New System.Drawing.Point(305, 20)
		Me.change_num.Name = "change_num"
		Me.change_num.Size = New System.Drawing.Size(115, 21)
		Me.change_num.TabIndex = 1
		'
		'project_num
		'
		Me.project_num.Location = New System.Drawing.Point(82, 20)
		Me.project_num.Name = "project_num"
		Me.project_num.Size = New System.Drawing.Size(150, 21)
		Me.project_num.TabIndex = 0
		'
		'program_manager
		'
		Me.program_manager.Location = New System.Drawing.Point(140, 97)
		Me.program_manager.Name = "program_manager"
		Me.program_manager.Size = New System.Drawing.Size(150, 21)
		Me.program_manager.TabIndex = 16
		'
		'coordinator
		'
		Me.coordinator.Location = New System.Drawing.Point(140, 71)
		Me.coordinator.Name = "coordinator"
		Me.coordinator.Size = New System.Drawing.Size(150, 21)
		Me.coordinator.TabIndex = 15
		'
		'engineer
		'
		Me.engineer.Location = New System.Drawing.Point(140, 45)
		Me.engineer.Name = "engineer"
		Me.engineer.Size = New System.Drawing.Size(150, 21)
		Me.engineer.TabIndex = 14
		'
		'design_files_zip_rev
		'
		Me.design_files_zip_rev.Location = New System.Drawing.Point(614, 132)
		Me.design_files_zip_rev.Name = "design_files_zip_rev"
		Me.design_files_zip_rev.Size = New System.Drawing.Size(50, 21)
		Me.design_files_zip_rev.TabIndex = 11
		Me.design_files_zip_rev.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.tooltip.SetToolTip(Me.design_files_zip_rev, "Design Files  Zip new revision. If this item is not affected, leave blank or ente"& _ 
        "r N/A")
		'
		'pcb_fab_drawing_rev
		'
		Me.pcb_fab_drawing_rev.Location = New System.Drawing.Point(375, 132)
		Me.pcb_fab_drawing_rev.Name = "pcb_fab_drawing_rev"
		Me.pcb_fab_drawing_rev.Size = New System.Drawing.Size(50, 21)
		Me.pcb_fab_drawing_rev.TabIndex = 9
		Me.pcb_fab_drawing_rev.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.tooltip.SetToolTip(Me.pcb_fab_drawing_rev, "PCB Fabrication Drawing new revision. If this item is not affected, leave blank o"& _ 
        "r enter N/A")
		'
		'pcb_pn_rev
		'
		Me.pcb_pn_rev.Location = New System.Drawing.Point(106, 132)
		Me.pcb_pn_rev.Name = "pcb_pn_rev"
		Me.pcb_pn_rev.Size = New System.Drawing.Size(50, 21)
		Me.pcb_pn_rev.TabIndex = 7
		Me.pcb_pn_rev.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		Me.tooltip.SetToolTip(Me.pcb_pn_rev, "PCB Part Number new revision. If this item is not affected, leave blank or enter "& _ 
        "N/A")
		'
		'lbl_pcb_material
		'
		Me.lbl_pcb_material.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_pcb_material.Location = New System.Drawing.Point(-7, 105)
		Me.lbl_pcb_material.Name = "lbl_pcb_material"
		Me.lbl_pcb_material.Size = New System.Drawing.Size(107, 20)
		Me.lbl_pcb_material.TabIndex = 47
		Me.lbl_pcb_material.Text = "PCB Part Number"
		Me.lbl_pcb_material.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_pcb_dir
		'
		Me.lbl_pcb_dir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_pcb_dir.Location = New System.Drawing.Point(222, 105)
		Me.lbl_pcb_dir.Name = "lbl_pcb_dir"
		Me.lbl_pcb_dir.Size = New System.Drawing.Size(147, 20)
		Me.lbl_pcb_dir.TabIndex = 48
		Me.lbl_pcb_dir.Text = "PCB Fabrication Drawing"
		Me.lbl_pcb_dir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_assy_material
		'
		Me.lbl_assy_material.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_assy_material.Location = New System.Drawing.Point(20, 189)
		Me.lbl_assy_material.Name = "lbl_assy_material"
		Me.lbl_assy_material.Size = New System.Drawing.Size(162, 20)
		Me.lbl_assy_material.TabIndex = 50
		Me.lbl_assy_material.Text = "Top Level Assy BOM"
		Me.lbl_assy_material.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_design_dir
		'
		Me.lbl_design_dir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_design_dir.Location = New System.Drawing.Point(507, 105)
		Me.lbl_design_dir.Name = "lbl_design_dir"
		Me.lbl_design_dir.Size = New System.Drawing.Size(101, 20)
		Me.lbl_design_dir.TabIndex = 49
		Me.lbl_design_dir.Text = "Design Files Zip"
		Me.lbl_design_dir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_pcb_designer
		'
		Me.lbl_pcb_designer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_pcb_designer.Location = New System.Drawing.Point(37, 19)
		Me.lbl_pcb_designer.Name = "lbl_pcb_designer"
		Me.lbl_pcb_designer.Size = New System.Drawing.Size(100, 20)
		Me.lbl_pcb_designer.TabIndex = 54
		Me.lbl_pcb_designer.Text = "PCB Designer"
		Me.lbl_pcb_designer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_sch_dir
		'
		Me.lbl_sch_dir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_sch_dir.Location = New System.Drawing.Point(20, 309)
		Me.lbl_sch_dir.Name = "lbl_sch_dir"
		Me.lbl_sch_dir.Size = New System.Drawing.Size(162, 20)
		Me.lbl_sch_dir.TabIndex = 53
		Me.lbl_sch_dir.Text = "Schematic Drawing"
		Me.lbl_sch_dir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_assy_dir
		'
		Me.lbl_assy_dir.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_assy_dir.Location = New System.Drawing.Point(20, 269)
		Me.lbl_assy_dir.Name = "lbl_assy_dir"
		Me.lbl_assy_dir.Size = New System.Drawing.Size(162, 20)
		Me.lbl_assy_dir.TabIndex = 52
		Me.lbl_assy_dir.Text = "Assembly Drawing"
		Me.lbl_assy_dir.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_smt_material
		'
		Me.lbl_smt_material.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_smt_material.Location = New System.Drawing.Point(20, 229)
		Me.lbl_smt_material.Name = "lbl_smt_material"
		Me.lbl_smt_material.Size = New System.Drawing.Size(162, 20)
		Me.lbl_smt_material.TabIndex = 51
		Me.lbl_smt_material.Text = "Component BOM"
		Me.lbl_smt_material.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_description
		'
		Me.lbl_description.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_description.Location = New System.Drawing.Point(7, 45)
		Me.lbl_description.Name = "lbl_description"
		Me.lbl_description.Size = New System.Drawing.Size(71, 20)
		Me.lbl_description.TabIndex = 62
		Me.lbl_description.Text = "Description"
		Me.lbl_description.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_activity
		'
		Me.lbl_activity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_activity.Location = New System.Drawing.Point(615, 20)
		Me.lbl_activity.Name = "lbl_activity"
		Me.lbl_activity.Size = New System.Drawing.Size(58, 20)
		Me.lbl_activity.TabIndex = 61
		Me.lbl_activity.Text = "Activity"
		Me.lbl_activity.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_network_num
		'
		Me.lbl_network_num.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_network_num.Location = New System.Drawing.Point(420, 20)
		Me.lbl_network_num.Name = "lbl_network_num"
		Me.lbl_network_num.Size = New System.Drawing.Size(66, 20)
		Me.lbl_network_num.TabIndex = 60
		Me.lbl_network_num.Text = "Network"
		Me.lbl_network_num.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_change_num
		'
		Me.lbl_change_num.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_change_num.Location = New System.Drawing.Point(243, 20)
		Me.lbl_change_num.Name = "lbl_change_num"
		Me.lbl_change_num.Size = New System.Drawing.Size(59, 20)
		Me.lbl_change_num.TabIndex = 59
		Me.lbl_change_num.Text = "Change"
		Me.lbl_change_num.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_project_num
		'
		Me.lbl_project_num.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_project_num.Location = New System.Drawing.Point(27, 20)
		Me.lbl_project_num.Name = "lbl_project_num"
		Me.lbl_project_num.Size = New System.Drawing.Size(51, 20)
		Me.lbl_project_num.TabIndex = 58
		Me.lbl_project_num.Text = "Project"
		Me.lbl_project_num.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_program_manager
		'
		Me.lbl_program_manager.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_program_manager.Location = New System.Drawing.Point(10, 96)
		Me.lbl_program_manager.Name = "lbl_program_manager"
		Me.lbl_program_manager.Size = New System.Drawing.Size(127, 20)
		Me.lbl_program_manager.TabIndex = 57
		Me.lbl_program_manager.Text = "Program Manager"
		Me.lbl_program_manager.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_coordinator
		'
		Me.lbl_coordinator.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_coordinator.Location = New System.Drawing.Point(37, 70)
		Me.lbl_coordinator.Name = "lbl_coordinator"
		Me.lbl_coordinator.Size = New System.Drawing.Size(100, 20)
		Me.lbl_coordinator.TabIndex = 56
		Me.lbl_coordinator.Text = "Coordinator"
		Me.lbl_coordinator.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_engineer
		'
		Me.lbl_engineer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_engineer.Location = New System.Drawing.Point(37, 44)
		Me.lbl_engineer.Name = "lbl_engineer"
		Me.lbl_engineer.Size = New System.Drawing.Size(100, 20)
		Me.lbl_engineer.TabIndex = 55
		Me.lbl_engineer.Text = "Engineer"
		Me.lbl_engineer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_sch_dir_rev
		'
		Me.lbl_sch_dir_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_sch_dir_rev.Location = New System.Drawing.Point(20, 329)
		Me.lbl_sch_dir_rev.Name = "lbl_sch_dir_rev"
		Me.lbl_sch_dir_rev.Size = New System.Drawing.Size(162, 20)
		Me.lbl_sch_dir_rev.TabIndex = 76
		Me.lbl_sch_dir_rev.Text = "New Rev"
		Me.lbl_sch_dir_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.tooltip.SetToolTip(Me.lbl_sch_dir_rev, "Schematic Drawing  new revision. If this item is not affected, leave blank or ent"& _ 
        "er N/A")
		'
		'lbl_assy_dir_rev
		'
		Me.lbl_assy_dir_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_assy_dir_rev.Location = New System.Drawing.Point(20, 289)
		Me.lbl_assy_dir_rev.Name = "lbl_assy_dir_rev"
		Me.lbl_assy_dir_rev.Size = New System.Drawing.Size(162, 20)
		Me.lbl_assy_dir_rev.TabIndex = 75
		Me.lbl_assy_dir_rev.Text = "New Rev"
		Me.lbl_assy_dir_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.tooltip.SetToolTip(Me.lbl_assy_dir_rev, "Assembly Drawing  new revision. If this item is not affected, leave blank or ente"& _ 
        "r N/A")
		'
		'lbl_smt_material_rev
		'
		Me.lbl_smt_material_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_smt_material_rev.Location = New System.Drawing.Point(20, 249)
		Me.lbl_smt_material_rev.Name = "lbl_smt_material_rev"
		Me.lbl_smt_material_rev.Size = New System.Drawing.Size(162, 20)
		Me.lbl_smt_material_rev.TabIndex = 74
		Me.lbl_smt_material_rev.Text = "New Rev"
		Me.lbl_smt_material_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.tooltip.SetToolTip(Me.lbl_smt_material_rev, "Component BOM  new revision. If this item is not affected, leave blank or enter N"& _ 
        "/A")
		'
		'lbl_assy_material_rev
		'
		Me.lbl_assy_material_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_assy_material_rev.Location = New System.Drawing.Point(20, 209)
		Me.lbl_assy_material_rev.Name = "lbl_assy_material_rev"
		Me.lbl_assy_material_rev.Size = New System.Drawing.Size(162, 20)
		Me.lbl_assy_material_rev.TabIndex = 73
		Me.lbl_assy_material_rev.Text = "New Rev"
		Me.lbl_assy_material_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		Me.tooltip.SetToolTip(Me.lbl_assy_material_rev, "Top Level  BOM new revision. If this item is not affected, leave blank or enter N"& _ 
        "/A")
		'
		'lbl_design_dir_rev
		'
		Me.lbl_design_dir_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_design_dir_rev.Location = New System.Drawing.Point(547, 132)
		Me.lbl_design_dir_rev.Name = "lbl_design_dir_rev"
		Me.lbl_design_dir_rev.Size = New System.Drawing.Size(61, 20)
		Me.lbl_design_dir_rev.TabIndex = 72
		Me.lbl_design_dir_rev.Text = "New Rev"
		Me.lbl_design_dir_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_pcb_dir_rev
		'
		Me.lbl_pcb_dir_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_pcb_dir_rev.Location = New System.Drawing.Point(308, 132)
		Me.lbl_pcb_dir_rev.Name = "lbl_pcb_dir_rev"
		Me.lbl_pcb_dir_rev.Size = New System.Drawing.Size(61, 20)
		Me.lbl_pcb_dir_rev.TabIndex = 71
		Me.lbl_pcb_dir_rev.Text = "New Rev"
		Me.lbl_pcb_dir_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_pcb_material_rev
		'
		Me.lbl_pcb_material_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_pcb_material_rev.Location = New System.Drawing.Point(39, 132)
		Me.lbl_pcb_material_rev.Name = "lbl_pcb_material_rev"
		Me.lbl_pcb_material_rev.Size = New System.Drawing.Size(61, 20)
		Me.lbl_pcb_material_rev.TabIndex = 70
		Me.lbl_pcb_material_rev.Text = "New Rev"
		Me.lbl_pcb_material_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_mechanical_engineer
		'
		Me.lbl_mechanical_engineer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_mechanical_engineer.Location = New System.Drawing.Point(7, 122)
		Me.lbl_mechanical_engineer.Name = "lbl_mechanical_engineer"
		Me.lbl_mechanical_engineer.Size = New System.Drawing.Size(128, 20)
		Me.lbl_mechanical_engineer.TabIndex = 84
		Me.lbl_mechanical_engineer.Text = "Mechanical Engineer"
		Me.lbl_mechanical_engineer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'mechanical_designer
		'
		Me.mechanical_designer.Location = New System.Drawing.Point(140, 123)
		Me.mechanical_designer.Name = "mechanical_designer"
		Me.mechanical_designer.Size = New System.Drawing.Size(150, 21)
		Me.mechanical_designer.TabIndex = 17
		'
		'grp_design_packet
		'
		Me.grp_design_packet.BackColor = System.Drawing.Color.Transparent
		Me.grp_design_packet.Controls.Add(Me.lbl_assy_cross_reference_code)
		Me.grp_design_packet.Controls.Add(Me.lbl_sync_variants)
		Me.grp_design_packet.Controls.Add(Me.cmd_sync_variants)
		Me.grp_design_packet.Controls.Add(Me.dgv_variants)
		Me.grp_design_packet.Controls.Add(Me.lbl_delete_variant)
		Me.grp_design_packet.Controls.Add(Me.lbl_reason_for_change)
		Me.grp_design_packet.Controls.Add(Me.lbl_new_variant)
		Me.grp_design_packet.Controls.Add(Me.reason_for_change)
		Me.grp_design_packet.Controls.Add(Me.rb_itar)
		Me.grp_design_packet.Controls.Add(Me.cmd_delete_variant)
		Me.grp_design_packet.Controls.Add(Me.rb_ear)
		Me.grp_design_packet.Controls.Add(Me.cmd_new_variant)
		Me.grp_design_packet.Controls.Add(Me.lbl_pcb_material)
		Me.grp_design_packet.Controls.Add(Me.pcb_pn)
		Me.grp_design_packet.Controls.Add(Me.lbl_variants)
		Me.grp_design_packet.Controls.Add(Me.pcb_fab_drawing)
		Me.grp_design_packet.Controls.Add(Me.design_files_zip)
		Me.grp_design_packet.Controls.Add(Me.lbl_design_dir_rev)
		Me.grp_design_packet.Controls.Add(Me.lbl_pcb_dir)
		Me.grp_design_packet.Controls.Add(Me.lbl_design_dir)
		Me.grp_design_packet.Controls.Add(Me.lbl_activity)
		Me.grp_design_packet.Controls.Add(Me.lbl_pcb_dir_rev)
		Me.grp_design_packet.Controls.Add(Me.lbl_network_num)
		Me.grp_design_packet.Controls.Add(Me.lbl_change_num)
		Me.grp_design_packet.Controls.Add(Me.lbl_project_num)
		Me.grp_design_packet.Controls.Add(Me.lbl_assy_material)
		Me.grp_design_packet.Controls.Add(Me.lbl_sch_dir_rev)
		Me.grp_design_packet.Controls.Add(Me.lbl_pcb_material_rev)
		Me.grp_design_packet.Controls.Add(Me.pcb_pn_rev)
		Me.grp_design_packet.Controls.Add(Me.lbl_assy_dir_rev)
		Me.grp_design_packet.Controls.Add(Me.pcb_fab_drawing_rev)
		Me.grp_design_packet.Controls.Add(Me.lbl_description)
		Me.grp_design_packet.Controls.Add(Me.lbl_smt_material_rev)
		Me.grp_design_packet.Controls.Add(Me.design_files_zip_rev)
		Me.grp_design_packet.Controls.Add(Me.lbl_assy_material_rev)
		Me.grp_design_packet.Controls.Add(Me.description)
		Me.grp_design_packet.Controls.Add(Me.activity)
		Me.grp_design_packet.Controls.Add(Me.network_num)
		Me.grp_design_packet.Controls.Add(Me.change_num)
		Me.grp_design_packet.Controls.Add(Me.project_num)
		Me.grp_design_packet.Controls.Add(Me.lbl_sch_dir)
		Me.grp_design_packet.Controls.Add(Me.lbl_assy_dir)
		Me.grp_design_packet.Controls.Add(Me.lbl_smt_material)
		Me.grp_design_packet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.grp_design_packet.Location = New System.Drawing.Point(12, 12)
		Me.grp_design_packet.Name = "grp_design_packet"
		Me.grp_design_packet.Size = New System.Drawing.Size(760, 421)
		Me.grp_design_packet.TabIndex = 113
		Me.grp_design_packet.TabStop = false
		Me.grp_design_packet.Text = "Design Packet"
		'
		'lbl_assy_cross_reference_code
		'
		Me.lbl_assy_cross_reference_code.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_assy_cross_reference_code.Location = New System.Drawing.Point(20, 349)
		Me.lbl_assy_cross_reference_code.Name = "lbl_assy_cross_reference_code"
		Me.lbl_assy_cross_reference_code.Size = New System.Drawing.Size(162, 20)
		Me.lbl_assy_cross_reference_code.TabIndex = 166
		Me.lbl_assy_cross_reference_code.Text = "Assy Cross Reference Code"
		Me.lbl_assy_cross_reference_code.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_sync_variants
		'
		Me.lbl_sync_variants.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_sync_variants.ForeColor = System.Drawing.Color.DarkRed
		Me.lbl_sync_variants.Location = New System.Drawing.Point(595, 391)
		Me.lbl_sync_variants.Name = "lbl_sync_variants"
		Me.lbl_sync_variants.Size = New System.Drawing.Size(95, 20)
		Me.lbl_sync_variants.TabIndex = 165
		Me.lbl_sync_variants.Text = "Sync Variants"
		Me.lbl_sync_variants.TextAlign = System.Drawing.ContentAlignment.BottomRight
		'
		'cmd_sync_variants
		'
		Me.cmd_sync_variants.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_sync_variants.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmd_sync_variants.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd_sync_variants.Location = New System.Drawing.Point(695, 391)
		Me.cmd_sync_variants.Name = "cmd_sync_variants"
		Me.cmd_sync_variants.Size = New System.Drawing.Size(25, 25)
		Me.cmd_sync_variants.TabIndex = 164
		Me.cmd_sync_variants.UseVisualStyleBackColor = false
		'
		'dgv_variants
		'
		Me.dgv_variants.ColumnHeadersVisible = false
		Me.dgv_variants.Location = New System.Drawing.Point(188, 189)
		Me.dgv_variants.Name = "dgv_variants"
		Me.dgv_variants.RowHeadersVisible = false
		Me.dgv_variants.RowTemplate.Height = 20
		Me.dgv_variants.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
		Me.dgv_variants.Size = New System.Drawing.Size(554, 184)
		Me.dgv_variants.StandardTab = true
		Me.dgv_variants.TabIndex = 12
		'
		'lbl_delete_variant
		'
		Me.lbl_delete_variant.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_delete_variant.ForeColor = System.Drawing.Color.DarkRed
		Me.lbl_delete_variant.Location = New System.Drawing.Point(288, 391)
		Me.lbl_delete_variant.Name = "lbl_delete_variant"
		Me.lbl_delete_variant.Size = New System.Drawing.Size(50, 20)
		Me.lbl_delete_variant.TabIndex = 158
		Me.lbl_delete_variant.Text = "Delete"
		Me.lbl_delete_variant.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		Me.tooltip.SetToolTip(Me.lbl_delete_variant, "Delete the currently selected Variant")
		'
		'lbl_reason_for_change
		'
		Me.lbl_reason_for_change.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_reason_for_change.Location = New System.Drawing.Point(-3, 73)
		Me.lbl_reason_for_change.Name = "lbl_reason_for_change"
		Me.lbl_reason_for_change.Size = New System.Drawing.Size(163, 20)
		Me.lbl_reason_for_change.TabIndex = 104
		Me.lbl_reason_for_change.Text = "Detailed Reason for Change"
		Me.lbl_reason_for_change.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_new_variant
		'
		Me.lbl_new_variant.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_new_variant.ForeColor = System.Drawing.Color.DarkRed
		Me.lbl_new_variant.Location = New System.Drawing.Point(213, 391)
		Me.lbl_new_variant.Name = "lbl_new_variant"
		Me.lbl_new_variant.Size = New System.Drawing.Size(40, 20)
		Me.lbl_new_variant.TabIndex = 158
		Me.lbl_new_variant.Text = "New"
		Me.lbl_new_variant.TextAlign = System.Drawing.ContentAlignment.BottomLeft
		Me.tooltip.SetToolTip(Me.lbl_new_variant, "Open the form to create a new variant.")
		'
		'reason_for_change
		'
		Me.reason_for_change.Location = New System.Drawing.Point(160, 72)
		Me.reason_for_change.Name = "reason_for_change"
		Me.reason_for_change.Size = New System.Drawing.Size(585, 21)
		Me.reason_for_change.TabIndex = 5
		'
		'rb_itar
		'
		Me.rb_itar.Location = New System.Drawing.Point(685, -2)
		Me.rb_itar.Name = "rb_itar"
		Me.rb_itar.Size = New System.Drawing.Size(60, 20)
		Me.rb_itar.TabIndex = 7
		Me.rb_itar.TabStop = true
		Me.rb_itar.Text = "ITAR"
		Me.rb_itar.UseVisualStyleBackColor = true
		'
		'cmd_delete_variant
		'
		Me.cmd_delete_variant.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_delete_variant.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmd_delete_variant.ForeColor = System.Drawing.Color.DarkRed
		Me.cmd_delete_variant.Location = New System.Drawing.Point(263, 391)
		Me.cmd_delete_variant.Name = "cmd_delete_variant"
		Me.cmd_delete_variant.Size = New System.Drawing.Size(25, 25)
		Me.cmd_delete_variant.TabIndex = 156
		Me.cmd_delete_variant.Text = "X"
		Me.tooltip.SetToolTip(Me.cmd_delete_variant, "Delete the currently selected Variant")
		Me.cmd_delete_variant.UseVisualStyleBackColor = false
		'
		'rb_ear
		'
		Me.rb_ear.Location = New System.Drawing.Point(625, -2)
		Me.rb_ear.Name = "rb_ear"
		Me.rb_ear.Size = New System.Drawing.Size(60, 20)
		Me.rb_ear.TabIndex = 6
		Me.rb_ear.TabStop = true
		Me.rb_ear.Text = "EAR"
		Me.rb_ear.UseVisualStyleBackColor = true
		'
		'cmd_new_variant
		'
		Me.cmd_new_variant.BackColor = System.Drawing.Color.Blue
		Me.cmd_new_variant.Font = New System.Drawing.Font("Microsoft Sans Serif", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmd_new_variant.ForeColor = System.Drawing.Color.White
		Me.cmd_new_variant.Location = New System.Drawing.Point(188, 391)
		Me.cmd_new_variant.Name = "cmd_new_variant"
		Me.cmd_new_variant.Size = New System.Drawing.Size(25, 25)
		Me.cmd_new_variant.TabIndex = 155
		Me.cmd_new_variant.Text = "*"
		Me.tooltip.SetToolTip(Me.cmd_new_variant, "Open the form to create a new variant.")
		Me.cmd_new_variant.UseVisualStyleBackColor = false
		'
		'lbl_variants
		'
		Me.lbl_variants.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_variants.ForeColor = System.Drawing.Color.DarkRed
		Me.lbl_variants.Location = New System.Drawing.Point(186, 166)
		Me.lbl_variants.Name = "lbl_variants"
		Me.lbl_variants.Size = New System.Drawing.Size(120, 20)
		Me.lbl_variants.TabIndex = 105
		Me.lbl_variants.Text = "Assembly Variants"
		Me.lbl_variants.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'grp_engineering
		'
		Me.grp_engineering.Controls.Add(Me.mechanical_designer)
		Me.grp_engineering.Controls.Add(Me.lbl_program_manager)
		Me.grp_engineering.Controls.Add(Me.lbl_coordinator)
		Me.grp_engineering.Controls.Add(Me.lbl_mechanical_engineer)
		Me.grp_engineering.Controls.Add(Me.lbl_engineer)
		Me.grp_engineering.Controls.Add(Me.lbl_pcb_designer)
		Me.grp_engineering.Controls.Add(Me.program_manager)
		Me.grp_engineering.Controls.Add(Me.coordinator)
		Me.grp_engineering.Controls.Add(Me.engineer)
		Me.grp_engineering.Controls.Add(Me.pcb_designer)
		Me.grp_engineering.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.grp_engineering.ForeColor = System.Drawing.Color.RoyalBlue
		Me.grp_engineering.Location = New System.Drawing.Point(5, 439)
		Me.grp_engineering.Name = "grp_engineering"
		Me.grp_engineering.Size = New System.Drawing.Size(303, 156)
		Me.grp_engineering.TabIndex = 114
		Me.grp_engineering.TabStop = false
		Me.grp_engineering.Text = "Engineering Personnel"
		'
		'cmd_save_data
		'
		Me.cmd_save_data.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_save_data.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmd_save_data.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd_save_data.Location = New System.Drawing.Point(659, 584)
		Me.cmd_save_data.Name = "cmd_save_data"
		Me.cmd_save_data.Size = New System.Drawing.Size(45, 30)
		Me.cmd_save_data.TabIndex = 142
		Me.cmd_save_data.Text = "SAVE"
		Me.tooltip.SetToolTip(Me.cmd_save_data, "Save Current Design Info text file and data in the PCB design database")
		Me.cmd_save_data.UseVisualStyleBackColor = false
		'
		'cmd_open_a_file
		'
		Me.cmd_open_a_file.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_open_a_file.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmd_open_a_file.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd_open_a_file.Location = New System.Drawing.Point(405, 458)
		Me.cmd_open_a_file.Name = "cmd_open_a_file"
		Me.cmd_open_a_file.Size = New System.Drawing.Size(20, 20)
		Me.cmd_open_a_file.TabIndex = 150
		Me.cmd_open_a_file.UseVisualStyleBackColor = false
		'
		'lbl_open_a_file
		'
		Me.lbl_open_a_file.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_open_a_file.Location = New System.Drawing.Point(430, 457)
		Me.lbl_open_a_file.Name = "lbl_open_a_file"
		Me.lbl_open_a_file.Size = New System.Drawing.Size(208, 20)
		Me.lbl_open_a_file.TabIndex = 117
		Me.lbl_open_a_file.Text = "Open an existing Design Info File"
		Me.lbl_open_a_file.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'cmd_complete_coversheet
		'
		Me.cmd_complete_coversheet.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_complete_coversheet.Location = New System.Drawing.Point(405, 484)
		Me.cmd_complete_coversheet.Name = "cmd_complete_coversheet"
		Me.cmd_complete_coversheet.Size = New System.Drawing.Size(20, 20)
		Me.cmd_complete_coversheet.TabIndex = 151
		Me.cmd_complete_coversheet.UseVisualStyleBackColor = false
		'
		'lbl_complete_coversheet
		'
		Me.lbl_complete_coversheet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_complete_coversheet.Location = New System.Drawing.Point(431, 483)
		Me.lbl_complete_coversheet.Name = "lbl_complete_coversheet"
		Me.lbl_complete_coversheet.Size = New System.Drawing.Size(326, 20)
		Me.lbl_complete_coversheet.TabIndex = 119
		Me.lbl_complete_coversheet.Text = "Create and Save Design Packet Cover Sheet (MS Word)"
		Me.lbl_complete_coversheet.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_copy_schemes
		'
		Me.lbl_copy_schemes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_copy_schemes.Location = New System.Drawing.Point(430, 509)
		Me.lbl_copy_schemes.Name = "lbl_copy_schemes"
		Me.lbl_copy_schemes.Size = New System.Drawing.Size(103, 20)
		Me.lbl_copy_schemes.TabIndex = 152
		Me.lbl_copy_schemes.Text = "Copy Schemes"
		Me.lbl_copy_schemes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'cmd_copy_schemes
		'
		Me.cmd_copy_schemes.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_copy_schemes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmd_copy_schemes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd_copy_schemes.Location = New System.Drawing.Point(405, 510)
		Me.cmd_copy_schemes.Name = "cmd_copy_schemes"
		Me.cmd_copy_schemes.Size = New System.Drawing.Size(20, 20)
		Me.cmd_copy_schemes.TabIndex = 153
		Me.cmd_copy_schemes.UseVisualStyleBackColor = false
		'
		'cmd_clear
		'
		Me.cmd_clear.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_clear.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmd_clear.ForeColor = System.Drawing.Color.DarkRed
		Me.cmd_clear.Location = New System.Drawing.Point(569, 587)
		Me.cmd_clear.Name = "cmd_clear"
		Me.cmd_clear.Size = New System.Drawing.Size(51, 25)
		Me.cmd_clear.TabIndex = 158
		Me.cmd_clear.Text = "CLEAR"
		Me.tooltip.SetToolTip(Me.cmd_clear, "Clear the form.  ")
		Me.cmd_clear.UseVisualStyleBackColor = false
		'
		'cmd_net_colors
		'
		Me.cmd_net_colors.BackColor = System.Drawing.SystemColors.Control
		Me.cmd_net_colors.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.cmd_net_colors.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmd_net_colors.Location = New System.Drawing.Point(536, 511)
		Me.cmd_net_colors.Name = "cmd_net_colors"
		Me.cmd_net_colors.Size = New System.Drawing.Size(20, 20)
		Me.cmd_net_colors.TabIndex = 159
		Me.cmd_net_colors.UseVisualStyleBackColor = false
		'
		'lbl_net_colors
		'
		Me.lbl_net_colors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_net_colors.Location = New System.Drawing.Point(558, 511)
		Me.lbl_net_colors.Name = "lbl_net_colors"
		Me.lbl_net_colors.Size = New System.Drawing.Size(73, 20)
		Me.lbl_net_colors.TabIndex = 160
		Me.lbl_net_colors.Text = "Net Colors"
		Me.lbl_net_colors.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_status_label
		'
		Me.lbl_status_label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_status_label.Location = New System.Drawing.Point(8, 599)
		Me.lbl_status_label.Name = "lbl_status_label"
		Me.lbl_status_label.Size = New System.Drawing.Size(103, 20)
		Me.lbl_status_label.TabIndex = 161
		Me.lbl_status_label.Text = "Status:"
		Me.lbl_status_label.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_status
		'
		Me.lbl_status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lbl_status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_status.Location = New System.Drawing.Point(8, 619)
		Me.lbl_status.Name = "lbl_status"
		Me.lbl_status.Size = New System.Drawing.Size(757, 20)
		Me.lbl_status.TabIndex = 162
		Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_get_label_images
		'
		Me.lbl_get_label_images.BackColor = System.Drawing.Color.Transparent
		Me.lbl_get_label_images.Location = New System.Drawing.Point(2, 2)
		Me.lbl_get_label_images.Name = "lbl_get_label_images"
		Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
		Me.lbl_get_label_images.TabIndex = 163
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoScroll = true
		Me.BackColor = System.Drawing.SystemColors.ControlLight
		Me.ClientSize = New System.Drawing.Size(778, 645)
		Me.Controls.Add(Me.lbl_get_label_images)
		Me.Controls.Add(Me.lbl_status)
		Me.Controls.Add(Me.lbl_status_label)
		Me.Controls.Add(Me.lbl_net_colors)
		Me.Controls.Add(Me.cmd_net_colors)
		Me.Controls.Add(Me.cmd_clear)
		Me.Controls.Add(Me.lbl_copy_schemes)
		Me.Controls.Add(Me.cmd_copy_schemes)
		Me.Controls.Add(Me.lbl_complete_coversheet)
		Me.Controls.Add(Me.cmd_complete_coversheet)
		Me.Controls.Add(Me.lbl_open_a_file)
		Me.Controls.Add(Me.cmd_open_a_file)
		Me.Controls.Add(Me.cmd_save_data)
		Me.Controls.Add(Me.grp_engineering)
		Me.Controls.Add(Me.grp_design_packet)
		Me.Controls.Add(Me.btn_close)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.Name = "MainForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Design Info"
		Me.grp_design_packet.ResumeLayout(false)
		Me.grp_design_packet.PerformLayout
		CType(Me.dgv_variants,System.ComponentModel.ISupportInitialize).EndInit
		Me.grp_engineering.ResumeLayout(false)
		Me.grp_engineering.PerformLayout
		Me.ResumeLayout(false)
	End Sub
End Class
