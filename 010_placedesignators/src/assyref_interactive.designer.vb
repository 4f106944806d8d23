<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class assyref_interactive
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(assyref_interactive))
        Me.grp_txt_orientation = New System.Windows.Forms.GroupBox()
        Me.rb_follow_part = New System.Windows.Forms.RadioButton()
        Me.rb_txt_vertical = New System.Windows.Forms.RadioButton()
        Me.rb_txt_horizontal = New System.Windows.Forms.RadioButton()
        Me.grp_txt_location = New System.Windows.Forms.GroupBox()
        Me.rb_center = New System.Windows.Forms.RadioButton()
        Me.rb_bottom = New System.Windows.Forms.RadioButton()
        Me.rb_right = New System.Windows.Forms.RadioButton()
        Me.rb_left = New System.Windows.Forms.RadioButton()
        Me.rb_top = New System.Windows.Forms.RadioButton()
        Me.cmd_go = New System.Windows.Forms.Button()
        Me.grp_size = New System.Windows.Forms.GroupBox()
        Me.cmd_decrease_size = New System.Windows.Forms.Button()
        Me.cmd_increase_size = New System.Windows.Forms.Button()
        Me.txt_size = New System.Windows.Forms.TextBox()
        Me.cmd_quit = New System.Windows.Forms.Button()
        Me.chk_keep_on_top = New System.Windows.Forms.CheckBox()
        Me.grp_align = New System.Windows.Forms.GroupBox()
        Me.cmd_align_bottom = New System.Windows.Forms.Button()
        Me.cmd_align_top = New System.Windows.Forms.Button()
        Me.cmd_align_right = New System.Windows.Forms.Button()
        Me.cmd_align_left = New System.Windows.Forms.Button()
        Me.grp_nudge = New System.Windows.Forms.GroupBox()
        Me.cmd_nudge_down = New System.Windows.Forms.Button()
        Me.cmd_nudge_up = New System.Windows.Forms.Button()
        Me.cmd_nudge_right = New System.Windows.Forms.Button()
        Me.cmd_nudge_left = New System.Windows.Forms.Button()
        Me.grp_side = New System.Windows.Forms.GroupBox()
        Me.rb_bottom_side = New System.Windows.Forms.RadioButton()
        Me.rb_top_side = New System.Windows.Forms.RadioButton()
        Me.grp_txt_type = New System.Windows.Forms.GroupBox()
        Me.rb_silk = New System.Windows.Forms.RadioButton()
        Me.rb_assy = New System.Windows.Forms.RadioButton()
        Me.cmd_hide = New System.Windows.Forms.Button()
        Me.lbl_hide = New System.Windows.Forms.Label()
        Me.lbl_restore = New System.Windows.Forms.Label()
        Me.cmd_restore = New System.Windows.Forms.Button()
        Me.lbl_draw_delete_reference_grid = New System.Windows.Forms.Label()
        Me.cmd_draw_reference_grid = New System.Windows.Forms.Button()
        Me.cmd_delete_reference_grid = New System.Windows.Forms.Button()
        Me.lbl_status_label = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.lst_automatic_placement_errors = New System.Windows.Forms.ListBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.txt_aspect_ratio = New System.Windows.Forms.TextBox()
        Me.grp_txt_orientation.SuspendLayout()
        Me.grp_txt_location.SuspendLayout()
        Me.grp_size.SuspendLayout()
        Me.grp_align.SuspendLayout()
        Me.grp_nudge.SuspendLayout()
        Me.grp_side.SuspendLayout()
        Me.grp_txt_type.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_txt_orientation
        '
        Me.grp_txt_orientation.Controls.Add(Me.rb_follow_part)
        Me.grp_txt_orientation.Controls.Add(Me.rb_txt_vertical)
        Me.grp_txt_orientation.Controls.Add(Me.rb_txt_horizontal)
        Me.grp_txt_orientation.Location = New System.Drawing.Point(12, 203)
        Me.grp_txt_orientation.Name = "grp_txt_orientation"
        Me.grp_txt_orientation.Size = New System.Drawing.Size(106, 82)
        Me.grp_txt_orientation.TabIndex = 0
        Me.grp_txt_orientation.TabStop = False
        Me.grp_txt_orientation.Text = "Text Orientation"
        '
        'rb_follow_part
        '
        Me.rb_follow_part.Location = New System.Drawing.Point(12, 54)
        Me.rb_follow_part.Name = "rb_follow_part"
        Me.rb_follow_part.Size = New System.Drawing.Size(80, 21)
        Me.rb_follow_part.TabIndex = 2
        Me.rb_follow_part.TabStop = True
        Me.rb_follow_part.Text = "Follow Part"
        Me.rb_follow_part.UseVisualStyleBackColor = True
        '
        'rb_txt_vertical
        '
        Me.rb_txt_vertical.Location = New System.Drawing.Point(12, 34)
        Me.rb_txt_vertical.Name = "rb_txt_vertical"
        Me.rb_txt_vertical.Size = New System.Drawing.Size(80, 21)
        Me.rb_txt_vertical.TabIndex = 1
        Me.rb_txt_vertical.TabStop = True
        Me.rb_txt_vertical.Text = "Vertical"
        Me.rb_txt_vertical.UseVisualStyleBackColor = True
        '
        'rb_txt_horizontal
        '
        Me.rb_txt_horizontal.Location = New System.Drawing.Point(12, 15)
        Me.rb_txt_horizontal.Name = "rb_txt_horizontal"
        Me.rb_txt_horizontal.Size = New System.Drawing.Size(80, 21)
        Me.rb_txt_horizontal.TabIndex = 0
        Me.rb_txt_horizontal.TabStop = True
        Me.rb_txt_horizontal.Text = "Horizontal"
        Me.rb_txt_horizontal.UseVisualStyleBackColor = True
        '
        'grp_txt_location
        '
        Me.grp_txt_location.Controls.Add(Me.rb_center)
        Me.grp_txt_location.Controls.Add(Me.rb_bottom)
        Me.grp_txt_location.Controls.Add(Me.rb_right)
        Me.grp_txt_location.Controls.Add(Me.rb_left)
        Me.grp_txt_location.Controls.Add(Me.rb_top)
        Me.grp_txt_location.Location = New System.Drawing.Point(12, 101)
        Me.grp_txt_location.Name = "grp_txt_location"
        Me.grp_txt_location.Size = New System.Drawing.Size(214, 99)
        Me.grp_txt_location.TabIndex = 1
        Me.grp_txt_location.TabStop = False
        Me.grp_txt_location.Text = "Text Location"
        '
        'rb_center
        '
        Me.rb_center.Location = New System.Drawing.Point(75, 45)
        Me.rb_center.Name = "rb_center"
        Me.rb_center.Size = New System.Drawing.Size(73, 20)
        Me.rb_center.TabIndex = 5
        Me.rb_center.TabStop = True
        Me.rb_center.Text = "CENTER"
        Me.rb_center.UseVisualStyleBackColor = True
        '
        'rb_bottom
        '
        Me.rb_bottom.Location = New System.Drawing.Point(75, 71)
        Me.rb_bottom.Name = "rb_bottom"
        Me.rb_bottom.Size = New System.Drawing.Size(73, 20)
        Me.rb_bottom.TabIndex = 4
        Me.rb_bottom.TabStop = True
        Me.rb_bottom.Text = "BOTTOM"
        Me.rb_bottom.UseVisualStyleBackColor = True
        '
        'rb_right
        '
        Me.rb_right.Location = New System.Drawing.Point(154, 45)
        Me.rb_right.Name = "rb_right"
        Me.rb_right.Size = New System.Drawing.Size(62, 20)
        Me.rb_right.TabIndex = 3
        Me.rb_right.TabStop = True
        Me.rb_right.Text = "RIGHT"
        Me.rb_right.UseVisualStyleBackColor = True
        '
        'rb_left
        '
        Me.rb_left.Location = New System.Drawing.Point(6, 45)
        Me.rb_left.Name = "rb_left"
        Me.rb_left.Size = New System.Drawing.Size(52, 20)
        Me.rb_left.TabIndex = 2
        Me.rb_left.TabStop = True
        Me.rb_left.Text = "LEFT"
        Me.rb_left.UseVisualStyleBackColor = True
        '
        'rb_top
        '
        Me.rb_top.Location = New System.Drawing.Point(75, 19)
        Me.rb_top.Name = "rb_top"
        Me.rb_top.Size = New System.Drawing.Size(55, 20)
        Me.rb_top.TabIndex = 1
        Me.rb_top.TabStop = True
        Me.rb_top.Text = "TOP"
        Me.rb_top.UseVisualStyleBackColor = True
        '
        'cmd_go
        '
        Me.cmd_go.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cmd_go.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_go.Location = New System.Drawing.Point(313, 316)
        Me.cmd_go.Name = "cmd_go"
        Me.cmd_go.Size = New System.Drawing.Size(125, 27)
        Me.cmd_go.TabIndex = 2
        Me.cmd_go.Text = "G O !"
        Me.cmd_go.UseVisualStyleBackColor = False
        '
        'grp_size
        '
        Me.grp_size.Controls.Add(Me.cmd_decrease_size)
        Me.grp_size.Controls.Add(Me.cmd_increase_size)
        Me.grp_size.Controls.Add(Me.txt_size)
        Me.grp_size.Location = New System.Drawing.Point(135, 206)
        Me.grp_size.Name = "grp_size"
        Me.grp_size.Size = New System.Drawing.Size(91, 79)
        Me.grp_size.TabIndex = 5
        Me.grp_size.TabStop = False
        Me.grp_size.Text = "Text Size"
        '
        'cmd_decrease_size
        '
        Me.cmd_decrease_size.BackgroundImage = CType(resources.GetObject("cmd_decrease_size.BackgroundImage"), System.Drawing.Image)
        Me.cmd_decrease_size.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_decrease_size.Location = New System.Drawing.Point(9, 48)
        Me.cmd_decrease_size.Name = "cmd_decrease_size"
        Me.cmd_decrease_size.Size = New System.Drawing.Size(25, 26)
        Me.cmd_decrease_size.TabIndex = 2
        Me.cmd_decrease_size.Text = "button2"
        Me.cmd_decrease_size.UseVisualStyleBackColor = True
        '
        'cmd_increase_size
        '
        Me.cmd_increase_size.BackgroundImage = CType(resources.GetObject("cmd_increase_size.BackgroundImage"), System.Drawing.Image)
        Me.cmd_increase_size.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_increase_size.Location = New System.Drawing.Point(9, 16)
        Me.cmd_increase_size.Name = "cmd_increase_size"
        Me.cmd_increase_size.Size = New System.Drawing.Size(26, 26)
        Me.cmd_increase_size.TabIndex = 1
        Me.cmd_increase_size.UseVisualStyleBackColor = True
        '
        'txt_size
        '
        Me.txt_size.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_size.Location = New System.Drawing.Point(41, 34)
        Me.txt_size.Name = "txt_size"
        Me.txt_size.Size = New System.Drawing.Size(40, 26)
        Me.txt_size.TabIndex = 0
        Me.txt_size.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmd_quit
        '
        Me.cmd_quit.BackColor = System.Drawing.Color.IndianRed
        Me.cmd_quit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_quit.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmd_quit.Location = New System.Drawing.Point(313, 346)
        Me.cmd_quit.Name = "cmd_quit"
        Me.cmd_quit.Size = New System.Drawing.Size(125, 30)
        Me.cmd_quit.TabIndex = 6
        Me.cmd_quit.Text = "E X I T"
        Me.cmd_quit.UseVisualStyleBackColor = False
        '
        'chk_keep_on_top
        '
        Me.chk_keep_on_top.Location = New System.Drawing.Point(345, 12)
        Me.chk_keep_on_top.Name = "chk_keep_on_top"
        Me.chk_keep_on_top.Size = New System.Drawing.Size(99, 20)
        Me.chk_keep_on_top.TabIndex = 7
        Me.chk_keep_on_top.Text = "Keep  on Top"
        Me.chk_keep_on_top.UseVisualStyleBackColor = True
        '
        'grp_align
        '
        Me.grp_align.Controls.Add(Me.cmd_align_bottom)
        Me.grp_align.Controls.Add(Me.cmd_align_top)
        Me.grp_align.Controls.Add(Me.cmd_align_right)
        Me.grp_align.Controls.Add(Me.cmd_align_left)
        Me.grp_align.Location = New System.Drawing.Point(12, 300)
        Me.grp_align.Name = "grp_align"
        Me.grp_align.Size = New System.Drawing.Size(135, 80)
        Me.grp_align.TabIndex = 9
        Me.grp_align.TabStop = False
        Me.grp_align.Text = "Alignment"
        '
        'cmd_align_bottom
        '
        Me.cmd_align_bottom.BackgroundImage = CType(resources.GetObject("cmd_align_bottom.BackgroundImage"), System.Drawing.Image)
        Me.cmd_align_bottom.Location = New System.Drawing.Point(39, 46)
        Me.cmd_align_bottom.Name = "cmd_align_bottom"
        Me.cmd_align_bottom.Size = New System.Drawing.Size(60, 30)
        Me.cmd_align_bottom.TabIndex = 3
        Me.cmd_align_bottom.UseVisualStyleBackColor = True
        '
        'cmd_align_top
        '
        Me.cmd_align_top.BackgroundImage = CType(resources.GetObject("cmd_align_top.BackgroundImage"), System.Drawing.Image)
        Me.cmd_align_top.Location = New System.Drawing.Point(39, 16)
        Me.cmd_align_top.Name = "cmd_align_top"
        Me.cmd_align_top.Size = New System.Drawing.Size(60, 30)
        Me.cmd_align_top.TabIndex = 2
        Me.cmd_align_top.UseVisualStyleBackColor = True
        '
        'cmd_align_right
        '
        Me.cmd_align_right.BackgroundImage = CType(resources.GetObject("cmd_align_right.BackgroundImage"), System.Drawing.Image)
        Me.cmd_align_right.Location = New System.Drawing.Point(103, 16)
        Me.cmd_align_right.Name = "cmd_align_right"
        Me.cmd_align_right.Size = New System.Drawing.Size(30, 60)
        Me.cmd_align_right.TabIndex = 1
        Me.cmd_align_right.UseVisualStyleBackColor = True
        '
        'cmd_align_left
        '
        Me.cmd_align_left.BackgroundImage = CType(resources.GetObject("cmd_align_left.BackgroundImage"), System.Drawing.Image)
        Me.cmd_align_left.Location = New System.Drawing.Point(6, 16)
        Me.cmd_align_left.Name = "cmd_align_left"
        Me.cmd_align_left.Size = New System.Drawing.Size(30, 60)
        Me.cmd_align_left.TabIndex = 0
        Me.cmd_align_left.UseVisualStyleBackColor = True
        '
        'grp_nudge
        '
        Me.grp_nudge.Controls.Add(Me.cmd_nudge_down)
        Me.grp_nudge.Controls.Add(Me.cmd_nudge_up)
        Me.grp_nudge.Controls.Add(Me.cmd_nudge_right)
        Me.grp_nudge.Controls.Add(Me.cmd_nudge_left)
        Me.grp_nudge.Location = New System.Drawing.Point(166, 303)
        Me.grp_nudge.Name = "grp_nudge"
        Me.grp_nudge.Size = New System.Drawing.Size(130, 75)
        Me.grp_nudge.TabIndex = 10
        Me.grp_nudge.TabStop = False
        Me.grp_nudge.Text = "Nudge"
        '
        'cmd_nudge_down
        '
        Me.cmd_nudge_down.BackgroundImage = CType(resources.GetObject("cmd_nudge_down.BackgroundImage"), System.Drawing.Image)
        Me.cmd_nudge_down.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_nudge_down.Location = New System.Drawing.Point(42, 42)
        Me.cmd_nudge_down.Name = "cmd_nudge_down"
        Me.cmd_nudge_down.Size = New System.Drawing.Size(50, 25)
        Me.cmd_nudge_down.TabIndex = 3
        Me.cmd_nudge_down.UseVisualStyleBackColor = True
        '
        'cmd_nudge_up
        '
        Me.cmd_nudge_up.BackgroundImage = CType(resources.GetObject("cmd_nudge_up.BackgroundImage"), System.Drawing.Image)
        Me.cmd_nudge_up.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_nudge_up.Location = New System.Drawing.Point(42, 16)
        Me.cmd_nudge_up.Name = "cmd_nudge_up"
        Me.cmd_nudge_up.Size = New System.Drawing.Size(50, 25)
        Me.cmd_nudge_up.TabIndex = 2
        Me.cmd_nudge_up.UseVisualStyleBackColor = True
        '
        'cmd_nudge_right
        '
        Me.cmd_nudge_right.BackgroundImage = CType(resources.GetObject("cmd_nudge_right.BackgroundImage"), System.Drawing.Image)
        Me.cmd_nudge_right.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_nudge_right.Location = New System.Drawing.Point(102, 16)
        Me.cmd_nudge_right.Name = "cmd_nudge_right"
        Me.cmd_nudge_right.Size = New System.Drawing.Size(25, 50)
        Me.cmd_nudge_right.TabIndex = 1
        Me.cmd_nudge_right.UseVisualStyleBackColor = True
        '
        'cmd_nudge_left
        '
        Me.cmd_nudge_left.BackgroundImage = CType(resources.GetObject("cmd_nudge_left.BackgroundImage"), System.Drawing.Image)
        Me.cmd_nudge_left.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_nudge_left.Location = New System.Drawing.Point(6, 16)
        Me.cmd_nudge_left.Name = "cmd_nudge_left"
        Me.cmd_nudge_left.Size = New System.Drawing.Size(25, 50)
        Me.cmd_nudge_left.TabIndex = 0
        Me.cmd_nudge_left.UseVisualStyleBackColor = True
        '
        'grp_side
        '
        Me.grp_side.Controls.Add(Me.rb_bottom_side)
        Me.grp_side.Controls.Add(Me.rb_top_side)
        Me.grp_side.Location = New System.Drawing.Point(12, 56)
        Me.grp_side.Name = "grp_side"
        Me.grp_side.Size = New System.Drawing.Size(214, 45)
        Me.grp_side.TabIndex = 11
        Me.grp_side.TabStop = False
        Me.grp_side.Text = "Side"
        '
        'rb_bottom_side
        '
        Me.rb_bottom_side.Location = New System.Drawing.Point(121, 16)
        Me.rb_bottom_side.Name = "rb_bottom_side"
        Me.rb_bottom_side.Size = New System.Drawing.Size(75, 27)
        Me.rb_bottom_side.TabIndex = 1
        Me.rb_bottom_side.TabStop = True
        Me.rb_bottom_side.Text = "BOTTOM"
        Me.rb_bottom_side.UseVisualStyleBackColor = True
        '
        'rb_top_side
        '
        Me.rb_top_side.Location = New System.Drawing.Point(20, 16)
        Me.rb_top_side.Name = "rb_top_side"
        Me.rb_top_side.Size = New System.Drawing.Size(83, 28)
        Me.rb_top_side.TabIndex = 0
        Me.rb_top_side.TabStop = True
        Me.rb_top_side.Text = "TOP"
        Me.rb_top_side.UseVisualStyleBackColor = True
        '
        'grp_txt_type
        '
        Me.grp_txt_type.Controls.Add(Me.rb_silk)
        Me.grp_txt_type.Controls.Add(Me.rb_assy)
        Me.grp_txt_type.Location = New System.Drawing.Point(12, 9)
        Me.grp_txt_type.Name = "grp_txt_type"
        Me.grp_txt_type.Size = New System.Drawing.Size(213, 47)
        Me.grp_txt_type.TabIndex = 12
        Me.grp_txt_type.TabStop = False
        Me.grp_txt_type.Text = "RefDes Type"
        '
        'rb_silk
        '
        Me.rb_silk.Location = New System.Drawing.Point(110, 16)
        Me.rb_silk.Name = "rb_silk"
        Me.rb_silk.Size = New System.Drawing.Size(86, 21)
        Me.rb_silk.TabIndex = 1
        Me.rb_silk.TabStop = True
        Me.rb_silk.Text = "SILK"
        Me.rb_silk.UseVisualStyleBackColor = True
        '
        'rb_assy
        '
        Me.rb_assy.Location = New System.Drawing.Point(14, 17)
        Me.rb_assy.Name = "rb_assy"
        Me.rb_assy.Size = New System.Drawing.Size(77, 19)
        Me.rb_assy.TabIndex = 0
        Me.rb_assy.TabStop = True
        Me.rb_assy.Text = "ASSY"
        Me.rb_assy.UseVisualStyleBackColor = True
        '
        'cmd_hide
        '
        Me.cmd_hide.BackColor = System.Drawing.Color.Gainsboro
        Me.cmd_hide.Location = New System.Drawing.Point(240, 15)
        Me.cmd_hide.Name = "cmd_hide"
        Me.cmd_hide.Size = New System.Drawing.Size(20, 20)
        Me.cmd_hide.TabIndex = 13
        Me.cmd_hide.UseVisualStyleBackColor = False
        '
        'lbl_hide
        '
        Me.lbl_hide.Location = New System.Drawing.Point(265, 15)
        Me.lbl_hide.Name = "lbl_hide"
        Me.lbl_hide.Size = New System.Drawing.Size(60, 20)
        Me.lbl_hide.TabIndex = 14
        Me.lbl_hide.Text = "Hide"
        Me.lbl_hide.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_restore
        '
        Me.lbl_restore.Location = New System.Drawing.Point(265, 40)
        Me.lbl_restore.Name = "lbl_restore"
        Me.lbl_restore.Size = New System.Drawing.Size(60, 20)
        Me.lbl_restore.TabIndex = 16
        Me.lbl_restore.Text = "Restore"
        Me.lbl_restore.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_restore
        '
        Me.cmd_restore.Location = New System.Drawing.Point(240, 40)
        Me.cmd_restore.Name = "cmd_restore"
        Me.cmd_restore.Size = New System.Drawing.Size(20, 20)
        Me.cmd_restore.TabIndex = 15
        Me.cmd_restore.UseVisualStyleBackColor = True
        '
        'lbl_draw_delete_reference_grid
        '
        Me.lbl_draw_delete_reference_grid.Location = New System.Drawing.Point(265, 72)
        Me.lbl_draw_delete_reference_grid.Name = "lbl_draw_delete_reference_grid"
        Me.lbl_draw_delete_reference_grid.Size = New System.Drawing.Size(160, 20)
        Me.lbl_draw_delete_reference_grid.TabIndex = 18
        Me.lbl_draw_delete_reference_grid.Text = "Draw / Delete Reference Grid"
        Me.lbl_draw_delete_reference_grid.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_draw_reference_grid
        '
        Me.cmd_draw_reference_grid.Location = New System.Drawing.Point(240, 72)
        Me.cmd_draw_reference_grid.Name = "cmd_draw_reference_grid"
        Me.cmd_draw_reference_grid.Size = New System.Drawing.Size(20, 20)
        Me.cmd_draw_reference_grid.TabIndex = 17
        Me.cmd_draw_reference_grid.UseVisualStyleBackColor = True
        '
        'cmd_delete_reference_grid
        '
        Me.cmd_delete_reference_grid.Location = New System.Drawing.Point(418, 72)
        Me.cmd_delete_reference_grid.Name = "cmd_delete_reference_grid"
        Me.cmd_delete_reference_grid.Size = New System.Drawing.Size(20, 20)
        Me.cmd_delete_reference_grid.TabIndex = 19
        Me.cmd_delete_reference_grid.UseVisualStyleBackColor = True
        '
        'lbl_status_label
        '
        Me.lbl_status_label.AutoSize = True
        Me.lbl_status_label.Location = New System.Drawing.Point(5, 395)
        Me.lbl_status_label.Name = "lbl_status_label"
        Me.lbl_status_label.Size = New System.Drawing.Size(40, 13)
        Me.lbl_status_label.TabIndex = 20
        Me.lbl_status_label.Text = "Status:"
        '
        'lbl_status
        '
        Me.lbl_status.AutoSize = True
        Me.lbl_status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_status.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lbl_status.Location = New System.Drawing.Point(51, 395)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(2, 15)
        Me.lbl_status.TabIndex = 21
        '
        'pb_status
        '
        Me.pb_status.ForeColor = System.Drawing.Color.LimeGreen
        Me.pb_status.Location = New System.Drawing.Point(8, 413)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(436, 10)
        Me.pb_status.TabIndex = 22
        '
        'lst_automatic_placement_errors
        '
        Me.lst_automatic_placement_errors.FormattingEnabled = True
        Me.lst_automatic_placement_errors.Location = New System.Drawing.Point(299, 149)
        Me.lst_automatic_placement_errors.Name = "lst_automatic_placement_errors"
        Me.lst_automatic_placement_errors.Size = New System.Drawing.Size(138, 134)
        Me.lst_automatic_placement_errors.TabIndex = 24
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(299, 113)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(139, 33)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = "Cycle Through Automatic Placement Errors"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(224, 217)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ReadOnly = True
        Me.TextBox2.Size = New System.Drawing.Size(73, 18)
        Me.TextBox2.TabIndex = 26
        Me.TextBox2.TabStop = False
        Me.TextBox2.Text = "Aspect Ratio"
        '
        'txt_aspect_ratio
        '
        Me.txt_aspect_ratio.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_aspect_ratio.Location = New System.Drawing.Point(240, 240)
        Me.txt_aspect_ratio.Name = "txt_aspect_ratio"
        Me.txt_aspect_ratio.Size = New System.Drawing.Size(40, 26)
        Me.txt_aspect_ratio.TabIndex = 27
        Me.txt_aspect_ratio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'assyref_interactive
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(448, 429)
        Me.Controls.Add(Me.txt_aspect_ratio)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.lst_automatic_placement_errors)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.lbl_status_label)
        Me.Controls.Add(Me.cmd_delete_reference_grid)
        Me.Controls.Add(Me.lbl_draw_delete_reference_grid)
        Me.Controls.Add(Me.cmd_draw_reference_grid)
        Me.Controls.Add(Me.lbl_restore)
        Me.Controls.Add(Me.cmd_restore)
        Me.Controls.Add(Me.lbl_hide)
        Me.Controls.Add(Me.cmd_hide)
        Me.Controls.Add(Me.grp_txt_type)
        Me.Controls.Add(Me.grp_side)
        Me.Controls.Add(Me.grp_nudge)
        Me.Controls.Add(Me.grp_align)
        Me.Controls.Add(Me.chk_keep_on_top)
        Me.Controls.Add(Me.cmd_quit)
        Me.Controls.Add(Me.grp_size)
        Me.Controls.Add(Me.cmd_go)
        Me.Controls.Add(Me.grp_txt_location)
        Me.Controls.Add(Me.grp_txt_orientation)
        Me.Name = "assyref_interactive"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Interactive Ref Des Placement"
        Me.grp_txt_orientation.ResumeLayout(False)
        Me.grp_txt_location.ResumeLayout(False)
        Me.grp_size.ResumeLayout(False)
        Me.grp_size.PerformLayout()
        Me.grp_align.ResumeLayout(False)
        Me.grp_nudge.ResumeLayout(False)
        Me.grp_side.ResumeLayout(False)
        Me.grp_txt_type.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents cmd_restore As System.Windows.Forms.Button
    Private WithEvents lbl_restore As System.Windows.Forms.Label
    Private WithEvents lbl_hide As System.Windows.Forms.Label
    Private WithEvents cmd_hide As System.Windows.Forms.Button
    Private WithEvents rb_assy As System.Windows.Forms.RadioButton
    Private WithEvents rb_silk As System.Windows.Forms.RadioButton
    Private WithEvents grp_txt_type As System.Windows.Forms.GroupBox
    Private WithEvents rb_bottom_side As System.Windows.Forms.RadioButton
    Private WithEvents rb_top_side As System.Windows.Forms.RadioButton
    Private WithEvents grp_side As System.Windows.Forms.GroupBox
    Private WithEvents cmd_nudge_down As System.Windows.Forms.Button
    Private WithEvents cmd_nudge_up As System.Windows.Forms.Button
    Private WithEvents cmd_nudge_right As System.Windows.Forms.Button
    Private WithEvents cmd_nudge_left As System.Windows.Forms.Button
    Private WithEvents grp_nudge As System.Windows.Forms.GroupBox
    Private WithEvents cmd_align_left As System.Windows.Forms.Button
    Private WithEvents cmd_align_right As System.Windows.Forms.Button
    Private WithEvents cmd_align_top As System.Windows.Forms.Button
    Private WithEvents cmd_align_bottom As System.Windows.Forms.Button
    Private WithEvents grp_align As System.Windows.Forms.GroupBox
    Private WithEvents chk_keep_on_top As System.Windows.Forms.CheckBox
    Private WithEvents cmd_quit As System.Windows.Forms.Button
    Private WithEvents rb_center As System.Windows.Forms.RadioButton
    Private WithEvents txt_size As System.Windows.Forms.TextBox
    Private WithEvents cmd_increase_size As System.Windows.Forms.Button
    Private WithEvents cmd_decrease_size As System.Windows.Forms.Button
    Private WithEvents grp_size As System.Windows.Forms.GroupBox
    Private WithEvents cmd_go As System.Windows.Forms.Button
    Private WithEvents rb_bottom As System.Windows.Forms.RadioButton
    Private WithEvents rb_right As System.Windows.Forms.RadioButton
    Private WithEvents rb_left As System.Windows.Forms.RadioButton
    Private WithEvents rb_top As System.Windows.Forms.RadioButton
    Private WithEvents grp_txt_location As System.Windows.Forms.GroupBox
    Private WithEvents rb_txt_horizontal As System.Windows.Forms.RadioButton
    Private WithEvents rb_txt_vertical As System.Windows.Forms.RadioButton
    Private WithEvents grp_txt_orientation As System.Windows.Forms.GroupBox
    Private WithEvents lbl_draw_delete_reference_grid As System.Windows.Forms.Label
    Private WithEvents cmd_draw_reference_grid As System.Windows.Forms.Button
    Private WithEvents cmd_delete_reference_grid As System.Windows.Forms.Button
    Friend WithEvents lbl_status_label As System.Windows.Forms.Label
    Friend WithEvents lbl_status As System.Windows.Forms.Label
    Friend WithEvents pb_status As System.Windows.Forms.ProgressBar
    Friend WithEvents lst_automatic_placement_errors As System.Windows.Forms.ListBox
    Private WithEvents rb_follow_part As System.Windows.Forms.RadioButton
    Private WithEvents TextBox1 As TextBox
    Private WithEvents TextBox2 As TextBox
    Private WithEvents txt_aspect_ratio As TextBox
End Class
