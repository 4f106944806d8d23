<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_get_hole_name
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
	Private lbl_get_label_images As System.Windows.Forms.Label

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.cbo_holes = New System.Windows.Forms.ComboBox()
		Me.lbl_select_hole = New System.Windows.Forms.Label()
		Me.cmd_ok = New System.Windows.Forms.Button()
		Me.lbl_get_label_images = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cbo_holes
		'
		Me.cbo_holes.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cbo_holes.FormattingEnabled = True
		Me.cbo_holes.Location = New System.Drawing.Point(8, 41)
		Me.cbo_holes.Name = "cbo_holes"
		Me.cbo_holes.Size = New System.Drawing.Size(346, 23)
		Me.cbo_holes.TabIndex = 0
		'
		'lbl_select_hole
		'
		Me.lbl_select_hole.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbl_select_hole.Location = New System.Drawing.Point(12, 19)
		Me.lbl_select_hole.Name = "lbl_select_hole"
		Me.lbl_select_hole.Size = New System.Drawing.Size(246, 20)
		Me.lbl_select_hole.TabIndex = 1
		Me.lbl_select_hole.Text = "Choose a drill to use for the contour:"
		'
		'cmd_ok
		'
		Me.cmd_ok.Location = New System.Drawing.Point(288, 70)
		Me.cmd_ok.Name = "cmd_ok"
		Me.cmd_ok.Size = New System.Drawing.Size(66, 27)
		Me.cmd_ok.TabIndex = 2
		Me.cmd_ok.Text = "OK"
		Me.cmd_ok.UseVisualStyleBackColor = True
		AddHandler Me.cmd_ok.Click, AddressOf Me.Cmd_okClick
		'
		'lbl_get_label_images
		'
		Me.lbl_get_label_images.Location = New System.Drawing.Point(0, 0)
		Me.lbl_get_label_images.Name = "lbl_get_label_images"
		Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
		Me.lbl_get_label_images.TabIndex = 188
		AddHandler Me.lbl_get_label_images.Click, AddressOf Me.Lbl_get_label_imagesClick
		'
		'frm_get_hole_name
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(362, 107)
		Me.Controls.Add(Me.lbl_get_label_images)
		Me.Controls.Add(Me.cmd_ok)
		Me.Controls.Add(Me.lbl_select_hole)
		Me.Controls.Add(Me.cbo_holes)
		Me.Name = "frm_get_hole_name"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Select drill size:"
		AddHandler Load, AddressOf Me.Frm_get_hole_nameLoad
		Me.ResumeLayout(False)

	End Sub

	Private cbo_holes As System.Windows.Forms.ComboBox
	Private lbl_select_hole As System.Windows.Forms.Label
	Private cmd_ok As System.Windows.Forms.Button
End Class
