' Declares the labels, buttons, file dialogs and setting fields of a Windows form, and releases
' its designer components on disposal; the Command field uses the imported MGCPCB namespace and,
' being WithEvents, can have event handlers elsewhere in the class.
Imports MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private lbl_width_override As Label
    Private lbl_bend_angle As Label
    Private lbl_bend_radius As Label
    Private lbl_extension As Label
    Private lbl_apply_setting As Label
    Private lbl_set_distance As Label
    Private lbl_set_angle As Label
    Private lbl_choose_mode As Label
    Public dlg_folder As FolderBrowserDialog
    Public dlg_open As OpenFileDialog
    Public dlg_save As SaveFileDialog
    Friend WithEvents rb_side_exit_right As RadioButton
    Friend WithEvents cmd_compute_radius As System.Windows.Forms.Button
    Friend WithEvents lbl_compute_radius As Label
    Friend WithEvents lbl_base_extension As Label
    Friend WithEvents cmd_test As System.Windows.Forms.Button
    Friend WithEvents lbl_test As Label
    Friend WithEvents cmd_exit As System.Windows.Forms.Button
    Friend WithEvents cmd As Command

    ''' <summary>
    ''' Setting values are kept as strings and are public so other code can read them; nothing here
    ''' parses or validates them.
    ''' </summary>
    Public bend_radius_value As String
    Public extension_value As String
    Public base_extension_value As String

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container stays Nothing when no designer component was added, so this check
            ' avoids calling Dispose on Nothing.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether disposing is True or False, so the form's own cleanup always
        ' happens.
        MyBase.Dispose(disposing)
    End Sub

End Class
