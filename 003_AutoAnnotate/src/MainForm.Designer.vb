<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dlg_open = New System.Windows.Forms.OpenFileDialog()
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'MainForm
        '
        Me.ClientSize = New System.Drawing.Size(300, 100)
        Me.Name = "MainForm"
        Me.Text = "Auto Annotate"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents dlg_open As System.Windows.Forms.OpenFileDialog
    Public WithEvents dlg_save As System.Windows.Forms.SaveFileDialog
End Class
