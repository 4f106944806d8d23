Imports System.Runtime.CompilerServices
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_choose_differential_impedance
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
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
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_choose_differential_impedance))
        Me.lbl_differential_impedances = New System.Windows.Forms.Label()
        Me.cmd_keep_selected = New System.Windows.Forms.Button()
        Me.dgv_differential_impedances_2 = New System.Windows.Forms.DataGridView()
        Me.chkbox = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Width = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Spacing = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.H1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.H1_Er = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.H2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.H2_ER = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DP_layers = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dp_impedance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dp_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.dgv_differential_impedances_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_differential_impedances
        '
        Me.lbl_differential_impedances.AutoSize = True
        Me.lbl_differential_impedances.Location = New System.Drawing.Point(12, 9)
        Me.lbl_differential_impedances.Name = "lbl_differential_impedances"
        Me.lbl_differential_impedances.Size = New System.Drawing.Size(259, 13)
        Me.lbl_differential_impedances.TabIndex = 12
        Me.lbl_differential_impedances.Text = "The adjacent nets already have traces defined for: "
        Me.lbl_differential_impedances.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmd_keep_selected
        '
        Me.cmd_keep_selected.Location = New System.Drawing.Point(400, 77)
        Me.cmd_keep_selected.Name = "cmd_keep_selected"
        Me.cmd_keep_selected.Size = New System.Drawing.Size(112, 20)
        Me.cmd_keep_selected.TabIndex = 15
        Me.cmd_keep_selected.Text = "Keep Selected"
        Me.cmd_keep_selected.UseVisualStyleBackColor = True
        '
        'dgv_differential_impedances_2
        '
        Me.dgv_differential_impedances_2.AllowUserToAddRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_differential_impedances_2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgv_differential_impedances_2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_differential_impedances_2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.chkbox, Me.Width, Me.Spacing, Me.H1, Me.H1_Er, Me.H2, Me.H2_ER, Me.DP_layers, Me.dp_impedance, Me.dp_id})
        Me.dgv_differential_impedances_2.Location = New System.Drawing.Point(12, 25)
        Me.dgv_differential_impedances_2.Name = "dgv_differential_impedances_2"
        Me.dgv_differential_impedances_2.RowHeadersVisible = False
        Me.dgv_differential_impedances_2.Size = New System.Drawing.Size(500, 46)
        Me.dgv_differential_impedances_2.TabIndex = 16
        '
        'chkbox
        '
        Me.chkbox.HeaderText = "Keep"
        Me.chkbox.Name = "chkbox"
        Me.chkbox.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.chkbox.Width = 40
        '
        'Width
        '
        Me.Width.HeaderText = "Width"
        Me.Width.Name = "Width"
        Me.Width.Width = 40
        '
        'Spacing
        '
        Me.Spacing.HeaderText = "Spacing"
        Me.Spacing.Name = "Spacing"
        Me.Spacing.Width = 40
        '
        'H1
        '
        Me.H1.HeaderText = "H1"
        Me.H1.Name = "H1"
        Me.H1.Width = 40
        '
        'H1_Er
        '
        Me.H1_Er.HeaderText = "H1 Er"
        Me.H1_Er.Name = "H1_Er"
        Me.H1_Er.Width = 60
        '
        'H2
        '
        Me.H2.HeaderText = "H2"
        Me.H2.Name = "H2"
        Me.H2.Width = 40
        '
        'H2_ER
        '
        Me.H2_ER.HeaderText = "H2 Er"
        Me.H2_ER.Name = "H2_ER"
        Me.H2_ER.Width = 60
        '
        'DP_layers
        '
        Me.DP_layers.HeaderText = "Layers"
        Me.DP_layers.Name = "DP_layers"
        Me.DP_layers.Width = 110
        '
        'dp_impedance
        '
        Me.dp_impedance.HeaderText = "Impedance"
        Me.dp_impedance.Name = "dp_impedance"
        Me.dp_impedance.Width = 65
        '
        'dp_id
        '
        Me.dp_id.HeaderText = "DP_ID"
        Me.dp_id.Name = "dp_id"
        Me.dp_id.Visible = False
        '
        'frm_choose_differential_impedance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 109)
        Me.Controls.Add(Me.dgv_differential_impedances_2)
        Me.Controls.Add(Me.cmd_keep_selected)
        Me.Controls.Add(Me.lbl_differential_impedances)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_choose_differential_impedance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conflicting Impedance Definitions"
        CType(Me.dgv_differential_impedances_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lbl_differential_impedances As Label
    Friend WithEvents cmd_keep_selected As Button
    Friend WithEvents dgv_differential_impedances_2 As DataGridView
    Friend WithEvents chkbox As DataGridViewCheckBoxColumn
    Friend WithEvents Width As DataGridViewTextBoxColumn
    Friend WithEvents Spacing As DataGridViewTextBoxColumn
    Friend WithEvents H1 As DataGridViewTextBoxColumn
    Friend WithEvents H1_Er As DataGridViewTextBoxColumn
    Friend WithEvents H2 As DataGridViewTextBoxColumn
    Friend WithEvents H2_ER As DataGridViewTextBoxColumn
    Friend WithEvents DP_layers As DataGridViewTextBoxColumn
    Friend WithEvents dp_impedance As DataGridViewTextBoxColumn
    Friend WithEvents dp_id As DataGridViewTextBoxColumn
End Class
