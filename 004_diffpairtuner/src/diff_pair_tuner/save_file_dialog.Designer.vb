Namespace diff_pair_tuner
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class save_file_dialog
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.dlg_save = New System.Windows.Forms.SaveFileDialog()
        Me.SuspendLayout()
        '
        'save_file_dialog
        '
        Me.ClientSize = New System.Drawing.Size(200, 60)
        Me.Name = "save_file_dialog"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents dlg_save As System.Windows.Forms.SaveFileDialog
End Class
End Namespace
