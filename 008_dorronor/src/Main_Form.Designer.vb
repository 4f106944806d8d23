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
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog()
        Me.lbl_get_username_code = New System.Windows.Forms.Label()
        Me.cmd_get_user_data_code = New System.Windows.Forms.Button()
        Me.lbl_get_machine_code = New System.Windows.Forms.Label()
        Me.cmd_get_machine_code = New System.Windows.Forms.Button()
        Me.lbl_clear = New System.Windows.Forms.Label()
        Me.cmd_clear = New System.Windows.Forms.Button()
        Me.txt_license_code = New System.Windows.Forms.TextBox()
        Me.lbl_apply_license = New System.Windows.Forms.Label()
        Me.cmd_apply_license = New System.Windows.Forms.Button()
        Me.lbl_paste_license_code = New System.Windows.Forms.Label()
        Me.cmd_quit = New System.Windows.Forms.Button()
        Me.lbl_status_label = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'lbl_get_username_code
        '
        Me.lbl_get_username_code.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_get_username_code.Location = New System.Drawing.Point(121, 155)
        Me.lbl_get_username_code.Name = "lbl_get_username_code"
        Me.lbl_get_username_code.Size = New System.Drawing.Size(157, 20)
        Me.lbl_get_username_code.TabIndex = 53
        Me.lbl_get_username_code.Text = "Get User Data Code"
        Me.lbl_get_username_code.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_get_user_data_code
        '
        Me.cmd_get_user_data_code.Location = New System.Drawing.Point(80, 152)
        Me.cmd_get_user_data_code.Name = "cmd_get_user_data_code"
        Me.cmd_get_user_data_code.Size = New System.Drawing.Size(35, 25)
        Me.cmd_get_user_data_code.TabIndex = 52
        Me.cmd_get_user_data_code.UseVisualStyleBackColor = True
        '
        'lbl_get_machine_code
        '
        Me.lbl_get_machine_code.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_get_machine_code.Location = New System.Drawing.Point(433, 195)
        Me.lbl_get_machine_code.Name = "lbl_get_machine_code"
        Me.lbl_get_machine_code.Size = New System.Drawing.Size(124, 20)
        Me.lbl_get_machine_code.TabIndex = 51
        Me.lbl_get_machine_code.Text = "Get Machine Code"
        Me.lbl_get_machine_code.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_get_machine_code
        '
        Me.cmd_get_machine_code.Location = New System.Drawing.Point(392, 192)
        Me.cmd_get_machine_code.Name = "cmd_get_machine_code"
        Me.cmd_get_machine_code.Size = New System.Drawing.Size(35, 25)
        Me.cmd_get_machine_code.TabIndex = 50
        Me.cmd_get_machine_code.UseVisualStyleBackColor = True
        '
        'lbl_clear
        '
        Me.lbl_clear.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_clear.Location = New System.Drawing.Point(628, 193)
        Me.lbl_clear.Name = "lbl_clear"
        Me.lbl_clear.Size = New System.Drawing.Size(95, 21)
        Me.lbl_clear.TabIndex = 49
        Me.lbl_clear.Text = "Clear"
        Me.lbl_clear.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_clear
        '
        Me.cmd_clear.Location = New System.Drawing.Point(588, 192)
        Me.cmd_clear.Name = "cmd_clear"
        Me.cmd_clear.Size = New System.Drawing.Size(35, 25)
        Me.cmd_clear.TabIndex = 48
        Me.cmd_clear.UseVisualStyleBackColor = True
        '
        'txt_license_code
        '
        Me.txt_license_code.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txt_license_code.Location = New System.Drawing.Point(1, 25)
        Me.txt_license_code.Multiline = True
        Me.txt_license_code.Name = "txt_license_code"
        Me.txt_license_code.Size = New System.Drawing.Size(933, 120)
        Me.txt_license_code.TabIndex = 47
        '
        'lbl_apply_license
        '
        Me.lbl_apply_license.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_apply_license.Location = New System.Drawing.Point(778, 196)
        Me.lbl_apply_license.Name = "lbl_apply_license"
        Me.lbl_apply_license.Size = New System.Drawing.Size(95, 18)
        Me.lbl_apply_license.TabIndex = 46
        Me.lbl_apply_license.Text = "Apply License"
        Me.lbl_apply_license.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_apply_license
        '
        Me.cmd_apply_license.Location = New System.Drawing.Point(737, 192)
        Me.cmd_apply_license.Name = "cmd_apply_license"
        Me.cmd_apply_license.Size = New System.Drawing.Size(35, 25)
        Me.cmd_apply_license.TabIndex = 45
        Me.cmd_apply_license.UseVisualStyleBackColor = True
        '
        'lbl_paste_license_code
        '
        Me.lbl_paste_license_code.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_paste_license_code.Location = New System.Drawing.Point(1, 0)
        Me.lbl_paste_license_code.Name = "lbl_paste_license_code"
        Me.lbl_paste_license_code.Size = New System.Drawing.Size(155, 25)
        Me.lbl_paste_license_code.TabIndex = 44
        Me.lbl_paste_license_code.Text = "Paste License Code:"
        Me.lbl_paste_license_code.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmd_quit
        '
        Me.cmd_quit.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_quit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_quit.ForeColor = System.Drawing.Color.White
        Me.cmd_quit.Location = New System.Drawing.Point(879, 192)
        Me.cmd_quit.Name = "cmd_quit"
        Me.cmd_quit.Size = New System.Drawing.Size(55, 25)
        Me.cmd_quit.TabIndex = 43
        Me.cmd_quit.Text = "E X I T"
        Me.cmd_quit.UseVisualStyleBackColor = False
        '
        'lbl_status_label
        '
        Me.lbl_status_label.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_status_label.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_status_label.ForeColor = System.Drawing.Color.DarkRed
        Me.lbl_status_label.Location = New System.Drawing.Point(-4, 204)
        Me.lbl_status_label.Name = "lbl_status_label"
        Me.lbl_status_label.Size = New System.Drawing.Size(50, 20)
        Me.lbl_status_label.TabIndex = 42
        Me.lbl_status_label.Text = "Status:"
        Me.lbl_status_label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_status
        '
        Me.lbl_status.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_status.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_status.ForeColor = System.Drawing.Color.DarkRed
        Me.lbl_status.Location = New System.Drawing.Point(-4, 224)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(940, 21)
        Me.lbl_status.TabIndex = 41
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(121, 195)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(247, 20)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "Input Username to Get User Data Code"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(80, 192)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(35, 25)
        Me.Button1.TabIndex = 54
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(946, 249)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lbl_get_username_code)
        Me.Controls.Add(Me.cmd_get_user_data_code)
        Me.Controls.Add(Me.lbl_get_machine_code)
        Me.Controls.Add(Me.cmd_get_machine_code)
        Me.Controls.Add(Me.lbl_clear)
        Me.Controls.Add(Me.cmd_clear)
        Me.Controls.Add(Me.txt_license_code)
        Me.Controls.Add(Me.lbl_apply_license)
        Me.Controls.Add(Me.cmd_apply_license)
        Me.Controls.Add(Me.lbl_paste_license_code)
        Me.Controls.Add(Me.cmd_quit)
        Me.Controls.Add(Me.lbl_status_label)
        Me.Controls.Add(Me.lbl_status)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ObroRix Licensing v1.01"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents dlg_folder As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents dlg_open As System.Windows.Forms.OpenFileDialog
    Public WithEvents dlg_save As System.Windows.Forms.SaveFileDialog
    Private WithEvents lbl_get_username_code As System.Windows.Forms.Label
    Private WithEvents cmd_get_user_data_code As System.Windows.Forms.Button
    Private WithEvents lbl_get_machine_code As System.Windows.Forms.Label
    Private WithEvents cmd_get_machine_code As System.Windows.Forms.Button
    Private WithEvents lbl_clear As System.Windows.Forms.Label
    Private WithEvents cmd_clear As System.Windows.Forms.Button
    Private WithEvents txt_license_code As System.Windows.Forms.TextBox
    Private WithEvents lbl_apply_license As System.Windows.Forms.Label
    Private WithEvents cmd_apply_license As System.Windows.Forms.Button
    Private WithEvents lbl_paste_license_code As System.Windows.Forms.Label
    Private WithEvents cmd_quit As System.Windows.Forms.Button
    Private WithEvents lbl_status_label As System.Windows.Forms.Label
    Private WithEvents lbl_status As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents Button1 As System.Windows.Forms.Button
End Class
