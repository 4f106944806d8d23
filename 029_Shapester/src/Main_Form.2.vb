' Declares the main window's checkboxes, buttons, labels, text boxes, trackbar and radio buttons
' as WithEvents fields, so that methods in this partial class can receive their events through
' Handles clauses. No control is created, placed or wired in this file. Deriving from Windows
' Forms Form makes the class a window.
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new control to one moves any Handles-clause
    ''' handlers to the new instance and away from the old one.
    ''' </summary>
    Private WithEvents chk_topmost As System.Windows.Forms.CheckBox
    Private WithEvents chk_use_layers As System.Windows.Forms.CheckBox
    Private WithEvents chk_process_individually As System.Windows.Forms.CheckBox
    Private WithEvents cmd_add_plane_clearance_under_pads As System.Windows.Forms.Button
    Private WithEvents cmd_delete_zero_width_traces As System.Windows.Forms.Button
    Private WithEvents cmd_sm_clearance As System.Windows.Forms.Button
    Private WithEvents cmd_make_plane_obstruct_from_pads As System.Windows.Forms.Button
    Private WithEvents cmd_make_plane_shape_from_pads As System.Windows.Forms.Button
    Private WithEvents cmd_quit As System.Windows.Forms.Button
    Private WithEvents cmd_go As System.Windows.Forms.Button
    Private WithEvents txt_info As System.Windows.Forms.TextBox
    Private WithEvents cmd_make_sm_clearance_from_contour As System.Windows.Forms.Button
    Private WithEvents lbl_make_sm_clearance_from_contour As System.Windows.Forms.Label
    Private WithEvents chk_sm_top As System.Windows.Forms.CheckBox
    Private WithEvents chk_sm_bottom As System.Windows.Forms.CheckBox
    Private WithEvents cmd_reselect_last As System.Windows.Forms.Button
    Private WithEvents lbl_reselect_last As System.Windows.Forms.Label
    Private WithEvents chk_keep_selection As System.Windows.Forms.CheckBox
    Private WithEvents cmd_undo As System.Windows.Forms.Button
    Private WithEvents lbl_undo As System.Windows.Forms.Label
    Private WithEvents chk_bury_pins As System.Windows.Forms.CheckBox
    Private WithEvents cmd_toggle_convert_plane_area As System.Windows.Forms.Button
    Private WithEvents lbl_toggle_convert_plane_area As System.Windows.Forms.Label
    Private WithEvents lbl_shape_creation_controls As System.Windows.Forms.Label
    Private WithEvents lbl_corner_mode As System.Windows.Forms.Label
    Private WithEvents lbl_selection_tools As System.Windows.Forms.Label
    Private WithEvents lbl_copy_objects As System.Windows.Forms.Label
    Private WithEvents cmd_auto_full_layer_sm_pad_clearance As System.Windows.Forms.Button
    Private WithEvents lbl_auto_full_layer_sm_pad_clearance As System.Windows.Forms.Label
    Private WithEvents lbl_conductive_shape_clearance As System.Windows.Forms.Label
    ''' <summary>
    ''' TextBox.Text is always a string, so any code that needs a clearance number from it must
    ''' parse the text and handle empty or non-numeric input.
    ''' </summary>
    Private WithEvents txt_conductive_shape_clearance As System.Windows.Forms.TextBox
    ''' <summary>
    ''' This field and the four after it are Public, unlike the rest, so code outside the form can
    ''' read or set these controls directly.
    ''' </summary>
    Public WithEvents txt_oversize_value As System.Windows.Forms.TextBox
    ''' <summary>
    ''' TrackBar.Value is an Integer kept within Minimum to Maximum, and setting a value outside
    ''' that range throws ArgumentOutOfRangeException.
    ''' </summary>
    Public WithEvents PadHugTrackBar As System.Windows.Forms.TrackBar
    Public WithEvents rb_chamfered As System.Windows.Forms.RadioButton
    Public WithEvents rb_round As System.Windows.Forms.RadioButton
    Public WithEvents rb_square As System.Windows.Forms.RadioButton
    Public WithEvents rb_square_round As System.Windows.Forms.RadioButton
    Private WithEvents cmd_compute_min_radius As System.Windows.Forms.Button
    Private WithEvents lbl_compute_min_radius As System.Windows.Forms.Label
    Private WithEvents cmd_fill_space_with_plane As System.Windows.Forms.Button
    Private WithEvents lbl_fill_space_with_plane As System.Windows.Forms.Label
End Class
