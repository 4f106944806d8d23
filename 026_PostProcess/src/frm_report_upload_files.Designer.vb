Partial Class frm_report_upload_files
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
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
        Me.btn_close = New System.Windows.Forms.Button()
        Me.txt_file_list_output = New System.Windows.Forms.TextBox()
        Me.lbl_file_list_output = New System.Windows.Forms.Label()
        Me.lbl_get_label_images = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btn_close
        '
        Me.btn_close.BackColor = System.Drawing.Color.DarkRed
        Me.btn_close.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_close.ForeColor = System.Drawing.Color.White
        Me.btn_close.Location = New System.Drawing.Point(292, 457)
        Me.btn_close.Name = "btn_close"
        Me.btn_close.Size = New System.Drawing.Size(60, 28)
        Me.btn_close.TabIndex = 39
        Me.btn_close.Text = "E X I T"
        Me.btn_close.UseVisualStyleBackColor = False
        AddHandler Me.btn_close.Click, AddressOf Me.Btn_closeClick
        '
        'txt_file_list_output
        '
        Me.txt_file_list_output.Location = New System.Drawing.Point(12, 43)
        Me.txt_file_list_output.Multiline = True
        Me.txt_file_list_output.Name = "txt_file_list_output"
        Me.txt_file_list_output.Size = New System.Drawing.Size(548, 408)
        Me.txt_file_list_output.TabIndex = 40
        '
        'lbl_file_list_output
        '
        Me.lbl_file_list_output.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_file_list_output.Location = New System.Drawing.Point(12, 23)
        Me.lbl_file_list_output.Name = "lbl_file_list_output"
        Me.lbl_file_list_output.Size = New System.Drawing.Size(275, 17)
        Me.lbl_file_list_output.TabIndex = 41
        Me.lbl_file_list_output.Text = "Upload Filenames:"
        '
        'lbl_get_label_images
        '
        Me.lbl_get_label_images.Location = New System.Drawing.Point(0, 0)
        Me.lbl_get_label_images.Name = "lbl_get_label_images"
        Me.lbl_get_label_images.Size = New System.Drawing.Size(10, 10)
        Me.lbl_get_label_images.TabIndex = 187
        AddHandler Me.lbl_get_label_images.Click, AddressOf Me.Lbl_get_label_imagesClick
        '
        'frm_report_upload_files
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(566, 497)
        Me.Controls.Add(Me.lbl_get_label_images)
        Me.Controls.Add(Me.lbl_file_list_output)
        Me.Controls.Add(Me.txt_file_list_output)
        Me.Controls.Add(Me.btn_close)
        Me.Name = "frm_report_upload_files"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Report All Upload Filenames"
        AddHandler Me.Load, AddressOf Me.Frm_report_upload_filesLoad
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private lbl_get_label_images As System.Windows.Forms.Label
    Private lbl_file_list_output As System.Windows.Forms.Label
    Public txt_file_list_output As System.Windows.Forms.TextBox
    Private btn_close As System.Windows.Forms.Button
End Class
