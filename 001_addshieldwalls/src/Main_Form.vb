' Declares the main window's controls: buttons and labels for board-outline save and restore, gate
' removal, wall and curve creation, shield mode and side, net and user-layer selection, progress
' and status, plus file and folder dialogs. It also holds lists and a load flag that other code
' fills and reads. The constructor builds the controls through InitializeComponent before anything
' touches these fields. Dispose releases the component container on explicit disposal and then
' hands off to the base form.
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents fields let event handlers attach through Handles clauses and keep the
    ''' controls reachable from other code in the same assembly.
    ''' </summary>
    Friend WithEvents cmd_restore_board_outline As System.Windows.Forms.Button
    Friend WithEvents lbl_restore_board_outline As System.Windows.Forms.Label
    Friend WithEvents cmd_save_board_outline As System.Windows.Forms.Button
    Friend WithEvents lbl_save_board_outline As System.Windows.Forms.Label
    Friend WithEvents lbl_units As System.Windows.Forms.Label
    Friend WithEvents lbl_route_border_offset As System.Windows.Forms.Label
    Friend WithEvents lbl_overall_gate_length As System.Windows.Forms.Label
    Friend WithEvents lbl_smoothing_factor As System.Windows.Forms.Label
    Friend WithEvents lbl_add_curves_to_path As System.Windows.Forms.Label
    Friend WithEvents cmd_add_curves_to_path As System.Windows.Forms.Button
    ''' <summary>
    ''' This group box is Private and not WithEvents, so no Handles clause can bind to it and only
    ''' this class can reach it.
    ''' </summary>
    Private grp_gate_removal As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_remove_gates As System.Windows.Forms.Label
    Friend WithEvents cmd_remove_gates As System.Windows.Forms.Button
    Friend WithEvents lbl_gate_layer_instruction As System.Windows.Forms.Label
    Friend WithEvents lbl_gate_opening As System.Windows.Forms.Label
    Friend WithEvents lbl_wall_bend_radius As System.Windows.Forms.Label
    Friend WithEvents lbl_status_label As System.Windows.Forms.Label
    Friend WithEvents lbl_screw_mount_boss_diameter As System.Windows.Forms.Label
    Friend WithEvents lbl_cutout_to_sm_clearance As System.Windows.Forms.Label
    Friend WithEvents lbl_cutout_to_route_clearance As System.Windows.Forms.Label
    Friend WithEvents lbl_wall_cutout_clearance As System.Windows.Forms.Label
    Friend WithEvents lbl_add_wall As System.Windows.Forms.Label
    Friend WithEvents cmd_add_wall As System.Windows.Forms.Button
    Friend WithEvents lbl_wall_thickness As System.Windows.Forms.Label
    Friend WithEvents chk_topmost As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Private and without WithEvents, like the gate-removal group box, so no outside code or
    ''' Handles clause reaches this text box.
    ''' </summary>
    Private textBox2 As System.Windows.Forms.TextBox
    Friend WithEvents cmd_quit As System.Windows.Forms.Button
    ''' <summary>
    ''' The three dialogs are Public without WithEvents, so other classes can show them and read
    ''' their results directly, but no Handles clause can bind their events.
    ''' </summary>
    Public dlg_folder As System.Windows.Forms.FolderBrowserDialog
    Public dlg_open As System.Windows.Forms.OpenFileDialog
    Public dlg_save As System.Windows.Forms.SaveFileDialog
    Friend WithEvents rb_top_shield As System.Windows.Forms.RadioButton
    Friend WithEvents rb_bottom_shield As System.Windows.Forms.RadioButton
    Friend WithEvents lbl_select_side As System.Windows.Forms.Label
    ''' <summary>
    ''' Unlike the gate-removal group, this group box is WithEvents, so handlers can bind to its
    ''' events.
    ''' </summary>
    Friend WithEvents grp_mode As System.Windows.Forms.GroupBox
    Friend WithEvents rb_shields_touch As System.Windows.Forms.RadioButton
    Friend WithEvents rb_shields_go_through As System.Windows.Forms.RadioButton
    Friend WithEvents cmd_add_touch_shields_to_board_outline As System.Windows.Forms.Button
    Friend WithEvents lbl_add_touch_shields_to_board_outline As System.Windows.Forms.Label
    Friend WithEvents cbo_select_chassis_net As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_select_chassis_net As System.Windows.Forms.Label
    ''' <summary>
    ''' The progress bar is WithEvents and Friend, so code elsewhere in the assembly can set its
    ''' value while long operations run.
    ''' </summary>
    Friend WithEvents pb_status As System.Windows.Forms.ProgressBar
    Friend WithEvents cmd_combine_shapes As System.Windows.Forms.Button
    Friend WithEvents lbl_combine_shapes As System.Windows.Forms.Label
    Friend WithEvents lbl_wall_thickness_external As System.Windows.Forms.Label
    Friend WithEvents lbl_delete_shield_objects As System.Windows.Forms.Label
    Friend WithEvents cmd_delete_shield_objects As System.Windows.Forms.Button
    Friend WithEvents cbo_external_walls_boss_source As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_external_walls_boss_source As System.Windows.Forms.Label
    Friend WithEvents cbo_internal_walls_source As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_internal_walls_source As System.Windows.Forms.Label
    Friend WithEvents cbo_rf_walls_clear_userlayer As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_rf_walls_clear_userlayer As System.Windows.Forms.Label
    Friend WithEvents cbo_rf_walls_output_userlayer As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_rf_walls_output_userlayer As System.Windows.Forms.Label
    Friend WithEvents chk_disable_trace_removal As System.Windows.Forms.CheckBox
    Friend WithEvents cbo_rf_walls_clear_userlayer_2 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_rf_walls_clear_userlayer_2 As System.Windows.Forms.Label
    Friend WithEvents cbo_rf_walls_clear_userlayer_1 As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_rf_walls_clear_userlayer_1 As System.Windows.Forms.Label
    Friend WithEvents lbl_save_pcb As System.Windows.Forms.Label
    Friend WithEvents cmd_save_pcb As System.Windows.Forms.Button
    Friend WithEvents lbl_mousehole_clearance As System.Windows.Forms.Label
    Friend WithEvents chk_disable_via_removal As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_clear_mtg_holes As System.Windows.Forms.Label
    Friend WithEvents cmd_clear_mtg_holes As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmd_clear_all_shields As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label

    ''' <summary>
    ''' Both lists are declared without New, so they stay Nothing until some code assigns them;
    ''' callers must check or fill them before use.
    ''' </summary>
    Public nets_list As List(Of String)
    Public uls_list As List(Of String)
    ''' <summary>
    ''' Starts as False by default and stays so until code sets it.
    ''' </summary>
    Public nets_load_complete As Boolean

    ''' <summary>
    ''' Every control field above is Nothing until InitializeComponent runs, so no code may use them
    ''' before this constructor finishes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' With disposing True the call came from Dispose(), so managed components may be released;
    ''' with False, from a finalizer, only the base form's cleanup runs.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' The container may be Nothing when no component needing it was created, so the check
            ' avoids a NullReferenceException.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base call runs last, after this class's own resources are released.
        MyBase.Dispose(disposing)
    End Sub
End Class
