<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_choose_single_ended_impedance
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_choose_single_ended_impedance))
        Me.lbl_single_ended_impedances = New System.Windows.Forms.Label()
        Me.dgv_single_ended_impedances_2 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SE_Layers = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.se_impedance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.se_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmd_keep_selected = New System.Windows.Forms.Button()
        CType(Me.dgv_single_ended_impedances_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_single_ended_impedances
        '
        Me.lbl_single_ended_impedances.AutoSize = True
        Me.lbl_single_ended_impedances.Location = New System.Drawing.Point(12, 9)
        Me.lbl_single_ended_impedances.Name = "lbl_single_ended_impedances"
        Me.lbl_single_ended_impedances.Size = New System.Drawing.Size(131, 13)
        Me.lbl_single_ended_impedances.TabIndex = 14
        Me.lbl_single_ended_impedances.Text = "Existing Single Ended Data"
        Me.lbl_single_ended_impedances.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'dgv_single_ended_impedances_2
        '
        Me.dgv_single_ended_impedances_2.AllowUserToAddRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_single_ended_impedances_2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgv_single_ended_impedances_2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_single_ended_impedances_2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.SE_Layers, Me.se_impedance, Me.se_id})
        Me.dgv_single_ended_impedances_2.Location = New System.Drawing.Point(12, 25)
        Me.dgv_single_ended_impedances_2.Name = "dgv_single_ended_impedances_2"
        Me.dgv_single_ended_impedances_2.RowHeadersVisible = False
        Me.dgv_single_ended_impedances_2.Size = New System.Drawing.Size(500, 46)
        Me.dgv_single_ended_impedances_2.TabIndex = 15
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Keep"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Z0"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "W"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 40
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "S"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 60
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "H"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 40
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "Trace"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.Width = 60
        '
        'SE_Layers
        '
        Me.SE_Layers.HeaderText = "Layers"
        Me.SE_Layers.Name = "SE_Layers"
        Me.SE_Layers.Width = 145
        '
        'se_impedance
        '
        Me.se_impedance.HeaderText = "Zo"
        Me.se_impedance.Name = "se_impedance"
        Me.se_impedance.Width = 70
        '
        'se_id
        '
        Me.se_id.HeaderText = "id"
        Me.se_id.Name = "se_id"
        Me.se_id.Visible = False
        '
        'cmd_keep_selected
        '
        Me.cmd_keep_selected.Location = New System.Drawing.Point(400, 77)
        Me.cmd_keep_selected.Name = "cmd_keep_selected"
        Me.cmd_keep_selected.Size = New System.Drawing.Size(112, 20)
        Me.cmd_keep_selected.TabIndex = 16
        Me.cmd_keep_selected.Text = "Update Selection"
        Me.cmd_keep_selected.UseVisualStyleBackColor = True
        '
        'frm_choose_single_ended_impedance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(521, 103)
        Me.Controls.Add(Me.cmd_keep_selected)
        Me.Controls.Add(Me.dgv_single_ended_impedances_2)
        Me.Controls.Add(Me.lbl_single_ended_impedances)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_choose_single_ended_impedance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frm_choose_single_ended_impedance"
        CType(Me.dgv_single_ended_impedances_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_single_ended_impedances As System.Windows.Forms.Label
    Friend WithEvents dgv_single_ended_impedances_2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SE_Layers As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents se_impedance As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents se_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmd_keep_selected As System.Windows.Forms.Button
End Class
