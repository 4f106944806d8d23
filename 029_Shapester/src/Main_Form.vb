' Declares the controls and public fields of the tool's main Windows Forms window, but no methods,
' so no control here is created, placed or given values by this code.
Imports MGCPCB
Imports LogicNP.CryptoLicensing

Partial Public Class Main_Form
	Inherits System.Windows.Forms.Form

	Private components As System.ComponentModel.IContainer

	Private lbl_add_plane_clearance_under_pads As Label
	Private lbl_status As Label
	Private lbl_delete_zero_width_traces As Label
	Private lbl_oversize_value As Label
	Private lbl_sm_clearance As Label
	Private lbl_stretch_across_pads As Label
	Private lbl_hug_pads As Label
	Private lbl_make_plane_obstruct_from_pads As Label
	Private lbl_make_plane_shape_from_pads As Label
	Private lbl_go_copy_objects As Label
	Private lbl_destination_layers As Label
	''' <summary>
	''' These dialogs are Public rather than Private, so code outside the form can reach them.
	''' </summary>
	Public dlg_folder As FolderBrowserDialog
	Public dlg_open As OpenFileDialog
	Public dlg_save As SaveFileDialog
	''' <summary>
	''' WithEvents lets Handles clauses bind to these controls' events; the Private labels above
	''' lack it and cannot be used that way.
	''' </summary>
	Friend WithEvents lbl_status_label As Label
	Friend WithEvents chk_enable_plane_selection As CheckBox
	Friend WithEvents chk_lock_created As CheckBox
	Friend WithEvents chk_fix_created As CheckBox
	Friend WithEvents chk_make_planes_route_keepouts As CheckBox
	Friend WithEvents pb_status As ProgressBar
	Friend WithEvents ToolTip1 As ToolTip
	Friend WithEvents cbo_select_net As ComboBox
	Friend WithEvents grp_oversize_mode As GroupBox
	Friend WithEvents panel_broken_toys As Panel
	Friend WithEvents panel_hug_pads As Panel
	Friend WithEvents tc As TabControl
	Friend WithEvents tp1 As TabPage
	Friend WithEvents tp2 As TabPage
	Friend WithEvents tp3 As TabPage
#Region "Variable Declarations"
	''' <summary>
	''' Public, so outside code can set these status and progress values; this class does not link
	''' them to lbl_status or pb_status.
	''' </summary>
	Public status_string As String
	Public pb_value As Integer
	Public pb_max As Integer
	Public plus_h As Integer

#End Region


End Class
