Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnl_setup_notes As System.Windows.Forms.Panel
    Friend WithEvents lbl_setup_notes As System.Windows.Forms.Label
    Friend WithEvents cmd_get_impedances As System.Windows.Forms.Button
    Friend WithEvents imglist As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponents()
        Me._components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.pnl_setup_notes = New System.Windows.Forms.Panel()
        Me.lbl_setup_notes = New System.Windows.Forms.Label()
        Me.lbl_compiled_notes = New System.Windows.Forms.Label()
        Me.cmd_get_impedances = New System.Windows.Forms.Button()
        Me.imglist = New System.Windows.Forms.ImageList(Me._components)
        Me.cmd_write_flag_notes = New System.Windows.Forms.Button()
        Me.cmd_choose_flag = New System.Windows.Forms.Button()
        Me.pic_box_small_flags = New System.Windows.Forms.PictureBox()
        Me.cmd_flag_this_text = New System.Windows.Forms.Button()
        Me.cmd_place_notes = New System.Windows.Forms.Button()
        Me.cbo_select_font = New System.Windows.Forms.ComboBox()
        Me.txt_font_size = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_font_size = New System.Windows.Forms.Label()
        Me.lbl_font_size_unit = New System.Windows.Forms.Label()
        Me.pnl_notes = New System.Windows.Forms.Panel()
        Me.imglist_blanks = New System.Windows.Forms.ImageList(Me._components)
        Me.pnl_notes_container = New System.Windows.Forms.Panel()
        Me.cmd_add_leader = New System.Windows.Forms.Button()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.lbl_add_leader = New System.Windows.Forms.Label()
        Me.lbl_add_leader_with_text = New System.Windows.Forms.Label()
        Me.cmd_add_leader_with_text = New System.Windows.Forms.Button()
        Me.lbl_add_leader_with_flag_note_callout = New System.Windows.Forms.Label()
        Me.cmd_add_leader_with_flag_note_callout = New System.Windows.Forms.Button()
        Me.cmd_terminate_gui_process = New System.Windows.Forms.Button()
        Me.lbl_note_column_width = New System.Windows.Forms.Label()
        Me.txt_note_column_width = New System.Windows.Forms.TextBox()
        Me.cmd_add_note = New System.Windows.Forms.Button()
        Me.cmd_delete_notes = New System.Windows.Forms.Button()
        Me.rb_pcb_fab = New System.Windows.Forms.RadioButton()
        Me.rb_assy = New System.Windows.Forms.RadioButton()
        Me.cmd_setup_file = New System.Windows.Forms.Button()
        Me.lbl_notes_userlayer = New System.Windows.Forms.Label()
        Me.cbo_notes_userlayer = New System.Windows.Forms.ComboBox()
        CType(Me.pic_box_small_flags, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnl_notes_container.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'pnl_setup_notes
        '
        Me.pnl_setup_notes.AutoScroll = True
        Me.pnl_setup_notes.BackColor = System.Drawing.SystemColors.Control
        Me.pnl_setup_notes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_setup_notes.Location = New System.Drawing.Point(8, 35)
        Me.pnl_setup_notes.Name = "pnl_setup_notes"
        Me.pnl_setup_notes.Size = New System.Drawing.Size(500, 950)
        Me.pnl_setup_notes.TabIndex = 0
        '
        'lbl_setup_notes
        '
        Me.lbl_setup_notes.AutoSize = True
        Me.lbl_setup_notes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_setup_notes.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbl_setup_notes.Location = New System.Drawing.Point(8, 15)
        Me.lbl_setup_notes.Name = "lbl_setup_notes"
        Me.lbl_setup_notes.Size = New System.Drawing.Size(82, 16)
        Me.lbl_setup_notes.TabIndex = 2
        Me.lbl_setup_notes.Text = "Setup Notes:"
        '
        'lbl_compiled_notes
        '
        Me.lbl_compiled_notes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_compiled_notes.ForeColor = System.Drawing.Color.DarkBlue
        Me.lbl_compiled_notes.Location = New System.Drawing.Point(520, 15)
        Me.lbl_compiled_notes.Name = "lbl_compiled_notes"
        Me.lbl_compiled_notes.Size = New System.Drawing.Size(155, 18)
        Me.lbl_compiled_notes.TabIndex = 3
        Me.lbl_compiled_notes.Text = "Compiled Notes:"
        '
        'cmd_get_impedances
        '
        Me.cmd_get_impedances.Location = New System.Drawing.Point(411, 989)
        Me.cmd_get_impedances.Name = "cmd_get_impedances"
        Me.cmd_get_impedances.Size = New System.Drawing.Size(97, 21)
        Me.cmd_get_impedances.TabIndex = 4
        Me.cmd_get_impedances.Text = "Get Impedances"
        Me.cmd_get_impedances.UseVisualStyleBackColor = True
        '
        'imglist
        '
        Me.imglist.ImageStream = CType(resources.GetObject("imglist.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglist.TransparentColor = System.Drawing.Color.Transparent
        Me.imglist.Images.SetKeyName(0, "Flag01_25px.gif")
        Me.imglist.Images.SetKeyName(1, "Flag02_25px.gif")
        Me.imglist.Images.SetKeyName(2, "Flag03_25px.gif")
        Me.imglist.Images.SetKeyName(3, "Flag04_25px.gif")
        Me.imglist.Images.SetKeyName(4, "Flag05_25px.gif")
        Me.imglist.Images.SetKeyName(5, "Flag06_25px.gif")
        Me.imglist.Images.SetKeyName(6, "Flag07_25px.gif")
        Me.imglist.Images.SetKeyName(7, "Flag08_25px.gif")
        Me.imglist.Images.SetKeyName(8, "Flag09_25px.gif")
        Me.imglist.Images.SetKeyName(9, "Flag10_25px.gif")
        Me.imglist.Images.SetKeyName(10, "Flag11_25px.gif")
        '
        'cmd_write_flag_notes
        '
        Me.cmd_write_flag_notes.Location = New System.Drawing.Point(524, 1044)
        Me.cmd_write_flag_notes.Name = "cmd_write_flag_notes"
        Me.cmd_write_flag_notes.Size = New System.Drawing.Size(97, 19)
        Me.cmd_write_flag_notes.TabIndex = 5
        Me.cmd_write_flag_notes.Text = "Write Notes Flag"
        Me.cmd_write_flag_notes.UseVisualStyleBackColor = True
        Me.cmd_write_flag_notes.Visible = False
        '
        'cmd_choose_flag
        '
        Me.cmd_choose_flag.Location = New System.Drawing.Point(1030, 11)
        Me.cmd_choose_flag.Name = "cmd_choose_flag"
        Me.cmd_choose_flag.Size = New System.Drawing.Size(69, 21)
        Me.cmd_choose_flag.TabIndex = 6
        Me.cmd_choose_flag.Text = "Flag < >"
        Me.cmd_choose_flag.UseVisualStyleBackColor = True
        '
        'pic_box_small_flags
        '
        Me.pic_box_small_flags.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pic_box_small_flags.Location = New System.Drawing.Point(1101, 2)
        Me.pic_box_small_flags.Name = "pic_box_small_flags"
        Me.pic_box_small_flags.Size = New System.Drawing.Size(32, 32)
        Me.pic_box_small_flags.TabIndex = 7
        Me.pic_box_small_flags.TabStop = False
        '
        'cmd_flag_this_text
        '
        Me.cmd_flag_this_text.Location = New System.Drawing.Point(524, 990)
        Me.cmd_flag_this_text.Name = "cmd_flag_this_text"
        Me.cmd_flag_this_text.Size = New System.Drawing.Size(88, 20)
        Me.cmd_flag_this_text.TabIndex = 8
        Me.cmd_flag_this_text.Text = "Flag This Text"
        Me.cmd_flag_this_text.UseVisualStyleBackColor = True
        '
        'cmd_place_notes
        '
        Me.cmd_place_notes.Location = New System.Drawing.Point(1047, 1019)
        Me.cmd_place_notes.Name = "cmd_place_notes"
        Me.cmd_place_notes.Size = New System.Drawing.Size(88, 20)
        Me.cmd_place_notes.TabIndex = 9
        Me.cmd_place_notes.Text = "Place Notes"
        Me.cmd_place_notes.UseVisualStyleBackColor = True
        '
        'cbo_select_font
        '
        Me.cbo_select_font.FormattingEnabled = True
        Me.cbo_select_font.Location = New System.Drawing.Point(703, 13)
        Me.cbo_select_font.Name = "cbo_select_font"
        Me.cbo_select_font.Size = New System.Drawing.Size(185, 21)
        Me.cbo_select_font.TabIndex = 10
        '
        'txt_font_size
        '
        Me.txt_font_size.Location = New System.Drawing.Point(925, 13)
        Me.txt_font_size.Name = "txt_font_size"
        Me.txt_font_size.Size = New System.Drawing.Size(48, 20)
        Me.txt_font_size.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(668, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Font:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_font_size
        '
        Me.lbl_font_size.Location = New System.Drawing.Point(894, 17)
        Me.lbl_font_size.Name = "lbl_font_size"
        Me.lbl_font_size.Size = New System.Drawing.Size(30, 13)
        Me.lbl_font_size.TabIndex = 13
        Me.lbl_font_size.Text = "Size:"
        Me.lbl_font_size.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lbl_font_size_unit
        '
        Me.lbl_font_size_unit.Location = New System.Drawing.Point(974, 17)
        Me.lbl_font_size_unit.Name = "lbl_font_size_unit"
        Me.lbl_font_size_unit.Size = New System.Drawing.Size(31, 15)
        Me.lbl_font_size_unit.TabIndex = 14
        Me.lbl_font_size_unit.Text = "mils"
        '
        'pnl_notes
        '
        Me.pnl_notes.AutoScroll = True
        Me.pnl_notes.BackColor = System.Drawing.SystemColors.Control
        Me.pnl_notes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_notes.Location = New System.Drawing.Point(0, 0)
        Me.pnl_notes.Name = "pnl_notes"
        Me.pnl_notes.Size = New System.Drawing.Size(584, 945)
        Me.pnl_notes.TabIndex = 15
        '
        'imglist_blanks
        '
        Me.imglist_blanks.ImageStream = CType(resources.GetObject("imglist_blanks.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglist_blanks.TransparentColor = System.Drawing.Color.Transparent
        Me.imglist_blanks.Images.SetKeyName(0, "Blank01_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(1, "Blank02_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(2, "Blank03_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(3, "Blank04_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(4, "Blank05_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(5, "Blank06_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(6, "Blank07_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(7, "Blank08_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(8, "Blank09_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(9, "Blank10_25px.gif")
        Me.imglist_blanks.Images.SetKeyName(10, "Blank11_25px.gif")
        '
        'pnl_notes_container
        '
        Me.pnl_notes_container.AutoScroll = True
        Me.pnl_notes_container.BackColor = System.Drawing.SystemColors.Control
        Me.pnl_notes_container.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnl_notes_container.Controls.Add(Me.pnl_notes)
        Me.pnl_notes_container.Location = New System.Drawing.Point(523, 35)
        Me.pnl_notes_container.Name = "pnl_notes_container"
        Me.pnl_notes_container.Size = New System.Drawing.Size(611, 950)
        Me.pnl_notes_container.TabIndex = 16
        '
        'cmd_add_leader
        '
        Me.cmd_add_leader.Location = New System.Drawing.Point(703, 990)
        Me.cmd_add_leader.Name = "cmd_add_leader"
        Me.cmd_add_leader.Size = New System.Drawing.Size(27, 19)
        Me.cmd_add_leader.TabIndex = 17
        Me.cmd_add_leader.UseVisualStyleBackColor = True
        '
        'lbl_status
        '
        Me.lbl_status.AutoSize = True
        Me.lbl_status.Location = New System.Drawing.Point(755, 988)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(10, 13)
        Me.lbl_status.TabIndex = 18
        Me.lbl_status.Text = "-"
        '
        'lbl_add_leader
        '
        Me.lbl_add_leader.AutoSize = True
        Me.lbl_add_leader.Location = New System.Drawing.Point(736, 993)
        Me.lbl_add_leader.Name = "lbl_add_leader"
        Me.lbl_add_leader.Size = New System.Drawing.Size(62, 13)
        Me.lbl_add_leader.TabIndex = 19
        Me.lbl_add_leader.Text = "Add Leader"
        '
        'lbl_add_leader_with_text
        '
        Me.lbl_add_leader_with_text.AutoSize = True
        Me.lbl_add_leader_with_text.Location = New System.Drawing.Point(736, 1018)
        Me.lbl_add_leader_with_text.Name = "lbl_add_leader_with_text"
        Me.lbl_add_leader_with_text.Size = New System.Drawing.Size(108, 13)
        Me.lbl_add_leader_with_text.TabIndex = 21
        Me.lbl_add_leader_with_text.Text = "Add Leader with Text"
        '
        'cmd_add_leader_with_text
        '
        Me.cmd_add_leader_with_text.Location = New System.Drawing.Point(703, 1015)
        Me.cmd_add_leader_with_text.Name = "cmd_add_leader_with_text"
        Me.cmd_add_leader_with_text.Size = New System.Drawing.Size(27, 19)
        Me.cmd_add_leader_with_text.TabIndex = 20
        Me.cmd_add_leader_with_text.UseVisualStyleBackColor = True
        '
        'lbl_add_leader_with_flag_note_callout
        '
        Me.lbl_add_leader_with_flag_note_callout.AutoSize = True
        Me.lbl_add_leader_with_flag_note_callout.Location = New System.Drawing.Point(736, 1043)
        Me.lbl_add_leader_with_flag_note_callout.Name = "lbl_add_leader_with_flag_note_callout"
        Me.lbl_add_leader_with_flag_note_callout.Size = New System.Drawing.Size(168, 13)
        Me.lbl_add_leader_with_flag_note_callout.TabIndex = 23
        Me.lbl_add_leader_with_flag_note_callout.Text = "Add Leader with Flag Note Callout"
        '
        'cmd_add_leader_with_flag_note_callout
        '
        Me.cmd_add_leader_with_flag_note_callout.Location = New System.Drawing.Point(703, 1040)
        Me.cmd_add_leader_with_flag_note_callout.Name = "cmd_add_leader_with_flag_note_callout"
        Me.cmd_add_leader_with_flag_note_callout.Size = New System.Drawing.Size(27, 19)
        Me.cmd_add_leader_with_flag_note_callout.TabIndex = 22
        Me.cmd_add_leader_with_flag_note_callout.UseVisualStyleBackColor = True
        '
        'cmd_terminate_gui_process
        '
        Me.cmd_terminate_gui_process.Location = New System.Drawing.Point(524, 1018)
        Me.cmd_terminate_gui_process.Name = "cmd_terminate_gui_process"
        Me.cmd_terminate_gui_process.Size = New System.Drawing.Size(88, 20)
        Me.cmd_terminate_gui_process.TabIndex = 24
        Me.cmd_terminate_gui_process.Text = "Teminate GUI"
        Me.cmd_terminate_gui_process.UseVisualStyleBackColor = True
        '
        'lbl_note_column_width
        '
        Me.lbl_note_column_width.Location = New System.Drawing.Point(1006, 995)
        Me.lbl_note_column_width.Name = "lbl_note_column_width"
        Me.lbl_note_column_width.Size = New System.Drawing.Size(129, 15)
        Me.lbl_note_column_width.TabIndex = 26
        Me.lbl_note_column_width.Text = "note column width"
        '
        'txt_note_column_width
        '
        Me.txt_note_column_width.Location = New System.Drawing.Point(957, 991)
        Me.txt_note_column_width.Name = "txt_note_column_width"
        Me.txt_note_column_width.Size = New System.Drawing.Size(48, 20)
        Me.txt_note_column_width.TabIndex = 25
        '
        'cmd_add_note
        '
        Me.cmd_add_note.Location = New System.Drawing.Point(8, 990)
        Me.cmd_add_note.Name = "cmd_add_note"
        Me.cmd_add_note.Size = New System.Drawing.Size(88, 20)
        Me.cmd_add_note.TabIndex = 27
        Me.cmd_add_note.Text = "Add >>"
        Me.cmd_add_note.UseVisualStyleBackColor = True
        '
        'cmd_delete_notes
        '
        Me.cmd_delete_notes.Location = New System.Drawing.Point(1047, 1045)
        Me.cmd_delete_notes.Name = "cmd_delete_notes"
        Me.cmd_delete_notes.Size = New System.Drawing.Size(88, 20)
        Me.cmd_delete_notes.TabIndex = 28
        Me.cmd_delete_notes.Text = "Delete Notes"
        Me.cmd_delete_notes.UseVisualStyleBackColor = True
        '
        'rb_pcb_fab
        '
        Me.rb_pcb_fab.AutoSize = True
        Me.rb_pcb_fab.Location = New System.Drawing.Point(329, 12)
        Me.rb_pcb_fab.Name = "rb_pcb_fab"
        Me.rb_pcb_fab.Size = New System.Drawing.Size(101, 17)
        Me.rb_pcb_fab.TabIndex = 29
        Me.rb_pcb_fab.TabStop = True
        Me.rb_pcb_fab.Text = "PCB Fabrication"
        Me.rb_pcb_fab.UseVisualStyleBackColor = True
        '
        'rb_assy
        '
        Me.rb_assy.AutoSize = True
        Me.rb_assy.Location = New System.Drawing.Point(436, 13)
        Me.rb_assy.Name = "rb_assy"
        Me.rb_assy.Size = New System.Drawing.Size(69, 17)
        Me.rb_assy.TabIndex = 30
        Me.rb_assy.TabStop = True
        Me.rb_assy.Text = "Assembly"
        Me.rb_assy.UseVisualStyleBackColor = True
        '
        'cmd_setup_file
        '
        Me.cmd_setup_file.Location = New System.Drawing.Point(8, 1045)
        Me.cmd_setup_file.Name = "cmd_setup_file"
        Me.cmd_setup_file.Size = New System.Drawing.Size(88, 20)
        Me.cmd_setup_file.TabIndex = 31
        Me.cmd_setup_file.Text = "Blank Setup File"
        Me.cmd_setup_file.UseVisualStyleBackColor = True
        '
        'lbl_notes_userlayer
        '
        Me.lbl_notes_userlayer.Location = New System.Drawing.Point(108, 1049)
        Me.lbl_notes_userlayer.Name = "lbl_notes_userlayer"
        Me.lbl_notes_userlayer.Size = New System.Drawing.Size(97, 13)
        Me.lbl_notes_userlayer.TabIndex = 33
        Me.lbl_notes_userlayer.Text = "Notes Userlayer:"
        Me.lbl_notes_userlayer.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cbo_notes_userlayer
        '
        Me.cbo_notes_userlayer.FormattingEnabled = True
        Me.cbo_notes_userlayer.Location = New System.Drawing.Point(208, 1045)
        Me.cbo_notes_userlayer.Name = "cbo_notes_userlayer"
        Me.cbo_notes_userlayer.Size = New System.Drawing.Size(185, 21)
        Me.cbo_notes_userlayer.TabIndex = 32
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1147, 1075)
        Me.Controls.Add(Me.lbl_notes_userlayer)
        Me.Controls.Add(Me.cbo_notes_userlayer)
        Me.Controls.Add(Me.cmd_setup_file)
        Me.Controls.Add(Me.rb_assy)
        Me.Controls.Add(Me.rb_pcb_fab)
        Me.Controls.Add(Me.cmd_delete_notes)
        Me.Controls.Add(Me.cmd_add_note)
        Me.Controls.Add(Me.lbl_note_column_width)
        Me.Controls.Add(Me.txt_note_column_width)
        Me.Controls.Add(Me.cmd_terminate_gui_process)
        Me.Controls.Add(Me.lbl_add_leader_with_flag_note_callout)
        Me.Controls.Add(Me.cmd_add_leader_with_flag_note_callout)
        Me.Controls.Add(Me.lbl_add_leader_with_text)
        Me.Controls.Add(Me.cmd_add_leader_with_text)
        Me.Controls.Add(Me.lbl_add_leader)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.cmd_add_leader)
        Me.Controls.Add(Me.pnl_notes_container)
        Me.Controls.Add(Me.lbl_font_size_unit)
        Me.Controls.Add(Me.lbl_font_size)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt_font_size)
        Me.Controls.Add(Me.cbo_select_font)
        Me.Controls.Add(Me.cmd_place_notes)
        Me.Controls.Add(Me.cmd_flag_this_text)
        Me.Controls.Add(Me.pic_box_small_flags)
        Me.Controls.Add(Me.cmd_choose_flag)
        Me.Controls.Add(Me.cmd_write_flag_notes)
        Me.Controls.Add(Me.cmd_get_impedances)
        Me.Controls.Add(Me.lbl_compiled_notes)
        Me.Controls.Add(Me.lbl_setup_notes)
        Me.Controls.Add(Me.pnl_setup_notes)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Draw Notes"
        CType(Me.pic_box_small_flags, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnl_notes_container.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
