Imports DiffPairTuner

Namespace diff_pair_tuner
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public tooltip As System.Windows.Forms.ToolTip
    Public dlg_open As System.Windows.Forms.OpenFileDialog
    Public dlg_save As System.Windows.Forms.SaveFileDialog
    Private WithEvents cmd_add_serpentines As System.Windows.Forms.Button
    Public WithEvents lbl_plateau As System.Windows.Forms.Label
    Public WithEvents txt_plateau As System.Windows.Forms.TextBox
    Public WithEvents lbl_status As System.Windows.Forms.Label
    Public WithEvents lbl_lock_nets As System.Windows.Forms.Label
    Public WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Public WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Public WithEvents dlg_folder As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents lbl_status_title As System.Windows.Forms.Label
    Public WithEvents lbl_add_squiggles As System.Windows.Forms.Label
    Public WithEvents lbl_separation As System.Windows.Forms.Label
    Public WithEvents txt_separation As System.Windows.Forms.TextBox
    Private WithEvents cmd_lock_nets As System.Windows.Forms.Button
    Private WithEvents cmd_refresh As System.Windows.Forms.Button
    Private WithEvents cmd_help As System.Windows.Forms.Button
    Private WithEvents chk_always_on_top As System.Windows.Forms.CheckBox
    Public WithEvents cmd_go As System.Windows.Forms.Button
    Public WithEvents lst_name As System.Windows.Forms.ListView
    Public WithEvents cmd_exit As System.Windows.Forms.Button
    Private WithEvents chk_use_electrical_length As System.Windows.Forms.CheckBox
    Public WithEvents lbl_length_to_add As System.Windows.Forms.Label
    Public WithEvents txt_length_to_add As System.Windows.Forms.TextBox
    Private WithEvents Button1 As System.Windows.Forms.Button

    ' NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmd_add_serpentines = New System.Windows.Forms.Button()
        Me.lbl_plateau = New System.Windows.Forms.Label()
        Me.txt_plateau = New System.Windows.Forms.TextBox()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.lbl_lock_nets = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog()
        Me.lbl_status_title = New System.Windows.Forms.Label()
        Me.lbl_add_squiggles = New System.Windows.Forms.Label()
        Me.lbl_separation = New System.Windows.Forms.Label()
        Me.txt_separation = New System.Windows.Forms.TextBox()
        Me.cmd_lock_nets = New System.Windows.Forms.Button()
        Me.cmd_refresh = New System.Windows.Forms.Button()
        Me.cmd_help = New System.Windows.Forms.Button()
        Me.chk_always_on_top = New System.Windows.Forms.CheckBox()
        Me.cmd_go = New System.Windows.Forms.Button()
        Me.lst_name = New System.Windows.Forms.ListView()
        Me.cmd_exit = New System.Windows.Forms.Button()
        Me.chk_use_electrical_length = New System.Windows.Forms.CheckBox()
        Me.lbl_length_to_add = New System.Windows.Forms.Label()
        Me.txt_length_to_add = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'cmd_add_serpentines
        '
        Me.cmd_add_serpentines.Location = New System.Drawing.Point(1573, 246)
        Me.cmd_add_serpentines.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cmd_add_serpentines.Name = StringTable.DecodeString(1)
        Me.cmd_add_serpentines.Size = New System.Drawing.Size(93, 62)
        Me.cmd_add_serpentines.TabIndex = 57
        Me.cmd_add_serpentines.UseVisualStyleBackColor = True
        '
        'lbl_plateau
        '
        Me.lbl_plateau.Location = New System.Drawing.Point(1683, 95)
        Me.lbl_plateau.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_plateau.Name = StringTable.DecodeString(40)
        Me.lbl_plateau.Size = New System.Drawing.Size(453, 31)
        Me.lbl_plateau.TabIndex = 54
        Me.lbl_plateau.Text = StringTable.DecodeString(63)
        Me.lbl_plateau.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txt_plateau
        '
        Me.txt_plateau.Location = New System.Drawing.Point(1573, 81)
        Me.txt_plateau.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txt_plateau.Name = StringTable.DecodeString(106)
        Me.txt_plateau.Size = New System.Drawing.Size(87, 38)
        Me.txt_plateau.TabIndex = 53
        '
        'lbl_status
        '
        Me.lbl_status.Location = New System.Drawing.Point(123, 258)
        Me.lbl_status.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_status.Name = StringTable.DecodeString(129)
        Me.lbl_status.Size = New System.Drawing.Size(1408, 31)
        Me.lbl_status.TabIndex = 52
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_lock_nets
        '
        Me.lbl_lock_nets.Location = New System.Drawing.Point(923, 29)
        Me.lbl_lock_nets.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_lock_nets.Name = StringTable.DecodeString(150)
        Me.lbl_lock_nets.Size = New System.Drawing.Size(168, 31)
        Me.lbl_lock_nets.TabIndex = 47
        Me.lbl_lock_nets.Text = StringTable.DecodeString(177)
        Me.lbl_lock_nets.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.RestoreDirectory = True
        '
        'lbl_status_title
        '
        Me.lbl_status_title.Location = New System.Drawing.Point(16, 258)
        Me.lbl_status_title.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_status_title.Name = StringTable.DecodeString(196)
        Me.lbl_status_title.Size = New System.Drawing.Size(107, 31)
        Me.lbl_status_title.TabIndex = 51
        Me.lbl_status_title.Text = StringTable.DecodeString(229)
        Me.lbl_status_title.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'lbl_add_squiggles
        '
        Me.lbl_add_squiggles.Location = New System.Drawing.Point(1683, 265)
        Me.lbl_add_squiggles.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_add_squiggles.Name = StringTable.DecodeString(244)
        Me.lbl_add_squiggles.Size = New System.Drawing.Size(253, 31)
        Me.lbl_add_squiggles.TabIndex = 50
        Me.lbl_add_squiggles.Text = StringTable.DecodeString(279)
        Me.lbl_add_squiggles.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_separation
        '
        Me.lbl_separation.Location = New System.Drawing.Point(1672, 7)
        Me.lbl_separation.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_separation.Name = StringTable.DecodeString(310)
        Me.lbl_separation.Size = New System.Drawing.Size(464, 69)
        Me.lbl_separation.TabIndex = 49
        Me.lbl_separation.Text = StringTable.DecodeString(339)
        Me.lbl_separation.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txt_separation
        '
        Me.txt_separation.Location = New System.Drawing.Point(1573, 19)
        Me.txt_separation.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txt_separation.Name = StringTable.DecodeString(450)
        Me.txt_separation.Size = New System.Drawing.Size(87, 38)
        Me.txt_separation.TabIndex = 48
        '
        'cmd_lock_nets
        '
        Me.cmd_lock_nets.Location = New System.Drawing.Point(827, 14)
        Me.cmd_lock_nets.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cmd_lock_nets.Name = StringTable.DecodeString(479)
        Me.cmd_lock_nets.Size = New System.Drawing.Size(80, 52)
        Me.cmd_lock_nets.TabIndex = 46
        Me.cmd_lock_nets.UseVisualStyleBackColor = True
        '
        'cmd_refresh
        '
        Me.cmd_refresh.Location = New System.Drawing.Point(136, 12)
        Me.cmd_refresh.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cmd_refresh.Name = StringTable.DecodeString(506)
        Me.cmd_refresh.Size = New System.Drawing.Size(123, 55)
        Me.cmd_refresh.TabIndex = 42
        Me.cmd_refresh.Text = StringTable.DecodeString(529)
        Me.cmd_refresh.UseVisualStyleBackColor = True
        '
        'cmd_help
        '
        Me.cmd_help.BackColor = System.Drawing.Color.Blue
        Me.cmd_help.ForeColor = System.Drawing.Color.White
        Me.cmd_help.Location = New System.Drawing.Point(1477, 19)
        Me.cmd_help.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cmd_help.Name = StringTable.DecodeString(540)
        Me.cmd_help.Size = New System.Drawing.Size(53, 48)
        Me.cmd_help.TabIndex = 41
        Me.cmd_help.Text = StringTable.DecodeString(557)
        Me.cmd_help.UseVisualStyleBackColor = False
        '
        'chk_always_on_top
        '
        Me.chk_always_on_top.Location = New System.Drawing.Point(1131, 21)
        Me.chk_always_on_top.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.chk_always_on_top.Name = StringTable.DecodeString(560)
        Me.chk_always_on_top.Size = New System.Drawing.Size(173, 48)
        Me.chk_always_on_top.TabIndex = 40
        Me.chk_always_on_top.Text = StringTable.DecodeString(595)
        Me.chk_always_on_top.UseVisualStyleBackColor = True
        '
        'cmd_go
        '
        Me.cmd_go.Location = New System.Drawing.Point(16, 12)
        Me.cmd_go.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cmd_go.Name = StringTable.DecodeString(608)
        Me.cmd_go.Size = New System.Drawing.Size(107, 55)
        Me.cmd_go.TabIndex = 39
        Me.cmd_go.Text = StringTable.DecodeString(621)
        Me.cmd_go.UseVisualStyleBackColor = True
        '
        'lst_name
        '
        Me.lst_name.FullRowSelect = True
        Me.lst_name.GridLines = True
        Me.lst_name.HideSelection = False
        Me.lst_name.HoverSelection = True
        Me.lst_name.Location = New System.Drawing.Point(8, 83)
        Me.lst_name.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.lst_name.MultiSelect = False
        Me.lst_name.Name = StringTable.DecodeString(626)
        Me.lst_name.ShowGroups = False
        Me.lst_name.Size = New System.Drawing.Size(1521, 147)
        Me.lst_name.TabIndex = 38
        Me.lst_name.UseCompatibleStateImageBehavior = False
        Me.lst_name.View = System.Windows.Forms.View.Details
        '
        'cmd_exit
        '
        Me.cmd_exit.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_exit.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.cmd_exit.Location = New System.Drawing.Point(1309, 19)
        Me.cmd_exit.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cmd_exit.Name = StringTable.DecodeString(643)
        Me.cmd_exit.Size = New System.Drawing.Size(147, 48)
        Me.cmd_exit.TabIndex = 37
        Me.cmd_exit.Text = StringTable.DecodeString(660)
        Me.cmd_exit.UseVisualStyleBackColor = False
        '
        'chk_use_electrical_length
        '
        Me.chk_use_electrical_length.Location = New System.Drawing.Point(1573, 198)
        Me.chk_use_electrical_length.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.chk_use_electrical_length.Name = StringTable.DecodeString(675)
        Me.chk_use_electrical_length.Size = New System.Drawing.Size(363, 48)
        Me.chk_use_electrical_length.TabIndex = 58
        Me.chk_use_electrical_length.Text = StringTable.DecodeString(726)
        Me.chk_use_electrical_length.UseVisualStyleBackColor = True
        '
        'lbl_length_to_add
        '
        Me.lbl_length_to_add.Location = New System.Drawing.Point(1683, 150)
        Me.lbl_length_to_add.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_length_to_add.Name = StringTable.DecodeString(769)
        Me.lbl_length_to_add.Size = New System.Drawing.Size(453, 31)
        Me.lbl_length_to_add.TabIndex = 60
        Me.lbl_length_to_add.Text = StringTable.DecodeString(804)
        Me.lbl_length_to_add.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'txt_length_to_add
        '
        Me.txt_length_to_add.Location = New System.Drawing.Point(1573, 141)
        Me.txt_length_to_add.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.txt_length_to_add.Name = StringTable.DecodeString(869)
        Me.txt_length_to_add.Size = New System.Drawing.Size(87, 38)
        Me.txt_length_to_add.TabIndex = 59
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(2043, 246)
        Me.Button1.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Button1.Name = StringTable.DecodeString(904)
        Me.Button1.Size = New System.Drawing.Size(93, 62)
        Me.Button1.TabIndex = 61
        Me.Button1.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 31.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(2139, 310)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lbl_length_to_add)
        Me.Controls.Add(Me.txt_length_to_add)
        Me.Controls.Add(Me.chk_use_electrical_length)
        Me.Controls.Add(Me.cmd_add_serpentines)
        Me.Controls.Add(Me.lbl_plateau)
        Me.Controls.Add(Me.txt_plateau)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.lbl_lock_nets)
        Me.Controls.Add(Me.lbl_status_title)
        Me.Controls.Add(Me.lbl_add_squiggles)
        Me.Controls.Add(Me.lbl_separation)
        Me.Controls.Add(Me.txt_separation)
        Me.Controls.Add(Me.cmd_lock_nets)
        Me.Controls.Add(Me.cmd_refresh)
        Me.Controls.Add(Me.cmd_help)
        Me.Controls.Add(Me.chk_always_on_top)
        Me.Controls.Add(Me.cmd_go)
        Me.Controls.Add(Me.lst_name)
        Me.Controls.Add(Me.cmd_exit)
        Me.Icon = CType(resources.GetObject(StringTable.DecodeString(919)), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Name = StringTable.DecodeString(940)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = StringTable.DecodeString(957)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
