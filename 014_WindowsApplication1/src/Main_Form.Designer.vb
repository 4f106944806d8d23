<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.cmd_ok = New System.Windows.Forms.Button()
        Me.chk_keep_on_top = New System.Windows.Forms.CheckBox()
        Me.cmd_cancel = New System.Windows.Forms.Button()
        Me.cbo_font = New System.Windows.Forms.ComboBox()
        Me.lbl_font = New System.Windows.Forms.Label()
        Me.lbl_column_width = New System.Windows.Forms.Label()
        Me.txt_column_width = New System.Windows.Forms.TextBox()
        Me.cmd_justify = New System.Windows.Forms.Button()
        Me.lbl_justify = New System.Windows.Forms.Label()
        Me.cmd_expedition = New System.Windows.Forms.Button()
        Me.cmd_de = New System.Windows.Forms.Button()
        Me.cmd_fablink = New System.Windows.Forms.Button()
        Me.lbl_combine = New System.Windows.Forms.Label()
        Me.cmd_combine = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'cmd_ok
        '
        Me.cmd_ok.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_ok.Location = New System.Drawing.Point(531, 123)
        Me.cmd_ok.Name = "cmd_ok"
        Me.cmd_ok.Size = New System.Drawing.Size(69, 27)
        Me.cmd_ok.TabIndex = 1
        Me.cmd_ok.Text = "OK"
        Me.cmd_ok.UseVisualStyleBackColor = True
        '
        'chk_keep_on_top
        '
        Me.chk_keep_on_top.AutoSize = True
        Me.chk_keep_on_top.Location = New System.Drawing.Point(587, 6)
        Me.chk_keep_on_top.Name = "chk_keep_on_top"
        Me.chk_keep_on_top.Size = New System.Drawing.Size(88, 17)
        Me.chk_keep_on_top.TabIndex = 2
        Me.chk_keep_on_top.Text = "Keep on Top"
        Me.chk_keep_on_top.UseVisualStyleBackColor = True
        '
        'cmd_cancel
        '
        Me.cmd_cancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_cancel.Location = New System.Drawing.Point(606, 123)
        Me.cmd_cancel.Name = "cmd_cancel"
        Me.cmd_cancel.Size = New System.Drawing.Size(69, 27)
        Me.cmd_cancel.TabIndex = 3
        Me.cmd_cancel.Text = "Cancel"
        Me.cmd_cancel.UseVisualStyleBackColor = True
        '
        'cbo_font
        '
        Me.cbo_font.FormattingEnabled = True
        Me.cbo_font.Location = New System.Drawing.Point(337, 53)
        Me.cbo_font.Name = "cbo_font"
        Me.cbo_font.Size = New System.Drawing.Size(143, 21)
        Me.cbo_font.TabIndex = 5
        Me.cbo_font.Visible = False
        '
        'lbl_font
        '
        Me.lbl_font.AutoSize = True
        Me.lbl_font.Location = New System.Drawing.Point(304, 57)
        Me.lbl_font.Name = "lbl_font"
        Me.lbl_font.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lbl_font.Size = New System.Drawing.Size(28, 13)
        Me.lbl_font.TabIndex = 6
        Me.lbl_font.Text = "Font"
        Me.lbl_font.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_font.Visible = False
        '
        'lbl_column_width
        '
        Me.lbl_column_width.AutoSize = True
        Me.lbl_column_width.Location = New System.Drawing.Point(12, 7)
        Me.lbl_column_width.Name = "lbl_column_width"
        Me.lbl_column_width.Size = New System.Drawing.Size(92, 13)
        Me.lbl_column_width.TabIndex = 7
        Me.lbl_column_width.Text = "Column Width (xx)"
        Me.lbl_column_width.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_column_width
        '
        Me.txt_column_width.Location = New System.Drawing.Point(107, 3)
        Me.txt_column_width.Name = "txt_column_width"
        Me.txt_column_width.Size = New System.Drawing.Size(71, 20)
        Me.txt_column_width.TabIndex = 8
        '
        'cmd_justify
        '
        Me.cmd_justify.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_justify.Location = New System.Drawing.Point(184, 2)
        Me.cmd_justify.Name = "cmd_justify"
        Me.cmd_justify.Size = New System.Drawing.Size(22, 22)
        Me.cmd_justify.TabIndex = 9
        Me.cmd_justify.UseVisualStyleBackColor = True
        '
        'lbl_justify
        '
        Me.lbl_justify.AutoSize = True
        Me.lbl_justify.Location = New System.Drawing.Point(210, 7)
        Me.lbl_justify.Name = "lbl_justify"
        Me.lbl_justify.Size = New System.Drawing.Size(117, 13)
        Me.lbl_justify.TabIndex = 10
        Me.lbl_justify.Text = "Justify to Column Width"
        Me.lbl_justify.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_expedition
        '
        Me.cmd_expedition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_expedition.Location = New System.Drawing.Point(357, 125)
        Me.cmd_expedition.Name = "cmd_expedition"
        Me.cmd_expedition.Size = New System.Drawing.Size(25, 25)
        Me.cmd_expedition.TabIndex = 16
        Me.cmd_expedition.Text = "X"
        Me.cmd_expedition.UseVisualStyleBackColor = True
        '
        'cmd_de
        '
        Me.cmd_de.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_de.Location = New System.Drawing.Point(419, 125)
        Me.cmd_de.Name = "cmd_de"
        Me.cmd_de.Size = New System.Drawing.Size(25, 25)
        Me.cmd_de.TabIndex = 15
        Me.cmd_de.Text = "D"
        Me.cmd_de.UseVisualStyleBackColor = True
        '
        'cmd_fablink
        '
        Me.cmd_fablink.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_fablink.Location = New System.Drawing.Point(388, 125)
        Me.cmd_fablink.Name = "cmd_fablink"
        Me.cmd_fablink.Size = New System.Drawing.Size(25, 25)
        Me.cmd_fablink.TabIndex = 14
        Me.cmd_fablink.Text = "F"
        Me.cmd_fablink.UseVisualStyleBackColor = True
        '
        'lbl_combine
        '
        Me.lbl_combine.AutoSize = True
        Me.lbl_combine.Location = New System.Drawing.Point(395, 7)
        Me.lbl_combine.Name = "lbl_combine"
        Me.lbl_combine.Size = New System.Drawing.Size(94, 13)
        Me.lbl_combine.TabIndex = 18
        Me.lbl_combine.Text = "Combine selected "
        Me.lbl_combine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_combine
        '
        Me.cmd_combine.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_combine.Location = New System.Drawing.Point(369, 2)
        Me.cmd_combine.Name = "cmd_combine"
        Me.cmd_combine.Size = New System.Drawing.Size(22, 22)
        Me.cmd_combine.TabIndex = 17
        Me.cmd_combine.UseVisualStyleBackColor = True
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 162)
        Me.Controls.Add(Me.lbl_combine)
        Me.Controls.Add(Me.cmd_combine)
        Me.Controls.Add(Me.cmd_expedition)
        Me.Controls.Add(Me.cmd_de)
        Me.Controls.Add(Me.cmd_fablink)
        Me.Controls.Add(Me.lbl_justify)
        Me.Controls.Add(Me.cmd_justify)
        Me.Controls.Add(Me.txt_column_width)
        Me.Controls.Add(Me.lbl_column_width)
        Me.Controls.Add(Me.lbl_font)
        Me.Controls.Add(Me.cbo_font)
        Me.Controls.Add(Me.cmd_cancel)
        Me.Controls.Add(Me.chk_keep_on_top)
        Me.Controls.Add(Me.cmd_ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Edit Text VX.2.2"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmd_ok As System.Windows.Forms.Button
    Friend WithEvents chk_keep_on_top As System.Windows.Forms.CheckBox
    Friend WithEvents cmd_cancel As System.Windows.Forms.Button
    Friend WithEvents cbo_font As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_font As System.Windows.Forms.Label
    Friend WithEvents lbl_column_width As System.Windows.Forms.Label
    Friend WithEvents txt_column_width As System.Windows.Forms.TextBox
    Friend WithEvents cmd_justify As System.Windows.Forms.Button
    Friend WithEvents lbl_justify As System.Windows.Forms.Label
    Friend WithEvents cmd_expedition As System.Windows.Forms.Button
    Friend WithEvents cmd_de As System.Windows.Forms.Button
    Friend WithEvents cmd_fablink As System.Windows.Forms.Button
    Friend WithEvents lbl_combine As System.Windows.Forms.Label
    Friend WithEvents cmd_combine As System.Windows.Forms.Button
End Class
