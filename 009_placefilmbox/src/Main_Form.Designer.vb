<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_Form
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog()
        Me.cmd_place_film_box = New System.Windows.Forms.Button()
        Me.lbl_status = New System.Windows.Forms.Label()
        Me.lbl_status_label = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'cmd_place_film_box
        '
        Me.cmd_place_film_box.Location = New System.Drawing.Point(12, 12)
        Me.cmd_place_film_box.Name = "cmd_place_film_box"
        Me.cmd_place_film_box.Size = New System.Drawing.Size(97, 27)
        Me.cmd_place_film_box.TabIndex = 69
        Me.cmd_place_film_box.Text = "Place Film Box"
        Me.cmd_place_film_box.UseVisualStyleBackColor = True
        '
        'lbl_status
        '
        Me.lbl_status.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_status.Location = New System.Drawing.Point(60, 53)
        Me.lbl_status.Name = "lbl_status"
        Me.lbl_status.Size = New System.Drawing.Size(347, 15)
        Me.lbl_status.TabIndex = 70
        '
        'lbl_status_label
        '
        Me.lbl_status_label.AutoSize = True
        Me.lbl_status_label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl_status_label.Location = New System.Drawing.Point(12, 53)
        Me.lbl_status_label.Name = "lbl_status_label"
        Me.lbl_status_label.Size = New System.Drawing.Size(42, 15)
        Me.lbl_status_label.TabIndex = 71
        Me.lbl_status_label.Text = "Status:"
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(409, 72)
        Me.Controls.Add(Me.lbl_status_label)
        Me.Controls.Add(Me.lbl_status)
        Me.Controls.Add(Me.cmd_place_film_box)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Place Film Box"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents dlg_folder As System.Windows.Forms.FolderBrowserDialog
    Public WithEvents dlg_open As System.Windows.Forms.OpenFileDialog
    Public WithEvents dlg_save As System.Windows.Forms.SaveFileDialog
    Friend WithEvents cmd_place_film_box As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents FillWithStrings As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_status As System.Windows.Forms.Label
    Friend WithEvents lbl_status_label As System.Windows.Forms.Label

End Class
