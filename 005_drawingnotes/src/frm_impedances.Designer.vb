<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_impedances
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_impedances))
        Me.txt_start_layer = New System.Windows.Forms.TextBox()
        Me.text_end_layer = New System.Windows.Forms.TextBox()
        Me.cmd_get_distance_between_layers = New System.Windows.Forms.Button()
        Me.cbo_output_unit = New System.Windows.Forms.ComboBox()
        Me.lbl_set_units = New System.Windows.Forms.Label()
        Me.cmd_load_traces = New System.Windows.Forms.Button()
        Me.pb_status = New System.Windows.Forms.ProgressBar()
        Me.txt_min_trace_length = New System.Windows.Forms.TextBox()
        Me.lbl_min_length = New System.Windows.Forms.Label()
        Me.dgv_differential_impedances = New System.Windows.Forms.DataGridView()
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
        Me.lbl_differential_impedances = New System.Windows.Forms.Label()
        Me.lbl_single_ended_impedances = New System.Windows.Forms.Label()
        Me.dgv_single_ended_impedances = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SE_Layers = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.se_impedance = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.se_id = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmd_delete_selected_rows = New System.Windows.Forms.Button()
        Me.cmd_combine_selected_rows = New System.Windows.Forms.Button()
        Me.lbl_status_label = New System.Windows.Forms.Label()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.cmd_update_notes = New System.Windows.Forms.Button()
        CType(Me.dgv_differential_impedances, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgv_single_ended_impedances, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txt_start_layer
        '
        Me.txt_start_layer.Location = New System.Drawing.Point(184, 11)
        Me.txt_start_layer.Name = "txt_start_layer"
        Me.txt_start_layer.Size = New System.Drawing.Size(68, 20)
        Me.txt_start_layer.TabIndex = 0
        Me.txt_start_layer.Visible = False
        '
        'text_end_layer
        '
        Me.text_end_layer.Location = New System.Drawing.Point(184, 32)
        Me.text_end_layer.Name = "text_end_layer"
        Me.text_end_layer.Size = New System.Drawing.Size(67, 20)
        Me.text_end_layer.TabIndex = 1
        Me.text_end_layer.Visible = False
        '
        'cmd_get_distance_between_layers
        '
        Me.cmd_get_distance_between_layers.Location = New System.Drawing.Point(182, 52)
        Me.cmd_get_distance_between_layers.Name = "cmd_get_distance_between_layers"
        Me.cmd_get_distance_between_layers.Size = New System.Drawing.Size(68, 20)
        Me.cmd_get_distance_between_layers.TabIndex = 2
        Me.cmd_get_distance_between_layers.Text = "Calculate"
        Me.cmd_get_distance_between_layers.UseVisualStyleBackColor = True
        Me.cmd_get_distance_between_layers.Visible = False
        '
        'cbo_output_unit
        '
        Me.cbo_output_unit.FormattingEnabled = True
        Me.cbo_output_unit.Location = New System.Drawing.Point(108, 12)
        Me.cbo_output_unit.Name = "cbo_output_unit"
        Me.cbo_output_unit.Size = New System.Drawing.Size(54, 21)
        Me.cbo_output_unit.TabIndex = 3
        '
        'lbl_set_units
        '
        Me.lbl_set_units.AutoSize = True
        Me.lbl_set_units.Location = New System.Drawing.Point(18, 14)
        Me.lbl_set_units.Name = "lbl_set_units"
        Me.lbl_set_units.Size = New System.Drawing.Size(88, 13)
        Me.lbl_set_units.TabIndex = 4
        Me.lbl_set_units.Text = "Set units to use"
        Me.lbl_set_units.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_load_traces
        '
        Me.cmd_load_traces.Location = New System.Drawing.Point(411, 10)
        Me.cmd_load_traces.Name = "cmd_load_traces"
        Me.cmd_load_traces.Size = New System.Drawing.Size(93, 20)
        Me.cmd_load_traces.TabIndex = 5
        Me.cmd_load_traces.Text = "Load Traces"
        Me.cmd_load_traces.UseVisualStyleBackColor = True
        '
        'pb_status
        '
        Me.pb_status.Location = New System.Drawing.Point(2, 259)
        Me.pb_status.Name = "pb_status"
        Me.pb_status.Size = New System.Drawing.Size(403, 10)
        Me.pb_status.TabIndex = 6
        '
        'txt_min_trace_length
        '
        Me.txt_min_trace_length.Location = New System.Drawing.Point(108, 39)
        Me.txt_min_trace_length.Name = "txt_min_trace_length"
        Me.txt_min_trace_length.Size = New System.Drawing.Size(54, 20)
        Me.txt_min_trace_length.TabIndex = 7
        '
        'lbl_min_length
        '
        Me.lbl_min_length.AutoSize = True
        Me.lbl_min_length.Location = New System.Drawing.Point(11, 42)
        Me.lbl_min_length.Name = "lbl_min_length"
        Me.lbl_min_length.Size = New System.Drawing.Size(95, 13)
        Me.lbl_min_length.TabIndex = 8
        Me.lbl_min_length.Text = "Minimum Length"
        Me.lbl_min_length.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgv_differential_impedances
        '
        Me.dgv_differential_impedances.AllowUserToAddRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle13.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Open Sans", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_differential_impedances.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgv_differential_impedances.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_differential_impedances.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.chkbox, Me.Width, Me.Spacing, Me.H1, Me.H1_Er, Me.H2, Me.H2_ER, Me.DP_layers, Me.dp_impedance, Me.dp_id})
        Me.dgv_differential_impedances.Location = New System.Drawing.Point(2, 91)
        Me.dgv_differential_impedances.Name = "dgv_differential_impedances"
        Me.dgv_differential_impedances.RowHeadersVisible = False
        Me.dgv_differential_impedances.Size = New System.Drawing.Size(500, 46)
        Me.dgv_differential_impedances.TabIndex = 9
        '
        'chkbox
        '
        Me.chkbox.HeaderText = ""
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
        Me.H1_Er.HeaderText = "H1_Er"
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
        Me.H2_ER.HeaderText = "H2_ER"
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
        Me.dp_id.HeaderText = "dp_id"
        Me.dp_id.Name = "dp_id"
        Me.dp_id.Visible = False
        '
        'lbl_differential_impedances
        '
        Me.lbl_differential_impedances.AutoSize = True
        Me.lbl_differential_impedances.Location = New System.Drawing.Point(5, 75)
        Me.lbl_differential_impedances.Name = "lbl_differential_impedances"
        Me.lbl_differential_impedances.Size = New System.Drawing.Size(118, 13)
        Me.lbl_differential_impedances.TabIndex = 10
        Me.lbl_differential_impedances.Text = "Differential Impedances"
        Me.lbl_differential_impedances.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lbl_single_ended_impedances
        '
        Me.lbl_single_ended_impedances.AutoSize = True
        Me.lbl_single_ended_impedances.Location = New System.Drawing.Point(5, 155)
        Me.lbl_single_ended_impedances.Name = "lbl_single_ended_impedances"
        Me.lbl_single_ended_impedances.Size = New System.Drawing.Size(131, 13)
        Me.lbl_single_ended_impedances.TabIndex = 12
        Me.lbl_single_ended_impedances.Text = "Single Ended Impedances"
        Me.lbl_single_ended_impedances.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'dgv_single_ended_impedances
        '
        Me.dgv_single_ended_impedances.AllowUserToAddRows = False
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Open Sans", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv_single_ended_impedances.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.dgv_single_ended_impedances.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgv_single_ended_impedances.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn5, Me.DataGridViewTextBoxColumn6, Me.SE_Layers, Me.se_impedance, Me.se_id})
        Me.dgv_single_ended_impedances.Location = New System.Drawing.Point(2, 171)
        Me.dgv_single_ended_impedances.Name = "dgv_single_ended_impedances"
        Me.dgv_single_ended_impedances.RowHeadersVisible = False
        Me.dgv_single_ended_impedances.Size = New System.Drawing.Size(500, 46)
        Me.dgv_single_ended_impedances.TabIndex = 11
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = ""
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewCheckBoxColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Width"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Width = 40
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "H1"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.Width = 40
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "H1_Er"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.Width = 60
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.HeaderText = "H2"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.Width = 40
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.HeaderText = "H2_ER"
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
        Me.se_impedance.HeaderText = "Impedance"
        Me.se_impedance.Name = "se_impedance"
        Me.se_impedance.Width = 70
        '
        'se_id
        '
        Me.se_id.HeaderText = "dp_id"
        Me.se_id.Name = "se_id"
        Me.se_id.Visible = False
        '
        'cmd_delete_selected_rows
        '
        Me.cmd_delete_selected_rows.Location = New System.Drawing.Point(411, 65)
        Me.cmd_delete_selected_rows.Name = "cmd_delete_selected_rows"
        Me.cmd_delete_selected_rows.Size = New System.Drawing.Size(93, 20)
        Me.cmd_delete_selected_rows.TabIndex = 13
        Me.cmd_delete_selected_rows.Text = "Delete Rows"
        Me.cmd_delete_selected_rows.UseVisualStyleBackColor = True
        '
        'cmd_combine_selected_rows
        '
        Me.cmd_combine_selected_rows.Location = New System.Drawing.Point(303, 65)
        Me.cmd_combine_selected_rows.Name = "cmd_combine_selected_rows"
        Me.cmd_combine_selected_rows.Size = New System.Drawing.Size(102, 20)
        Me.cmd_combine_selected_rows.TabIndex = 14
        Me.cmd_combine_selected_rows.Text = "Combine Rows"
        Me.cmd_combine_selected_rows.UseVisualStyleBackColor = True
        '
        'lbl_status_label
        '
        Me.lbl_status_label.AutoSize = True
        Me.lbl_status_label.Location = New System.Drawing.Point(5, 243)
        Me.lbl_status_label.Name = "lbl_status_label"
        Me.lbl_status_label.Size = New System.Drawing.Size(40, 13)
        Me.lbl_status_label.TabIndex = 15
        Me.lbl_status_label.Text = "Status:"
        Me.lbl_status_label.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_status
        '
        Me.lbl_status.AutoSize = True
        Me.lbl_status.Location = New System.Drawing.Point(51, 243)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(10, 13)
        Me.lbl_status.TabIndex = 16
        Me.lbl_status.Text = "-"
        Me.lbl_status.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_update_notes
        '
        Me.cmd_update_notes.Location = New System.Drawing.Point(411, 255)
        Me.cmd_update_notes.Name = "cmd_update_notes"
        Me.cmd_update_notes.Size = New System.Drawing.Size(93, 20)
        Me.cmd_update_notes.TabIndex = 17
        Me.cmd_update_notes.Text = "Update Notes"
        Me.cmd_update_notes.UseVisualStyleBackColor = True
        '
        'frm_impedances
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(516, 279)
        Me.Controls.Add(Me.cmd_update_notes)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.lbl_status_label)
        Me.Controls.Add(Me.cmd_combine_selected_rows)
        Me.Controls.Add(Me.cmd_delete_selected_rows)
        Me.Controls.Add(Me.lbl_single_ended_impedances)
        Me.Controls.Add(Me.dgv_single_ended_impedances)
        Me.Controls.Add(Me.lbl_differential_impedances)
        Me.Controls.Add(Me.dgv_differential_impedances)
        Me.Controls.Add(Me.lbl_min_length)
        Me.Controls.Add(Me.txt_min_trace_length)
        Me.Controls.Add(Me.pb_status)
        Me.Controls.Add(Me.cmd_load_traces)
        Me.Controls.Add(Me.lbl_set_units)
        Me.Controls.Add(Me.cbo_output_unit)
        Me.Controls.Add(Me.cmd_get_distance_between_layers)
        Me.Controls.Add(Me.text_end_layer)
        Me.Controls.Add(Me.txt_start_layer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_impedances"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transmission Line Impedances"
        CType(Me.dgv_differential_impedances, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgv_single_ended_impedances, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_start_layer As System.Windows.Forms.TextBox
    Friend WithEvents text_end_layer As System.Windows.Forms.TextBox
    Friend WithEvents cmd_get_distance_between_layers As System.Windows.Forms.Button
    Friend WithEvents cbo_output_unit As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_set_units As System.Windows.Forms.Label
    Friend WithEvents cmd_load_traces As System.Windows.Forms.Button
    Friend WithEvents pb_status As System.Windows.Forms.ProgressBar
    Friend WithEvents txt_min_trace_length As System.Windows.Forms.TextBox
    Friend WithEvents lbl_min_length As System.Windows.Forms.Label
    Friend WithEvents dgv_differential_impedances As System.Windows.Forms.DataGridView
    Friend WithEvents lbl_differential_impedances As System.Windows.Forms.Label
    Friend WithEvents lbl_single_ended_impedances As System.Windows.Forms.Label
    Friend WithEvents dgv_single_ended_impedances As System.Windows.Forms.DataGridView
    Friend WithEvents cmd_delete_selected_rows As System.Windows.Forms.Button
    Friend WithEvents cmd_combine_selected_rows As System.Windows.Forms.Button
    Friend WithEvents lbl_status_label As System.Windows.Forms.Label
    Friend WithEvents lbl_status As System.Windows.Forms.Label
    Friend WithEvents chkbox As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Width As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Spacing As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents H1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents H1_Er As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents H2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents H2_ER As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DP_layers As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dp_impedance As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dp_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents SE_Layers As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents se_impedance As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents se_id As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmd_update_notes As System.Windows.Forms.Button
End Class
