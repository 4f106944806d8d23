Partial Class frm_sync_variants
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_sync_variants))
        Me.lstv_design_variants = New System.Windows.Forms.ListView()
        Me.lstv_design_info_variants = New System.Windows.Forms.ListView()
        Me.lbl_design_variants = New System.Windows.Forms.Label()
        Me.lbl_design_info_variants = New System.Windows.Forms.Label()
        Me.lbl_info = New System.Windows.Forms.Label()
        Me.lbl_line = New System.Windows.Forms.Label()
        Me.cmd_delete = New System.Windows.Forms.Button()
        Me.cmd_move_right = New System.Windows.Forms.Button()
        Me.cmd_move_left = New System.Windows.Forms.Button()
        Me.cmd_close = New System.Windows.Forms.Button()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lstv_design_variants
        '
        Me.lstv_design_variants.CheckBoxes = True
        Me.lstv_design_variants.GridLines = True
        Me.lstv_design_variants.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstv_design_variants.Location = New System.Drawing.Point(15, 130)
        Me.lstv_design_variants.Name = "lstv_design_variants"
        Me.lstv_design_variants.Size = New System.Drawing.Size(120, 125)
        Me.lstv_design_variants.TabIndex = 0
        Me.lstv_design_variants.UseCompatibleStateImageBehavior = False
        Me.lstv_design_variants.View = System.Windows.Forms.View.Details
        '
        'lstv_design_info_variants
        '
        Me.lstv_design_info_variants.CheckBoxes = True
        Me.lstv_design_info_variants.GridLines = True
        Me.lstv_design_info_variants.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstv_design_info_variants.Location = New System.Drawing.Point(210, 130)
        Me.lstv_design_info_variants.Name = "lstv_design_info_variants"
        Me.lstv_design_info_variants.Size = New System.Drawing.Size(120, 125)
        Me.lstv_design_info_variants.TabIndex = 1
        Me.lstv_design_info_variants.UseCompatibleStateImageBehavior = False
        Me.lstv_design_info_variants.View = System.Windows.Forms.View.Details
        '
        'lbl_design_variants
        '
        Me.lbl_design_variants.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_design_variants.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbl_design_variants.Location = New System.Drawing.Point(15, 105)
        Me.lbl_design_variants.Name = "lbl_design_variants"
        Me.lbl_design_variants.Size = New System.Drawing.Size(100, 20)
        Me.lbl_design_variants.TabIndex = 55
        Me.lbl_design_variants.Text = "Design Variants"
        Me.lbl_design_variants.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_design_info_variants
        '
        Me.lbl_design_info_variants.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_design_info_variants.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbl_design_info_variants.Location = New System.Drawing.Point(215, 105)
        Me.lbl_design_info_variants.Name = "lbl_design_info_variants"
        Me.lbl_design_info_variants.Size = New System.Drawing.Size(125, 20)
        Me.lbl_design_info_variants.TabIndex = 56
        Me.lbl_design_info_variants.Text = "Design Info Variants"
        Me.lbl_design_info_variants.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_info
        '
        Me.lbl_info.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_info.ForeColor = System.Drawing.Color.Black
        Me.lbl_info.Location = New System.Drawing.Point(15, 10)
        Me.lbl_info.Name = "lbl_info"
        Me.lbl_info.Size = New System.Drawing.Size(325, 80)
        Me.lbl_info.TabIndex = 57
        Me.lbl_info.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_line
        '
        Me.lbl_line.BackColor = System.Drawing.Color.DarkRed
        Me.lbl_line.ForeColor = System.Drawing.Color.Maroon
        Me.lbl_line.Location = New System.Drawing.Point(15, 95)
        Me.lbl_line.Name = "lbl_line"
        Me.lbl_line.Size = New System.Drawing.Size(325, 2)
        Me.lbl_line.TabIndex = 160
        Me.lbl_line.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_delete
        '
        Me.cmd_delete.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_delete.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_delete.ForeColor = System.Drawing.Color.DarkRed
        Me.cmd_delete.Location = New System.Drawing.Point(155, 220)
        Me.cmd_delete.Name = "cmd_delete"
        Me.cmd_delete.Size = New System.Drawing.Size(32, 32)
        Me.cmd_delete.TabIndex = 161
        Me.cmd_delete.Text = "X"
        Me.cmd_delete.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmd_delete.UseVisualStyleBackColor = False
        AddHandler Me.cmd_delete.Click, AddressOf Me.Cmd_deleteClick
        '
        'cmd_move_right
        '
        Me.cmd_move_right.BackgroundImage = CType(resources.GetObject("cmd_move_right.BackgroundImage"), System.Drawing.Image)
        Me.cmd_move_right.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_move_right.Location = New System.Drawing.Point(155, 130)
        Me.cmd_move_right.Name = "cmd_move_right"
        Me.cmd_move_right.Size = New System.Drawing.Size(32, 32)
        Me.cmd_move_right.TabIndex = 163
        Me.cmd_move_right.UseVisualStyleBackColor = True
        AddHandler Me.cmd_move_right.Click, AddressOf Me.Cmd_move_rightClick
        '
        'cmd_move_left
        '
        Me.cmd_move_left.BackgroundImage = CType(resources.GetObject("cmd_move_left.BackgroundImage"), System.Drawing.Image)
        Me.cmd_move_left.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.cmd_move_left.Location = New System.Drawing.Point(155, 175)
        Me.cmd_move_left.Name = "cmd_move_left"
        Me.cmd_move_left.Size = New System.Drawing.Size(32, 32)
        Me.cmd_move_left.TabIndex = 164
        Me.cmd_move_left.UseVisualStyleBackColor = True
        AddHandler Me.cmd_move_left.Click, AddressOf Me.Cmd_move_leftClick
        '
        'cmd_close
        '
        Me.cmd_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_close.Location = New System.Drawing.Point(245, 270)
        Me.cmd_close.Name = "cmd_close"
        Me.cmd_close.Size = New System.Drawing.Size(85, 25)
        Me.cmd_close.TabIndex = 165
        Me.cmd_close.Text = "Close"
        Me.cmd_close.UseVisualStyleBackColor = True
        AddHandler Me.cmd_close.Click, AddressOf Me.Cmd_closeClick
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.BackColor = System.Drawing.Color.Transparent
        Me.lbl_get_label_images.Location = New System.Drawing.Point(0, 0)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 166
        AddHandler Me.lbl_get_label_images.Click, AddressOf Me.Lbl_get_label_imagesClick
        '
        'frm_sync_variants
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(352, 305)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.cmd_close)
        Me.Controls.Add(Me.cmd_move_left)
        Me.Controls.Add(Me.cmd_move_right)
        Me.Controls.Add(Me.cmd_delete)
        Me.Controls.Add(Me.lbl_line)
        Me.Controls.Add(Me.lbl_info)
        Me.Controls.Add(Me.lbl_design_info_variants)
        Me.Controls.Add(Me.lbl_design_variants)
        Me.Controls.Add(Me.lstv_design_info_variants)
        Me.Controls.Add(Me.lstv_design_variants)
        Me.Name = "frm_sync_variants"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Sync Variants"
        AddHandler Load, AddressOf Me.Frm_sync_variantsLoad
        Me.ResumeLayout(False)

    End Sub
    Private lbl_get_label_images As System.Windows.Forms.Label
    Private cmd_close As System.Windows.Forms.Button
    Private cmd_move_left As System.Windows.Forms.Button
    Private cmd_move_right As System.Windows.Forms.Button
    Public cmd_delete As System.Windows.Forms.Button
    Public lbl_line As System.Windows.Forms.Label
    Public lbl_info As System.Windows.Forms.Label
    Public lbl_design_info_variants As System.Windows.Forms.Label
    Public lbl_design_variants As System.Windows.Forms.Label
    Public lstv_design_info_variants As System.Windows.Forms.ListView
    Public lstv_design_variants As System.Windows.Forms.ListView
End Class
