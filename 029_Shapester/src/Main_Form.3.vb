' Declares the controls of a WinForms main window and runs a license check when the form loads.
' Every control field is declared WithEvents, so handler methods can attach to it with Handles
' clauses. The load handler first puts a loading message in the status label and forces a repaint.
' It then calls get_license and closes the form when the result is False, so nothing else in the
' load runs without a license.
Imports MGCPCB
Imports LogicNP.CryptoLicensing



Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public fields, such as these two option buttons, can be read by code outside the form, while
    ''' the Private ones are reached only from within Main_Form.
    ''' </summary>
    Public WithEvents rb_ovs_mode_at_once As System.Windows.Forms.RadioButton
    Public WithEvents rb_ovs_mode_steps As System.Windows.Forms.RadioButton
    Private WithEvents cmd_clear_sm_text_lettering As System.Windows.Forms.Button
    Private WithEvents lbl_clear_sm_text_lettering As System.Windows.Forms.Label
    Private WithEvents cmd_get_selected_objects As System.Windows.Forms.Button
    Private WithEvents lbl_get_selected_objects As System.Windows.Forms.Label
    Private WithEvents chk_select_entire_net As System.Windows.Forms.CheckBox
    Private WithEvents cmd_test As System.Windows.Forms.Button
    Private WithEvents lbl_board_outline_sm_clearance As System.Windows.Forms.Label
    Private WithEvents cmd_board_outline_sm_clearance As System.Windows.Forms.Button
    Private WithEvents lbl_trim_planes_to_route_border As System.Windows.Forms.Label
    Private WithEvents cmd_trim_planes_to_route_border As System.Windows.Forms.Button
    Public WithEvents chk_round_again As System.Windows.Forms.CheckBox
    Public WithEvents txt_destination_layers As System.Windows.Forms.TextBox
    Private WithEvents cmd_bury_pins As System.Windows.Forms.Button
    Private WithEvents lbl_bury_pins As System.Windows.Forms.Label
    Private WithEvents cmd_unbury_pins As System.Windows.Forms.Button
    Private WithEvents lbl_unbury_pins As System.Windows.Forms.Label
    Private WithEvents cmd_make_plane_on_gnd_pins As System.Windows.Forms.Button
    Private WithEvents lbl_make_plane_on_gnd_pins As System.Windows.Forms.Label
    Private WithEvents lbl_trim_plane_with_another_plane As System.Windows.Forms.Label
    Private WithEvents cmd_trim_plane_with_another_plane As System.Windows.Forms.Button
    Private WithEvents cmd_delete_sm_from_board_outline As System.Windows.Forms.Button
    Private WithEvents lbl_delete_sm_from_board_outline As System.Windows.Forms.Label
    Private WithEvents lbl_create_route_boarder_from_board_outline As System.Windows.Forms.Label
    Private WithEvents cmd_create_route_boarder_from_board_outline As System.Windows.Forms.Button
    Private WithEvents lbl_chamfer_corners As System.Windows.Forms.Label
    Private WithEvents cmd_chamfer_corner As System.Windows.Forms.Button
    Private WithEvents txt_chamfer_distance As System.Windows.Forms.TextBox
    Private WithEvents lbl_chamfer_distance As System.Windows.Forms.Label
    Private WithEvents lbl_round_corner As System.Windows.Forms.Label
    Private WithEvents cmd_round_corner As System.Windows.Forms.Button
    Private WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents chk_do_entire_shape As System.Windows.Forms.CheckBox
    Public WithEvents txt_corner_mode_chamfer_size As System.Windows.Forms.TextBox
    Public WithEvents lbl_corner_mode_chamfer_size As System.Windows.Forms.Label
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents cmd_make_conductive_shape_from_polygon As System.Windows.Forms.Button
    Private WithEvents lbl_make_conductive_shape_from_polygon As System.Windows.Forms.Label
    Private WithEvents cmd_make_plane_shape_from_polygon As System.Windows.Forms.Button
    Private WithEvents lbl_make_plane_shape_from_polygon As System.Windows.Forms.Label
    Private WithEvents cmd_make_perimeter_loop_plane_shape As System.Windows.Forms.Button
    Private WithEvents lbl_make_perimeter_loop_plane_shape As System.Windows.Forms.Label
    Private WithEvents cmd_set_diameter_of_userlayer_circles As System.Windows.Forms.Button
    Private WithEvents lbl_set_diameter_of_userlayer_circles As System.Windows.Forms.Label
    ''' <summary>
    ''' Because the field is WithEvents, assigning an MGCPCB.Command here lets Handles clauses
    ''' receive its events; it stays Nothing until something assigns it.
    ''' </summary>
    Public WithEvents cmd As MGCPCB.Command

    ''' <summary>
    ''' The dictionary is created with each form instance, so it starts empty but is never Nothing;
    ''' it maps string keys to integer heights, and passing a key that is already present to Add
    ''' would throw.
    ''' </summary>
    Public control_heights As New Dictionary(Of String, Integer)

    ''' <summary>
    ''' InitializeComponent must run first so that lbl_status and the other controls exist before
    ''' the Load handler uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs once, when the form is first shown and before the user can press any button.
    ''' </summary>
    Public Sub Main_FormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' get_license runs synchronously on the UI thread, so without the repaint this text would
        ' not appear until the handler returned.
        lbl_status.Text = "Loading Design Data And Mask Engine . . ."
        System.Windows.Forms.Application.DoEvents()          'this forces a re-draw of the form while the subs run

        'get the license
        If get_license() = False Then

            ' Closing inside Load disposes the form, and Exit Sub returns at once so nothing else
            ' in the handler touches the closed form.
            Me.Close()
            Exit Sub

        End If

    End Sub

End Class
