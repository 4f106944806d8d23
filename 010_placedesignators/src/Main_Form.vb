' Declares the main window's control fields and its public state, and frees designer components
' when the form is disposed. The Private labels and text boxes have no event wiring, while the
' Friend WithEvents controls can be bound to handlers with Handles clauses.
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private label9 As Label
    Private label8 As Label
    Private label7 As Label
    Private label5 As Label
    Private label4 As Label
    Private lbl_size_factor As Label
    Private lbl_location_factor As Label
    Private label3 As Label
    Private label2 As Label
    Private lbl_assylfactor As Label
    Private lbl_move As Label
    Private lbl_dist_past_part_edge As Label
    Private txt_dist_past_part_edge As TextBox
    Private txt_max_cross_distance As TextBox
    Private lbl_max_cross_distance As Label
    Private lbl_silk_text_start_ht As Label
    Private lbl_silk_text_end_ht As Label
    Private lbl_font As Label
    Private txt_min_assy_refdes_ht As TextBox
    Private lbl_assy_text_start_ht As Label
    Private lbl_assy_text_end_ht As Label
    Private label1 As Label
    Private txt_min_silk_refdes_ht As TextBox
    Private lbl_status As Label
    Friend WithEvents chk_assy_hide_managed_block_names As CheckBox
    Friend WithEvents chk_silk_hide_managed_block_names As CheckBox
    Friend WithEvents chk_start_with_selected_refdes As CheckBox
    Friend WithEvents chk_keep_on_top As CheckBox
    Friend WithEvents chk_quadrants_only As CheckBox
    Friend WithEvents ctrl_scan_steps As NumericUpDown
    Friend WithEvents lst_need_to_fix As ListView
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents chk_ignore_if_good As CheckBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents TextBox3 As TextBox

    ''' <summary>
    ''' Any code holding a reference to the form can read and set these Public fields.
    ''' </summary>
    Public comp_orient As Integer
    Public t1 As Timers.Timer
    Public t1_started As Boolean
    Public status_value As String
    Public pb_value As Integer

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call; on the finalizer path, managed
        ' objects such as components must not be touched.
        If disposing Then
            ' components stays Nothing when no container-hosted component was created, so this
            ' check prevents a NullReferenceException.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths, so the Form still releases its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
