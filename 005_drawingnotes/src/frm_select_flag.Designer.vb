<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_select_flag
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_select_flag))
        Me.pic_box_flags_1_6 = New System.Windows.Forms.PictureBox()
        Me.rb_flag_hex = New System.Windows.Forms.RadioButton()
        Me.rb_flag_pent = New System.Windows.Forms.RadioButton()
        Me.rb_flag_square_rounded = New System.Windows.Forms.RadioButton()
        Me.rb_flag_square_sharp = New System.Windows.Forms.RadioButton()
        Me.rb_flag_triangle_left_rounded = New System.Windows.Forms.RadioButton()
        Me.rb_flag_triangle_left_sharp = New System.Windows.Forms.RadioButton()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.rb_flag_circle = New System.Windows.Forms.RadioButton()
        Me.rb_flag_triangle_up_sharp = New System.Windows.Forms.RadioButton()
        Me.rb_flag_triangle_up_rounded = New System.Windows.Forms.RadioButton()
        Me.rb_flag_triangle_right_sharp = New System.Windows.Forms.RadioButton()
        Me.rb_flag_triangle_right_rounded = New System.Windows.Forms.RadioButton()
        Me.cmd_close = New System.Windows.Forms.Button()
        CType(Me.pic_box_flags_1_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pic_box_flags_1_6
        '
        Me.pic_box_flags_1_6.Image = CType(resources.GetObject("pic_box_flags_1_6.Image"), System.Drawing.Image)
        Me.pic_box_flags_1_6.Location = New System.Drawing.Point(25, 25)
        Me.pic_box_flags_1_6.Name = "pic_box_flags_1_6"
        Me.pic_box_flags_1_6.Size = New System.Drawing.Size(86, 517)
        Me.pic_box_flags_1_6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pic_box_flags_1_6.TabIndex = 0
        Me.pic_box_flags_1_6.TabStop = False
        '
        'rb_flag_hex
        '
        Me.rb_flag_hex.AutoSize = True
        Me.rb_flag_hex.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_hex.Location = New System.Drawing.Point(117, 43)
        Me.rb_flag_hex.Name = "rb_flag_hex"
        Me.rb_flag_hex.Size = New System.Drawing.Size(53, 20)
        Me.rb_flag_hex.TabIndex = 1
        Me.rb_flag_hex.TabStop = True
        Me.rb_flag_hex.Text = "Hex"
        Me.rb_flag_hex.UseVisualStyleBackColor = True
        '
        'rb_flag_pent
        '
        Me.rb_flag_pent.AutoSize = True
        Me.rb_flag_pent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_pent.Location = New System.Drawing.Point(117, 131)
        Me.rb_flag_pent.Name = "rb_flag_pent"
        Me.rb_flag_pent.Size = New System.Drawing.Size(112, 20)
        Me.rb_flag_pent.TabIndex = 2
        Me.rb_flag_pent.TabStop = True
        Me.rb_flag_pent.Text = "Pentagon"
        Me.rb_flag_pent.UseVisualStyleBackColor = True
        '
        'rb_flag_square_rounded
        '
        Me.rb_flag_square_rounded.AutoSize = True
        Me.rb_flag_square_rounded.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_square_rounded.Location = New System.Drawing.Point(117, 222)
        Me.rb_flag_square_rounded.Name = "rb_flag_square_rounded"
        Me.rb_flag_square_rounded.Size = New System.Drawing.Size(155, 20)
        Me.rb_flag_square_rounded.TabIndex = 3
        Me.rb_flag_square_rounded.TabStop = True
        Me.rb_flag_square_rounded.Text = "Square rounded"
        Me.rb_flag_square_rounded.UseVisualStyleBackColor = True
        '
        'rb_flag_square_sharp
        '
        Me.rb_flag_square_sharp.AutoSize = True
        Me.rb_flag_square_sharp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_square_sharp.Location = New System.Drawing.Point(117, 312)
        Me.rb_flag_square_sharp.Name = "rb_flag_square_sharp"
        Me.rb_flag_square_sharp.Size = New System.Drawing.Size(133, 20)
        Me.rb_flag_square_sharp.TabIndex = 4
        Me.rb_flag_square_sharp.TabStop = True
        Me.rb_flag_square_sharp.Text = "Square sharp"
        Me.rb_flag_square_sharp.UseVisualStyleBackColor = True
        '
        'rb_flag_triangle_left_rounded
        '
        Me.rb_flag_triangle_left_rounded.AutoSize = True
        Me.rb_flag_triangle_left_rounded.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_triangle_left_rounded.Location = New System.Drawing.Point(117, 403)
        Me.rb_flag_triangle_left_rounded.Name = "rb_flag_triangle_left_rounded"
        Me.rb_flag_triangle_left_rounded.Size = New System.Drawing.Size(201, 20)
        Me.rb_flag_triangle_left_rounded.TabIndex = 5
        Me.rb_flag_triangle_left_rounded.TabStop = True
        Me.rb_flag_triangle_left_rounded.Text = "Triangle left arrow rounded"
        Me.rb_flag_triangle_left_rounded.UseVisualStyleBackColor = True
        '
        'rb_flag_triangle_left_sharp
        '
        Me.rb_flag_triangle_left_sharp.AutoSize = True
        Me.rb_flag_triangle_left_sharp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_triangle_left_sharp.Location = New System.Drawing.Point(117, 492)
        Me.rb_flag_triangle_left_sharp.Name = "rb_flag_triangle_left_sharp"
        Me.rb_flag_triangle_left_sharp.Size = New System.Drawing.Size(179, 20)
        Me.rb_flag_triangle_left_sharp.TabIndex = 6
        Me.rb_flag_triangle_left_sharp.TabStop = True
        Me.rb_flag_triangle_left_sharp.Text = "Triangle left arrow sharp"
        Me.rb_flag_triangle_left_sharp.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(380, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(86, 424)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 7
        Me.PictureBox1.TabStop = False
        '
        'rb_flag_circle
        '
        Me.rb_flag_circle.AutoSize = True
        Me.rb_flag_circle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_circle.Location = New System.Drawing.Point(472, 403)
        Me.rb_flag_circle.Name = "rb_flag_circle"
        Me.rb_flag_circle.Size = New System.Drawing.Size(73, 20)
        Me.rb_flag_circle.TabIndex = 12
        Me.rb_flag_circle.TabStop = True
        Me.rb_flag_circle.Text = "Circle"
        Me.rb_flag_circle.UseVisualStyleBackColor = True
        '
        'rb_flag_triangle_up_sharp
        '
        Me.rb_flag_triangle_up_sharp.AutoSize = True
        Me.rb_flag_triangle_up_sharp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_triangle_up_sharp.Location = New System.Drawing.Point(472, 312)
        Me.rb_flag_triangle_up_sharp.Name = "rb_flag_triangle_up_sharp"
        Me.rb_flag_triangle_up_sharp.Size = New System.Drawing.Size(165, 20)
        Me.rb_flag_triangle_up_sharp.TabIndex = 11
        Me.rb_flag_triangle_up_sharp.TabStop = True
        Me.rb_flag_triangle_up_sharp.Text = "Triangle up arrow sharp"
        Me.rb_flag_triangle_up_sharp.UseVisualStyleBackColor = True
        '
        'rb_flag_triangle_up_rounded
        '
        Me.rb_flag_triangle_up_rounded.AutoSize = True
        Me.rb_flag_triangle_up_rounded.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_triangle_up_rounded.Location = New System.Drawing.Point(472, 222)
        Me.rb_flag_triangle_up_rounded.Name = "rb_flag_triangle_up_rounded"
        Me.rb_flag_triangle_up_rounded.Size = New System.Drawing.Size(187, 20)
        Me.rb_flag_triangle_up_rounded.TabIndex = 10
        Me.rb_flag_triangle_up_rounded.TabStop = True
        Me.rb_flag_triangle_up_rounded.Text = "Triangle up arrow rounded"
        Me.rb_flag_triangle_up_rounded.UseVisualStyleBackColor = True
        '
        'rb_flag_triangle_right_sharp
        '
        Me.rb_flag_triangle_right_sharp.AutoSize = True
        Me.rb_flag_triangle_right_sharp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_triangle_right_sharp.Location = New System.Drawing.Point(472, 131)
        Me.rb_flag_triangle_right_sharp.Name = "rb_flag_triangle_right_sharp"
        Me.rb_flag_triangle_right_sharp.Size = New System.Drawing.Size(188, 20)
        Me.rb_flag_triangle_right_sharp.TabIndex = 9
        Me.rb_flag_triangle_right_sharp.TabStop = True
        Me.rb_flag_triangle_right_sharp.Text = "Triangle right arrow sharp"
        Me.rb_flag_triangle_right_sharp.UseVisualStyleBackColor = True
        '
        'rb_flag_triangle_right_rounded
        '
        Me.rb_flag_triangle_right_rounded.AutoSize = True
        Me.rb_flag_triangle_right_rounded.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_flag_triangle_right_rounded.Location = New System.Drawing.Point(472, 43)
        Me.rb_flag_triangle_right_rounded.Name = "rb_flag_triangle_right_rounded"
        Me.rb_flag_triangle_right_rounded.Size = New System.Drawing.Size(210, 20)
        Me.rb_flag_triangle_right_rounded.TabIndex = 8
        Me.rb_flag_triangle_right_rounded.TabStop = True
        Me.rb_flag_triangle_right_rounded.Text = "Triangle right arrow rounded"
        Me.rb_flag_triangle_right_rounded.UseVisualStyleBackColor = True
        '
        'cmd_close
        '
        Me.cmd_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_close.Location = New System.Drawing.Point(593, 500)
        Me.cmd_close.Name = "cmd_close"
        Me.cmd_close.Size = New System.Drawing.Size(89, 42)
        Me.cmd_close.TabIndex = 13
        Me.cmd_close.Text = "Exit"
        Me.cmd_close.UseVisualStyleBackColor = True
        '
        'frm_select_flag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 565)
        Me.Controls.Add(Me.cmd_close)
        Me.Controls.Add(Me.rb_flag_circle)
        Me.Controls.Add(Me.rb_flag_triangle_up_sharp)
        Me.Controls.Add(Me.rb_flag_triangle_up_rounded)
        Me.Controls.Add(Me.rb_flag_triangle_right_sharp)
        Me.Controls.Add(Me.rb_flag_triangle_right_rounded)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.rb_flag_triangle_left_sharp)
        Me.Controls.Add(Me.rb_flag_triangle_left_rounded)
        Me.Controls.Add(Me.rb_flag_square_sharp)
        Me.Controls.Add(Me.rb_flag_square_rounded)
        Me.Controls.Add(Me.rb_flag_pent)
        Me.Controls.Add(Me.rb_flag_hex)
        Me.Controls.Add(Me.pic_box_flags_1_6)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_select_flag"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Note flag symbol selection"
        CType(Me.pic_box_flags_1_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pic_box_flags_1_6 As System.Windows.Forms.PictureBox
    Friend WithEvents rb_flag_hex As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_pent As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_square_rounded As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_square_sharp As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_triangle_left_rounded As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_triangle_left_sharp As System.Windows.Forms.RadioButton
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents rb_flag_circle As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_triangle_up_sharp As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_triangle_up_rounded As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_triangle_right_sharp As System.Windows.Forms.RadioButton
    Friend WithEvents rb_flag_triangle_right_rounded As System.Windows.Forms.RadioButton
    Friend WithEvents cmd_close As System.Windows.Forms.Button

End Class
