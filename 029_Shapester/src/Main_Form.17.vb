' Event handlers for the main form route each button click into a document-editing routine and
' copy each check box, radio button and text box into a shared field. Most edit buttons follow one
' pattern: clear Automation_Module.proceed where it is used, start a document transaction with DRC
' mode none, run the routine, reselect the last objects when keep_selection is set, and end the
' transaction with True. If anything throws, the transaction is ended with False and the exception
' is swallowed. The other routines read shared fields such as keep_selection, bury_pins, fixlock,
' chamfer_dist and oversize, which these handlers keep equal to the controls. The txt_info handler
' resizes that box to fit its text and shifts the other controls down from baseline positions held
' in control_heights.
#Region "Imports"
Imports System.Math
Imports System.Drawing.Drawing2D.GraphicsPath
Imports System.Drawing.Drawing2D
Imports System.Drawing.Drawing2D.GraphicsPathIterator
Imports System.Runtime.InteropServices
#End Region

Partial Public Class Main_Form
    Inherits Form

#Region "Gut Planes"



    ''' <summary>
    ''' Clears the plane under pads inside one transaction. If TransactionStart returns False,
    ''' nothing runs and proceed is simply restored. The reselect runs inside the transaction,
    ''' before the commit.
    ''' </summary>
    Public Sub Cmd_add_plane_clearance_under_padsClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd_add_plane_clearance_under_pads.Click
        Automation_Module.proceed = False
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call clear_plane_under_pads()
                If keep_selection = True Then Call reselect_last()
                Call doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' Ends the transaction with False instead of True, so a failed edit is not committed
            ' as successful; no message is shown.
            Call doc.TransactionEnd(False)
        End Try
        Automation_Module.proceed = True
    End Sub



#End Region

#Region "Commonly Used Subs"
    Public Sub Chk_topmostCheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_topmost.CheckedChanged
        If chk_topmost.Checked = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
    End Sub

    ''' <summary>
    ''' Same transaction pattern as the pad-clearance button, applied to solder-mask clearance built
    ''' from contours.
    ''' </summary>
    Private Sub cmd_make_sm_clearance_from_contour_Click(sender As System.Object, e As System.EventArgs) Handles cmd_make_sm_clearance_from_contour.Click
        Automation_Module.proceed = False
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call make_sm_clearance_from_contours()
                If keep_selection = True Then Call reselect_last()
                Call doc.TransactionEnd(True)
            End If

        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try
        Dim done_checking As Boolean = True
        Debug.Print("1")
        Automation_Module.proceed = True
    End Sub


    ''' <summary>
    ''' Keeps the shared field sm_top equal to the check box; sm_bottom below does the same for the
    ''' bottom side.
    ''' </summary>
    Private Sub chk_sm_top_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_sm_top.CheckedChanged
        If chk_sm_top.Checked Then
            sm_top = True
        Else
            sm_top = False
        End If
    End Sub
    Private Sub chk_sm_bottom_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_sm_bottom.CheckedChanged
        If chk_sm_bottom.Checked Then
            sm_bottom = True
        Else
            sm_bottom = False
        End If
    End Sub


    Private Sub cmd_reselect_last_Click(sender As System.Object, e As System.EventArgs) Handles cmd_reselect_last.Click
        Call reselect_last()
    End Sub


    ''' <summary>
    ''' Sends the host's Undo command, then optionally reselects. When bury_pins is set, it
    ''' reapplies thermal relief to every pin that is selected at that point. For example, with 3
    ''' selected pins, each pin in turn gets MakeThermallyRelieved and command 33672. All three are
    ''' then left selected, and the status reports the removed override.
    ''' </summary>
    Private Sub cmd_undo_Click(sender As System.Object, e As System.EventArgs) Handles cmd_undo.Click
        app.Gui.ProcessCommand("Undo", True)
        If keep_selection = True Then Call reselect_last()
        If bury_pins = True Then
            Dim pin As MGCPCB.Pin
            ' Read after the reselect at 85, so when keep_selection is on this is the reselected
            ' set; the collection is also kept in selected_pins.
            Dim pins_2 As MGCPCB.Pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
            selected_pins = pins_2
            ' Clearing the selection first means the command at 96 runs with only the first pin
            ' selected. Later pins are added to the selection without earlier ones being cleared.
            For Each pin In pins_2
                pin.Selected = False
            Next pin
            For Each pin In pins_2
                Call pin.MakeThermallyRelieved()
                pin.Selected = True
                app.Gui.ProcessCommand(33672, True)
            Next pin
            ' Makes sure every pin in the collection ends up selected.
            For Each pin In pins_2
                pin.Selected = True
            Next pin
            ' A zero count means bury_pins was on but no pins were selected, so the plain message
            ' is shown.
            If pins_2.Count > 0 Then
                lbl_status.Text = "Undo complete.  Pin thermal tie override removed."
            Else
                lbl_status.Text = "Undo complete."
            End If
        Else
            lbl_status.Text = "Undo complete."
        End If

        ' Pumps pending messages so the new status text is painted straight away.
        Application.DoEvents()

    End Sub

    Private Sub chk_keep_selection_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_keep_selection.CheckedChanged
        If chk_keep_selection.Checked Then
            keep_selection = True
        Else
            keep_selection = False
        End If
    End Sub

    Private Sub chk_bury_pins_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_bury_pins.CheckedChanged
        If chk_bury_pins.Checked Then
            bury_pins = True
        Else
            bury_pins = False
        End If
    End Sub


#End Region

#Region "Planes"

    ''' <summary>
    ''' Same transaction pattern, but no reselect step follows the toggle.
    ''' </summary>
    Private Sub cmd_toggle_convert_plane_area_Click(sender As System.Object, e As System.EventArgs) Handles cmd_toggle_convert_plane_area.Click

        proceed = False
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then

                Call toggle_convert_plane_area()

                Call doc.TransactionEnd(True)
            End If

        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try
        proceed = True

    End Sub

    Private Sub chk_enable_plane_selection_CheckedChanged(sender As Object, e As EventArgs) Handles chk_enable_plane_selection.CheckedChanged
        If chk_enable_plane_selection.Checked Then
            select_planes = True
        Else
            select_planes = False
        End If
    End Sub


#End Region

#Region "LayerPairs"
    Private Sub lbl_undo_Click(sender As Object, e As EventArgs) Handles lbl_undo.Click

    End Sub

#End Region



#Region "_Scripting_testing_"

    Private Sub cmd_report_selected_area_Click(sender As System.Object, e As System.EventArgs)
        Call report_area_of_selected_objects()
    End Sub
    ''' <summary>
    ''' fixlock is 3 when the lock box is checked, 2 when the fix box is checked and 0 when neither
    ''' is. The two boxes exclude each other. Checking lock sets 3, then unchecks fix, which fires
    ''' fix's handler. That handler takes its Else branch, sees lock checked and sets 3 again, so
    ''' the value stays consistent.
    ''' </summary>
    Private Sub chk_lock_created_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_lock_created.CheckedChanged
        If chk_lock_created.Checked Then
            fixlock = 3
            chk_fix_created.Checked = False
        Else
            If chk_fix_created.Checked Then
                fixlock = 2
            Else
                fixlock = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the lock handler: checking fix sets 2 and unchecks lock, whose handler then also
    ''' resolves to 2.
    ''' </summary>
    Private Sub chk_fix_created_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_fix_created.CheckedChanged
        If chk_fix_created.Checked Then
            fixlock = 2
            chk_lock_created.Checked = False
        Else
            If chk_lock_created.Checked Then
                fixlock = 3
            Else
                fixlock = 0
            End If
        End If
    End Sub

    Private Sub chk_make_planes_route_keepouts_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_make_planes_route_keepouts.CheckedChanged
        If chk_make_planes_route_keepouts.Checked Then
            shapes_routing_keepouts = True
        Else
            shapes_routing_keepouts = False
        End If
    End Sub
    ''' <summary>
    ''' TopMost is cleared so this form does not stay above the form being shown; the topmost check
    ''' box itself is left unchanged.
    ''' </summary>
    Private Sub cmd_auto_full_layer_sm_pad_clearance_Click(sender As System.Object, e As System.EventArgs) Handles cmd_auto_full_layer_sm_pad_clearance.Click
        Me.TopMost = False
        frm_full_layer_sm_clearance.Show()
    End Sub

    ''' <summary>
    ''' For each selected pin, maps its UniqueId through pin_idx to an index, then through
    ''' idx_neighbors to a list. It prints that list to debug output as, for example, "4, 7, 9" for
    ''' {4, 7, 9}. Pins missing from either dictionary are skipped silently.
    ''' </summary>
    Private Sub cmd_get_neighbors_Click(sender As System.Object, e As System.EventArgs)
        Dim pins As MGCPCB.Pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)
        Dim gnd_pin As MGCPCB.Pin
        Dim pin_ID As Integer
        Dim idx As Integer
        For Each gnd_pin In pins
            pin_ID = gnd_pin.UniqueId
            If pin_idx.ContainsKey(pin_ID) Then
                idx = pin_idx.Item(pin_ID)
                Debug.Print("idx is " & idx)
                If idx_neighbors.ContainsKey(idx) Then
                    Dim neighbors As List(Of Integer) = idx_neighbors.Item(idx)
                    ' Starts with the first entry so the loop can put a separator before each
                    ' later one.
                    Dim review As String = neighbors(0)
                    For i = 1 To neighbors.Count - 1
                        review = review & ", " & neighbors(i)
                    Next i
                    Debug.Print(review)

                End If
            End If
        Next gnd_pin
    End Sub

#End Region

#Region "Compute Min Radius"
    Private Sub cmd_compute_min_radius_Click(sender As System.Object, e As System.EventArgs) Handles cmd_compute_min_radius.Click
        frm_compute_min_radius.Show()
    End Sub
#End Region

#Region "Fill Space With Plane"
    ''' <summary>
    ''' The starter is called directly, with no transaction opened here.
    ''' </summary>
    Private Sub cmd_fill_space_with_plane_Click(sender As System.Object, e As System.EventArgs) Handles cmd_fill_space_with_plane.Click
        fill_space_with_plane_starter()
    End Sub

    Private Sub cbo_select_net_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbo_select_net.SelectedIndexChanged
        net_name = (cbo_select_net.Text)
    End Sub
    ''' <summary>
    ''' Only this radio button is wired, but it fires on both check and uncheck. Picking the other
    ''' button therefore unchecks this one and sets oversize_mode to 2.
    ''' </summary>
    Private Sub rb_ovs_mode_steps_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rb_ovs_mode_steps.CheckedChanged
        If rb_ovs_mode_steps.Checked = True Then
            oversize_mode = 1
        Else
            oversize_mode = 2
        End If
    End Sub

    ''' <summary>
    ''' The text is converted to oversize's type when focus leaves the box. For input such as "abc",
    ''' the conversion throws: the box and oversize are set to 0, bad_entry_counter is incremented
    ''' and the handler exits. A valid entry resets the counter to 0.
    ''' </summary>
    Private Sub txt_oversize_value_Leave(sender As System.Object, e As System.EventArgs) Handles txt_oversize_value.Leave
        Try
            oversize = (txt_oversize_value.Text)
        Catch ex As Exception
            txt_oversize_value.Text = 0
            oversize = 0
            bad_entry_counter += 1
            Exit Sub
        End Try
        bad_entry_counter = 0
    End Sub

#End Region

#Region "Clear SM Text and Lettering"
    Private Sub cmd_clear_sm_text_lettering_Click(sender As System.Object, e As System.EventArgs) Handles cmd_clear_sm_text_lettering.Click
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call clear_sm_text_lettering()
                Call doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try
    End Sub

    Private Sub cmd_get_selected_objects_Click(sender As System.Object, e As System.EventArgs) Handles cmd_get_selected_objects.Click
        Call get_selected(0)
    End Sub

    ''' <summary>
    ''' The conversion only checks the text; a bad entry resets the box to 0 and adds to
    ''' bad_entry_counter, which is shared with the oversize box. On the fourth consecutive bad
    ''' entry the counter passes 3, a message is shown and the counter restarts. A valid entry here
    ''' does not reset it.
    ''' </summary>
    Private Sub txt_conductive_shape_clearance_Leave(sender As System.Object, e As System.EventArgs) Handles txt_conductive_shape_clearance.Leave
        Dim value As Double
        Try
            value = txt_conductive_shape_clearance.Text
        Catch ex As Exception
            Dim result As DialogResult
            txt_conductive_shape_clearance.Text = 0
            bad_entry_counter += 1
            If bad_entry_counter > 3 Then
                result = MsgBox("Stop being a dipshit.")
                bad_entry_counter = 0
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Grows the box to one text-line height times its line count, with a floor of 45. For example,
    ''' with a 15-pixel line height, 5 lines give 75 and plus_h is 30. With 2 lines the result is
    ''' 30, so the height becomes 45 and plus_h is 0.
    ''' </summary>
    Private Sub txt_info_TextChanged(sender As Object, e As EventArgs) Handles txt_info.TextChanged
        Dim textFont As Font
        textFont = txt_info.Font
        Dim total_chars As Integer = txt_info.Text.Length
        ' GetLineFromCharIndex at the text length gives the zero-based index of the last line, so
        ' 1 is added to get the count.
        Dim lines As Integer = txt_info.GetLineFromCharIndex(total_chars) + 1
        txt_info.Height = TextRenderer.MeasureText(" ", textFont).Height * lines

        plus_h = txt_info.Height - 45

        If plus_h < 0 Then
            txt_info.Height = 45
            plus_h = 0
        End If

        ' The named controls fall into empty Case arms and stay put. Every other control is placed
        ' at its baseline top plus plus_h, so control_heights must hold an entry for each of their
        ' names.
        For Each c_1 As Control In Me.Controls
            Select Case c_1.Name
                Case "txt_info"
                Case "lbl_copy_objects"
                Case "cmd_get_selected_objects"
                Case "lbl_get_selected_objects"
                Case "cmd_quit"
                Case "chk_topmost"
                Case "TextBox5"
                Case Else
                    c_1.Top = control_heights.Item(c_1.Name) + plus_h
            End Select

        Next
        ' The form grows by the same amount from the baseline stored under "me".
        Me.Height = control_heights.Item("me") + plus_h

    End Sub

#End Region

    Private Sub Chk_select_entire_net_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chk_select_entire_net.CheckedChanged
        If chk_select_entire_net.Checked Then
            select_entire_net = True
        Else
            select_entire_net = False
        End If
        Debug.Print("select_entire_net is " & select_entire_net.ToString)
    End Sub

    ''' <summary>
    ''' Takes the point array of the selected user-layer graphics; as the loop overwrites points,
    ''' only the last one is kept. It marks the first point with a 0.5 circle and the label "1" on
    ''' layer "a22", then deletes the original. It redraws the graphic from the rotated points and
    ''' marks the new first point with "2", so the two labels show where the start point moved.
    ''' </summary>
    Private Sub Cmd_test_Click(sender As System.Object, e As System.EventArgs) Handles cmd_test.Click
        Dim ulg As MGCPCB.UserLayerGfx
        Dim points As Object
        Dim ul As MGCPCB.UserLayer = doc.FindUserLayer("a22")
        Dim ulgs As MGCPCB.UserLayerGfxs = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected, "*", True)
        For Each ulg In ulgs
            Dim geom As MGCPCB.Geometry = ulg.Geometry
            points = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Next ulg
        ' Row 0 holds X and row 1 holds Y, one column per point, so the upper bound of dimension 2
        ' plus 1 is the point count.
        Dim point_count As Integer = UBound(points, 2) + 1
        Dim gfx As Object
        gfx = app.Utility.CreateCircleXYR(points(0, 0), points(1, 0), 0.5)
        Dim ulg1 = doc.PutUserLayerGfx(ul, 0, 3, gfx, False, Nothing, doc.CurrentUnit)
        Dim uli As MGCPCB.UserLayerText = doc.PutUserLayerText("1", points(0, 0), points(1, 0), ul, 0.5)
        ' The message box pauses the run so the deletion can be seen before the redraw.
        ulg.Delete()
        MsgBox("ulg should be gone")

        points = rotate_pointsarray_backward(points)
        ulg = doc.PutUserLayerGfx(ul, 0, point_count, points, False, Nothing, doc.CurrentUnit)
        gfx = app.Utility.CreateCircleXYR(points(0, 0), points(1, 0), 0.5)
        ulg1 = doc.PutUserLayerGfx(ul, 0, 3, gfx, False, Nothing, doc.CurrentUnit)
        uli = doc.PutUserLayerText("2", points(0, 0), points(1, 0), ul, 0.5)
    End Sub

    Private Sub Cmd_board_outline_sm_clearance_Click(sender As System.Object, e As System.EventArgs) Handles cmd_board_outline_sm_clearance.Click
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call add_sm_clearance_to_board_outline()
                Call doc.TransactionEnd(True)
            End If

        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try

    End Sub

    ''' <summary>
    ''' The trim runs before and outside the transaction, and the transaction that follows has no
    ''' work inside it.
    ''' </summary>
    Private Sub cmd_trim_planes_to_route_border_Click(sender As System.Object, e As System.EventArgs) Handles cmd_trim_planes_to_route_border.Click
        Call trim_planes_to_route_border()
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try

    End Sub

    Private Sub tv_AfterSelect(sender As Object, e As TreeViewEventArgs)

    End Sub

    Private Sub chk_round_again_CheckedChanged(sender As Object, e As EventArgs) Handles chk_round_again.CheckedChanged

        Call evaluate_corner_mode()
    End Sub

    Private Sub chk_use_layers_CheckedChanged(sender As Object, e As EventArgs) Handles chk_use_layers.CheckedChanged

    End Sub

    Private Sub txt_oversize_value_TextChanged(sender As Object, e As EventArgs) Handles txt_oversize_value.TextChanged

    End Sub

    ''' <summary>
    ''' Bury and unbury call their routines directly, without a transaction in this handler.
    ''' </summary>
    Private Sub cmd_bury_pins_Click(sender As Object, e As EventArgs) Handles cmd_bury_pins.Click
        Call bury_selected_pins()
    End Sub

    Private Sub cmd_unbury_pins_Click(sender As Object, e As EventArgs) Handles cmd_unbury_pins.Click
        Call unbury_selected_pins()
    End Sub

    Private Sub cmd_make_plane_on_gnd_pins_Click(sender As Object, e As EventArgs) Handles cmd_make_plane_on_gnd_pins.Click
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call make_plane_on_gnd_pins()
                Call doc.TransactionEnd(True)
            End If

        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try

    End Sub

    Private Sub cmd_trim_plane_with_another_plane_Click(sender As Object, e As EventArgs) Handles cmd_trim_plane_with_another_plane.Click
        Call trim_plane_with_another_plane()
    End Sub

    Private Sub cmd_delete_sm_from_board_outline_Click(sender As Object, e As EventArgs) Handles cmd_delete_sm_from_board_outline.Click
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call delete_sm_from_board_outline()
                Call doc.TransactionEnd(True)
            End If

        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try
    End Sub

    Private Sub cmd_create_route_boarder_from_board_outline_Click(sender As Object, e As EventArgs) Handles cmd_create_route_boarder_from_board_outline.Click
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call create_route_boarder_by_offsetting_board_outline()
                Call doc.TransactionEnd(True)
            End If

        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try
    End Sub

    ''' <summary>
    ''' Lets a left click or drag jump the thumb to the pointer: value = x / width × (Maximum −
    ''' Minimum). For example, with a 200-pixel width, a 0–100 range and x = 50, the value is 25.
    ''' </summary>
    Private Sub tb_1_MouseDown(sender As Object, e As MouseEventArgs) Handles PadHugTrackBar.MouseDown, PadHugTrackBar.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Switch e.X for e.Y for a vertical TrackBar.
            Dim value As Double = Convert.ToDouble(e.X) /
      Convert.ToDouble(PadHugTrackBar.Width) * (PadHugTrackBar.Maximum - PadHugTrackBar.Minimum)

            ' Dragging past either end gives a value outside the range, and setting Value then
            ' throws; the empty Catch ignores it, so the thumb stays put.
            Try
                PadHugTrackBar.Value = Convert.ToInt32(value)

            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub Main_Form_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' Releases the mskeng reference when the form starts to close.
        mskeng = Nothing

    End Sub

    ''' <summary>
    ''' An invalid entry shows a message and empties the box, and chamfer_dist keeps its previous
    ''' value. An empty box also fails the Double conversion, so leaving it empty shows the message
    ''' again.
    ''' </summary>
    Private Sub txt_chamfer_distance_Leave(sender As Object, e As EventArgs) Handles txt_chamfer_distance.Leave
        Try
            Dim value As Double = txt_chamfer_distance.Text
            chamfer_dist = value
        Catch ex As Exception
            Dim result As DialogResult
            result = MsgBox("Whatever you put in the Chamfer Distance box is not valid.  Input a valid number then try again.")
            txt_chamfer_distance.Text = ""
        End Try
    End Sub

    Private Sub cmd_chamfer_corner_Click(sender As Object, e As EventArgs) Handles cmd_chamfer_corner.Click
        chamfer_corner_starter()
    End Sub

    Private Sub cmd_round_corner_Click(sender As Object, e As EventArgs) Handles cmd_round_corner.Click
        round_corner_starter()
    End Sub

    Private Sub lbl_fill_space_with_plane_Click(sender As Object, e As EventArgs) Handles lbl_fill_space_with_plane.Click

    End Sub

    Private Sub txt_conductive_shape_clearance_TextChanged(sender As Object, e As EventArgs) Handles txt_conductive_shape_clearance.TextChanged

    End Sub

    Private Sub lbl_conductive_shape_clearance_Click(sender As Object, e As EventArgs) Handles lbl_conductive_shape_clearance.Click

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub chk_do_entire_shape_CheckedChanged(sender As Object, e As EventArgs) Handles chk_do_entire_shape.CheckedChanged
        If chk_do_entire_shape.Checked Then
            do_entire_loop = True
        Else
            do_entire_loop = False
        End If
    End Sub

    Private Sub txt_chamfer_distance_TextChanged(sender As Object, e As EventArgs) Handles txt_chamfer_distance.TextChanged

    End Sub

    ''' <summary>
    ''' Writes the same chamfer_dist as the Chamfer Distance box, so whichever box was left last
    ''' sets the value.
    ''' </summary>
    Private Sub txt_corner_mode_chamfer_size_Leave(sender As Object, e As EventArgs) Handles txt_corner_mode_chamfer_size.Leave
        Try
            Dim value As Double = txt_corner_mode_chamfer_size.Text
            chamfer_dist = value
        Catch ex As Exception
            Dim result As DialogResult
            result = MsgBox("Whatever you put in the Chamfer Distance box is not valid.  Input a valid number then try again.")
            txt_corner_mode_chamfer_size.Text = ""
        End Try
    End Sub

    ''' <summary>
    ''' Clears both sets of motion graphics, in this order.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Call ClearMotionGraphics()
        Call ClearMotionGraphics0()

    End Sub

    ''' <summary>
    ''' Same transaction pattern around creating the net-zero conductive shape; there is no reselect
    ''' step.
    ''' </summary>
    Private Sub cmd_make_conductive_shape_from_polygon_Click_1(sender As Object, e As EventArgs) Handles cmd_make_conductive_shape_from_polygon.Click
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call add_net_zero_shape()

                Call doc.TransactionEnd(True)
            End If

        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try

    End Sub

    Private Sub cmd_make_plane_shape_from_polygon_Click(sender As Object, e As EventArgs) Handles cmd_make_plane_shape_from_polygon.Click
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call make_plane_shape_from_draw_object_and_pin()

                Call doc.TransactionEnd(True)
            End If

        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try
    End Sub

    ''' <summary>
    ''' As with the route-border trim, the shape is made before the transaction, which then starts
    ''' and ends with nothing in it.
    ''' </summary>
    Private Sub cmd_make_perimeter_loop_plane_shape_Click(sender As Object, e As EventArgs) Handles cmd_make_perimeter_loop_plane_shape.Click
        Call make_perimeter_loop_plane_shape()
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                Call doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            Call doc.TransactionEnd(False)
        End Try
    End Sub

    Private Sub cmd_set_diameter_of_userlayer_circles_Click(sender As Object, e As EventArgs) Handles cmd_set_diameter_of_userlayer_circles.Click
        Call set_diameter_of_userlayer_Circles()

    End Sub
End Class
