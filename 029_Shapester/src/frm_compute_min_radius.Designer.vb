<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_compute_min_radius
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_compute_min_radius))
        Me.lbl_oversize_value = New System.Windows.Forms.Label()
        Me.txt_oversize_value = New System.Windows.Forms.TextBox()
        Me.lbl_desired_minimum_radius = New System.Windows.Forms.Label()
        Me.txt_desired_minimum_radius = New System.Windows.Forms.TextBox()
        Me.lbl_minimum_slider_value = New System.Windows.Forms.Label()
        Me.txt_minimum_slider_value = New System.Windows.Forms.TextBox()
        Me.cmd_get_slider_value = New System.Windows.Forms.Button()
        Me.lbl_get_slider_value = New System.Windows.Forms.Label()
        Me.cmd_set_slider_value = New System.Windows.Forms.Button()
        Me.lbl_set_slider_value = New System.Windows.Forms.Label()
        Me.lbl_oversize_factor = New System.Windows.Forms.Label()
        Me.txt_oversize_factor = New System.Windows.Forms.TextBox()
        Me.lbl_result = New System.Windows.Forms.Label()
        Me.cmd_find_values = New System.Windows.Forms.Button()
        Me.lbl_find_values = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbl_oversize_value
        '
        Me.lbl_oversize_value.Location = New System.Drawing.Point(62, 54)
        Me.lbl_oversize_value.Name = "lbl_oversize_value"
        Me.lbl_oversize_value.Size = New System.Drawing.Size(213, 15)
        Me.lbl_oversize_value.TabIndex = 27
        Me.lbl_oversize_value.Text = "Desired pad / trace / via oversize amount"
        '
        'txt_oversize_value
        '
        Me.txt_oversize_value.Location = New System.Drawing.Point(12, 49)
        Me.txt_oversize_value.Name = "txt_oversize_value"
        Me.txt_oversize_value.Size = New System.Drawing.Size(45, 20)
        Me.txt_oversize_value.TabIndex = 26
        '
        'lbl_desired_minimum_radius
        '
        Me.lbl_desired_minimum_radius.Location = New System.Drawing.Point(62, 17)
        Me.lbl_desired_minimum_radius.Name = "lbl_desired_minimum_radius"
        Me.lbl_desired_minimum_radius.Size = New System.Drawing.Size(125, 15)
        Me.lbl_desired_minimum_radius.TabIndex = 29
        Me.lbl_desired_minimum_radius.Text = "Desired Minimum Radius"
        '
        'txt_desired_minimum_radius
        '
        Me.txt_desired_minimum_radius.Location = New System.Drawing.Point(12, 12)
        Me.txt_desired_minimum_radius.Name = "txt_desired_minimum_radius"
        Me.txt_desired_minimum_radius.Size = New System.Drawing.Size(45, 20)
        Me.txt_desired_minimum_radius.TabIndex = 28
        '
        'lbl_minimum_slider_value
        '
        Me.lbl_minimum_slider_value.Location = New System.Drawing.Point(62, 175)
        Me.lbl_minimum_slider_value.Name = "lbl_minimum_slider_value"
        Me.lbl_minimum_slider_value.Size = New System.Drawing.Size(213, 15)
        Me.lbl_minimum_slider_value.TabIndex = 31
        Me.lbl_minimum_slider_value.Text = "Minimum Slider value"
        '
        'txt_minimum_slider_value
        '
        Me.txt_minimum_slider_value.Location = New System.Drawing.Point(12, 170)
        Me.txt_minimum_slider_value.Name = "txt_minimum_slider_value"
        Me.txt_minimum_slider_value.ReadOnly = True
        Me.txt_minimum_slider_value.Size = New System.Drawing.Size(45, 20)
        Me.txt_minimum_slider_value.TabIndex = 30
        '
        'cmd_get_slider_value
        '
        Me.cmd_get_slider_value.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_get_slider_value.Location = New System.Drawing.Point(343, 122)
        Me.cmd_get_slider_value.Name = "cmd_get_slider_value"
        Me.cmd_get_slider_value.Size = New System.Drawing.Size(25, 25)
        Me.cmd_get_slider_value.TabIndex = 33
        Me.cmd_get_slider_value.UseVisualStyleBackColor = False
        '
        'lbl_get_slider_value
        '
        Me.lbl_get_slider_value.Location = New System.Drawing.Point(369, 122)
        Me.lbl_get_slider_value.Name = "lbl_get_slider_value"
        Me.lbl_get_slider_value.Size = New System.Drawing.Size(115, 25)
        Me.lbl_get_slider_value.TabIndex = 32
        Me.lbl_get_slider_value.Text = "Get Slider Value"
        Me.lbl_get_slider_value.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_set_slider_value
        '
        Me.cmd_set_slider_value.BackColor = System.Drawing.Color.LimeGreen
        Me.cmd_set_slider_value.Location = New System.Drawing.Point(343, 165)
        Me.cmd_set_slider_value.Name = "cmd_set_slider_value"
        Me.cmd_set_slider_value.Size = New System.Drawing.Size(25, 25)
        Me.cmd_set_slider_value.TabIndex = 35
        Me.cmd_set_slider_value.UseVisualStyleBackColor = False
        '
        'lbl_set_slider_value
        '
        Me.lbl_set_slider_value.Location = New System.Drawing.Point(369, 165)
        Me.lbl_set_slider_value.Name = "lbl_set_slider_value"
        Me.lbl_set_slider_value.Size = New System.Drawing.Size(115, 25)
        Me.lbl_set_slider_value.TabIndex = 34
        Me.lbl_set_slider_value.Text = "Set Slider Value"
        Me.lbl_set_slider_value.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_oversize_factor
        '
        Me.lbl_oversize_factor.Location = New System.Drawing.Point(62, 89)
        Me.lbl_oversize_factor.Name = "lbl_oversize_factor"
        Me.lbl_oversize_factor.Size = New System.Drawing.Size(213, 15)
        Me.lbl_oversize_factor.TabIndex = 37
        Me.lbl_oversize_factor.Text = "Oversize Factor"
        '
        'txt_oversize_factor
        '
        Me.txt_oversize_factor.Location = New System.Drawing.Point(12, 84)
        Me.txt_oversize_factor.Name = "txt_oversize_factor"
        Me.txt_oversize_factor.Size = New System.Drawing.Size(45, 20)
        Me.txt_oversize_factor.TabIndex = 36
        '
        'lbl_result
        '
        Me.lbl_result.Location = New System.Drawing.Point(12, 211)
        Me.lbl_result.Name = "lbl_result"
        Me.lbl_result.Size = New System.Drawing.Size(213, 15)
        Me.lbl_result.TabIndex = 38
        '
        'cmd_find_values
        '
        Me.cmd_find_values.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_find_values.Location = New System.Drawing.Point(343, 79)
        Me.cmd_find_values.Name = "cmd_find_values"
        Me.cmd_find_values.Size = New System.Drawing.Size(25, 25)
        Me.cmd_find_values.TabIndex = 40
        Me.cmd_find_values.UseVisualStyleBackColor = False
        '
        'lbl_find_values
        '
        Me.lbl_find_values.Location = New System.Drawing.Point(369, 76)
        Me.lbl_find_values.Name = "lbl_find_values"
        Me.lbl_find_values.Size = New System.Drawing.Size(139, 32)
        Me.lbl_find_values.TabIndex = 39
        Me.lbl_find_values.Text = "Find Workable values for desired radius"
        Me.lbl_find_values.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frm_compute_min_radius
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(510, 235)
        Me.Controls.Add(Me.cmd_find_values)
        Me.Controls.Add(Me.lbl_find_values)
        Me.Controls.Add(Me.lbl_result)
        Me.Controls.Add(Me.lbl_oversize_factor)
        Me.Controls.Add(Me.txt_oversize_factor)
        Me.Controls.Add(Me.cmd_set_slider_value)
        Me.Controls.Add(Me.lbl_set_slider_value)
        Me.Controls.Add(Me.cmd_get_slider_value)
        Me.Controls.Add(Me.lbl_get_slider_value)
        Me.Controls.Add(Me.lbl_minimum_slider_value)
        Me.Controls.Add(Me.txt_minimum_slider_value)
        Me.Controls.Add(Me.lbl_desired_minimum_radius)
        Me.Controls.Add(Me.txt_desired_minimum_radius)
        Me.Controls.Add(Me.lbl_oversize_value)
        Me.Controls.Add(Me.txt_oversize_value)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_compute_min_radius"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Compute Minimum Radius"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents lbl_oversize_value As Label
    Public WithEvents txt_oversize_value As TextBox
    Private WithEvents lbl_desired_minimum_radius As Label
    Public WithEvents txt_desired_minimum_radius As TextBox
    Private WithEvents lbl_minimum_slider_value As Label
    Public WithEvents txt_minimum_slider_value As TextBox
    Private WithEvents cmd_get_slider_value As Button
    Private WithEvents lbl_get_slider_value As Label
    Private WithEvents cmd_set_slider_value As Button
    Private WithEvents lbl_set_slider_value As Label
    Private WithEvents lbl_oversize_factor As Label
    Public WithEvents txt_oversize_factor As TextBox
    Private WithEvents lbl_result As Label
    Private WithEvents cmd_find_values As Button
    Private WithEvents lbl_find_values As Label
End Class
