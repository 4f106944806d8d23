Partial Public Class frm_setup_panel
	Inherits System.Windows.Forms.Form
	Public WithEvents lst_array_options As System.Windows.Forms.ListView
	Public WithEvents txt_max_array_y As System.Windows.Forms.TextBox
	Private WithEvents btn_close As System.Windows.Forms.Button
	Private WithEvents lbl_array_borders As System.Windows.Forms.Label
	Public WithEvents txt_array_border_t As System.Windows.Forms.TextBox
	Public WithEvents txt_array_border_b As System.Windows.Forms.TextBox
	Public WithEvents txt_array_border_l As System.Windows.Forms.TextBox
	Public WithEvents txt_array_border_r As System.Windows.Forms.TextBox
	Public WithEvents txt_min_pnl_border_r As System.Windows.Forms.TextBox
	Public WithEvents txt_min_pnl_border_l As System.Windows.Forms.TextBox
	Public WithEvents txt_min_pnl_border_b As System.Windows.Forms.TextBox
	Public WithEvents txt_min_pnl_border_t As System.Windows.Forms.TextBox
	Private WithEvents lbl_min_pnl_border_l As System.Windows.Forms.Label
	Private WithEvents lbl_min_pnl_border_r As System.Windows.Forms.Label
	Private WithEvents lbl_min_pnl_border_b As System.Windows.Forms.Label
	Private WithEvents lbl_min_pnl_border_t As System.Windows.Forms.Label
	Public WithEvents txt_min_array_spacing_x As System.Windows.Forms.TextBox
	Public WithEvents txt_min_array_spacing_y As System.Windows.Forms.TextBox
	Private WithEvents lbl_min_array_spacing_X As System.Windows.Forms.Label
	Private WithEvents lbl_min_array_spacing As System.Windows.Forms.Label
	Public WithEvents txt_pnl_size_x As System.Windows.Forms.TextBox
	Public WithEvents txt_pnl_size_y As System.Windows.Forms.TextBox
	Private WithEvents lbl_pnl_size_X As System.Windows.Forms.Label
	Private WithEvents lbl_max_array As System.Windows.Forms.Label
	Private WithEvents lbl_max_array_X As System.Windows.Forms.Label
	Public WithEvents txt_max_array_x As System.Windows.Forms.TextBox
	Private WithEvents lbl_min_pnl_border As System.Windows.Forms.Label
	Private WithEvents lbl_pnl_size As System.Windows.Forms.Label
	Private WithEvents lbl_output_units As System.Windows.Forms.Label
	Private WithEvents lbl_design_units As System.Windows.Forms.Label
	Private WithEvents lbl_design_unit_label As System.Windows.Forms.Label
	
	Public Sub New()
		MyBase.New()
		
		' Zoom settings are assigned before InitializeComponent, so they are in place before any
		' designer-created control exists.
		_ZoomMode = ZoomType.MousePosition
		_MouseWheelDivisor = 1000
		_MinimumImageWidth = 10
		_MinimumImageHeight = 10
		_MaximumZoomFactor = 64
		_EnableMouseWheelZooming = True
		_EnableMouseWheelDragging = True
		
		InitializeComponent()
	End Sub
	
	
	Public Sub Frm_setup_panelLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		
		
		frm_setup_panel_options.Show()
		
		
		' Code 3 matches "in" in the same 2 to 5 scheme reset uses for design units (th, in, mm,
		' um).
		output_data_units = 3
		
		
		'add units to combo box
		cbo_output_data_units.Items.Add("th")
		cbo_output_data_units.Items.Add("in")
		cbo_output_data_units.Items.Add("mm")
		cbo_output_data_units.Items.Add("um")
		cbo_output_data_units.SelectedText = "in"
		
		
		' load_complete stays False while the option checkboxes are set from stored values, since
		' setting Checked raises CheckedChanged during load.
		load_complete = False
		
		xfrm_x = 0
		xfrm_y = 0
		
		
		'call a subroutine to reset the fields to a default state
		reset()
		
		
		'see of tooling holes have already been enabled.
		'if they have been then set the check
		If tooling_holes = True Then
			frm_setup_panel_options.chk_tooling_holes.Checked = True
		Else
			frm_setup_panel_options.chk_tooling_holes.Checked = False
		End If
		
		'see of array fids were set
		If array_fiducials = True Then
			frm_setup_panel_options.chk_array_fiducials.Checked = True
		Else
			frm_setup_panel_options.chk_array_fiducials.Checked = False
		End If
		
		
		'see if breakaway holes were chosen
		If breakaway_holes = True Then
			frm_setup_panel_options.chk_breakaway_drills.Checked = True
		Else
			frm_setup_panel_options.chk_breakaway_drills.Checked = False
		End If
		
		
		
		' Set True only after all three checkboxes hold their stored state.
		load_complete = True
		
		rb_panel.Checked = True
		draw_view = 1
		
		
		mouse_down = False
		can_change_f = True
	End Sub
	
	
	Public Sub reset()
		
		Dim tsplit(1) As String
		
		design_units = fabdoc.CurrentUnit
		
		'set the minimum values
		'and the check distance depending on the units
		Select Case design_units
			Case 2
				minval = 1
				checkdist = 50
			Case 3
				minval = 0.001
				checkdist = 0.05
			Case 4
				minval = 0.025
				checkdist = 1.25
			Case 5
				minval = 25
				checkdist = 1250
		End Select
		
		Dim unit_text As String
		
		'set the label to the selected unit of measurement
		Select Case design_units
			Case 2
				unit_text = "th"
			Case 3
				unit_text = "in"
			Case 4
				unit_text = "mm"
			Case 5
				unit_text = "um"
		End Select
		lbl_design_units.Text = unit_text
		
		Activate()
		' Pending window messages are processed first, so the form is active before redraw builds
		' the preview.
		Application.DoEvents()
		redraw()
		
		
		' A Transparent BackColor shows the parent, so zpb must be a child of pbox and cover its
		' whole client area.
		zpb.Parent = pbox 'Set parent of transparent control to our picturebox
		zpb.BackColor = Color.Transparent
		zpb.BorderStyle = System.Windows.Forms.BorderStyle.None
		zpb.Bounds = pbox.ClientRectangle
		
		_AddImage = bo_img
		zpb.Image = _AddImage
	End Sub
	
	Public Sub redraw()
		
		Dim bd As MGCPCB.BoardOutline
		Dim ext As MGCPCB.Extrema
		Dim x As Double
		Dim y As Double
		Dim template_current_units As Integer
		
		' These codes differ from the 2 to 5 design unit codes. An unmatched unit leaves the
		' Integer default of 0, which is the same as micrometres.
		Select Case pcbdoc.CurrentUnit
			Case MGCPCB.EPcbUnit.epcbUnitMils
				template_current_units = 1
			Case MGCPCB.EPcbUnit.epcbUnitInch
				template_current_units = 4
			Case MGCPCB.EPcbUnit.epcbUnitMM
				template_current_units = 2
			Case MGCPCB.EPcbUnit.epcbUnitUM
				template_current_units = 0
		End Select
		'get the outline
		bd = pcbdoc.BoardOutline
		ext = bd.Extrema

		' Extrema are read in the design's current unit, so every size here uses that unit.
		bd_x_neg = ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
		bd_x_pos = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
		bd_y_neg = ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
		bd_y_pos = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)

		bd_x = bd_x_pos - bd_x_neg
		bd_y = bd_y_pos - bd_y_neg


		all_x_pos = ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
		all_x_neg = ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
		all_y_pos = ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)
		all_y_neg = ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)

		' The overall size starts at the bare board size and the overhangs start at zero, so
		' nothing carries over from an earlier redraw.
		all_x = bd_x
		all_y = bd_y

		overhang_l_width = 0
		overhang_r_width = 0
		overhang_t_width = 0
		overhang_b_width = 0

		draw_part_spacing_areas_around_board(0)
		draw_board_outline()
		get_contours()
		get_part_overhangs()

		' These are read after get_part_overhangs, so any change it makes to all_x or all_y sizes
		' the window.
		x = all_x
		y = all_y

		Debug.Print("x is " & x & " and y is " & y)
		Debug.Print("board x is " & ext.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) & " and board y is " & ext.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - ext.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent))

		resize_window(x, y, "redraw_bottom")

		get_board_image(1, 1)

		' bo_img is read only after get_board_image has run.
		_AddImage = bo_img
		zpb.Image = _AddImage

		draw_panel()
	End Sub
End Class
