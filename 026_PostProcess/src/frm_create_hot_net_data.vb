' Declares a Windows Forms dialog's labels, check boxes and public state: net collections, layer
' and net-group flags, and numeric fields. The Dispose override releases the component container
' and then lets the base form clean up.
Imports MGCPCB
Imports System.Text
Imports System.Windows.Automation
Imports Microsoft.SqlServer.Server

Partial Public Class frm_create_hot_net_data
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only on explicit disposal, when disposing is True;
        ' during finalization, only the base cleanup runs.
        If disposing Then
            ' The container may still be Nothing if no component was ever added, so this check
            ' avoids a NullReferenceException.
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' Base disposal runs on both paths, so the form's handle and controls are released after
        ' the container.
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private lbl_status As Label
    Private lbl_chassis_net_cbobox_label_1 As Label
    Private lbl_create_hot_net_data As Label
    ''' <summary>
    ''' WithEvents lets event handlers attach to these boxes through Handles clauses, and Friend
    ''' exposes them within the assembly.
    ''' </summary>
    Friend WithEvents chk_hot_copper_top As CheckBox
    Friend WithEvents chk_ground_copper_top As CheckBox
    Friend WithEvents chk_hot_copper_bottom As CheckBox
    Friend WithEvents chk_sm_top As CheckBox
    Friend WithEvents chk_sm_bottom As CheckBox
    Friend WithEvents chk_ground_copper_bottom As CheckBox
    Friend WithEvents chk_flip_output As CheckBox
    Friend WithEvents chk_all_on_off As CheckBox
    Friend WithEvents chk_rf_walls_1 As CheckBox
    Friend WithEvents chk_ss_bottom As CheckBox
    Friend WithEvents chk_ss_top As CheckBox
    Friend WithEvents chk_comps_bottom As CheckBox
    Friend WithEvents chk_comps_bottom_1_2_mm As CheckBox
    Friend WithEvents chk_comps_bottom_2mm As CheckBox
    Friend WithEvents chk_internal_copper_layers As CheckBox
    Friend WithEvents chk_vias As CheckBox
    Friend WithEvents chk_bottom_copper_all_nets As CheckBox
    Friend WithEvents chk_top_copper_all_nets As CheckBox
    Friend WithEvents chk_dielectric_layers As CheckBox
    Friend WithEvents chk_remove_unused_pins As CheckBox
    Friend WithEvents chk_non_via_plated_holes As CheckBox
    Friend WithEvents chk_non_plated_holes As CheckBox
    Friend WithEvents chk_dxf_file_only As CheckBox
    Friend WithEvents chk_board_with_cutouts As CheckBox
    Friend WithEvents chk_use_total_board_thickness As CheckBox
    Friend WithEvents chk_rf_walls_2 As CheckBox

    Public id As String
    Public group_id As Integer
    Public num_groups As Integer
    Public di As Double
    Public ra As Double
    ''' <summary>
    ''' Holds an object reference that stays Nothing until assigned.
    ''' </summary>
    Public last_obj As UserLayerGfx
    Public net_mode As Integer

    ''' <summary>
    ''' These flags are public fields that default to False, so any caller can change them between
    ''' runs.
    ''' </summary>
    Public top_copper As Boolean
    Public bottom_copper As Boolean
    Public inner_copper As Boolean
    Public do_gnd_nets As Boolean
    Public do_hot_nets As Boolean
    Public do_all_nets As Boolean
    ''' <summary>
    ''' These collections stay Nothing until assigned, so they must be set before use.
    ''' </summary>
    Public hot_nets As Nets
    Public gnd_nets As Nets
    Public all_nets As Nets
    Public nets_to_process As Nets
    Public min_mask_dim As Double

End Class
