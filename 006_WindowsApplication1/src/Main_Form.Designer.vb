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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog
        Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog
        Me.label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'dlg_open
        '
        Me.dlg_open.RestoreDirectory = True
        '
        'label1
        '
        Me.label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(12, 9)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(268, 47)
        Me.label1.TabIndex = 0
        Me.label1.Text = "If this window is open, just close it. "
        Me.label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Main_Form
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 77)
        Me.Controls.Add(Me.label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Exit Pads at 45°"
        AddHandler Me.Load, AddressOf Me.Main_FormLoad
        Me.ResumeLayout(False)

    End Sub
    Public dlg_folder As System.Windows.Forms.FolderBrowserDialog
    Public dlg_open As System.Windows.Forms.OpenFileDialog
    Public dlg_save As System.Windows.Forms.SaveFileDialog
    Private label1 As System.Windows.Forms.Label

End Class
