' Collects the shield-wall, gate and clearance settings from the form and routes the form's
' buttons to routines kept in other modules, and clears space around mounting holes. Each
' TextChanged handler checks its box with verify_numeric_input and stores the text in a shared
' variable. If the input is invalid, the handler blanks the box instead. clear_mounting_holes
' builds hole outlines in a mask engine and copies them into a second mask. It grows each mask by
' its own clearance. It then cuts the first mask's shapes out of conductive areas inside a
' transaction, and cuts the second mask's shapes out of wall graphics on the walls output user
' layer and its "_2" companion.
#Region "Imports"

Imports Microsoft.VisualBasic.ControlChars
Imports System.Math

Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Imports add_shield_walls.mod_public_items
Imports add_shield_walls.Automation_Module
Imports add_shield_walls.pcb_routines
Imports add_shield_walls.Database_ops
Imports LogicNP.CryptoLicensing
Imports System.Data.OleDb
Imports System.ComponentModel
#End Region  'Imports

Partial Public Class Main_Form
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	Private WithEvents chk_sm_board_outine As System.Windows.Forms.CheckBox
	Private WithEvents txt_route_border_offset As System.Windows.Forms.TextBox
	Private WithEvents txt_overall_gate_length As System.Windows.Forms.TextBox
	Private WithEvents txt_smoothing_factor As System.Windows.Forms.TextBox
	Private WithEvents txt_gate_opening As System.Windows.Forms.TextBox
	Private WithEvents txt_wall_bend_radius As System.Windows.Forms.TextBox
	Private WithEvents txt_cutout_to_route_clearance As System.Windows.Forms.TextBox
	Private WithEvents txt_wall_thickness As System.Windows.Forms.TextBox
	Private WithEvents txt_wall_cutout_clearance As System.Windows.Forms.TextBox
	Private WithEvents txt_wall_thickness_ext As System.Windows.Forms.TextBox
	Private WithEvents txt_mousehole_clearance As System.Windows.Forms.TextBox

#End Region  ' Windows Form Designer generated code

#Region "     Events and main initialization routines"
	Public Sub Txt_wall_bend_radiusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_wall_bend_radius.TextChanged
		' A lone "." or empty text is ignored so that a partly typed number such as ".5" is not
		' rejected mid-entry. The shared variable keeps its previous value until the box holds a
		' valid number.
		If txt_wall_bend_radius.Text = "." Then
			Exit Sub
		End If
		If txt_wall_bend_radius.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_wall_bend_radius) = True Then
			' The text is assigned directly, so the type of bend_radius governs how the string
			' becomes a number.
			bend_radius = txt_wall_bend_radius.Text
		Else
			' Blanking the box raises TextChanged again. That second call stops at the empty-text
			' check, so there is no loop.
			txt_wall_bend_radius.Text = ""
		End If
	End Sub

	Public Sub Cmd_remove_gatesClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmd_remove_gates.Click
		remove_gates()
	End Sub


	Public Sub Txt_gate_openingTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_gate_opening.TextChanged
		If txt_gate_opening.Text = "." Then
			Exit Sub
		End If
		If txt_gate_opening.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_gate_opening) = True Then
			' This follows the same pattern as the bend radius box. A lone "." or an empty box
			' leaves gate_opening unchanged.
			gate_opening = txt_gate_opening.Text
		Else
			txt_gate_opening.Text = ""
		End If
	End Sub


	Private Sub txt_wall_thickness_ext_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_wall_thickness_ext.TextChanged
		If txt_wall_thickness_ext.Text = "." Then
			Exit Sub
		End If
		If txt_wall_thickness_ext.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_wall_thickness_ext) = True Then
			wall_thickness_ext = txt_wall_thickness_ext.Text
		Else
			txt_wall_thickness_ext.Text = ""
		End If

	End Sub
	Public Sub Txt_wall_thicknessTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_wall_thickness.TextChanged
		If txt_wall_thickness.Text = "." Then
			Exit Sub
		End If
		If txt_wall_thickness.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_wall_thickness) = True Then
			wall_thickness = txt_wall_thickness.Text
		Else
			txt_wall_thickness.Text = ""
		End If
	End Sub


	Public Sub Txt_smoothing_factorTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_smoothing_factor.TextChanged
		' Unlike most of the other boxes, a lone "." is blanked here rather than skipped, so a
		' value cannot be started with a decimal point. The blanking re-enters the handler and
		' then exits at the empty check.
		If txt_smoothing_factor.Text = "." Then
			txt_smoothing_factor.Text = ""
		End If
		If txt_smoothing_factor.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_smoothing_factor) = True Then
			smoothing_factor = txt_smoothing_factor.Text
		Else
			txt_smoothing_factor.Text = ""
		End If

	End Sub

	Public Sub txt_mousehole_clearanceTextChanged(sender As Object, e As EventArgs) Handles txt_mousehole_clearance.TextChanged
		' A lone "." is blanked here, the same as in the smoothing factor box.
		If txt_mousehole_clearance.Text = "." Then
			txt_mousehole_clearance.Text = ""
		End If
		If txt_mousehole_clearance.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_mousehole_clearance) = True Then
			mousehole_clearance = txt_mousehole_clearance.Text
		Else
			txt_mousehole_clearance.Text = ""
		End If
	End Sub


	Public Sub Txt_overall_gate_lengthTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_overall_gate_length.TextChanged
		If txt_overall_gate_length.Text = "." Then
			Exit Sub
		End If
		If txt_overall_gate_length.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_overall_gate_length) = True Then
			overall_gate_length = txt_overall_gate_length.Text
		Else
			txt_overall_gate_length.Text = ""
		End If
	End Sub

	Public Sub Txt_route_border_offsetTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_route_border_offset.TextChanged
		If txt_route_border_offset.Text = "." Then
			Exit Sub
		End If
		If txt_route_border_offset.Text = "" Then
			Exit Sub
		End If

		If verify_numeric_input(txt_route_border_offset) = True Then
			route_border_offset = txt_route_border_offset.Text
		Else
			txt_route_border_offset.Text = ""
		End If

	End Sub

	Public Sub Txt_wall_cutout_clearanceTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_wall_cutout_clearance.TextChanged
		If txt_wall_cutout_clearance.Text = "." Then
			Exit Sub
		End If
		If txt_wall_cutout_clearance.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_wall_cutout_clearance) = True Then
			cutout_clearance = txt_wall_cutout_clearance.Text
		Else
			txt_wall_cutout_clearance.Text = ""
		End If

	End Sub

	Public Sub Txt_cutout_to_route_clearanceTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_cutout_to_route_clearance.TextChanged
		If txt_cutout_to_route_clearance.Text = "." Then
			Exit Sub
		End If
		If txt_cutout_to_route_clearance.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_cutout_to_route_clearance) = True Then
			route_clearance = txt_cutout_to_route_clearance.Text
		Else
			txt_cutout_to_route_clearance.Text = ""
		End If
	End Sub

	Public Sub Txt_cutout_to_sm_clearanceTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Txt_cutout_to_sm_clearance.TextChanged
		If txt_cutout_to_sm_clearance.Text = "." Then
			Exit Sub
		End If
		If txt_cutout_to_sm_clearance.Text = "" Then
			Exit Sub
		End If
		If verify_numeric_input(txt_cutout_to_sm_clearance) = True Then
			soldermask_clearance = txt_cutout_to_sm_clearance.Text
		Else
			txt_cutout_to_sm_clearance.Text = ""
		End If
	End Sub

	Public Sub Chk_sm_board_outineCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_sm_board_outine.CheckedChanged
		' bo_sm_clearance always mirrors the checkbox state, whichever way it changes.
		If chk_sm_board_outine.Checked = True Then
			bo_sm_clearance = True
		Else
			bo_sm_clearance = False
		End If
	End Sub

	Public Sub Cmd_save_board_outlineClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmd_save_board_outline.Click
		save_board_outline()
	End Sub

	Public Sub Cmd_restore_board_outlineClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmd_restore_board_outline.Click
		restore_board_outline()
	End Sub

	Private Sub rb_shields_go_through_CheckedChanged(sender As Object, e As EventArgs) Handles rb_shields_go_through.CheckedChanged
		set_shield_mode()
	End Sub

	Private Sub rb_top_shield_CheckedChanged(sender As Object, e As EventArgs) Handles rb_top_shield.CheckedChanged
		set_shield_side_mode()
	End Sub

	Private Sub cmd_test_Click(sender As Object, e As EventArgs)
		test_draw_sharp_corner()
	End Sub

#End Region  'Events and main initialization routines



	Private Sub cmd_add_touch_shields_to_board_outline_Click(sender As Object, e As EventArgs) Handles cmd_add_touch_shields_to_board_outline.Click
		' The save is optional. DoEvents lets the status label repaint before the blocking save
		' starts.
		If MessageBox.Show(Me, "Do you want to save the PCB?", "Save?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
			lbl_status.Text = "Saving PCB . . ."
			System.Windows.Forms.Application.DoEvents()
			doc.Save()
		End If

		' Walls are added whether or not the user chose to save.
		add_wall_for_shield_around_board_outline()
	End Sub


	''' <summary>
	'''  Clears the wall space for the mounting holes.
	''' </summary>
	Public Sub clear_mounting_holes()
		Dim mtg_holes As MountingHoles
		Dim mtg_hole As MountingHole
		Dim hole As Hole
		Dim holes As Holes
		Dim hole_geometries As Geometries
		Dim hole_geometry As Geometry
		Dim locs As Object

		Dim line_width As Double

		Dim x, y As Double
		Dim hole_dia As Double
		Dim num_verts As Integer

		Dim pick_xmin, pick_ymin, pick_xmax, pick_ymax, pick_eng_offset As Double
		Dim objs As Object
		Dim obj As Object
		Dim conarea As ConductiveArea

		Dim ug As UserLayerGfxs
		Dim ug_gfx As UserLayerGfx
		Dim ug_layer As UserLayer

		Dim mskshp As Shape

		Try
			' The unversioned ProgID is tried first, then one suffixed with prog_id. If both fail,
			' the first error is reported and End terminates the whole application. Setting a 10nm
			' resolution and the document's unit lets coordinates passed as emeUnitCurrent match
			' the document's coordinates.
			mskeng = CreateObject("MGCPCBEngines.MaskEngine")
			mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit10nm
			mskeng.CurrentUnit = doc.CurrentUnit
		Catch ex As Exception
			Try
				mskeng = CreateObject("MGCPCBEngines.MaskEngine." & prog_id.ToString)
				mskeng.Resolution = MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineResolutionUnit.emeResolutionUnit10nm
				mskeng.CurrentUnit = doc.CurrentUnit
			Catch ex1 As Exception
				mask_engine_error(ex.Message)
				End
			End Try

		End Try


		' Both masks start from the same hole outlines. mask_engine_1 is later cut from conductive
		' areas, and mask_engine_smclear from the wall artwork.
		Dim mask_engine_1 As Mask = mskeng.Masks.Add
		Dim mask_engine_smclear As Mask = mskeng.Masks.Add

		' Each clearance is applied by oversizing its mask. With a round oversize of 0.5, a 3.0
		' diameter hole circle becomes a 4.0 diameter region.
		Dim hole_clearance As Double = mtg_hole_to_conductive_area
		Dim s_m_clearance As Double = mtg_hole_to_shield_metal

		'' Get mounting holes!

		If selected_mtg_holes_only = True Then
			' When only selected holes are used and nothing is selected, both masks stay empty,
			' and no cutouts are made.
			mtg_holes = doc.MountingHoles(EPcbSelectionType.epcbSelectSelected)
		Else
			mtg_holes = doc.MountingHoles(EPcbSelectionType.epcbSelectAll)
		End If


		For Each mtg_hole In mtg_holes

			x = mtg_hole.PositionX(EPcbUnit.epcbUnitCurrent)
			y = mtg_hole.PositionY(EPcbUnit.epcbUnitCurrent)

			'' We want to oversize all holes, both racked and unracked

			holes = mtg_hole.Holes

			For Each hole In holes

				hole_dia = hole.Diameter(EPcbUnit.epcbUnitCurrent)
				' The circle is centred on the mounting hole's position with radius diameter/2.
				' locs holds one point per column, so UBound(locs, 2) + 1 is the vertex count; for
				' example, an upper bound of 35 gives 36 vertices.
				locs = app.Utility.CreateCircleXYR(x, y, hole_dia / 2)
				num_verts = UBound(locs, 2) + 1
				mask_engine_1.Shapes.AddByPointsArray(num_verts, locs, True, EMaskEngineUnit.emeUnitCurrent)

				hole_geometries = hole.Geometries

				For Each hole_geometry In hole_geometries
					locs = hole_geometry(EPcbUnit.epcbUnitCurrent)
					num_verts = UBound(locs, 2) + 1
					' Open geometries are added as paths stroked by their line width with round
					' ends. Closed geometries are added as filled outlines.
					If hole_geometry.IsClosed = False Then
						line_width = hole_geometry.LineWidth(EPcbUnit.epcbUnitCurrent)
						mask_engine_1.Shapes.AddByPath(num_verts, locs, line_width, True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
					Else
						mask_engine_1.Shapes.AddByPointsArray(num_verts, locs, True, EMaskEngineUnit.emeUnitCurrent)
					End If

				Next

			Next hole


		Next mtg_hole

		' The copy must be made before any oversize. Otherwise the wall mask would inherit the
		' conductive-area clearance in addition to its own.
		mask_engine_smclear.Shapes.AddByMask(mask_engine_1, True)
		mask_engine_1.Oversize(hole_clearance, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
		mask_engine_smclear.Oversize(s_m_clearance, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)

		''  Now clear the conductive areas around the mounting holes.
		'' These were pithy conductive areas that often resulted in the mask functions dropping the oversize barrier


		lbl_status.Text = "Clearing conductive areas"
		System.Windows.Forms.Application.DoEvents()
		' The transaction runs with DRC off. If it fails to start, conductive areas are left as
		' they are, but the wall graphics below are still cut.
		If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
			pb_status.Maximum = mask_engine_1.Shapes.Count
			pb_status.Step = 1
			For Each mskshp In mask_engine_1.Shapes
				' The pick window is centred on the shape's second point and reaches out in each
				' direction by that point's third-row value. For example, x=10, y=20 and a value
				' of 2 give a window from 8 to 12 in X and from 18 to 22 in Y.
				locs = mskshp(EMaskEngineUnit.emeUnitCurrent)
				x = locs(0, 1)
				y = locs(1, 1)
				pick_eng_offset = locs(2, 1)
				pick_xmin = x - pick_eng_offset
				pick_xmax = x + pick_eng_offset
				pick_ymin = y - pick_eng_offset
				pick_ymax = y + pick_eng_offset

				' Only conductor-layer graphics inside the window are returned.
				objs = doc.Pick(pick_xmin, pick_ymin, pick_xmax, pick_ymax, EPcbObjectClassType.epcbObjectClassConductorLayerGfx, Nothing, False, True, EPcbUnit.epcbUnitCurrent)

				For Each obj In objs

					' Only conductive-area geometries get a cutout, and each receives the whole
					' mask shape, not just the part inside the window.
					If obj.type2 = EPcbObjectType.epcbConductiveAreaGeometry Then
						conarea = obj
						Debug.Print("found conductive area on layer " & conarea.Layer & " and net: " & conarea.Net.Name)
						conarea.Geometry.PutCutout(locs, EPcbUnit.epcbUnitCurrent)
					End If

				Next obj

				' The progress bar's maximum was set to the shape count, so one step per shape
				' fills it exactly.
				pb_status.PerformStep()
			Next mskshp
			' The bar is reset only when the transaction started, because the maximum and steps
			' were set only in that case.
			pb_status.Value = 0
			doc.TransactionEnd(True)
		End If
		''  now clean up all the actual wall artwork so that plots of these layers show the clearance gaps

		lbl_status.Text = "Clearing Actual Wall Shapes"
		System.Windows.Forms.Application.DoEvents()

		' Every graphic on the output layer receives a cutout from every shape in
		' mask_engine_smclear. The work is graphics times shapes, and it runs outside any
		' transaction.
		ug = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, rf_walls_output_userlayer, False)

		For Each ug_gfx In ug
			For Each mskshp In mask_engine_smclear.Shapes
				locs = mskshp(EMaskEngineUnit.emeUnitCurrent)
				ug_gfx.Geometry.PutCutout(locs, EPcbUnit.epcbUnitCurrent)
			Next mskshp
		Next

		' This repeats the same cutouts on the companion layer, whose name is the output layer
		' name plus "_2".
		ug = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, rf_walls_output_userlayer & "_2", False)

		For Each ug_gfx In ug
			For Each mskshp In mask_engine_smclear.Shapes
				locs = mskshp(EMaskEngineUnit.emeUnitCurrent)
				ug_gfx.Geometry.PutCutout(locs, EPcbUnit.epcbUnitCurrent)
			Next mskshp
		Next

		lbl_status.Text = "Done clearing conductive areas"
		System.Windows.Forms.Application.DoEvents()

		' Clearing these references releases the mask engine objects once the cutouts are written.
		mask_engine_1 = Nothing
		mskeng = Nothing
	End Sub

End Class
