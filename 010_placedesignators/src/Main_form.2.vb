' Declares the form's control fields as part of the Main_Form class, which inherits from the
' Windows Forms Form. The controls include buttons, picture boxes, a radio button, group boxes,
' labels, an image list and an open-file dialog. Imports System.Math lets Math members such as Abs
' or Round be written without the Math prefix in this part of the class.
Imports System.Math

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Each control field is declared WithEvents, so any method bound to it with a Handles clause
    ''' follows the field when it is reassigned, and setting the field to Nothing detaches those
    ''' handlers.
    ''' </summary>
    Private WithEvents cmd_setup_assy As System.Windows.Forms.Button
    Private WithEvents cmd_stop_silk As System.Windows.Forms.Button
    ''' <summary>
    ''' These two buttons are Public while the rest are Private, so code outside the form can reach
    ''' them directly. Narrowing their access would break such callers.
    ''' </summary>
    Public WithEvents cmd_interactive_silk As System.Windows.Forms.Button
    Public WithEvents cmd_interactive As System.Windows.Forms.Button
    Private WithEvents bx_dist_past_part As System.Windows.Forms.PictureBox
    Private WithEvents bx_cross_dist As System.Windows.Forms.PictureBox
    Private WithEvents cmd_setup_layers_for_silk As System.Windows.Forms.Button
    Private WithEvents cmd_place_silk_refdes As System.Windows.Forms.Button
    Private WithEvents rb_silk_selected_refdes As System.Windows.Forms.RadioButton
    Private WithEvents grp_silk_refdes As System.Windows.Forms.GroupBox
    Private WithEvents grp_place_assy_refdes As System.Windows.Forms.GroupBox
    Private WithEvents cmd_place_assy_refdes As System.Windows.Forms.Button
    Private WithEvents cmd_quit As System.Windows.Forms.Button
    Private WithEvents imageList1 As System.Windows.Forms.ImageList
    Private WithEvents dlg_open_files As System.Windows.Forms.OpenFileDialog
    Private WithEvents cmd_mark_as_fixed As System.Windows.Forms.Button
    Private WithEvents lbl_mark_as_fixed As System.Windows.Forms.Label
    Private WithEvents cmd_stop_assy As System.Windows.Forms.Button
    Private WithEvents lbl_stroke_factor As System.Windows.Forms.Label
    Private WithEvents lbl_stroke_width_factor_2 As System.Windows.Forms.Label
    Private WithEvents lbl_delete_refs_with_hidden_blk_names As System.Windows.Forms.Label
    Private WithEvents cmd_delete_refs_with_hidden_blk_names As System.Windows.Forms.Button
    Private WithEvents lbl_rpt_tp_refs_and_nets As Label
    Private WithEvents cmd_rpt_tp_refs_and_nets As Button
    Private WithEvents lbl_put_tp_and_net_names_on_userlayer As Label
    Private WithEvents cmd_put_tp_and_net_names_on_userlayer As Button
    Private WithEvents lbl_load_error_list As Label
    Private WithEvents cmd_load_error_list As Button
    Private WithEvents lbl_save_error_list As Label
    Private WithEvents cmd_save_error_list As Button
    Private WithEvents Label6 As Label
    Private WithEvents Label10 As Label
    Private WithEvents lbl_scan_steps As Label
#End Region

End Class
