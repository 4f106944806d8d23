Partial Public Class frm_characterization_input
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private txt_itar_ear As System.Windows.Forms.TextBox
    Private lbl_soldermask_type As Label
    Private lbl_np_slot_sizes As Label
    Private txt_np_slot_sizes As TextBox
    Private txt_pl_slot_sizes As TextBox
    Private txt_np_slot_qty As TextBox
    Private txt_pl_slot_qty As TextBox
    Private lbl_pl_slot_qty As Label
    Private lbl_np_slot_qty As Label
    Private lbl_pl_slot_sizes As Label
    Private lbl_get_drill_data As Label
    Private txt_special_comments As TextBox
    Private lbl_get_min_trace As Label
    Private txt_single_image_size As TextBox
    Private txt_pcb_description As TextBox
    Private txt_fab_dir_rev As TextBox
    Private lbl_gold_edge_width As Label
    Private lbl_gold_edge_length As Label
    Private lbl_special_comments As Label
    Private lbl_pth_qty As Label
    Private txt_pth_qty As TextBox
    Private lbl_smallest_space As Label
    Private lbl_pth_tool_qty As Label
    Private txt_pth_tool_qty As TextBox
    Private lbl_smallest_trace As Label
    Private lbl_min_hole_size As Label
    Private txt_min_hole_size As TextBox
    Private lbl_smt_pads_bot_qty As Label
    Private txt_smt_pads_bot_qty As TextBox
    Private lbl_soldermask_sides As Label
    Private lbl_smt_pads_top_qty As Label
    Private txt_smt_pads_top_qty As TextBox
    Private lbl_npth_tool_qty As Label
    Private txt_npth_tool_qty As TextBox
    Private lbl_npth_qty As Label
    Private txt_npth_qty As TextBox
    Private lbl_pcb_material As Label
    Private txt_material_number As TextBox
    Private lbl_etch_tolerance As Label
    Private lbl_cu_thk_all As Label
    Private lbl_board_material As Label
    Private lbl_array_qty As Label
    Private txt_array_qty As TextBox
    Private lbl_special_feature_tolerance As Label
    Private lbl_cu_thk_outer As Label
    Private lbl_teflon_material As Label
    Private lbl_depanel_method As Label
    Private lbl_pcb_material_rev As Label
    Private txt_material_rev As TextBox
    Private lbl_cu_thk_inner As Label
    Private lbl_single_image_size As Label
    Private lbl_image_type As Label
    Private txt_fab_dir As TextBox
    Private lbl_pcb_dir As Label
    Private lbl_pcb_dir_rev As Label
    Private lbl_pcb_thickness As Label
    Private txt_image_length As TextBox
    Private lbl_image_length As Label
    Private txt_image_width As TextBox
    Private lbl_image_width As Label
    Private lbl_description As Label
    Private txt_number_of_layers As TextBox
    Private lbl_number_of_layers As Label
    Private txt_designer As TextBox
    Private lbl_pcb_designer As Label
    Private txt_date As TextBox
    Private lbl_date As Label

    ''' <summary>
    ''' These public fields carry the entered values out for producing the fabrication document. The
    ''' strings stay Nothing until they are assigned.
    ''' </summary>
    Public current_date As String
    Public release_date As String
    Public quote_qty As String
    Public due_on_dock_date As String
    Public shipping_method As String
    Public board_thickness As String
    Public array_qty As String
    Public image_type As String
    Public image_width As String
    Public image_length As String
    Public depanel_method As String
    Public board_material As String
    Public teflon_material As String
    Public cu_all As String
    Public cu_inner As String
    Public cu_outer As String
    Public etch_tolerance As String
    Public special_feature_tolerance As String
    Public min_feature As String
    Public min_space As String
    Public min_trace As String
    Public plated_slots As String
    Public plated_slots_size As String
    Public nonplated_slots As String
    Public nonplated_slots_size As String
    Public continuity As String
    Public sm_type As String
    Public sm_sides As String
    Public gold_width As String
    Public gold_length As String
    Public impedance As String
    Public silk As String
    Public special_comment As String
    Public min_drill_size As String
    ''' <summary>
    ''' Integer counts start at 0, so an unfilled count reads as zero rather than as missing.
    ''' </summary>
    Public hole_qty As Integer
    Public pth_qty As Integer
    Public npth_qty As Integer
    Public smt_pin_count_top As Integer
    Public smt_pin_count_bot As Integer
    Public has_smt As Boolean
    Public kf_continue As Boolean
    Public kf_data_file As String
    ''' <summary>
    ''' This is Public, so other code can call the user32 SetFocus entry point directly through this
    ''' alias.
    ''' </summary>
    Public Declare Function SetFocusAPI Lib "user32.dll" Alias "SetFocus" (ByVal hWnd As Long) As Long
    ''' <summary>
    ''' nCmdShow takes a Win32 show command such as SW_SHOWMAXIMIZED below, and the handle must
    ''' belong to a window that has already been created.
    ''' </summary>
    Private Declare Function ShowWindow Lib "user32" (ByVal handle As IntPtr, ByVal nCmdShow As Integer) As Integer
    'ShowWindow() Commands
    Const SW_SHOWMAXIMIZED As Integer = 3
    ''' <summary>
    ''' These are kept at class level, so their values persist between calls and any two methods
    ''' that use them share the same state.
    ''' </summary>
    Private c As Control
    Private val As String

    ''' <summary>
    ''' Designer components are released only on an explicit Dispose. When disposing is False, the
    ''' call comes from the finalizer, and managed objects may already be collected, so they are
    ''' left alone.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components stays Nothing when the designer added nothing that needs it, hence the
            ' check.
            If components IsNot Nothing Then components.Dispose()
        End If
        ' The base call runs on both paths, so the window handle and child controls are always
        ' released.
        MyBase.Dispose(disposing)
    End Sub

End Class
