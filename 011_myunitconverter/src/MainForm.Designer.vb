Partial Class MainForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Disposes resources used by the form.
	''' </summary>
	''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
	Protected Overrides Sub Dispose(disposing As Boolean)
		If disposing Then
			If components IsNot Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	
	''' <summary>
	''' This method is required for Windows Forms designer support.
	''' Do not change the method contents inside the source code editor. The Forms designer might
	''' not be able to load this method if it was changed manually.
	''' </summary>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
		Me.txt_to_mm = New System.Windows.Forms.TextBox()
		Me.txt_to_mils = New System.Windows.Forms.TextBox()
		Me.txt_to_inches = New System.Windows.Forms.TextBox()
		Me.lbl_mm = New System.Windows.Forms.Label()
		Me.lbl_mils = New System.Windows.Forms.Label()
		Me.lbl_inches = New System.Windows.Forms.Label()
		Me.checkBox1 = New System.Windows.Forms.CheckBox()
		Me.lbl_round_to = New System.Windows.Forms.Label()
		Me.txt_round_to = New System.Windows.Forms.NumericUpDown()
		Me.lbl_um = New System.Windows.Forms.Label()
		Me.txt_to_um = New System.Windows.Forms.TextBox()
		CType(Me.txt_round_to,System.ComponentModel.ISupportInitialize).BeginInit
		Me.SuspendLayout
		'
		'txt_to_mm
		'
		Me.txt_to_mm.Location = New System.Drawing.Point(207, 12)
		Me.txt_to_mm.Name = "txt_to_mm"
		Me.txt_to_mm.Size = New System.Drawing.Size(118, 20)
		Me.txt_to_mm.TabIndex = 0
		'
		'txt_to_mils
		'
		Me.txt_to_mils.Location = New System.Drawing.Point(61, 38)
		Me.txt_to_mils.Name = "txt_to_mils"
		Me.txt_to_mils.Size = New System.Drawing.Size(118, 20)
		Me.txt_to_mils.TabIndex = 1
		'
		'txt_to_inches
		'
		Me.txt_to_inches.Location = New System.Drawing.Point(61, 12)
		Me.txt_to_inches.Name = "txt_to_inches"
		Me.txt_to_inches.Size = New System.Drawing.Size(118, 20)
		Me.txt_to_inches.TabIndex = 1
		'
		'lbl_mm
		'
		Me.lbl_mm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_mm.ForeColor = System.Drawing.Color.DarkBlue
		Me.lbl_mm.Location = New System.Drawing.Point(328, 15)
		Me.lbl_mm.Name = "lbl_mm"
		Me.lbl_mm.Size = New System.Drawing.Size(34, 15)
		Me.lbl_mm.TabIndex = 2
		Me.lbl_mm.Text = "mm"
		Me.lbl_mm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'lbl_mils
		'
		Me.lbl_mils.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_mils.ForeColor = System.Drawing.Color.DarkBlue
		Me.lbl_mils.Location = New System.Drawing.Point(11, 40)
		Me.lbl_mils.Name = "lbl_mils"
		Me.lbl_mils.Size = New System.Drawing.Size(44, 15)
		Me.lbl_mils.TabIndex = 2
		Me.lbl_mils.Text = "mils"
		Me.lbl_mils.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lbl_inches
		'
		Me.lbl_inches.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_inches.ForeColor = System.Drawing.Color.DarkBlue
		Me.lbl_inches.Location = New System.Drawing.Point(9, 14)
		Me.lbl_inches.Name = "lbl_inches"
		Me.lbl_inches.Size = New System.Drawing.Size(50, 15)
		Me.lbl_inches.TabIndex = 2
		Me.lbl_inches.Text = "inches"
		Me.lbl_inches.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'checkBox1
		'
		Me.checkBox1.ForeColor = System.Drawing.Color.DarkBlue
		Me.checkBox1.Location = New System.Drawing.Point(403, 41)
		Me.checkBox1.Name = "checkBox1"
		Me.checkBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
		Me.checkBox1.Size = New System.Drawing.Size(57, 17)
		Me.checkBox1.TabIndex = 3
		Me.checkBox1.Text = "on top"
		Me.checkBox1.UseVisualStyleBackColor = true
		'
		'lbl_round_to
		'
		Me.lbl_round_to.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_round_to.ForeColor = System.Drawing.Color.DarkBlue
		Me.lbl_round_to.Location = New System.Drawing.Point(360, 15)
		Me.lbl_round_to.Name = "lbl_round_to"
		Me.lbl_round_to.Size = New System.Drawing.Size(63, 20)
		Me.lbl_round_to.TabIndex = 5
		Me.lbl_round_to.Text = "round to:"
		Me.lbl_round_to.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'txt_round_to
		'
		Me.txt_round_to.Location = New System.Drawing.Point(425, 15)
		Me.txt_round_to.Name = "txt_round_to"
		Me.txt_round_to.Size = New System.Drawing.Size(35, 20)
		Me.txt_round_to.TabIndex = 6
		'
		'lbl_um
		'
		Me.lbl_um.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
		Me.lbl_um.ForeColor = System.Drawing.Color.DarkBlue
		Me.lbl_um.Location = New System.Drawing.Point(329, 41)
		Me.lbl_um.Name = "lbl_um"
		Me.lbl_um.Size = New System.Drawing.Size(33, 15)
		Me.lbl_um.TabIndex = 8
		Me.lbl_um.Text = "um"
		Me.lbl_um.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txt_to_um
		'
		Me.txt_to_um.Location = New System.Drawing.Point(207, 38)
		Me.txt_to_um.Name = "txt_to_um"
		Me.txt_to_um.Size = New System.Drawing.Size(118, 20)
		Me.txt_to_um.TabIndex = 7
		'
		'MainForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(480, 68)
		Me.Controls.Add(Me.lbl_um)
		Me.Controls.Add(Me.txt_to_um)
		Me.Controls.Add(Me.txt_round_to)
		Me.Controls.Add(Me.lbl_round_to)
		Me.Controls.Add(Me.checkBox1)
		Me.Controls.Add(Me.lbl_inches)
		Me.Controls.Add(Me.lbl_mils)
		Me.Controls.Add(Me.lbl_mm)
		Me.Controls.Add(Me.txt_to_inches)
		Me.Controls.Add(Me.txt_to_mils)
		Me.Controls.Add(Me.txt_to_mm)
		Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
		Me.Name = "MainForm"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Convert Units"
		CType(Me.txt_round_to,System.ComponentModel.ISupportInitialize).EndInit
		Me.ResumeLayout(false)
		Me.PerformLayout
	End Sub
	Private WithEvents txt_round_to As System.Windows.Forms.NumericUpDown
	Private lbl_round_to As System.Windows.Forms.Label
	Private WithEvents checkBox1 As System.Windows.Forms.CheckBox
	Private lbl_inches As System.Windows.Forms.Label
	Private lbl_mils As System.Windows.Forms.Label
	Private lbl_mm As System.Windows.Forms.Label
	Private WithEvents txt_to_inches As System.Windows.Forms.TextBox
	Private WithEvents txt_to_mils As System.Windows.Forms.TextBox
	Private WithEvents txt_to_mm As System.Windows.Forms.TextBox
	Private WithEvents txt_to_um As System.Windows.Forms.TextBox
	Private WithEvents lbl_um As System.Windows.Forms.Label
	Private components As System.ComponentModel.IContainer
End Class
