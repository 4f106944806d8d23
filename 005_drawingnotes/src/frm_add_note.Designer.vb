<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frm_add_note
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frm_add_note))
        Me.cmd_add_the_note = New System.Windows.Forms.Button()
        Me.lbl_note_name = New System.Windows.Forms.Label()
        Me.txt_note_name = New System.Windows.Forms.TextBox()
        Me.txt_note_text = New System.Windows.Forms.TextBox()
        Me.lbl_note_text = New System.Windows.Forms.Label()
        Me.tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'cmd_add_the_note
        '
        Me.cmd_add_the_note.Location = New System.Drawing.Point(271, 179)
        Me.cmd_add_the_note.Name = "cmd_add_the_note"
        Me.cmd_add_the_note.Size = New System.Drawing.Size(93, 28)
        Me.cmd_add_the_note.TabIndex = 0
        Me.cmd_add_the_note.Text = "Add the Note"
        Me.cmd_add_the_note.UseVisualStyleBackColor = True
        '
        'lbl_note_name
        '
        Me.lbl_note_name.AutoSize = True
        Me.lbl_note_name.Location = New System.Drawing.Point(13, 23)
        Me.lbl_note_name.Name = "lbl_note_name"
        Me.lbl_note_name.Size = New System.Drawing.Size(61, 13)
        Me.lbl_note_name.TabIndex = 1
        Me.lbl_note_name.Text = "Note name"
        Me.lbl_note_name.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_note_name
        '
        Me.txt_note_name.Location = New System.Drawing.Point(73, 19)
        Me.txt_note_name.Name = "txt_note_name"
        Me.txt_note_name.Size = New System.Drawing.Size(279, 20)
        Me.txt_note_name.TabIndex = 2
        '
        'txt_note_text
        '
        Me.txt_note_text.Location = New System.Drawing.Point(12, 69)
        Me.txt_note_text.Multiline = True
        Me.txt_note_text.Name = "txt_note_text"
        Me.txt_note_text.Size = New System.Drawing.Size(352, 104)
        Me.txt_note_text.TabIndex = 4
        '
        'lbl_note_text
        '
        Me.lbl_note_text.AutoSize = True
        Me.lbl_note_text.Location = New System.Drawing.Point(13, 49)
        Me.lbl_note_text.Name = "lbl_note_text"
        Me.lbl_note_text.Size = New System.Drawing.Size(54, 13)
        Me.lbl_note_text.TabIndex = 3
        Me.lbl_note_text.Text = "Note text"
        Me.lbl_note_text.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'frm_add_note
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(375, 219)
        Me.Controls.Add(Me.txt_note_text)
        Me.Controls.Add(Me.lbl_note_text)
        Me.Controls.Add(Me.txt_note_name)
        Me.Controls.Add(Me.lbl_note_name)
        Me.Controls.Add(Me.cmd_add_the_note)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frm_add_note"
        Me.Text = "Add a note"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmd_add_the_note As System.Windows.Forms.Button
    Friend WithEvents lbl_note_name As System.Windows.Forms.Label
    Friend WithEvents txt_note_name As System.Windows.Forms.TextBox
    Friend WithEvents txt_note_text As System.Windows.Forms.TextBox
    Friend WithEvents lbl_note_text As System.Windows.Forms.Label
    Friend WithEvents tooltip As System.Windows.Forms.ToolTip
End Class
