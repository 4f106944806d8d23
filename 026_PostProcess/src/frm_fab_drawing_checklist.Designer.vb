<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_fab_drawing_checklist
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
        Me.checklist = New System.Windows.Forms.CheckedListBox()
        Me.grp_choose_checklist = New System.Windows.Forms.GroupBox()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.cmd_reset_all = New System.Windows.Forms.Button()
        Me.cmd_clear_current_checklist = New System.Windows.Forms.Button()
        Me.lbl_clear_current = New System.Windows.Forms.Label()
        Me.lbl_clear_all = New System.Windows.Forms.Label()
        Me.cmd_help = New System.Windows.Forms.Button()
        Me.lbl_reload_from_setup = New System.Windows.Forms.Label()
        Me.cmd_reload_from_setup = New System.Windows.Forms.Button()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'checklist
        '
        Me.checklist.BackColor = System.Drawing.SystemColors.ControlLight
        Me.checklist.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.checklist.CheckOnClick = True
        Me.checklist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checklist.FormattingEnabled = True
        Me.checklist.HorizontalScrollbar = True
        Me.checklist.Location = New System.Drawing.Point(190, 20)
        Me.checklist.Name = "checklist"
        Me.checklist.Size = New System.Drawing.Size(502, 320)
        Me.checklist.TabIndex = 0
        Me.checklist.ThreeDCheckBoxes = True
        AddHandler Me.checklist.SelectedIndexChanged, AddressOf Me.ChecklistSelectedIndexChanged
        '
        'grp_choose_checklist
        '
        Me.grp_choose_checklist.Location = New System.Drawing.Point(15, 15)
        Me.grp_choose_checklist.Name = "grp_choose_checklist"
        Me.grp_choose_checklist.Size = New System.Drawing.Size(154, 147)
        Me.grp_choose_checklist.TabIndex = 1
        Me.grp_choose_checklist.TabStop = False
        Me.grp_choose_checklist.Text = "Choose Checklist"
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.DarkRed
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.ForeColor = System.Drawing.Color.White
        Me.btn_close.Location = New System.Drawing.Point(15, 313)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(55, 26)
        Me.btn_close.TabIndex = 39
        Me.btn_close.Text = "E X I T"
        Me.btn_close.UseVisualStyleBackColor = False
        AddHandler Me.btn_close.Click, AddressOf Me.Btn_closeClick
        '
        'cmd_reset_all
        '
        Me.cmd_reset_all.Location = New System.Drawing.Point(17, 216)
        Me.cmd_reset_all.Name = "cmd_reset_all"
        Me.cmd_reset_all.Size = New System.Drawing.Size(20, 20)
        Me.cmd_reset_all.TabIndex = 40
        Me.cmd_reset_all.UseVisualStyleBackColor = True
        AddHandler Me.cmd_reset_all.Click, AddressOf Me.Cmd_reset_allClick
        '
        'cmd_clear_current_checklist
        '
        Me.cmd_clear_current_checklist.Location = New System.Drawing.Point(17, 180)
        Me.cmd_clear_current_checklist.Name = "cmd_clear_current_checklist"
        Me.cmd_clear_current_checklist.Size = New System.Drawing.Size(20, 20)
        Me.cmd_clear_current_checklist.TabIndex = 41
        Me.cmd_clear_current_checklist.UseVisualStyleBackColor = True
        AddHandler Me.cmd_clear_current_checklist.Click, AddressOf Me.Clear_current_checklistClick
        '
        'lbl_clear_current
        '
        Me.lbl_clear_current.Location = New System.Drawing.Point(42, 180)
        Me.lbl_clear_current.Name = "lbl_clear_current"
        Me.lbl_clear_current.Size = New System.Drawing.Size(119, 20)
        Me.lbl_clear_current.TabIndex = 42
        Me.lbl_clear_current.Text = "Clear Current Checklist"
        Me.lbl_clear_current.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_clear_all
        '
        Me.lbl_clear_all.Location = New System.Drawing.Point(42, 216)
        Me.lbl_clear_all.Name = "lbl_clear_all"
        Me.lbl_clear_all.Size = New System.Drawing.Size(119, 20)
        Me.lbl_clear_all.TabIndex = 43
        Me.lbl_clear_all.Text = "Clear All Checklists"
        Me.lbl_clear_all.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_help
        '
        Me.cmd_help.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmd_help.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_help.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.cmd_help.Location = New System.Drawing.Point(90, 313)
        Me.cmd_help.Name = "cmd_help"
        Me.cmd_help.Size = New System.Drawing.Size(31, 26)
        Me.cmd_help.TabIndex = 44
        Me.cmd_help.Text = "?"
        Me.cmd_help.UseVisualStyleBackColor = False
        AddHandler Me.cmd_help.Click, AddressOf Me.Cmd_helpClick
        '
        'lbl_reload_from_setup
        '
        Me.lbl_reload_from_setup.Location = New System.Drawing.Point(42, 252)
        Me.lbl_reload_from_setup.Name = "lbl_reload_from_setup"
        Me.lbl_reload_from_setup.Size = New System.Drawing.Size(119, 20)
        Me.lbl_reload_from_setup.TabIndex = 46
        Me.lbl_reload_from_setup.Text = "Reload from Setup"
        Me.lbl_reload_from_setup.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_reload_from_setup
        '
        Me.cmd_reload_from_setup.Location = New System.Drawing.Point(17, 252)
        Me.cmd_reload_from_setup.Name = "cmd_reload_from_setup"
        Me.cmd_reload_from_setup.Size = New System.Drawing.Size(20, 20)
        Me.cmd_reload_from_setup.TabIndex = 45
        Me.cmd_reload_from_setup.UseVisualStyleBackColor = True
        AddHandler Me.cmd_reload_from_setup.Click, AddressOf Me.Cmd_reload_from_setupClick
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(0, 0)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 188
        AddHandler Me.lbl_get_label_images.Click, AddressOf Me.Lbl_get_label_imagesClick
        '
        'frm_fab_drawing_checklist
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(703, 352)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.lbl_reload_from_setup)
        Me.Controls.Add(Me.cmd_reload_from_setup)
        Me.Controls.Add(Me.cmd_help)
        Me.Controls.Add(Me.lbl_clear_all)
        Me.Controls.Add(Me.lbl_clear_current)
        Me.Controls.Add(Me.cmd_clear_current_checklist)
        Me.Controls.Add(Me.cmd_reset_all)
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.grp_choose_checklist)
        Me.Controls.Add(Me.checklist)
        Me.Name = "frm_fab_drawing_checklist"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Design Checklists"
        AddHandler Load, AddressOf Me.Frm_fab_drawing_checklistLoad
        Me.ResumeLayout(False)

    End Sub
    Private checklist As System.Windows.Forms.CheckedListBox
    Private grp_choose_checklist As System.Windows.Forms.GroupBox
    Private btn_close As System.Windows.Forms.Button
    Private cmd_reset_all As System.Windows.Forms.Button
    Private cmd_clear_current_checklist As System.Windows.Forms.Button
    Private lbl_clear_current As System.Windows.Forms.Label
    Private lbl_clear_all As System.Windows.Forms.Label
    Private cmd_help As System.Windows.Forms.Button
    Private lbl_reload_from_setup As System.Windows.Forms.Label
    Private cmd_reload_from_setup As System.Windows.Forms.Button
    Private lbl_get_label_images As System.Windows.Forms.Label
End Class
