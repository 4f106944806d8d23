' Event handlers for the shield-wall form fall into three groups. Command buttons call
' combine_shapes, delete_shield_objects, clear_mounting_holes, clear_shield_areas or doc.Save.
' Check boxes, combo boxes and mounting-hole text boxes copy their state into shared variables
' such as trace_removal, via_removal, the userlayer names and the mounting-hole clearances. Most
' label and input pairs show a help sentence in lbl_status while hovered. Hover help relies on one
' shared field, status: each MouseEnter saves the current status text there and each MouseLeave
' puts it back, so every leave must follow its own enter.
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses on the handlers below can bind to them; those
    ''' handlers fire only once a control instance is assigned to the field.
    ''' </summary>
    Private WithEvents txt_mtg_hole_to_conductive_area As TextBox
    Private WithEvents txt_mtg_hole_to_shield_metal As TextBox
    ''' <summary>
    ''' Backs selected_mtg_holes_only; its CheckedChanged handler is the only place in this file
    ''' that writes that variable.
    ''' </summary>
    Private WithEvents chk_selected_mtg_holes_only As CheckBox


    ''' <summary>
    ''' Only forwards to combine_shapes, which runs with whatever values the handlers in this file
    ''' have already stored.
    ''' </summary>
    Private Sub cmd_combine_shapes_Click(sender As Object, e As EventArgs) Handles cmd_combine_shapes.Click
        Call combine_shapes()
    End Sub


    ''' <summary>
    ''' Forwards to delete_shield_objects without a confirmation prompt.
    ''' </summary>
    Private Sub cmd_delete_shield_objects_Click(sender As Object, e As EventArgs) Handles cmd_delete_shield_objects.Click
        Call delete_shield_objects()
    End Sub


    ''' <summary>
    ''' Inverted flag: a checked box turns trace_removal off and colours the caption dark red, and
    ''' unchecking restores black and turns removal back on. The handler fires only on a change, so
    ''' trace_removal keeps whatever value it was given elsewhere until the box is first toggled.
    ''' </summary>
    Private Sub chk_disable_trace_removal_CheckedChanged(sender As Object, e As EventArgs) Handles chk_disable_trace_removal.CheckedChanged
        If chk_disable_trace_removal.Checked = True Then
            chk_disable_trace_removal.ForeColor = Color.DarkRed
            trace_removal = False
        Else
            chk_disable_trace_removal.ForeColor = Color.Black
            trace_removal = True
        End If

    End Sub


    ''' <summary>
    ''' Hover help pattern used by every MouseEnter in this file: save what lbl_status currently
    ''' shows into status, then replace it with help text. Saving first is what lets the paired
    ''' MouseLeave put back the earlier message instead of leaving help text behind.
    ''' </summary>
    Private Sub lbl_select_chassis_net_MouseEnter(sender As Object, e As EventArgs) Handles lbl_select_chassis_net.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select the board's chassis ground net from this drop-down list."
    End Sub

    ''' <summary>
    ''' Restores the text saved on enter. Because status is one field shared by all controls, the
    ''' restore is only right when each leave follows its own enter. Moving from the label straight
    ''' onto its combo box fires this leave first and then the combo's enter, so the chain still
    ''' holds.
    ''' </summary>
    Private Sub lbl_select_chassis_net_MouseLeave(sender As Object, e As EventArgs) Handles lbl_select_chassis_net.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The label and the combo share identical help, so either one explains the chassis net choice.
    ''' </summary>
    Private Sub cbo_select_chassis_net_MouseEnter(sender As Object, e As EventArgs) Handles cbo_select_chassis_net.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select the board's chassis ground net from this drop-down list."
    End Sub

    Private Sub cbo_select_chassis_net_MouseLeave(sender As Object, e As EventArgs) Handles cbo_select_chassis_net.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Help for the output userlayer; the chosen name is stored by the SelectedIndexChanged handler
    ''' further down, not here.
    ''' </summary>
    Private Sub lbl_rf_walls_output_userlayer_MouseEnter(sender As Object, e As EventArgs) Handles lbl_rf_walls_output_userlayer.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select a userlayer for RF walls to be drawn at actual size."
    End Sub

    Private Sub lbl_rf_walls_output_userlayer_MouseLeave(sender As Object, e As EventArgs) Handles lbl_rf_walls_output_userlayer.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Hovering never changes any setting; only lbl_status and status are touched.
    ''' </summary>
    Private Sub cbo_rf_walls_output_userlayer_MouseEnter(sender As Object, e As EventArgs) Handles cbo_rf_walls_output_userlayer.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select a userlayer for RF walls to be drawn at actual size."
    End Sub

    Private Sub cbo_rf_walls_output_userlayer_MouseLeave(sender As Object, e As EventArgs) Handles cbo_rf_walls_output_userlayer.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The help text states the input convention for this layer: lines become walls and circles
    ''' become boss positions, and their drawn width and diameter are ignored.
    ''' </summary>
    Private Sub lbl_internal_walls_source_MouseEnter(sender As Object, e As EventArgs) Handles lbl_internal_walls_source.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select a userlayer which has internal wall source objects. Lines for walls and circles for mounting hole bosses. Line width and circle diamter don't matter. Don't include any mounting hole circles that are too far away from walls to be connected to the walls."
    End Sub

    Private Sub lbl_internal_walls_source_MouseLeave(sender As Object, e As EventArgs) Handles lbl_internal_walls_source.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub cbo_internal_walls_source_MouseEnter(sender As Object, e As EventArgs) Handles cbo_internal_walls_source.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select a userlayer which has internal wall source objects. Lines for walls and circles for mounting hole bosses. Line width and circle diamter don't matter. Don't include any mounting hole circles that are too far away from walls to be connected to the walls."
    End Sub

    Private Sub cbo_internal_walls_source_MouseLeave(sender As Object, e As EventArgs) Handles cbo_internal_walls_source.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' External bosses come only from circles on this layer; the help notes that the outer walls
    ''' follow the board outline, so no wall lines are needed here.
    ''' </summary>
    Private Sub lbl_external_walls_boss_source_MouseEnter(sender As Object, e As EventArgs) Handles lbl_external_walls_boss_source.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select a userlayer which has external wall source objects. Only include circles that are close enough to the board outline to be connected to the outer walls.  No need to create or select outer wall objects - the board outline will be used for that."
    End Sub

    Private Sub lbl_external_walls_boss_source_MouseLeave(sender As Object, e As EventArgs) Handles lbl_external_walls_boss_source.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub cbo_external_walls_boss_source_MouseEnter(sender As Object, e As EventArgs) Handles cbo_external_walls_boss_source.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select a userlayer which has external wall source objects. Only include circles that are close enough to the board outline to be connected to the outer walls.  No need to create or select outer wall objects - the board outline will be used for that."
    End Sub

    Private Sub cbo_external_walls_boss_source_MouseLeave(sender As Object, e As EventArgs) Handles cbo_external_walls_boss_source.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Help for the keep-out layer: polygons on it mark areas that must stay free of all wall
    ''' objects.
    ''' </summary>
    Private Sub lbl_rf_walls_clear_userlayer_MouseEnter(sender As Object, e As EventArgs) Handles lbl_rf_walls_clear_userlayer.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select a userlayer which has polygons in areas to be completely free of all RF wall objects."
    End Sub

    Private Sub lbl_rf_walls_clear_userlayer_MouseLeave(sender As Object, e As EventArgs) Handles lbl_rf_walls_clear_userlayer.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Help appears on the combo as well as on its label; the combo's chosen name is copied by its
    ''' SelectedIndexChanged handler.
    ''' </summary>
    Private Sub cbo_rf_walls_clear_userlayer_MouseEnter(sender As Object, e As EventArgs) Handles cbo_rf_walls_clear_userlayer.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Select a userlayer which has polygons in areas to be completely free of all RF wall objects."
    End Sub

    Private Sub cbo_rf_walls_clear_userlayer_MouseLeave(sender As Object, e As EventArgs) Handles cbo_rf_walls_clear_userlayer.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub rb_shields_touch_MouseEnter(sender As Object, e As EventArgs) Handles rb_shields_touch.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Method: Shields will touch the board surface.  No cutouts will be made going through the board."
    End Sub

    Private Sub rb_shields_touch_MouseLeave(sender As Object, e As EventArgs) Handles rb_shields_touch.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' This through-board method is the one the cutout clearance, route clearance and solder mask
    ''' help texts further down refer to, since they all describe cutouts made in the board.
    ''' </summary>
    Private Sub rb_shields_go_through_MouseEnter(sender As Object, e As EventArgs) Handles rb_shields_go_through.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Method: Shields will go through cutouts in the board."
    End Sub

    Private Sub rb_shields_go_through_MouseLeave(sender As Object, e As EventArgs) Handles rb_shields_go_through.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' External thickness applies to walls along the board outline; the internal thickness under
    ''' lbl_wall_thickness is a separate value.
    ''' </summary>
    Private Sub lbl_wall_thickness_external_MouseEnter(sender As Object, e As EventArgs) Handles lbl_wall_thickness_external.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Thickness of shield walls that will be added around the board outline."
    End Sub

    Private Sub lbl_wall_thickness_external_MouseLeave(sender As Object, e As EventArgs) Handles lbl_wall_thickness_external.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The text box shows the same sentence as its label, so help appears whether the pointer rests
    ''' on the caption or on the input.
    ''' </summary>
    Private Sub txt_wall_thickness_ext_MouseEnter(sender As Object, e As EventArgs) Handles txt_wall_thickness_ext.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Thickness of shield walls that will be added around the board outline."
    End Sub

    Private Sub txt_wall_thickness_ext_MouseLeave(sender As Object, e As EventArgs) Handles txt_wall_thickness_ext.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Internal thickness help; both thickness pairs follow the same save-and-restore steps and
    ''' differ only in their text.
    ''' </summary>
    Private Sub lbl_wall_thickness_MouseEnter(sender As Object, e As EventArgs) Handles lbl_wall_thickness.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Thickness of shield walls in the internal areas of the board."
    End Sub

    Private Sub lbl_wall_thickness_MouseLeave(sender As Object, e As EventArgs) Handles lbl_wall_thickness.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub txt_wall_thickness_MouseEnter(sender As Object, e As EventArgs) Handles txt_wall_thickness.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Thickness of shield walls in the internal areas of the board."
    End Sub

    Private Sub txt_wall_thickness_MouseLeave(sender As Object, e As EventArgs) Handles txt_wall_thickness.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub lbl_wall_cutout_clearance_MouseEnter(sender As Object, e As EventArgs) Handles lbl_wall_cutout_clearance.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Clearance between the wall surface and the cutout in the board around it."
    End Sub

    Private Sub lbl_wall_cutout_clearance_MouseLeave(sender As Object, e As EventArgs) Handles lbl_wall_cutout_clearance.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Per the two method help texts, board cutouts exist only with the go-through method, so this
    ''' clearance describes that method.
    ''' </summary>
    Private Sub txt_wall_cutout_clearance_MouseEnter(sender As Object, e As EventArgs) Handles txt_wall_cutout_clearance.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Clearance between the wall surface and the cutout in the board around it."
    End Sub

    Private Sub txt_wall_cutout_clearance_MouseLeave(sender As Object, e As EventArgs) Handles txt_wall_cutout_clearance.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The label and the text box both show the route-clearance help; the Route Obstruct it names
    ''' is a separate setting from the solder mask pull-back in the next pair.
    ''' </summary>
    Private Sub lbl_cutout_to_route_clearance_MouseEnter(sender As Object, e As EventArgs) Handles lbl_cutout_to_route_clearance.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Clearance between the board cutouts and any copper features that are near them. A Route Obstruct will be placed at this distance from the cutouts."
    End Sub

    Private Sub lbl_cutout_to_route_clearance_MouseLeave(sender As Object, e As EventArgs) Handles lbl_cutout_to_route_clearance.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub txt_cutout_to_route_clearance_MouseEnter(sender As Object, e As EventArgs) Handles txt_cutout_to_route_clearance.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Clearance between the board cutouts and any copper features that are near them. A Route Obstruct will be placed at this distance from the cutouts."
    End Sub

    Private Sub txt_cutout_to_route_clearance_MouseLeave(sender As Object, e As EventArgs) Handles txt_cutout_to_route_clearance.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Solder mask pull-back is also measured from the cutouts, per its help, and is a separate
    ''' value from the route clearance above.
    ''' </summary>
    Private Sub lbl_cutout_to_sm_clearance_MouseEnter(sender As Object, e As EventArgs) Handles lbl_cutout_to_sm_clearance.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Clearance betweeen the board cutouts and Solder Mask. Solder Mask will be pulled back away from the board cutouts by this amount."
    End Sub

    Private Sub lbl_cutout_to_sm_clearance_MouseLeave(sender As Object, e As EventArgs) Handles lbl_cutout_to_sm_clearance.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub txt_cutout_to_sm_clearance_MouseEnter(sender As Object, e As EventArgs) Handles txt_cutout_to_sm_clearance.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Clearance betweeen the board cutouts and Solder Mask. Solder Mask will be pulled back away from the board cutouts by this amount."
    End Sub

    Private Sub txt_cutout_to_sm_clearance_MouseLeave(sender As Object, e As EventArgs) Handles txt_cutout_to_sm_clearance.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Boss size comes from this box, not from the drawn circles, which matches the internal-walls
    ''' help saying circle diameter does not matter.
    ''' </summary>
    Private Sub lbl_screw_mount_boss_diameter_MouseEnter(sender As Object, e As EventArgs) Handles lbl_screw_mount_boss_diameter.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Outer diameter of mounting hole screw bosses.  Circular shapes of this size will be added anywhere there are circles in the drawn input objects."
    End Sub

    Private Sub lbl_screw_mount_boss_diameter_MouseLeave(sender As Object, e As EventArgs) Handles lbl_screw_mount_boss_diameter.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Same boss-diameter help on the input box; per the help, the one diameter applies to every
    ''' circle in the drawn input objects.
    ''' </summary>
    Private Sub txt_screw_mount_boss_diameter_MouseEnter(sender As Object, e As EventArgs) Handles txt_screw_mount_boss_diameter.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Outer diameter of mounting hole screw bosses.  Circular shapes of this size will be added anywhere there are circles in the drawn input objects."
    End Sub

    Private Sub txt_screw_mount_boss_diameter_MouseLeave(sender As Object, e As EventArgs) Handles txt_screw_mount_boss_diameter.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub lbl_smoothing_factor_MouseEnter(sender As Object, e As EventArgs) Handles lbl_smoothing_factor.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Smoothing factor determines the size of the radii that connect all the shapes in the shield wall objects. The larger the number, the larger the radius will be."
    End Sub

    Private Sub lbl_smoothing_factor_MouseLeave(sender As Object, e As EventArgs) Handles lbl_smoothing_factor.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub txt_smoothing_factor_MouseEnter(sender As Object, e As EventArgs) Handles txt_smoothing_factor.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Smoothing factor determines the size of the radii that connect all the shapes in the shield wall objects. The larger the number, the larger the radius will be."
    End Sub

    Private Sub txt_smoothing_factor_MouseLeave(sender As Object, e As EventArgs) Handles txt_smoothing_factor.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Route border help; the offset runs inward, so a larger value puts the redrawn border further
    ''' from the board outline.
    ''' </summary>
    Private Sub lbl_route_border_offset_MouseEnter(sender As Object, e As EventArgs) Handles lbl_route_border_offset.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Clearance of the route border from the board outline.  The route border will be redrawn at this distance inward from the board outline."
    End Sub

    Private Sub lbl_route_border_offset_MouseLeave(sender As Object, e As EventArgs) Handles lbl_route_border_offset.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Hovering leaves the value in txt_route_border_offset untouched.
    ''' </summary>
    Private Sub txt_route_border_offset_MouseEnter(sender As Object, e As EventArgs) Handles txt_route_border_offset.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Clearance of the route border from the board outline.  The route border will be redrawn at this distance inward from the board outline."
    End Sub

    Private Sub txt_route_border_offset_MouseLeave(sender As Object, e As EventArgs) Handles txt_route_border_offset.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The top and bottom radio buttons describe the target layers; a side change is forwarded to
    ''' set_shield_side_mode by the CheckedChanged handler below.
    ''' </summary>
    Private Sub rb_top_shield_MouseEnter(sender As Object, e As EventArgs) Handles rb_top_shield.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Shield wall objects will be created on the top layer of the board."
    End Sub

    Private Sub rb_top_shield_MouseLeave(sender As Object, e As EventArgs) Handles rb_top_shield.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Bottom-side help; rb_bottom_shield also has a CheckedChanged handler lower down that calls
    ''' set_shield_side_mode.
    ''' </summary>
    Private Sub rb_bottom_shield_MouseEnter(sender As Object, e As EventArgs) Handles rb_bottom_shield.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Shield wall objects will be created on the bottom layer of the board."
    End Sub

    Private Sub rb_bottom_shield_MouseLeave(sender As Object, e As EventArgs) Handles rb_bottom_shield.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub rb_shield_both_sides_MouseEnter(sender As Object, e As EventArgs)
        status = lbl_status.Text
        lbl_status.Text = "Shield wall objects will be created on the top and bottom layers of the board."
    End Sub

    Private Sub rb_shield_both_sides_MouseLeave(sender As Object, e As EventArgs)
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The gate opening is the gap width, and the overall gate length includes the part that wraps
    ''' around that gap, so the two values describe the same gate.
    ''' </summary>
    Private Sub lbl_gate_opening_MouseEnter(sender As Object, e As EventArgs) Handles lbl_gate_opening.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Width of gate opening gaps in the shield walls."
    End Sub

    Private Sub lbl_gate_opening_MouseLeave(sender As Object, e As EventArgs) Handles lbl_gate_opening.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub txt_gate_opening_MouseEnter(sender As Object, e As EventArgs) Handles txt_gate_opening.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Width of gate opening gaps in the shield walls."
    End Sub

    Private Sub txt_gate_opening_MouseLeave(sender As Object, e As EventArgs) Handles txt_gate_opening.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub lbl_overall_gate_length_MouseEnter(sender As Object, e As EventArgs) Handles lbl_overall_gate_length.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Total length of the gate part including the part that wraps around the shield wall opening gap."
    End Sub

    Private Sub lbl_overall_gate_length_MouseLeave(sender As Object, e As EventArgs) Handles lbl_overall_gate_length.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Gate length hover on the input box; the two gate values are separate settings from the wall
    ''' thicknesses.
    ''' </summary>
    Private Sub txt_overall_gate_length_MouseEnter(sender As Object, e As EventArgs) Handles txt_overall_gate_length.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Total length of the gate part including the part that wraps around the shield wall opening gap."
    End Sub

    Private Sub txt_overall_gate_length_MouseLeave(sender As Object, e As EventArgs) Handles txt_overall_gate_length.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub lbl_remove_gates_MouseEnter(sender As Object, e As EventArgs) Handles lbl_remove_gates.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Create gaps in the source object lines at the proposed location of a gate."
    End Sub

    Private Sub lbl_remove_gates_MouseLeave(sender As Object, e As EventArgs) Handles lbl_remove_gates.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub cmd_remove_gates_MouseEnter(sender As Object, e As EventArgs) Handles cmd_remove_gates.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Create gaps in the source object lines at the proposed location of a gate."
    End Sub

    Private Sub cmd_remove_gates_MouseLeave(sender As Object, e As EventArgs) Handles cmd_remove_gates.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Bend radius sets the fillet size for the add-curves command, whose help rounds the joints
    ''' between straight polyline segments at this radius.
    ''' </summary>
    Private Sub lbl_wall_bend_radius_MouseEnter(sender As Object, e As EventArgs) Handles lbl_wall_bend_radius.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Size of bend radius to be added to corners in the shield wall source line objects."
    End Sub

    Private Sub lbl_wall_bend_radius_MouseLeave(sender As Object, e As EventArgs) Handles lbl_wall_bend_radius.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Bend radius applies to corners of the source line objects. The smoothing factor instead sets
    ''' the radii joining the finished wall shapes.
    ''' </summary>
    Private Sub txt_wall_bend_radius_MouseEnter(sender As Object, e As EventArgs) Handles txt_wall_bend_radius.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Size of bend radius to be added to corners in the shield wall source line objects."
    End Sub

    Private Sub txt_wall_bend_radius_MouseLeave(sender As Object, e As EventArgs) Handles txt_wall_bend_radius.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The add-curves label and button share help that ties the command to the Bend Radius value
    ''' above.
    ''' </summary>
    Private Sub lbl_add_curves_to_path_MouseEnter(sender As Object, e As EventArgs) Handles lbl_add_curves_to_path.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "This function adds fillet arcs to the joints of straight polyline segments, at the size specified by the Bend Radius."
    End Sub

    Private Sub lbl_add_curves_to_path_MouseLeave(sender As Object, e As EventArgs) Handles lbl_add_curves_to_path.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub cmd_add_curves_to_path_MouseEnter(sender As Object, e As EventArgs) Handles cmd_add_curves_to_path.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "This function adds fillet arcs to the joints of straight polyline segments, at the size specified by the Bend Radius."
    End Sub

    Private Sub cmd_add_curves_to_path_MouseLeave(sender As Object, e As EventArgs) Handles cmd_add_curves_to_path.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Per their help texts, save and restore are a pair: restore reads back the outline file that
    ''' save writes.
    ''' </summary>
    Private Sub lbl_save_board_outline_MouseEnter(sender As Object, e As EventArgs) Handles lbl_save_board_outline.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Saves board outline shape data to a file for possible later recreation of the borad outline."
    End Sub

    Private Sub lbl_save_board_outline_MouseLeave(sender As Object, e As EventArgs) Handles lbl_save_board_outline.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Hovering never writes the file.
    ''' </summary>
    Private Sub cmd_save_board_outline_MouseEnter(sender As Object, e As EventArgs) Handles cmd_save_board_outline.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Saves board outline shape data to a file for possible later recreation of the borad outline."
    End Sub

    Private Sub cmd_save_board_outline_MouseLeave(sender As Object, e As EventArgs) Handles cmd_save_board_outline.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub lbl_restore_board_outline_MouseEnter(sender As Object, e As EventArgs) Handles lbl_restore_board_outline.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Restore board outline to a previous condition from the saved board outline file. "
    End Sub

    Private Sub lbl_restore_board_outline_MouseLeave(sender As Object, e As EventArgs) Handles lbl_restore_board_outline.MouseLeave
        lbl_status.Text = status
    End Sub

    Private Sub cmd_restore_board_outline_MouseEnter(sender As Object, e As EventArgs) Handles cmd_restore_board_outline.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Restore board outline to a previous condition from the saved board outline file. "
    End Sub

    Private Sub cmd_restore_board_outline_MouseLeave(sender As Object, e As EventArgs) Handles cmd_restore_board_outline.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The help covers all previously created shield objects; the matching Click handler near the
    ''' top of the file calls delete_shield_objects.
    ''' </summary>
    Private Sub lbl_delete_shield_objects_MouseEnter(sender As Object, e As EventArgs) Handles lbl_delete_shield_objects.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Delete all previously created shield wall objects."
    End Sub

    Private Sub lbl_delete_shield_objects_MouseLeave(sender As Object, e As EventArgs) Handles lbl_delete_shield_objects.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Hover only; the deletion runs from cmd_delete_shield_objects_Click.
    ''' </summary>
    Private Sub cmd_delete_shield_objects_MouseEnter(sender As Object, e As EventArgs) Handles cmd_delete_shield_objects.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Delete all previously created shield wall objects."
    End Sub

    Private Sub cmd_delete_shield_objects_MouseLeave(sender As Object, e As EventArgs) Handles cmd_delete_shield_objects.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' The help explains the speed trade-off of the trace-removal toggle handled earlier in the
    ''' file.
    ''' </summary>
    Private Sub chk_disable_trace_removal_MouseEnter(sender As Object, e As EventArgs) Handles chk_disable_trace_removal.MouseEnter
        status = lbl_status.Text
        lbl_status.Text = "Disable the removal of traces from the shield wall shapes. Doing this makes the wall creation process much faster by removing the step that cycles through all the traces and then creates geometry to be removed from the shield walls."
    End Sub

    Private Sub chk_disable_trace_removal_MouseLeave(sender As Object, e As EventArgs) Handles chk_disable_trace_removal.MouseLeave
        lbl_status.Text = status
    End Sub

    ''' <summary>
    ''' Stores the combo's Text, which is the layer name, not its index. Only a selection change
    ''' copies it, so the shared variable keeps its earlier value until the user picks an item.
    ''' </summary>
    Private Sub cbo_rf_walls_clear_userlayer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_rf_walls_clear_userlayer.SelectedIndexChanged
        rf_walls_clear_userlayer = cbo_rf_walls_clear_userlayer.Text
    End Sub

    ''' <summary>
    ''' Extra keep-out layer combo; it copies into its own numbered variable by the same rule.
    ''' </summary>
    Private Sub cbo_rf_walls_clear_userlayer_1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_rf_walls_clear_userlayer_1.SelectedIndexChanged
        rf_walls_clear_userlayer_1 = cbo_rf_walls_clear_userlayer_1.Text
    End Sub

    ''' <summary>
    ''' Second numbered keep-out combo, with the same copy-on-selection rule.
    ''' </summary>
    Private Sub cbo_rf_walls_clear_userlayer_2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_rf_walls_clear_userlayer_2.SelectedIndexChanged
        rf_walls_clear_userlayer_2 = cbo_rf_walls_clear_userlayer_2.Text
    End Sub

    ''' <summary>
    ''' The output layer name is copied the same way; the hover handlers on this combo never write
    ''' it.
    ''' </summary>
    Private Sub cbo_rf_walls_output_userlayer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbo_rf_walls_output_userlayer.SelectedIndexChanged
        rf_walls_output_userlayer = cbo_rf_walls_output_userlayer.Text
    End Sub


    ''' <summary>
    ''' CheckedChanged fires both when this button becomes checked and when it becomes unchecked, so
    ''' a switch from bottom to top also reaches set_shield_side_mode here.
    ''' </summary>
    Private Sub rb_bottom_shield_CheckedChanged(sender As Object, e As EventArgs) Handles rb_bottom_shield.CheckedChanged
        Call set_shield_side_mode()
    End Sub

    Private Sub rb_shield_both_sides_CheckedChanged(sender As Object, e As EventArgs)
        Call set_shield_side_mode()
    End Sub

    ''' <summary>
    ''' Saves through the shared doc object immediately, with no prompt.
    ''' </summary>
    Private Sub cmd_save_pcb_Click(sender As Object, e As EventArgs) Handles cmd_save_pcb.Click
        doc.Save()
    End Sub

    ''' <summary>
    ''' Same inverted pattern as the trace toggle: checked means via_removal is False and the
    ''' caption turns dark red.
    ''' </summary>
    Private Sub chk_disable_via_removal_CheckedChanged(sender As Object, e As EventArgs) Handles chk_disable_via_removal.CheckedChanged
        If chk_disable_via_removal.Checked = True Then
            chk_disable_via_removal.ForeColor = Color.DarkRed
            via_removal = False
        Else
            chk_disable_via_removal.ForeColor = Color.Black
            via_removal = True
        End If
    End Sub

    ''' <summary>
    ''' Forwards to clear_mounting_holes, which runs with the clearances and the selected-only flag
    ''' as last stored by the handlers below.
    ''' </summary>
    Private Sub cmd_clear_mtg_holes_Click(sender As Object, e As EventArgs) Handles cmd_clear_mtg_holes.Click
        Call clear_mounting_holes()
    End Sub


    ''' <summary>
    ''' Forwards to clear_shield_areas with no confirmation.
    ''' </summary>
    Private Sub cmd_clear_all_shields_Click(sender As Object, e As EventArgs) Handles cmd_clear_all_shields.Click
        Call clear_shield_areas()
    End Sub


    ''' <summary>
    ''' Runs on every keystroke. A lone "." and an empty box return early, so typing ".5" is not
    ''' rejected at its first character and deleting all the text is allowed; in both cases
    ''' mtg_hole_to_conductive_area keeps its last accepted value.
    ''' </summary>
    Private Sub txt_mtg_hole_to_conductive_area_TextChanged(sender As Object, e As EventArgs) Handles txt_mtg_hole_to_conductive_area.TextChanged
        If txt_mtg_hole_to_conductive_area.Text = "." Then Exit Sub
        If txt_mtg_hole_to_conductive_area.Text = "" Then Exit Sub
        ' When verify_numeric_input returns anything but True, the box is cleared. That assignment
        ' raises TextChanged again, which stops at the empty-text check, so there is no loop.
        If verify_numeric_input(txt_mtg_hole_to_conductive_area) = True Then
            mtg_hole_to_conductive_area = txt_mtg_hole_to_conductive_area.Text
        Else
            ' The shared value is not reset: after "0.25" is accepted, a rejected edit leaves an
            ' empty box while mtg_hole_to_conductive_area still holds 0.25.
            txt_mtg_hole_to_conductive_area.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Same keystroke rules as the conductive-area box, but this one writes
    ''' mtg_hole_to_shield_metal.
    ''' </summary>
    Private Sub txt_mtg_hole_to_shield_metal_TextChanged(sender As Object, e As EventArgs) Handles txt_mtg_hole_to_shield_metal.TextChanged
        If txt_mtg_hole_to_shield_metal.Text = "." Then Exit Sub
        If txt_mtg_hole_to_shield_metal.Text = "" Then Exit Sub
        If verify_numeric_input(txt_mtg_hole_to_shield_metal) = True Then
            mtg_hole_to_shield_metal = txt_mtg_hole_to_shield_metal.Text
        Else
            ' Empty text here does not reset mtg_hole_to_shield_metal either.
            txt_mtg_hole_to_shield_metal.Text = ""
        End If
    End Sub


    ''' <summary>
    ''' Copies Checked into selected_mtg_holes_only on each change; before the first toggle the
    ''' variable holds whatever value it already had.
    ''' </summary>
    Private Sub chk_selected_mtg_holes_only_CheckedChanged(sender As Object, e As EventArgs) Handles chk_selected_mtg_holes_only.CheckedChanged
        If chk_selected_mtg_holes_only.Checked = True Then
            selected_mtg_holes_only = True
        Else
            selected_mtg_holes_only = False
        End If
    End Sub
End Class
