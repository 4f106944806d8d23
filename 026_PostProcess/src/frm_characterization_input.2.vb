' Part of a Windows Forms form that declares its controls as event-bound fields, holds lists for
' drill sizes and control names, and runs its setup when the form loads. On Load, it calls
' load_setup_data, then do_input_form, then disables cmd_test. Because the disable comes last,
' cmd_test is always disabled once loading finishes. create_label_images is a separate method that
' passes each top-level control to do_all_images.
Partial Public Class frm_characterization_input
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets any method with a Handles clause on one of these fields receive that
    ''' control's events. Assigning a new control to the field moves those handlers to it.
    ''' </summary>
    Private WithEvents lbl_itar_ear As Label
    Private WithEvents lbl_get_label_images As Label
    Private WithEvents cmd_save_data As Button
    Private WithEvents cmd_load_saved_data As Button
    Private WithEvents cmd_test As Button
    Private WithEvents cmd_cc1 As Button
    Private WithEvents chk_tdr_testing As CheckBox
    Private WithEvents btn_close As Button
    Private WithEvents cmd_process_form_to_document As Button
    Private WithEvents cbo_soldermask_type As ComboBox
    Private WithEvents cbo_soldermask_sides As ComboBox
    Private WithEvents cbo_pcb_thickness As ComboBox
    Private WithEvents chk_special_feature_tolerance As CheckBox
    Private WithEvents cmd_get_drill_data As Button
    Private WithEvents pb_status As ProgressBar
    Private WithEvents cmd_get_min_trace As Button
    Private WithEvents cmd_min_space_help As Button
    Private WithEvents cbo_etch_tolerance As ComboBox
    Private WithEvents cbo_cu_thk_all As ComboBox
    Private WithEvents cbo_cu_thk_outer As ComboBox
    Private WithEvents cbo_cu_thk_inner As ComboBox
    Private WithEvents cbo_teflon_material As ComboBox
    Private WithEvents cbo_board_material As ComboBox
    Private WithEvents cbo_depanel_method As ComboBox
    Private WithEvents rb_single As RadioButton
    Private WithEvents rb_array As RadioButton
    Private WithEvents grp_design_info As GroupBox
    Private WithEvents grp_panel As GroupBox
    Private WithEvents txt_gold_edge_width As TextBox
    Private WithEvents txt_gold_edge_length As TextBox
    Private WithEvents chk_controlled_impedance As CheckBox
    Private WithEvents chk_silkscreen As CheckBox
    Private WithEvents chk_gold_edge As CheckBox
    Private WithEvents grp_board_info As GroupBox
    Private WithEvents grp_features As GroupBox
    Private WithEvents grp_smt As GroupBox
    Private WithEvents txt_smallest_space As TextBox
    Private WithEvents txt_smallest_trace As TextBox
    Private WithEvents grp_through_holes As GroupBox
    Private WithEvents rb_smobc As RadioButton
    Private WithEvents rb_sm_over_traces_with_enig As RadioButton
    Private WithEvents rb_sm_over_enig As RadioButton
    Private WithEvents chk_via_fill As CheckBox
    Private WithEvents grp_process As GroupBox
    Private WithEvents chk_soldermask As CheckBox
    Private WithEvents chk_continuity_test As CheckBox
    Private WithEvents chk_smt As CheckBox
    Private WithEvents txt_special_feature_tolerance As TextBox
    ''' <summary>
    ''' Unlike the other controls, this one is Public, so code outside the form can read or change
    ''' it.
    ''' </summary>
    Public WithEvents txt_cc1 As TextBox

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Field initializers run before the constructor body, so these lists exist before
    ''' InitializeComponent runs. ArrayList stores items as Object, so readers must cast them.
    ''' </summary>
    Dim drill_sizes As New ArrayList
    Dim pth_drill_sizes As New ArrayList
    Dim npth_drill_sizes As New ArrayList
    Dim control_names As New ArrayList


    Sub Characterization_InputLoad(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Debug.Print writes only in builds where DEBUG is defined; release builds skip these
        ' calls.
        Debug.Print("load_setup_data")
        load_setup_data()
        Debug.Print("do_input_form")
        do_input_form()
        cmd_test.Enabled = False
        Debug.Print("form load complete")
    End Sub

    Sub create_label_images()
        ' Only the form's own Controls collection is walked here, so children inside the group
        ' boxes are not passed by this loop.
        For Each c As Control In Controls
            do_all_images(c)
        Next
    End Sub
End Class
