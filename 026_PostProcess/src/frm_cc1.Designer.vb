Partial Class frm_cc1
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
        Me.grp_general_class = New System.Windows.Forms.GroupBox()
        Me.rb_99__ = New System.Windows.Forms.RadioButton()
        Me.rb_94__ = New System.Windows.Forms.RadioButton()
        Me.rb_98__ = New System.Windows.Forms.RadioButton()
        Me.rb_93__ = New System.Windows.Forms.RadioButton()
        Me.rb_97__ = New System.Windows.Forms.RadioButton()
        Me.rb_92__ = New System.Windows.Forms.RadioButton()
        Me.rb_96__ = New System.Windows.Forms.RadioButton()
        Me.rb_91__ = New System.Windows.Forms.RadioButton()
        Me.rb_95__ = New System.Windows.Forms.RadioButton()
        Me.rb_90__ = New System.Windows.Forms.RadioButton()
        Me.grp_sm_codes = New System.Windows.Forms.GroupBox()
        Me.rb_9_9_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_0_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_4_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_5_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_8_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_1_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_3_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_6_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_7_ = New System.Windows.Forms.RadioButton()
        Me.rb_9_2_ = New System.Windows.Forms.RadioButton()
        Me.grp_plating_codes = New System.Windows.Forms.GroupBox()
        Me.rb_9__9 = New System.Windows.Forms.RadioButton()
        Me.rb_9__0 = New System.Windows.Forms.RadioButton()
        Me.rb_9__2 = New System.Windows.Forms.RadioButton()
        Me.rb_9__4 = New System.Windows.Forms.RadioButton()
        Me.rb_9__7 = New System.Windows.Forms.RadioButton()
        Me.rb_9__5 = New System.Windows.Forms.RadioButton()
        Me.rb_9__6 = New System.Windows.Forms.RadioButton()
        Me.rb_9__8 = New System.Windows.Forms.RadioButton()
        Me.rb_9__3 = New System.Windows.Forms.RadioButton()
        Me.rb_9__1 = New System.Windows.Forms.RadioButton()
        Me.lbl_header = New System.Windows.Forms.Label()
        Me.cmd_ok = New System.Windows.Forms.Button()
        Me.cmd_cancel = New System.Windows.Forms.Button()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.grp_general_class.SuspendLayout()
        Me.grp_sm_codes.SuspendLayout()
        Me.grp_plating_codes.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp_general_class
        '
        Me.grp_general_class.Controls.Add(Me.rb_99__)
        Me.grp_general_class.Controls.Add(Me.rb_94__)
        Me.grp_general_class.Controls.Add(Me.rb_98__)
        Me.grp_general_class.Controls.Add(Me.rb_93__)
        Me.grp_general_class.Controls.Add(Me.rb_97__)
        Me.grp_general_class.Controls.Add(Me.rb_92__)
        Me.grp_general_class.Controls.Add(Me.rb_96__)
        Me.grp_general_class.Controls.Add(Me.rb_91__)
        Me.grp_general_class.Controls.Add(Me.rb_95__)
        Me.grp_general_class.Controls.Add(Me.rb_90__)
        Me.grp_general_class.Location = New System.Drawing.Point(19, 48)
        Me.grp_general_class.Name = "grp_general_class"
        Me.grp_general_class.Size = New System.Drawing.Size(615, 150)
        Me.grp_general_class.TabIndex = 0
        Me.grp_general_class.TabStop = False
        Me.grp_general_class.Text = "General Class Codes (First two digits"
        '
        'rb_99__
        '
        Me.rb_99__.Location = New System.Drawing.Point(313, 123)
        Me.rb_99__.Name = "rb_99__"
        Me.rb_99__.Size = New System.Drawing.Size(287, 20)
        Me.rb_99__.TabIndex = 0
        Me.rb_99__.TabStop = True
        Me.rb_99__.Text = "99 _ _  Inactive PC Boards (replaced by)"
        Me.rb_99__.UseVisualStyleBackColor = True
        '
        'rb_94__
        '
        Me.rb_94__.Location = New System.Drawing.Point(10, 123)
        Me.rb_94__.Name = "rb_94__"
        Me.rb_94__.Size = New System.Drawing.Size(287, 20)
        Me.rb_94__.TabIndex = 0
        Me.rb_94__.TabStop = True
        Me.rb_94__.Text = "94 _ _  Fine pitch smt rigid boards"
        Me.rb_94__.UseVisualStyleBackColor = True
        '
        'rb_98__
        '
        Me.rb_98__.Location = New System.Drawing.Point(313, 97)
        Me.rb_98__.Name = "rb_98__"
        Me.rb_98__.Size = New System.Drawing.Size(287, 20)
        Me.rb_98__.TabIndex = 0
        Me.rb_98__.TabStop = True
        Me.rb_98__.Text = "98 _ _ Cuflon material boards"
        Me.rb_98__.UseVisualStyleBackColor = True
        '
        'rb_93__
        '
        Me.rb_93__.Location = New System.Drawing.Point(10, 97)
        Me.rb_93__.Name = "rb_93__"
        Me.rb_93__.Size = New System.Drawing.Size(287, 20)
        Me.rb_93__.TabIndex = 0
        Me.rb_93__.TabStop = True
        Me.rb_93__.Text = "93 _ _ Multi-layered smt rigid boards"
        Me.rb_93__.UseVisualStyleBackColor = True
        '
        'rb_97__
        '
        Me.rb_97__.Location = New System.Drawing.Point(313, 71)
        Me.rb_97__.Name = "rb_97__"
        Me.rb_97__.Size = New System.Drawing.Size(287, 20)
        Me.rb_97__.TabIndex = 0
        Me.rb_97__.TabStop = True
        Me.rb_97__.Text = "97 _ _  Controlled Impedance boards"
        Me.rb_97__.UseVisualStyleBackColor = True
        '
        'rb_92__
        '
        Me.rb_92__.Location = New System.Drawing.Point(10, 71)
        Me.rb_92__.Name = "rb_92__"
        Me.rb_92__.Size = New System.Drawing.Size(287, 20)
        Me.rb_92__.TabIndex = 0
        Me.rb_92__.TabStop = True
        Me.rb_92__.Text = "92 _ _  Single and double sided smt rigid boards"
        Me.rb_92__.UseVisualStyleBackColor = True
        '
        'rb_96__
        '
        Me.rb_96__.Location = New System.Drawing.Point(313, 45)
        Me.rb_96__.Name = "rb_96__"
        Me.rb_96__.Size = New System.Drawing.Size(287, 20)
        Me.rb_96__.TabIndex = 0
        Me.rb_96__.TabStop = True
        Me.rb_96__.Text = "96 _ _  Multi-layered backplanes"
        Me.rb_96__.UseVisualStyleBackColor = True
        '
        'rb_91__
        '
        Me.rb_91__.Location = New System.Drawing.Point(10, 45)
        Me.rb_91__.Name = "rb_91__"
        Me.rb_91__.Size = New System.Drawing.Size(287, 20)
        Me.rb_91__.TabIndex = 0
        Me.rb_91__.TabStop = True
        Me.rb_91__.Text = "91 _ _  Multi-layered pth rigid boards"
        Me.rb_91__.UseVisualStyleBackColor = True
        '
        'rb_95__
        '
        Me.rb_95__.Location = New System.Drawing.Point(313, 19)
        Me.rb_95__.Name = "rb_95__"
        Me.rb_95__.Size = New System.Drawing.Size(287, 20)
        Me.rb_95__.TabIndex = 0
        Me.rb_95__.TabStop = True
        Me.rb_95__.Text = "95 _ _  Teflon and exotic material boards"
        Me.rb_95__.UseVisualStyleBackColor = True
        '
        'rb_90__
        '
        Me.rb_90__.Location = New System.Drawing.Point(10, 19)
        Me.rb_90__.Name = "rb_90__"
        Me.rb_90__.Size = New System.Drawing.Size(287, 20)
        Me.rb_90__.TabIndex = 0
        Me.rb_90__.TabStop = True
        Me.rb_90__.Text = "90 _ _  Single and double sided pth rigid boards"
        Me.rb_90__.UseVisualStyleBackColor = True
        '
        'grp_sm_codes
        '
        Me.grp_sm_codes.Controls.Add(Me.rb_9_9_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_0_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_4_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_5_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_8_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_1_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_3_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_6_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_7_)
        Me.grp_sm_codes.Controls.Add(Me.rb_9_2_)
        Me.grp_sm_codes.Location = New System.Drawing.Point(19, 210)
        Me.grp_sm_codes.Name = "grp_sm_codes"
        Me.grp_sm_codes.Size = New System.Drawing.Size(615, 150)
        Me.grp_sm_codes.TabIndex = 1
        Me.grp_sm_codes.TabStop = False
        Me.grp_sm_codes.Text = "Solder Mask Class Codes (Third Digit)"
        '
        'rb_9_9_
        '
        Me.rb_9_9_.Location = New System.Drawing.Point(313, 123)
        Me.rb_9_9_.Name = "rb_9_9_"
        Me.rb_9_9_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_9_.TabIndex = 0
        Me.rb_9_9_.TabStop = True
        Me.rb_9_9_.Text = "9 _ 9 _  Not Specified"
        Me.rb_9_9_.UseVisualStyleBackColor = True
        '
        'rb_9_0_
        '
        Me.rb_9_0_.Location = New System.Drawing.Point(10, 19)
        Me.rb_9_0_.Name = "rb_9_0_"
        Me.rb_9_0_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_0_.TabIndex = 0
        Me.rb_9_0_.TabStop = True
        Me.rb_9_0_.Text = "9 _ 0 _  No Solder Mask"
        Me.rb_9_0_.UseVisualStyleBackColor = True
        '
        'rb_9_4_
        '
        Me.rb_9_4_.Location = New System.Drawing.Point(10, 123)
        Me.rb_9_4_.Name = "rb_9_4_"
        Me.rb_9_4_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_4_.TabIndex = 0
        Me.rb_9_4_.TabStop = True
        Me.rb_9_4_.Text = "9 _ 4 _  LPI or Dry Film Solder Mask"
        Me.rb_9_4_.UseVisualStyleBackColor = True
        '
        'rb_9_5_
        '
        Me.rb_9_5_.Location = New System.Drawing.Point(313, 19)
        Me.rb_9_5_.Name = "rb_9_5_"
        Me.rb_9_5_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_5_.TabIndex = 0
        Me.rb_9_5_.TabStop = True
        Me.rb_9_5_.Text = "9 _ 5 _  LPI Solder Mask with epoxy dots"
        Me.rb_9_5_.UseVisualStyleBackColor = True
        '
        'rb_9_8_
        '
        Me.rb_9_8_.Location = New System.Drawing.Point(313, 97)
        Me.rb_9_8_.Name = "rb_9_8_"
        Me.rb_9_8_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_8_.TabIndex = 0
        Me.rb_9_8_.TabStop = True
        Me.rb_9_8_.Text = "9 _ 8 _  Not Specified"
        Me.rb_9_8_.UseVisualStyleBackColor = True
        '
        'rb_9_1_
        '
        Me.rb_9_1_.Location = New System.Drawing.Point(10, 45)
        Me.rb_9_1_.Name = "rb_9_1_"
        Me.rb_9_1_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_1_.TabIndex = 0
        Me.rb_9_1_.TabStop = True
        Me.rb_9_1_.Text = "9 _ 1 _  Cured epoxy Solder Mask"
        Me.rb_9_1_.UseVisualStyleBackColor = True
        '
        'rb_9_3_
        '
        Me.rb_9_3_.Location = New System.Drawing.Point(10, 97)
        Me.rb_9_3_.Name = "rb_9_3_"
        Me.rb_9_3_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_3_.TabIndex = 0
        Me.rb_9_3_.TabStop = True
        Me.rb_9_3_.Text = "9 _ 3 _  Dry Film Solder Mask"
        Me.rb_9_3_.UseVisualStyleBackColor = True
        '
        'rb_9_6_
        '
        Me.rb_9_6_.Location = New System.Drawing.Point(313, 45)
        Me.rb_9_6_.Name = "rb_9_6_"
        Me.rb_9_6_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_6_.TabIndex = 0
        Me.rb_9_6_.TabStop = True
        Me.rb_9_6_.Text = "9 _ 6 _  Not Specified"
        Me.rb_9_6_.UseVisualStyleBackColor = True
        '
        'rb_9_7_
        '
        Me.rb_9_7_.Location = New System.Drawing.Point(313, 71)
        Me.rb_9_7_.Name = "rb_9_7_"
        Me.rb_9_7_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_7_.TabIndex = 0
        Me.rb_9_7_.TabStop = True
        Me.rb_9_7_.Text = "9 _ 7 _  Not Specified"
        Me.rb_9_7_.UseVisualStyleBackColor = True
        '
        'rb_9_2_
        '
        Me.rb_9_2_.Location = New System.Drawing.Point(10, 71)
        Me.rb_9_2_.Name = "rb_9_2_"
        Me.rb_9_2_.Size = New System.Drawing.Size(287, 20)
        Me.rb_9_2_.TabIndex = 0
        Me.rb_9_2_.TabStop = True
        Me.rb_9_2_.Text = "9 _ 2 _  LPI Solder Mask"
        Me.rb_9_2_.UseVisualStyleBackColor = True
        '
        'grp_plating_codes
        '
        Me.grp_plating_codes.Controls.Add(Me.rb_9__9)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__0)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__2)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__4)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__7)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__5)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__6)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__8)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__3)
        Me.grp_plating_codes.Controls.Add(Me.rb_9__1)
        Me.grp_plating_codes.Location = New System.Drawing.Point(19, 378)
        Me.grp_plating_codes.Name = "grp_plating_codes"
        Me.grp_plating_codes.Size = New System.Drawing.Size(615, 150)
        Me.grp_plating_codes.TabIndex = 2
        Me.grp_plating_codes.TabStop = False
        Me.grp_plating_codes.Text = "Plating Class Codes (Fourth digit)"
        '
        'rb_9__9
        '
        Me.rb_9__9.Location = New System.Drawing.Point(313, 123)
        Me.rb_9__9.Name = "rb_9__9"
        Me.rb_9__9.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__9.TabIndex = 0
        Me.rb_9__9.TabStop = True
        Me.rb_9__9.Text = "9 _ _ 9  Pre-assembled boards"
        Me.rb_9__9.UseVisualStyleBackColor = True
        '
        'rb_9__0
        '
        Me.rb_9__0.Location = New System.Drawing.Point(10, 19)
        Me.rb_9__0.Name = "rb_9__0"
        Me.rb_9__0.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__0.TabIndex = 0
        Me.rb_9__0.TabStop = True
        Me.rb_9__0.Text = "9 _ _ 0  Standard Plating"
        Me.rb_9__0.UseVisualStyleBackColor = True
        '
        'rb_9__2
        '
        Me.rb_9__2.Location = New System.Drawing.Point(10, 71)
        Me.rb_9__2.Name = "rb_9__2"
        Me.rb_9__2.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__2.TabIndex = 0
        Me.rb_9__2.TabStop = True
        Me.rb_9__2.Text = "9 _ _ 2  Selective Gold Plating"
        Me.rb_9__2.UseVisualStyleBackColor = True
        '
        'rb_9__4
        '
        Me.rb_9__4.Location = New System.Drawing.Point(10, 123)
        Me.rb_9__4.Name = "rb_9__4"
        Me.rb_9__4.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__4.TabIndex = 0
        Me.rb_9__4.TabStop = True
        Me.rb_9__4.Text = "9 _ _ 4  Electroplated AU over low stress NI"
        Me.rb_9__4.UseVisualStyleBackColor = True
        '
        'rb_9__7
        '
        Me.rb_9__7.Location = New System.Drawing.Point(313, 71)
        Me.rb_9__7.Name = "rb_9__7"
        Me.rb_9__7.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__7.TabIndex = 0
        Me.rb_9__7.TabStop = True
        Me.rb_9__7.Text = "9 _ _ 7  3 - 5 micro inches Immersion AU over NI"
        Me.rb_9__7.UseVisualStyleBackColor = True
        '
        'rb_9__5
        '
        Me.rb_9__5.Location = New System.Drawing.Point(313, 19)
        Me.rb_9__5.Name = "rb_9__5"
        Me.rb_9__5.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__5.TabIndex = 0
        Me.rb_9__5.TabStop = True
        Me.rb_9__5.Text = "9 _ _ 5  Hot oil reflow plating"
        Me.rb_9__5.UseVisualStyleBackColor = True
        '
        'rb_9__6
        '
        Me.rb_9__6.Location = New System.Drawing.Point(313, 45)
        Me.rb_9__6.Name = "rb_9__6"
        Me.rb_9__6.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__6.TabIndex = 0
        Me.rb_9__6.TabStop = True
        Me.rb_9__6.Text = "9 _ _ 6  Electroless tin plating"
        Me.rb_9__6.UseVisualStyleBackColor = True
        '
        'rb_9__8
        '
        Me.rb_9__8.Location = New System.Drawing.Point(313, 97)
        Me.rb_9__8.Name = "rb_9__8"
        Me.rb_9__8.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__8.TabIndex = 0
        Me.rb_9__8.TabStop = True
        Me.rb_9__8.Text = "9 _ _ 8  Anti tarnish (organic coating)"
        Me.rb_9__8.UseVisualStyleBackColor = True
        '
        'rb_9__3
        '
        Me.rb_9__3.Location = New System.Drawing.Point(10, 97)
        Me.rb_9__3.Name = "rb_9__3"
        Me.rb_9__3.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__3.TabIndex = 0
        Me.rb_9__3.TabStop = True
        Me.rb_9__3.Text = "9 _ _ 3  Selective tin-liead over tin nickel plating"
        Me.rb_9__3.UseVisualStyleBackColor = True
        '
        'rb_9__1
        '
        Me.rb_9__1.Location = New System.Drawing.Point(10, 45)
        Me.rb_9__1.Name = "rb_9__1"
        Me.rb_9__1.Size = New System.Drawing.Size(287, 20)
        Me.rb_9__1.TabIndex = 0
        Me.rb_9__1.TabStop = True
        Me.rb_9__1.Text = "9 _ _ 1  Gold finger PC Boards"
        Me.rb_9__1.UseVisualStyleBackColor = True
        '
        'lbl_header
        '
        Me.lbl_header.Location = New System.Drawing.Point(23, 19)
        Me.lbl_header.Name = "lbl_header"
        Me.lbl_header.Size = New System.Drawing.Size(223, 15)
        Me.lbl_header.TabIndex = 3
        Me.lbl_header.Text = "See LST 13-003 for complete Class Codes"
        '
        'cmd_ok
        '
        Me.cmd_ok.Location = New System.Drawing.Point(197, 539)
        Me.cmd_ok.Name = "cmd_ok"
        Me.cmd_ok.Size = New System.Drawing.Size(61, 22)
        Me.cmd_ok.TabIndex = 4
        Me.cmd_ok.Text = "OK"
        Me.cmd_ok.UseVisualStyleBackColor = True
        AddHandler Me.cmd_ok.Click, AddressOf Me.Cmd_okClick
        '
        'cmd_cancel
        '
        Me.cmd_cancel.Location = New System.Drawing.Point(274, 539)
        Me.cmd_cancel.Name = "cmd_cancel"
        Me.cmd_cancel.Size = New System.Drawing.Size(61, 22)
        Me.cmd_cancel.TabIndex = 4
        Me.cmd_cancel.Text = "Cancel"
        Me.cmd_cancel.UseVisualStyleBackColor = True
        AddHandler Me.cmd_cancel.Click, AddressOf Me.Cmd_cancelClick
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(-1, 0)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 188
        AddHandler Me.lbl_get_label_images.Click, AddressOf Me.Lbl_get_label_imagesClick
        '
        'frm_cc1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(651, 573)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.cmd_cancel)
        Me.Controls.Add(Me.cmd_ok)
        Me.Controls.Add(Me.lbl_header)
        Me.Controls.Add(Me.grp_plating_codes)
        Me.Controls.Add(Me.grp_sm_codes)
        Me.Controls.Add(Me.grp_general_class)
        Me.Name = "frm_cc1"
        Me.Text = "CC1: Select options to create CC1 value"
        Me.grp_general_class.ResumeLayout(False)
        Me.grp_sm_codes.ResumeLayout(False)
        Me.grp_plating_codes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private _
        grp_general_class As Windows.Forms.GroupBox,
        rb_99__ As Windows.Forms.RadioButton,
        rb_94__ As Windows.Forms.RadioButton,
        rb_98__ As Windows.Forms.RadioButton,
        rb_93__ As Windows.Forms.RadioButton,
        rb_97__ As Windows.Forms.RadioButton,
        rb_92__ As Windows.Forms.RadioButton,
        rb_96__ As Windows.Forms.RadioButton,
        rb_91__ As Windows.Forms.RadioButton,
        rb_95__ As Windows.Forms.RadioButton,
        rb_90__ As Windows.Forms.RadioButton,
        grp_sm_codes As GroupBox,
        rb_9_9_ As RadioButton,
        rb_9_0_ As RadioButton,
        rb_9_4_ As RadioButton,
        rb_9_5_ As RadioButton,
        rb_9_8_ As RadioButton,
        rb_9_1_ As RadioButton,
        rb_9_3_ As RadioButton,
        rb_9_6_ As RadioButton,
        rb_9_7_ As RadioButton,
        rb_9_2_ As RadioButton,
        grp_plating_codes As GroupBox,
        rb_9__9 As RadioButton,
        rb_9__0 As RadioButton,
        rb_9__2 As RadioButton,
        rb_9__4 As RadioButton,
        rb_9__7 As RadioButton,
        rb_9__5 As RadioButton,
        rb_9__6 As RadioButton,
        rb_9__8 As RadioButton,
        rb_9__3 As RadioButton,
        rb_9__1 As RadioButton
    Private lbl_header As Windows.Forms.Label
    Private cmd_ok As Windows.Forms.Button
    Private cmd_cancel As Windows.Forms.Button
    Private lbl_get_label_images As Label
End Class
