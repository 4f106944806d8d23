<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_full_layer_sm_clearance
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_full_layer_sm_clearance))
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.lbl_status_label = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.cmd_quit = New System.Windows.Forms.Button()
        Me.lbl_select_layer = New System.Windows.Forms.Label()
        Me.cbo_select_layer = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmd_go = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'pb_status
        '
        Me.pb_status.ForeColor = System.Drawing.Color.LimeGreen
        Me.pb_status.Location = New System.Drawing.Point(4, 67)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(311, 8)
        Me.pb_status.TabIndex = 87
        '
        'lbl_status_label
        '
        Me.lbl_status_label.AutoSize = True
        Me.lbl_status_label.Location = New System.Drawing.Point(2, 48)
        Me.lbl_status_label.Name = "lbl_status_label"
        Me.lbl_status_label.Size = New System.Drawing.Size(40, 13)
        Me.lbl_status_label.TabIndex = 86
        Me.lbl_status_label.Text = "Status:"
        '
        'lbl_status
        '
        Me.lbl_status.Location = New System.Drawing.Point(42, 48)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(273, 15)
        Me.lbl_status.TabIndex = 85
        Me.lbl_status.Text = "Status:"
        '
        'cmd_quit
        '
        Me.cmd_quit.BackColor = System.Drawing.Color.DarkRed
        Me.cmd_quit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_quit.ForeColor = System.Drawing.Color.White
        Me.cmd_quit.Location = New System.Drawing.Point(250, 18)
        Me.cmd_quit.Name = "cmd_quit"
        Me.cmd_quit.Size = New System.Drawing.Size(65, 25)
        Me.cmd_quit.TabIndex = 90
        Me.cmd_quit.Text = "E X I T"
        Me.cmd_quit.UseVisualStyleBackColor = False
        '
        'lbl_select_layer
        '
        Me.lbl_select_layer.Location = New System.Drawing.Point(82, 24)
        Me.lbl_select_layer.Name = "lbl_select_layer"
        Me.lbl_select_layer.Size = New System.Drawing.Size(77, 15)
        Me.lbl_select_layer.TabIndex = 91
        Me.lbl_select_layer.Text = "Select Layer"
        '
        'cbo_select_layer
        '
        Me.cbo_select_layer.FormattingEnabled = True
        Me.cbo_select_layer.Location = New System.Drawing.Point(17, 21)
        Me.cbo_select_layer.Name = "cbo_select_layer"
        Me.cbo_select_layer.Size = New System.Drawing.Size(60, 21)
        Me.cbo_select_layer.TabIndex = 92
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        '
        'cmd_go
        '
        Me.cmd_go.BackColor = System.Drawing.SystemColors.Control
        Me.cmd_go.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmd_go.ForeColor = System.Drawing.Color.Black
        Me.cmd_go.Location = New System.Drawing.Point(179, 18)
        Me.cmd_go.Name = "cmd_go"
        Me.cmd_go.Size = New System.Drawing.Size(65, 25)
        Me.cmd_go.TabIndex = 93
        Me.cmd_go.Text = "G O"
        Me.cmd_go.UseVisualStyleBackColor = False
        '
        'frm_full_layer_sm_clearance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(321, 83)
        Me.Controls.Add(Me.cmd_go)
        Me.Controls.Add(Me.cbo_select_layer)
        Me.Controls.Add(Me.lbl_select_layer)
        Me.Controls.Add(Me.cmd_quit)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.lbl_status_label)
        Me.Controls.Add(Me.lbl_status)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_full_layer_sm_clearance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Full Layer SM Clearance"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb_status As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_status_label As System.Windows.Forms.Label
    Private WithEvents lbl_status As System.Windows.Forms.Label
    Private WithEvents cmd_quit As System.Windows.Forms.Button
    Private WithEvents lbl_select_layer As System.Windows.Forms.Label
    Friend WithEvents cbo_select_layer As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Private WithEvents cmd_go As System.Windows.Forms.Button
End Class
