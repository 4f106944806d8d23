Namespace move_to_next
Partial Class Main_Form
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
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
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main_Form))
    Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
    Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
    Me.dlg_folder = New System.Windows.Forms.FolderBrowserDialog()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.SuspendLayout()
    '
    'dlg_open
    '
    Me.dlg_open.RestoreDirectory = True
    '
    'Label1
    '
    Me.Label1.Font = New System.Drawing.Font("Courier New", 32.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Label1.Location = New System.Drawing.Point(215, 83)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(106, 60)
    Me.Label1.TabIndex = 5
    Me.Label1.Text = "-->"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'Main_Form
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(333, 242)
    Me.Controls.Add(Me.Label1)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.Name = "Main_Form"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Main_Form"
    Me.TopMost = True
    Me.ResumeLayout(False)

  End Sub
  Public dlg_save As SaveFileDialog
  Public dlg_open As OpenFileDialog
  Public dlg_folder As FolderBrowserDialog
  Private Label1 As Label
End Class
End Namespace
