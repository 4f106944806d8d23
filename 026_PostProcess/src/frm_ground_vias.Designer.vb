Partial Class frm_ground_vias
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
    Private Sub InitializeComponent()
        Me.cbo_select_gnd_net = New System.Windows.Forms.ComboBox()
        Me.cbo_select_via = New System.Windows.Forms.ComboBox()
        Me.txt_spacing_x = New System.Windows.Forms.TextBox()
        Me.txt_spacing_y = New System.Windows.Forms.TextBox()
        Me.lbl_select_ground_net = New System.Windows.Forms.Label()
        Me.lbl_select_via = New System.Windows.Forms.Label()
        Me.lbl_via_spacing = New System.Windows.Forms.Label()
        Me.lbl_x_X_y = New System.Windows.Forms.Label()
        Me.btn_close = New System.Windows.Forms.Button()
        Me.cmd_go = New System.Windows.Forms.Button()
        Me.cmd_load = New System.Windows.Forms.Button()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.chk_sm_only = New System.Windows.Forms.CheckBox()
        Me.chk_drc = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'cbo_select_gnd_net
        '
        Me.cbo_select_gnd_net.FormattingEnabled = True
        Me.cbo_select_gnd_net.Location = New System.Drawing.Point(17, 41)
        Me.cbo_select_gnd_net.Name = "cbo_select_gnd_net"
        Me.cbo_select_gnd_net.Size = New System.Drawing.Size(218, 21)
        Me.cbo_select_gnd_net.TabIndex = 1
        '
        'cbo_select_via
        '
        Me.cbo_select_via.FormattingEnabled = True
        Me.cbo_select_via.Location = New System.Drawing.Point(16, 90)
        Me.cbo_select_via.Name = "cbo_select_via"
        Me.cbo_select_via.Size = New System.Drawing.Size(218, 21)
        Me.cbo_select_via.TabIndex = 2
        '
        'txt_spacing_x
        '
        Me.txt_spacing_x.Location = New System.Drawing.Point(16, 145)
        Me.txt_spacing_x.Name = "txt_spacing_x"
        Me.txt_spacing_x.Size = New System.Drawing.Size(51, 20)
        Me.txt_spacing_x.TabIndex = 3
        Me.txt_spacing_x.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txt_spacing_y
        '
        Me.txt_spacing_y.Location = New System.Drawing.Point(93, 145)
        Me.txt_spacing_y.Name = "txt_spacing_y"
        Me.txt_spacing_y.Size = New System.Drawing.Size(51, 20)
        Me.txt_spacing_y.TabIndex = 4
        Me.txt_spacing_y.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl_select_ground_net
        '
        Me.lbl_select_ground_net.Location = New System.Drawing.Point(17, 18)
        Me.lbl_select_ground_net.Name = "lbl_select_ground_net"
        Me.lbl_select_ground_net.Size = New System.Drawing.Size(146, 20)
        Me.lbl_select_ground_net.TabIndex = 3
        Me.lbl_select_ground_net.Text = "Select Ground Net:"
        Me.lbl_select_ground_net.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_select_via
        '
        Me.lbl_select_via.Location = New System.Drawing.Point(17, 67)
        Me.lbl_select_via.Name = "lbl_select_via"
        Me.lbl_select_via.Size = New System.Drawing.Size(146, 20)
        Me.lbl_select_via.TabIndex = 4
        Me.lbl_select_via.Text = "Select Via:"
        Me.lbl_select_via.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_via_spacing
        '
        Me.lbl_via_spacing.Location = New System.Drawing.Point(17, 122)
        Me.lbl_via_spacing.Name = "lbl_via_spacing"
        Me.lbl_via_spacing.Size = New System.Drawing.Size(146, 20)
        Me.lbl_via_spacing.TabIndex = 5
        Me.lbl_via_spacing.Text = "Via Spacing (mils)"
        Me.lbl_via_spacing.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_x_X_y
        '
        Me.lbl_x_X_y.Location = New System.Drawing.Point(73, 145)
        Me.lbl_x_X_y.Name = "lbl_x_X_y"
        Me.lbl_x_X_y.Size = New System.Drawing.Size(14, 20)
        Me.lbl_x_X_y.TabIndex = 6
        Me.lbl_x_X_y.Text = "X"
        Me.lbl_x_X_y.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.DarkRed
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.ForeColor = System.Drawing.Color.White
        Me.btn_close.Location = New System.Drawing.Point(378, 139)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(55, 26)
        Me.btn_close.TabIndex = 41
        Me.btn_close.Text = "E X I T"
        Me.btn_close.UseVisualStyleBackColor = False
        '
        'cmd_go
        '
        Me.cmd_go.Location = New System.Drawing.Point(301, 139)
        Me.cmd_go.Name = "cmd_go"
        Me.cmd_go.Size = New System.Drawing.Size(55, 25)
        Me.cmd_go.TabIndex = 5
        Me.cmd_go.Text = "GO"
        Me.cmd_go.UseVisualStyleBackColor = True
        '
        'cmd_load
        '
        Me.cmd_load.Location = New System.Drawing.Point(301, 18)
        Me.cmd_load.Name = "cmd_load"
        Me.cmd_load.Size = New System.Drawing.Size(55, 25)
        Me.cmd_load.TabIndex = 0
        Me.cmd_load.TabStop = False
        Me.cmd_load.Text = "LOAD"
        Me.cmd_load.UseVisualStyleBackColor = True
        Me.cmd_load.Visible = False
        '
        'lbl_status
        '
        Me.lbl_status.Location = New System.Drawing.Point(7, 189)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(435, 18)
        Me.lbl_status.TabIndex = 42
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'pb_status
        '
        Me.pb_status.Location = New System.Drawing.Point(4, 178)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(437, 11)
        Me.pb_status.TabIndex = 43
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(0, 0)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 188
        '
        'chk_sm_only
        '
        Me.chk_sm_only.Location = New System.Drawing.Point(245, 90)
        Me.chk_sm_only.Name = "chk_sm_only"
        Me.chk_sm_only.Size = New System.Drawing.Size(200, 20)
        Me.chk_sm_only.TabIndex = 189
        Me.chk_sm_only.Text = "Place Vias in SolderMask areas only"
        Me.chk_sm_only.UseVisualStyleBackColor = True
        '
        'chk_drc
        '
        Me.chk_drc.Location = New System.Drawing.Point(160, 145)
        Me.chk_drc.Name = "chk_drc"
        Me.chk_drc.Size = New System.Drawing.Size(75, 20)
        Me.chk_drc.TabIndex = 190
        Me.chk_drc.Text = "DRC ON"
        Me.chk_drc.UseVisualStyleBackColor = True
        '
        'frm_ground_vias
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(445, 211)
        Me.Controls.Add(Me.chk_drc)
        Me.Controls.Add(Me.chk_sm_only)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.cmd_load)
        Me.Controls.Add(Me.cmd_go)
        Me.Controls.Add(Me.btn_close)
        Me.Controls.Add(Me.lbl_x_X_y)
        Me.Controls.Add(Me.lbl_via_spacing)
        Me.Controls.Add(Me.lbl_select_via)
        Me.Controls.Add(Me.lbl_select_ground_net)
        Me.Controls.Add(Me.txt_spacing_y)
        Me.Controls.Add(Me.txt_spacing_x)
        Me.Controls.Add(Me.cbo_select_via)
        Me.Controls.Add(Me.cbo_select_gnd_net)
        Me.Name = "frm_ground_vias"
        Me.Text = "Add Ground Vias"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents chk_drc As System.Windows.Forms.CheckBox
    Private WithEvents chk_sm_only As System.Windows.Forms.CheckBox
    Private WithEvents lbl_get_label_images As System.Windows.Forms.Label
    Private WithEvents pb_status As System.Windows.Forms.ProgressBar
    Private lbl_status As System.Windows.Forms.Label
    Private WithEvents cmd_load As System.Windows.Forms.Button
    Private WithEvents cmd_go As System.Windows.Forms.Button
    Private WithEvents btn_close As System.Windows.Forms.Button
    Private lbl_x_X_y As System.Windows.Forms.Label
    Private WithEvents lbl_via_spacing As System.Windows.Forms.Label
    Private lbl_select_via As System.Windows.Forms.Label
    Private lbl_select_ground_net As System.Windows.Forms.Label
    Private txt_spacing_y As System.Windows.Forms.TextBox
    Private txt_spacing_x As System.Windows.Forms.TextBox
    Private WithEvents cbo_select_via As System.Windows.Forms.ComboBox
    Private WithEvents cbo_select_gnd_net As System.Windows.Forms.ComboBox
End Class
