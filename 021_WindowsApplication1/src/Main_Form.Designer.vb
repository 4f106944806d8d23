<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog()
        Me.cbo_select_via = New System.Windows.Forms.ComboBox()
        Me.lbl_choose_via = New System.Windows.Forms.Label()
        Me.cmd_add_vias_to_selected_circles = New System.Windows.Forms.Button()
        Me.lbl_add_vias_to_selected_circles = New System.Windows.Forms.Label()
        Me.cbo_select_net = New System.Windows.Forms.ComboBox()
        Me.lbl_net = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'cbo_select_via
        '
        Me.cbo_select_via.FormattingEnabled = True
        Me.cbo_select_via.Location = New System.Drawing.Point(240, 24)
        Me.cbo_select_via.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cbo_select_via.Name = "cbo_select_via"
        Me.cbo_select_via.Size = New System.Drawing.Size(511, 39)
        Me.cbo_select_via.TabIndex = 64
        '
        'lbl_choose_via
        '
        Me.lbl_choose_via.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_choose_via.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_choose_via.Location = New System.Drawing.Point(27, 24)
        Me.lbl_choose_via.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_choose_via.Name = "lbl_choose_via"
        Me.lbl_choose_via.Size = New System.Drawing.Size(189, 48)
        Me.lbl_choose_via.TabIndex = 63
        Me.lbl_choose_via.Text = "Select Via"
        Me.lbl_choose_via.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_add_vias_to_selected_circles
        '
        Me.cmd_add_vias_to_selected_circles.Location = New System.Drawing.Point(80, 191)
        Me.cmd_add_vias_to_selected_circles.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cmd_add_vias_to_selected_circles.Name = "cmd_add_vias_to_selected_circles"
        Me.cmd_add_vias_to_selected_circles.Size = New System.Drawing.Size(107, 48)
        Me.cmd_add_vias_to_selected_circles.TabIndex = 65
        Me.cmd_add_vias_to_selected_circles.UseVisualStyleBackColor = True
        '
        'lbl_add_vias_to_selected_circles
        '
        Me.lbl_add_vias_to_selected_circles.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_add_vias_to_selected_circles.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_add_vias_to_selected_circles.Location = New System.Drawing.Point(213, 191)
        Me.lbl_add_vias_to_selected_circles.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_add_vias_to_selected_circles.Name = "lbl_add_vias_to_selected_circles"
        Me.lbl_add_vias_to_selected_circles.Size = New System.Drawing.Size(453, 48)
        Me.lbl_add_vias_to_selected_circles.TabIndex = 66
        Me.lbl_add_vias_to_selected_circles.Text = "Add Vias to Selected Circles"
        Me.lbl_add_vias_to_selected_circles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cbo_select_net
        '
        Me.cbo_select_net.FormattingEnabled = True
        Me.cbo_select_net.Location = New System.Drawing.Point(240, 95)
        Me.cbo_select_net.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.cbo_select_net.Name = "cbo_select_net"
        Me.cbo_select_net.Size = New System.Drawing.Size(511, 39)
        Me.cbo_select_net.TabIndex = 72
        '
        'lbl_net
        '
        Me.lbl_net.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_net.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_net.Location = New System.Drawing.Point(27, 95)
        Me.lbl_net.Margin = New System.Windows.Forms.Padding(8, 0, 8, 0)
        Me.lbl_net.Name = "lbl_net"
        Me.lbl_net.Size = New System.Drawing.Size(189, 48)
        Me.lbl_net.TabIndex = 71
        Me.lbl_net.Text = "Select Net"
        Me.lbl_net.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(16.0!, 31.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(997, 289)
        Me.Controls.Add(Me.cbo_select_net)
        Me.Controls.Add(Me.lbl_net)
        Me.Controls.Add(Me.lbl_add_vias_to_selected_circles)
        Me.Controls.Add(Me.cmd_add_vias_to_selected_circles)
        Me.Controls.Add(Me.cbo_select_via)
        Me.Controls.Add(Me.lbl_choose_via)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(8, 7, 8, 7)
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Snap Vias VX.2.4"
        Me.ResumeLayout(False)

    End Sub
    Public lbl_net As System.Windows.Forms.Label
    Private WithEvents cbo_select_net As System.Windows.Forms.ComboBox
    Public lbl_add_vias_to_selected_circles As System.Windows.Forms.Label
    Private WithEvents cmd_add_vias_to_selected_circles As System.Windows.Forms.Button
    Public lbl_choose_via As System.Windows.Forms.Label
    Private WithEvents cbo_select_via As System.Windows.Forms.ComboBox
    Public WithEvents dlg_folder As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents dlg_open As System.Windows.Forms.OpenFileDialog
    Public WithEvents dlg_save As System.Windows.Forms.SaveFileDialog

End Class
