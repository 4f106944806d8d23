Partial Class frm_readme_special_instructions
    Inherits System.Windows.Forms.Form

    ''' <Description>
    ''' Standard "Dispose" code for Form.
    ''' Cleans out form related stuff before the form is closed and unloaded from memory.
    ''' </Description>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    ''' <Description>
    ''' Customization of the InitializerComponent function that establishes the form's controls.
    ''' </Description>
    Private Sub InitializeComponent()
        Me.txt_notes = New System.Windows.Forms.TextBox()
        Me.cmd_create_readme = New System.Windows.Forms.Button()
        Me.lbl_add_special_notes = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txt_notes
        '
        Me.txt_notes.Location = New System.Drawing.Point(10, 40)
        Me.txt_notes.Multiline = True
        Me.txt_notes.Name = "txt_notes"
        Me.txt_notes.Size = New System.Drawing.Size(900, 150)
        Me.txt_notes.TabIndex = 0
        '
        'cmd_create_readme
        '
        Me.cmd_create_readme.Location = New System.Drawing.Point(790, 200)
        Me.cmd_create_readme.Name = "cmd_create_readme"
        Me.cmd_create_readme.Size = New System.Drawing.Size(120, 30)
        Me.cmd_create_readme.TabIndex = 1
        Me.cmd_create_readme.Text = "Create Readme"
        Me.cmd_create_readme.UseVisualStyleBackColor = True
        AddHandler Me.cmd_create_readme.Click, AddressOf Me.Cmd_create_readmeClick
        '
        'lbl_add_special_notes
        '
        Me.lbl_add_special_notes.Location = New System.Drawing.Point(10, 10)
        Me.lbl_add_special_notes.Name = "lbl_add_special_notes"
        Me.lbl_add_special_notes.Size = New System.Drawing.Size(690, 20)
        Me.lbl_add_special_notes.TabIndex = 2
        Me.lbl_add_special_notes.Text = "Add any Special Notes or Instructions here, then press the Create Readme button." &
    " (Type in directly or Paste.)"
        Me.lbl_add_special_notes.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'frm_readme_special_instructions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(923, 237)
        Me.Controls.Add(Me.lbl_add_special_notes)
        Me.Controls.Add(Me.cmd_create_readme)
        Me.Controls.Add(Me.txt_notes)
        Me.Name = "frm_readme_special_instructions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Readme Special Notes and Instructions"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private lbl_add_special_notes As System.Windows.Forms.Label
    Private cmd_create_readme As System.Windows.Forms.Button
    Private txt_notes As System.Windows.Forms.TextBox
End Class
