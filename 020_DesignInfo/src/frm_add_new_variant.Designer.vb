<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_add_new_variant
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
        Me.components = New System.ComponentModel.Container
        Me.assy_dwg = New System.Windows.Forms.TextBox
        Me.component_bom_rev = New System.Windows.Forms.TextBox
        Me.component_bom = New System.Windows.Forms.TextBox
        Me.top_level_bom_rev = New System.Windows.Forms.TextBox
        Me.top_level_bom = New System.Windows.Forms.TextBox
        Me.lbl_top_level_bom = New System.Windows.Forms.Label
        Me.lbl_sch_dwg_rev = New System.Windows.Forms.Label
        Me.lbl_assy_dwg_rev = New System.Windows.Forms.Label
        Me.lbl_component_bom_rev = New System.Windows.Forms.Label
        Me.lbl_top_level_bom_rev = New System.Windows.Forms.Label
        Me.lbl_sch_dwg = New System.Windows.Forms.Label
        Me.lbl_assy_dwg = New System.Windows.Forms.Label
        Me.lbl_component_bom = New System.Windows.Forms.Label
        Me.sch_dwg_rev = New System.Windows.Forms.TextBox
        Me.sch_dwg = New System.Windows.Forms.TextBox
        Me.assy_dwg_rev = New System.Windows.Forms.TextBox
        Me.lbl_header = New System.Windows.Forms.Label
        Me.lbl_line = New System.Windows.Forms.Label
        Me.cmd_add_variant = New System.Windows.Forms.Button
        Me.cmd_cancel = New System.Windows.Forms.Button
        Me.lbl_get_label_images = New System.Windows.Forms.Label
        Me.assy_xref = New System.Windows.Forms.TextBox
        Me.lbl_assy_xref = New System.Windows.Forms.Label
        Me.tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'assy_dwg
        '
        Me.assy_dwg.Location = New System.Drawing.Point(170, 144)
        Me.assy_dwg.Name = "assy_dwg"
        Me.assy_dwg.Size = New System.Drawing.Size(150, 20)
        Me.assy_dwg.TabIndex = 4
        Me.tooltip.SetToolTip(Me.assy_dwg, "Assembly Drawing Number")
        '
        'component_bom_rev
        '
        Me.component_bom_rev.Location = New System.Drawing.Point(170, 118)
        Me.component_bom_rev.Name = "component_bom_rev"
        Me.component_bom_rev.Size = New System.Drawing.Size(150, 20)
        Me.component_bom_rev.TabIndex = 3
        Me.tooltip.SetToolTip(Me.component_bom_rev, "Component BOM new revision. If this item is not affected, leave blank or enter N/A")
        '
        'component_bom
        '
        Me.component_bom.Location = New System.Drawing.Point(170, 92)
        Me.component_bom.Name = "component_bom"
        Me.component_bom.Size = New System.Drawing.Size(150, 20)
        Me.component_bom.TabIndex = 2
        Me.tooltip.SetToolTip(Me.component_bom, "Component BOM number")
        '
        'top_level_bom_rev
        '
        Me.top_level_bom_rev.Location = New System.Drawing.Point(170, 66)
        Me.top_level_bom_rev.Name = "top_level_bom_rev"
        Me.top_level_bom_rev.Size = New System.Drawing.Size(150, 20)
        Me.top_level_bom_rev.TabIndex = 1
        Me.tooltip.SetToolTip(Me.top_level_bom_rev, "Top Level BOM new revision. If this item is not affected, leave blank or enter N/" & _
                "A")
        '
        'top_level_bom
        '
        Me.top_level_bom.Location = New System.Drawing.Point(170, 40)
        Me.top_level_bom.Name = "top_level_bom"
        Me.top_level_bom.Size = New System.Drawing.Size(150, 20)
        Me.top_level_bom.TabIndex = 0
        Me.tooltip.SetToolTip(Me.top_level_bom, "Top Level BOM number")
        '
        'lbl_top_level_bom
        '
        Me.lbl_top_level_bom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_top_level_bom.Location = New System.Drawing.Point(10, 40)
        Me.lbl_top_level_bom.Name = "lbl_top_level_bom"
        Me.lbl_top_level_bom.Size = New System.Drawing.Size(153, 20)
        Me.lbl_top_level_bom.TabIndex = 155
        Me.lbl_top_level_bom.Text = "Top Level BOM"
        Me.lbl_top_level_bom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_sch_dwg_rev
        '
        Me.lbl_sch_dwg_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sch_dwg_rev.Location = New System.Drawing.Point(10, 222)
        Me.lbl_sch_dwg_rev.Name = "lbl_sch_dwg_rev"
        Me.lbl_sch_dwg_rev.Size = New System.Drawing.Size(153, 20)
        Me.lbl_sch_dwg_rev.TabIndex = 166
        Me.lbl_sch_dwg_rev.Text = "New Rev"
        Me.lbl_sch_dwg_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tooltip.SetToolTip(Me.lbl_sch_dwg_rev, "Schematic Drawing new revision. If this item is not affected, leave blank or ente" & _
                "r N/A")
        '
        'lbl_assy_dwg_rev
        '
        Me.lbl_assy_dwg_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_assy_dwg_rev.Location = New System.Drawing.Point(10, 170)
        Me.lbl_assy_dwg_rev.Name = "lbl_assy_dwg_rev"
        Me.lbl_assy_dwg_rev.Size = New System.Drawing.Size(153, 20)
        Me.lbl_assy_dwg_rev.TabIndex = 165
        Me.lbl_assy_dwg_rev.Text = "New Rev"
        Me.lbl_assy_dwg_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tooltip.SetToolTip(Me.lbl_assy_dwg_rev, "Assembly Drawing new revision. If this item is not affected, leave blank or enter " & _
                "N/A")
        '
        'lbl_component_bom_rev
        '
        Me.lbl_component_bom_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_component_bom_rev.Location = New System.Drawing.Point(10, 118)
        Me.lbl_component_bom_rev.Name = "lbl_component_bom_rev"
        Me.lbl_component_bom_rev.Size = New System.Drawing.Size(153, 20)
        Me.lbl_component_bom_rev.TabIndex = 164
        Me.lbl_component_bom_rev.Text = "New Rev"
        Me.lbl_component_bom_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tooltip.SetToolTip(Me.lbl_component_bom_rev, "Component BOM new revision. If this item is not affected, leave blank or enter N/A" & _
                "")
        '
        'lbl_top_level_bom_rev
        '
        Me.lbl_top_level_bom_rev.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_top_level_bom_rev.Location = New System.Drawing.Point(10, 66)
        Me.lbl_top_level_bom_rev.Name = "lbl_top_level_bom_rev"
        Me.lbl_top_level_bom_rev.Size = New System.Drawing.Size(153, 20)
        Me.lbl_top_level_bom_rev.TabIndex = 163
        Me.lbl_top_level_bom_rev.Text = "New Rev"
        Me.lbl_top_level_bom_rev.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.tooltip.SetToolTip(Me.lbl_top_level_bom_rev, "Top Level BOM new revision. If this item is not affected, leave blank or enter N/A" & _
                "")
        '
        'lbl_sch_dwg
        '
        Me.lbl_sch_dwg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_sch_dwg.Location = New System.Drawing.Point(10, 196)
        Me.lbl_sch_dwg.Name = "lbl_sch_dwg"
        Me.lbl_sch_dwg.Size = New System.Drawing.Size(153, 20)
        Me.lbl_sch_dwg.TabIndex = 158
        Me.lbl_sch_dwg.Text = "Schematic Drawing"
        Me.lbl_sch_dwg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_assy_dwg
        '
        Me.lbl_assy_dwg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_assy_dwg.Location = New System.Drawing.Point(10, 144)
        Me.lbl_assy_dwg.Name = "lbl_assy_dwg"
        Me.lbl_assy_dwg.Size = New System.Drawing.Size(153, 20)
        Me.lbl_assy_dwg.TabIndex = 157
        Me.lbl_assy_dwg.Text = "Assembly Drawing"
        Me.lbl_assy_dwg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_component_bom
        '
        Me.lbl_component_bom.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_component_bom.Location = New System.Drawing.Point(10, 92)
        Me.lbl_component_bom.Name = "lbl_component_bom"
        Me.lbl_component_bom.Size = New System.Drawing.Size(153, 20)
        Me.lbl_component_bom.TabIndex = 156
        Me.lbl_component_bom.Text = "Component BOM"
        Me.lbl_component_bom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'sch_dwg_rev
        '
        Me.sch_dwg_rev.Location = New System.Drawing.Point(170, 222)
        Me.sch_dwg_rev.Name = "sch_dwg_rev"
        Me.sch_dwg_rev.Size = New System.Drawing.Size(150, 20)
        Me.sch_dwg_rev.TabIndex = 7
        Me.tooltip.SetToolTip(Me.sch_dwg_rev, "Schematic Drawing new revision. If this item is not affected, leave blank or ente" & _
                "r N/A")
        '
        'sch_dwg
        '
        Me.sch_dwg.Location = New System.Drawing.Point(170, 196)
        Me.sch_dwg.Name = "sch_dwg"
        Me.sch_dwg.Size = New System.Drawing.Size(150, 20)
        Me.sch_dwg.TabIndex = 6
        Me.tooltip.SetToolTip(Me.sch_dwg, "Schematic Drawing Number")
        '
        'assy_dwg_rev
        '
        Me.assy_dwg_rev.Location = New System.Drawing.Point(170, 170)
        Me.assy_dwg_rev.Name = "assy_dwg_rev"
        Me.assy_dwg_rev.Size = New System.Drawing.Size(150, 20)
        Me.assy_dwg_rev.TabIndex = 5
        Me.tooltip.SetToolTip(Me.assy_dwg_rev, "Assembly Drawing new revision. If this item is not affected, leave blank or enter" & _
                " N/A")
        '
        'lbl_header
        '
        Me.lbl_header.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_header.Location = New System.Drawing.Point(12, 9)
        Me.lbl_header.Name = "lbl_header"
        Me.lbl_header.Size = New System.Drawing.Size(223, 20)
        Me.lbl_header.TabIndex = 176
        Me.lbl_header.Text = "Fill in the appropriate Variant data:"
        Me.lbl_header.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl_line
        '
        Me.lbl_line.BackColor = System.Drawing.Color.DarkRed
        Me.lbl_line.ForeColor = System.Drawing.Color.Maroon
        Me.lbl_line.Location = New System.Drawing.Point(10, 30)
        Me.lbl_line.Name = "lbl_line"
        Me.lbl_line.Size = New System.Drawing.Size(305, 2)
        Me.lbl_line.TabIndex = 177
        Me.lbl_line.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmd_add_variant
        '
        Me.cmd_add_variant.Location = New System.Drawing.Point(88, 280)
        Me.cmd_add_variant.Name = "cmd_add_variant"
        Me.cmd_add_variant.Size = New System.Drawing.Size(75, 23)
        Me.cmd_add_variant.TabIndex = 178
        Me.cmd_add_variant.Text = "Add Variant"
        Me.tooltip.SetToolTip(Me.cmd_add_variant, "Add the variant to the Design Info Data and close this form.")
        Me.cmd_add_variant.UseVisualStyleBackColor = True
        '
        'cmd_cancel
        '
        Me.cmd_cancel.Location = New System.Drawing.Point(170, 280)
        Me.cmd_cancel.Name = "cmd_cancel"
        Me.cmd_cancel.Size = New System.Drawing.Size(75, 23)
        Me.cmd_cancel.TabIndex = 179
        Me.cmd_cancel.Text = "Cancel"
        Me.tooltip.SetToolTip(Me.cmd_cancel, "Close this form without creating a new variant")
        Me.cmd_cancel.UseVisualStyleBackColor = True
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.BackColor = System.Drawing.Color.Transparent
        Me.lbl_get_label_images.Location = New System.Drawing.Point(0, 0)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 180
        '
        'assy_xref
        '
        Me.assy_xref.Location = New System.Drawing.Point(170, 248)
        Me.assy_xref.Name = "assy_xref"
        Me.assy_xref.Size = New System.Drawing.Size(150, 20)
        Me.assy_xref.TabIndex = 8
        Me.tooltip.SetToolTip(Me.assy_xref, "Assembly Cross-Reference Code.  Leave blank or enter N/A if not applicable.")
        '
        'lbl_assy_xref
        '
        Me.lbl_assy_xref.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_assy_xref.Location = New System.Drawing.Point(10, 248)
        Me.lbl_assy_xref.Name = "lbl_assy_xref"
        Me.lbl_assy_xref.Size = New System.Drawing.Size(153, 20)
        Me.lbl_assy_xref.TabIndex = 181
        Me.lbl_assy_xref.Text = "Assembly Cross Ref Code"
        Me.lbl_assy_xref.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frm_add_new_variant
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(337, 318)
        Me.Controls.Add(Me.assy_xref)
        Me.Controls.Add(Me.lbl_assy_xref)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.cmd_cancel)
        Me.Controls.Add(Me.cmd_add_variant)
        Me.Controls.Add(Me.lbl_line)
        Me.Controls.Add(Me.lbl_header)
        Me.Controls.Add(Me.sch_dwg_rev)
        Me.Controls.Add(Me.sch_dwg)
        Me.Controls.Add(Me.assy_dwg_rev)
        Me.Controls.Add(Me.lbl_top_level_bom)
        Me.Controls.Add(Me.lbl_sch_dwg_rev)
        Me.Controls.Add(Me.lbl_assy_dwg_rev)
        Me.Controls.Add(Me.lbl_component_bom_rev)
        Me.Controls.Add(Me.lbl_top_level_bom_rev)
        Me.Controls.Add(Me.lbl_sch_dwg)
        Me.Controls.Add(Me.lbl_assy_dwg)
        Me.Controls.Add(Me.lbl_component_bom)
        Me.Controls.Add(Me.assy_dwg)
        Me.Controls.Add(Me.component_bom_rev)
        Me.Controls.Add(Me.component_bom)
        Me.Controls.Add(Me.top_level_bom_rev)
        Me.Controls.Add(Me.top_level_bom)
        Me.Name = "frm_add_new_variant"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add Variant"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents lbl_get_label_images As System.Windows.Forms.Label
    Private WithEvents cmd_cancel As System.Windows.Forms.Button
    Private WithEvents cmd_add_variant As System.Windows.Forms.Button
    Public WithEvents lbl_line As System.Windows.Forms.Label
    Public WithEvents lbl_header As System.Windows.Forms.Label
    Public WithEvents assy_dwg_rev As System.Windows.Forms.TextBox
    Public WithEvents sch_dwg As System.Windows.Forms.TextBox
    Public WithEvents sch_dwg_rev As System.Windows.Forms.TextBox
    Public WithEvents lbl_component_bom As System.Windows.Forms.Label
    Public WithEvents lbl_assy_dwg As System.Windows.Forms.Label
    Public WithEvents lbl_sch_dwg As System.Windows.Forms.Label
    Public WithEvents lbl_top_level_bom_rev As System.Windows.Forms.Label
    Public WithEvents lbl_component_bom_rev As System.Windows.Forms.Label
    Public WithEvents lbl_assy_dwg_rev As System.Windows.Forms.Label
    Public WithEvents lbl_sch_dwg_rev As System.Windows.Forms.Label
    Public WithEvents lbl_top_level_bom As System.Windows.Forms.Label
    Public WithEvents top_level_bom As System.Windows.Forms.TextBox
    Public WithEvents top_level_bom_rev As System.Windows.Forms.TextBox
    Public WithEvents component_bom As System.Windows.Forms.TextBox
    Public WithEvents component_bom_rev As System.Windows.Forms.TextBox
    Public WithEvents assy_dwg As System.Windows.Forms.TextBox
    Public WithEvents assy_xref As System.Windows.Forms.TextBox
    Public WithEvents lbl_assy_xref As System.Windows.Forms.Label
    Public WithEvents tooltip As System.Windows.Forms.ToolTip
End Class
