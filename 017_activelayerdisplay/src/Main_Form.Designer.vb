<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main_Form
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
        Me.lbl_layer = New System.Windows.Forms.Label()
        Me.t = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'lbl_layer
        '
        Me.lbl_layer.AutoSize = True
        Me.lbl_layer.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl_layer.ForeColor = System.Drawing.Color.Chartreuse
        Me.lbl_layer.Location = New System.Drawing.Point(12, 5)
        Me.lbl_layer.Name = "lbl_layer"
        Me.lbl_layer.Size = New System.Drawing.Size(0, 29)
        Me.lbl_layer.TabIndex = 0
        '
        't
        '
        Me.t.Interval = 5000
        '
        'Main_Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.BackColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.ClientSize = New System.Drawing.Size(120, 44)
        Me.ControlBox = False
        Me.Controls.Add(Me.lbl_layer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "Main_Form"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbl_layer As System.Windows.Forms.Label
    Friend WithEvents t As System.Windows.Forms.Timer

End Class
