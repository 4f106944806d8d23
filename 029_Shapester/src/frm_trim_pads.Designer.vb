<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_trim_pads
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lbl_status_label = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.lbl_metal_clearance_value = New System.Windows.Forms.Label()
        Me.txt_clearance_value = New System.Windows.Forms.TextBox()
        Me.lbl_sm_oversize = New System.Windows.Forms.Label()
        Me.txt_sm_oversize = New System.Windows.Forms.TextBox()
        Me.lbl_sp_oversize = New System.Windows.Forms.Label()
        Me.txt_sp_oversize = New System.Windows.Forms.TextBox()
        Me.chk_use_ces_rule = New System.Windows.Forms.CheckBox()
        Me.lbl_set_clearances = New System.Windows.Forms.Label()
        Me.lbl_select_objects = New System.Windows.Forms.Label()
        Me.lbl_select_trimming_objects = New System.Windows.Forms.Label()
        Me.cmd_select_trimming_objects = New System.Windows.Forms.Button()
        Me.cmd_select_objects_to_trim = New System.Windows.Forms.Button()
        Me.lbl_select_objects_to_trim = New System.Windows.Forms.Label()
        Me.txt_selected_objects_to_trim = New System.Windows.Forms.TextBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.cmd_trim = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl_status_label
        '
        Me.lbl_status_label.AutoSize = True
        Me.lbl_status_label.Location = New System.Drawing.Point(11, 398)
        Me.lbl_status_label.Name = "lbl_status_label"
        Me.lbl_status_label.Size = New System.Drawing.Size(40, 13)
        Me.lbl_status_label.TabIndex = 47
        Me.lbl_status_label.Text = "Status:"
        '
        'lbl_status
        '
        Me.lbl_status.Location = New System.Drawing.Point(57, 398)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(297, 15)
        Me.lbl_status.TabIndex = 46
        Me.lbl_status.Text = "Status:"
        '
        'lbl_metal_clearance_value
        '
        Me.lbl_metal_clearance_value.Location = New System.Drawing.Point(85, 33)
        Me.lbl_metal_clearance_value.Name = "lbl_metal_clearance_value"
        Me.lbl_metal_clearance_value.Size = New System.Drawing.Size(91, 15)
        Me.lbl_metal_clearance_value.TabIndex = 49
        Me.lbl_metal_clearance_value.Text = "Metal Clearance "
        '
        'txt_clearance_value
        '
        Me.txt_clearance_value.Location = New System.Drawing.Point(13, 32)
        Me.txt_clearance_value.Name = "txt_clearance_value"
        Me.txt_clearance_value.Size = New System.Drawing.Size(66, 20)
        Me.txt_clearance_value.TabIndex = 48
        '
        'lbl_sm_oversize
        '
        Me.lbl_sm_oversize.Location = New System.Drawing.Point(85, 57)
        Me.lbl_sm_oversize.Name = "lbl_sm_oversize"
        Me.lbl_sm_oversize.Size = New System.Drawing.Size(157, 15)
        Me.lbl_sm_oversize.TabIndex = 51
        Me.lbl_sm_oversize.Text = "Solder Mask over Metal Size"
        '
        'txt_sm_oversize
        '
        Me.txt_sm_oversize.Location = New System.Drawing.Point(13, 55)
        Me.txt_sm_oversize.Name = "txt_sm_oversize"
        Me.txt_sm_oversize.Size = New System.Drawing.Size(66, 20)
        Me.txt_sm_oversize.TabIndex = 50
        '
        'lbl_sp_oversize
        '
        Me.lbl_sp_oversize.Location = New System.Drawing.Point(85, 80)
        Me.lbl_sp_oversize.Name = "lbl_sp_oversize"
        Me.lbl_sp_oversize.Size = New System.Drawing.Size(157, 15)
        Me.lbl_sp_oversize.TabIndex = 53
        Me.lbl_sp_oversize.Text = "Solder Paste over Metal Size"
        '
        'txt_sp_oversize
        '
        Me.txt_sp_oversize.Location = New System.Drawing.Point(13, 79)
        Me.txt_sp_oversize.Name = "txt_sp_oversize"
        Me.txt_sp_oversize.Size = New System.Drawing.Size(66, 20)
        Me.txt_sp_oversize.TabIndex = 52
        '
        'chk_use_ces_rule
        '
        Me.chk_use_ces_rule.Location = New System.Drawing.Point(172, 32)
        Me.chk_use_ces_rule.Name = "chk_use_ces_rule"
        Me.chk_use_ces_rule.Size = New System.Drawing.Size(94, 20)
        Me.chk_use_ces_rule.TabIndex = 54
        Me.chk_use_ces_rule.Text = "Use CES Rule"
        Me.chk_use_ces_rule.UseVisualStyleBackColor = True
        '
        'lbl_set_clearances
        '
        Me.lbl_set_clearances.AutoSize = True
        Me.lbl_set_clearances.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_set_clearances.Location = New System.Drawing.Point(11, 8)
        Me.lbl_set_clearances.Name = "lbl_set_clearances"
        Me.lbl_set_clearances.Size = New System.Drawing.Size(104, 17)
        Me.lbl_set_clearances.TabIndex = 55
        Me.lbl_set_clearances.Text = "Set Clearances"
        '
        'lbl_select_objects
        '
        Me.lbl_select_objects.AutoSize = True
        Me.lbl_select_objects.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_select_objects.Location = New System.Drawing.Point(10, 120)
        Me.lbl_select_objects.Name = "lbl_select_objects"
        Me.lbl_select_objects.Size = New System.Drawing.Size(99, 17)
        Me.lbl_select_objects.TabIndex = 56
        Me.lbl_select_objects.Text = "Select Objects"
        '
        'lbl_select_trimming_objects
        '
        Me.lbl_select_trimming_objects.Location = New System.Drawing.Point(43, 257)
        Me.lbl_select_trimming_objects.Name = "lbl_select_trimming_objects"
        Me.lbl_select_trimming_objects.Size = New System.Drawing.Size(158, 20)
        Me.lbl_select_trimming_objects.TabIndex = 104
        Me.lbl_select_trimming_objects.Text = "Select Trimming Objects"
        Me.lbl_select_trimming_objects.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_select_trimming_objects
        '
        Me.cmd_select_trimming_objects.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_select_trimming_objects.ForeColor = System.Drawing.Color.DarkRed
        Me.cmd_select_trimming_objects.Location = New System.Drawing.Point(13, 255)
        Me.cmd_select_trimming_objects.Name = "cmd_select_trimming_objects"
        Me.cmd_select_trimming_objects.Size = New System.Drawing.Size(25, 25)
        Me.cmd_select_trimming_objects.TabIndex = 103
        Me.cmd_select_trimming_objects.UseVisualStyleBackColor = False
        '
        'cmd_select_objects_to_trim
        '
        Me.cmd_select_objects_to_trim.BackColor = System.Drawing.Color.CornflowerBlue
        Me.cmd_select_objects_to_trim.Location = New System.Drawing.Point(13, 146)
        Me.cmd_select_objects_to_trim.Name = "cmd_select_objects_to_trim"
        Me.cmd_select_objects_to_trim.Size = New System.Drawing.Size(25, 25)
        Me.cmd_select_objects_to_trim.TabIndex = 102
        Me.cmd_select_objects_to_trim.UseVisualStyleBackColor = False
        '
        'lbl_select_objects_to_trim
        '
        Me.lbl_select_objects_to_trim.Location = New System.Drawing.Point(43, 151)
        Me.lbl_select_objects_to_trim.Name = "lbl_select_objects_to_trim"
        Me.lbl_select_objects_to_trim.Size = New System.Drawing.Size(105, 15)
        Me.lbl_select_objects_to_trim.TabIndex = 101
        Me.lbl_select_objects_to_trim.Text = "Select Pads to Trim"
        '
        'txt_selected_objects_to_trim
        '
        Me.txt_selected_objects_to_trim.Location = New System.Drawing.Point(13, 176)
        Me.txt_selected_objects_to_trim.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.txt_selected_objects_to_trim.Multiline = True
        Me.txt_selected_objects_to_trim.Name = "txt_selected_objects_to_trim"
        Me.txt_selected_objects_to_trim.Size = New System.Drawing.Size(336, 68)
        Me.txt_selected_objects_to_trim.TabIndex = 105
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(13, 285)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(336, 68)
        Me.TextBox1.TabIndex = 106
        '
        'cmd_trim
        '
        Me.cmd_trim.BackColor = System.Drawing.Color.SteelBlue
        Me.cmd_trim.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_trim.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.cmd_trim.Location = New System.Drawing.Point(287, 363)
        Me.cmd_trim.Name = "cmd_trim"
        Me.cmd_trim.Size = New System.Drawing.Size(61, 25)
        Me.cmd_trim.TabIndex = 107
        Me.cmd_trim.Text = "T R I M"
        Me.cmd_trim.UseVisualStyleBackColor = False
        '
        'frm_trim_pads
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(367, 421)
        Me.Controls.Add(Me.cmd_trim)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.txt_selected_objects_to_trim)
        Me.Controls.Add(Me.lbl_select_trimming_objects)
        Me.Controls.Add(Me.cmd_select_trimming_objects)
        Me.Controls.Add(Me.cmd_select_objects_to_trim)
        Me.Controls.Add(Me.lbl_select_objects_to_trim)
        Me.Controls.Add(Me.lbl_select_objects)
        Me.Controls.Add(Me.lbl_set_clearances)
        Me.Controls.Add(Me.chk_use_ces_rule)
        Me.Controls.Add(Me.lbl_sp_oversize)
        Me.Controls.Add(Me.txt_sp_oversize)
        Me.Controls.Add(Me.lbl_sm_oversize)
        Me.Controls.Add(Me.txt_sm_oversize)
        Me.Controls.Add(Me.lbl_metal_clearance_value)
        Me.Controls.Add(Me.txt_clearance_value)
        Me.Controls.Add(Me.lbl_status_label)
        Me.Controls.Add(Me.lbl_status)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frm_trim_pads"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Trim Pads ++"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_status_label As System.Windows.Forms.Label
    Private WithEvents lbl_status As System.Windows.Forms.Label
    Private WithEvents lbl_metal_clearance_value As System.Windows.Forms.Label
    Public WithEvents txt_clearance_value As System.Windows.Forms.TextBox
    Private WithEvents lbl_sm_oversize As System.Windows.Forms.Label
    Public WithEvents txt_sm_oversize As System.Windows.Forms.TextBox
    Private WithEvents lbl_sp_oversize As System.Windows.Forms.Label
    Public WithEvents txt_sp_oversize As System.Windows.Forms.TextBox
    Private WithEvents chk_use_ces_rule As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_set_clearances As System.Windows.Forms.Label
    Friend WithEvents lbl_select_objects As System.Windows.Forms.Label
    Private WithEvents lbl_select_trimming_objects As System.Windows.Forms.Label
    Private WithEvents cmd_select_trimming_objects As System.Windows.Forms.Button
    Private WithEvents cmd_select_objects_to_trim As System.Windows.Forms.Button
    Private WithEvents lbl_select_objects_to_trim As System.Windows.Forms.Label
    Friend WithEvents txt_selected_objects_to_trim As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Private WithEvents cmd_trim As System.Windows.Forms.Button
End Class
