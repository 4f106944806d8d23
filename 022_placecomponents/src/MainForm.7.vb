' Reorders component groups on the PCB so that the net lines between each group and one chosen
' common part no longer cross. The collect routine fills comp_groups from the saved groups that
' contain selected components. One of the two ordering routines then runs, working on either
' pin-to-pin lines or trace lines. Each ordering routine first snapshots every group's side,
' center and orientation into dictionaries keyed by GroupName. It then swaps the start points of
' crossing lines together with the matching dictionary entries, and finally hands the dictionaries
' to move_component_groups, which moves, flips and rotates the real components inside one
' transaction.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds comp_groups from every saved group that holds at least one currently selected package
    ''' component, and refuses to continue unless at least two distinct groups are found.
    ''' </summary>
    Public Sub get_components_for_swapping_component_groups_by_net_connection()
        Dim selected_cgs As New List(Of comp_group)
        lbl_status.Text = "Collecting components for swapping by net connections . . ."
        Application.DoEvents()

        Dim comp_group As comp_group
        Dim comp_ref As String

        Dim group_refs As List(Of String)

        ' Only components that are selected, of package cell type, with any reference designator
        ' pattern, are considered.
        Dim comps As MGCPCB.Components = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        ' Each selected RefDes is compared against every ref of every saved group, so a component
        ' listed in several groups brings in all of them.
        For Each selected_comp As MGCPCB.Component In comps
            'add the component group of the selected component to the selected component groups
            comp_ref = selected_comp.RefDes

            For Each comp_group In saved_comp_groups
                group_refs = comp_group.Refs

                For Each group_comp_ref In group_refs
                    If group_comp_ref = comp_ref Then
                        ' Groups are de-duplicated by GroupName, so selecting three parts of the
                        ' same group still adds that group only once.
                        If Not does_comp_groups_contain_group(selected_cgs, comp_group.GroupName) Then
                            selected_cgs.Add(comp_group)
                        End If
                    End If
                Next
            Next
        Next

        'check to make sure that there are components to swap
        Select Case selected_cgs.Count
            Case 0
                MsgBox("None of the selected components are in an existing component group.  Create component groups before trying to swap them.")
            ' With exactly one group, its own components are selected so the user can see which
            ' group was found, and comp_groups is left unchanged.
            Case 1
                comp_group = selected_cgs(0)
                comps = comp_group.comps
                comps.Selected = True
                MsgBox("The selected components are the only ones in a component group. You need to create more component groups before trying to swap them.")
            ' Two or more groups: location data is refreshed while the components are still
            ' selected, and only afterwards is the selection cleared.
            Case Else
                'set location data for each comp_group
                update_component_group_location()

                'Deselect selected components
                comps.Selected = False

                'save component groups for swapping
                comp_groups = New List(Of comp_group)
                ' comp_groups is replaced by a fresh list rather than selected_cgs itself, so
                ' later edits to comp_groups do not affect this local list.
                For Each comp_group In selected_cgs
                    comp_groups.Add(comp_group)
                Next

                lbl_status.Text = "Done collecting components for swapping by net connections."
                Application.DoEvents()
        End Select
    End Sub

    ''' <summary>
    ''' Uses the pin-to-pin net lines of comp_groups and swaps groups until no group's first line
    ''' crosses another's, then moves the real components to match.
    ''' </summary>
    Public Sub pin_to_pin_continue_ordering_groups_after_pins_are_selected()
        Dim nets As MGCPCB.Nets
        Dim comps As MGCPCB.Components

        Dim swapped_comp_groups2 As New List(Of comp_group)
        Dim ln1, ln2 As Line
        Dim intersection As line_intersection
        Dim x1, y1, x2, y2 As Double

        Dim comp_group_sides1 As New Dictionary(Of String, Integer)
        Dim comp_group_orientations As New Dictionary(Of String, Double)
        Dim comp_group_pts As New Dictionary(Of String, Point2D)
        Dim comp_group_pt2 As Point2D

        Dim group_netlines As List(Of Line)

        lbl_status.Text = "Ordering Component Groups by Net Connections in progress . . ."
        Application.DoEvents()

        'Getting Input of all nets on selected components and setting unselected
        nets = PcbDocument.Nets(MGCPCB.EPcbSelectionType.epcbSelectSelected, False, "*")
        ' The selected nets are captured first and then deselected, so the later netline drawing
        ' is not mixed with the selection highlight.
        nets.Selected = False

        ' The snapshot holds each group's current side, center and orientation; swaps change only
        ' these dictionaries, and the board is touched only in move_component_groups.
        For Each comp_group As comp_group In comp_groups
            comp_group_pt2 = New Point2D(comp_group.CenterX, comp_group.CenterY)
            If comp_group.GroupName <> "" Then
                comp_group_pts.Add(comp_group.GroupName, comp_group_pt2)
                comp_group_sides1.Add(comp_group.GroupName, comp_group.Side)
                comp_group_orientations.Add(comp_group.GroupName, comp_group.orientation)
            End If
        Next

        'figure out which connection ref is common across all component groups. 
        'Hopefully, there is an satisfactory one. If more than one common connection, then 
        'we just need to make sure one is selected.
        Dim common_ref As String = get_common_ref(nets)

        ' This must run before the loop, because it fills pin_netlines for each group from the
        ' chosen common_ref.
        set_group_netlines_and_crossing_net(nets, common_ref, comp_groups)

        ' A second list holding the same groups is used for the inner loop, so the inner
        ' enumeration is separate from the outer one over comp_groups.
        For Each comp_grp In comp_groups
            swapped_comp_groups2.Add(comp_grp)
        Next

        'order the component groups based on net connections
        pb_status.Maximum = comp_groups.Count
        ' Only the first line in each group's pin_netlines takes part in the crossing test.
        For Each comp_group As comp_group In comp_groups
            group_netlines = comp_group.pin_netlines
            ln1 = group_netlines(0)

redo_line_compare:
            For Each comp_group2 In swapped_comp_groups2
                Dim pin_netlines As List(Of Line)
                pin_netlines = comp_group2.pin_netlines
                ln2 = pin_netlines(0)

                ' Lines that share an endpoint are not treated as crossing, so nothing is swapped
                ' for them.
                If do_line_endpoints_meet(ln1, ln2) Then
                Else
                    intersection = line_intersection_with_line(ln1, ln2)

                    ' A status of 1 from line_intersection_with_line is treated as a real crossing
                    ' of the two lines.
                    If intersection.status = 1 Then

                        'colorize debug lines
                        ClearMotionGraphics()
                        mod_public_items.draw_motiongraphics_lines(ln1, ln2)
                        PcbDocument.ActiveView.MotionGfxDrawAnyUndrawn()

                        'swap line connecting points
                        x1 = ln1.StartX
                        y1 = ln1.StartY
                        x2 = ln2.StartX
                        y2 = ln2.StartY

                        ' Swapping start points uncrosses the pair. For example, (0,0)-(10,10) and
                        ' (0,10)-(10,0) cross, but after the swap they become (0,10)-(10,10) and
                        ' (0,0)-(10,0), which are parallel.
                        ln1.StartX = x2
                        ln1.StartY = y2
                        ln2.StartX = x1
                        ln2.StartY = y1

                        group_netlines(0) = ln1 'group 1 line
                        pin_netlines(0) = ln2 'group 2 line
                        comp_group.pin_netlines = group_netlines
                        comp_group2.pin_netlines = pin_netlines

                        'swap side, location and orientation of the two component groups
                        Dim cg1_side = comp_group_sides1(comp_group.GroupName)
                        Dim cg2_side = comp_group_sides1(comp_group2.GroupName)
                        ' The side, center and orientation entries of the two groups are exchanged
                        ' by name, so each group takes over the other's planned placement.
                        comp_group_sides1(comp_group.GroupName) = cg2_side
                        comp_group_sides1(comp_group2.GroupName) = cg1_side

                        Dim cg1_pt2 = comp_group_pts(comp_group.GroupName)
                        Dim cg2_pt2 = comp_group_pts(comp_group2.GroupName)
                        comp_group_pts(comp_group.GroupName) = cg2_pt2
                        comp_group_pts(comp_group2.GroupName) = cg1_pt2

                        Dim comp_group1_orientation2 = comp_group_orientations(comp_group.GroupName)
                        Dim comp_group2_orientation2 = comp_group_orientations(comp_group2.GroupName)
                        comp_group_orientations(comp_group.GroupName) = comp_group2_orientation2
                        comp_group_orientations(comp_group2.GroupName) = comp_group1_orientation2

                        ' After every swap the inner scan restarts from the first group, because
                        ' the new line for ln1 may now cross lines it was already checked against.
                        GoTo redo_line_compare

                    End If
                End If
            Next
            ' The progress bar steps once per outer group; its Maximum is set to the group count
            ' just before the loop.
            pb_status.PerformStep()
            Application.DoEvents()
        Next
        pb_status.Value = 0

        ' The dictionaries now hold the final side, center and orientation of each group, and
        ' move_component_groups applies them in one transaction.
        move_component_groups(comp_group_sides1, comp_group_orientations, comp_group_pts, comp_groups)

        'for new location to be seen even before netlines are shown
        For Each comp_grp In comp_groups
            ' The moved groups are selected and the selection is re-queried, so
            ' update_component_group_location runs with the same selection state used in the
            ' collect routine.
            comps = comp_grp.comps
            comps.Selected = True
        Next
        'and update again to include selected comp groups
        comps = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        'set location data for each comp_group
        update_component_group_location()

        'Deselect selected components
        comps.Selected = False

        ClearMotionGraphics()

        ' Reviewing is optional; the motion graphics are cleared in both cases before the routine
        ' ends.
        If MsgBox("Do you want to review the new connections to these component groups?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            draw_comp_group_netlines(nets, comp_groups, common_ref)

            'netlines should show up immediately when reviewing.
            MsgBox("Click OK to delete review netlines and continue." & vbNewLine & vbNewLine &
                   "Component group location data will be updated and saved.")

        End If

        ClearMotionGraphics()

        lbl_status.Text = "Ordering Component Groups by Net Connections is complete."
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Does the same kind of crossing removal as the pin-to-pin routine, but uses each group's
    ''' trace_netlines and skips groups that have none.
    ''' </summary>
    Public Sub trace_to_pin_continue_ordering_groups_after_pins_are_selected()
        Dim nets As MGCPCB.Nets
        Dim comps As MGCPCB.Components
        Dim group1_comp_grps As New List(Of comp_group)
        Dim group2_comp_grps As New List(Of comp_group)

        Dim intersection As line_intersection

        Dim x1, y1, x2, y2 As Double

        Dim comp_orientation As Double

        Dim netlines As List(Of Line)
        Dim trace_netline As Line
        Dim already_moved_userside As Integer

        Dim currswap_comp_grp_sides As New Dictionary(Of String, Integer)
        Dim currswap_comp_grp_orientations As New Dictionary(Of String, Double)
        Dim currswap_comp_grp_pts As New Dictionary(Of String, Point2D)
        Dim group1_side2 As Integer
        Dim group1_orientation2 As Double
        Dim group1_pts As Point2D

        ' connected_via_count is reset to zero at the start of every trace ordering run.
        connected_via_count = 0

        ' Both variables are set to the same comp_groups list, replacing the empty lists they were
        ' created with, so group 1 and group 2 iterate over the same groups.
        group1_comp_grps = comp_groups

        group2_comp_grps = comp_groups

        lbl_status.Text = "Ordering Component Groups by Trace Net Connections in progress . . ."
        Application.DoEvents()

        'save side, pts and orientation from before swapping component groups
        For Each group1_comp_grp As comp_group In group1_comp_grps
            ' Groups with an empty GroupName are left out of the snapshot dictionaries.
            group1_pts = New Point2D(group1_comp_grp.CenterX, group1_comp_grp.CenterY)
            If group1_comp_grp.GroupName <> "" Then
                currswap_comp_grp_pts.Add(group1_comp_grp.GroupName, group1_pts)
                currswap_comp_grp_sides.Add(group1_comp_grp.GroupName, group1_comp_grp.Side)
                currswap_comp_grp_orientations.Add(group1_comp_grp.GroupName, group1_comp_grp.orientation)
            End If
        Next

        'Getting Input of all nets on selected components and set unselected
        nets = PcbDocument.Nets(MGCPCB.EPcbSelectionType.epcbSelectSelected, False, "*")
        nets.Selected = False

        'figure out which connection ref is common across all component groups. 
        'Hopefully, there is an satisfactory one. If more than one common connection, then 
        'we just need to make sure one is selected.
        Dim common_ref As String = get_common_ref(nets)

        set_group_netlines_and_crossing_net(nets, common_ref, group1_comp_grps)

        ClearMotionGraphics()

        ' Every group's trace netlines are drawn as motion graphics, and the message box below
        ' holds them on screen until the user clicks OK.
        For Each group1_comp_grp As comp_group In group1_comp_grps
            If Not group1_comp_grp.trace_netlines Is Nothing Then
                Dim trace_lines = group1_comp_grp.trace_netlines
                For Each trace_line In trace_lines
                    draw_motiongraphics_line(trace_line)
                Next
            Else
                'do nothing
            End If
        Next

        MsgBox("Pause to review trace netlines")

        ClearMotionGraphics()

        'order the component groups based on net connections
        pb_status.Maximum = comp_groups.Count

        ' A group whose trace_netlines is Nothing has no net path back to its pin, so it is
        ' skipped as group 1 and, in the inner loop, as group 2.
        For Each group1_comp_grp As comp_group In group1_comp_grps
            netlines = group1_comp_grp.trace_netlines
            If netlines Is Nothing Then
                'do nothing, there is no net path back to the group 1 pin
            Else
                trace_netline = netlines(0)
redo_trace_compare:
                For Each group2_comp_grp In group2_comp_grps

                    Dim pin_netlines As List(Of Line)
                    pin_netlines = group2_comp_grp.trace_netlines

                    If pin_netlines Is Nothing Then
                        'no trace netline for this comp group
                    Else
                        Dim trace_netline2 As Line
                        trace_netline2 = pin_netlines(0)

                        ' When the two trace lines share an endpoint, the whole comparison for
                        ' this group 1 ends and jumps to the next outer item, so the progress bar
                        ' is not stepped for it.
                        If do_line_endpoints_meet(trace_netline, trace_netline2) Then
                            GoTo next_group1_comp_grp
                        Else
                            intersection = line_intersection_with_line(trace_netline, trace_netline2)

                            ' As in the pin-to-pin routine, status 1 counts as a crossing and
                            ' triggers a swap of the start points.
                            If intersection.status = 1 Then 'lines do intersect

                                'colorize debug lines
                                ClearMotionGraphics()
                                mod_public_items.draw_motiongraphics_lines(trace_netline, trace_netline2)
                                PcbDocument.ActiveView.MotionGfxDrawAnyUndrawn()

                                'reroute line connecting points
                                x1 = trace_netline.StartX
                                y1 = trace_netline.StartY
                                x2 = trace_netline2.StartX
                                y2 = trace_netline2.StartY

                                ' The start points of the two trace lines are exchanged in the
                                ' same way as in the pin-to-pin case, and both lines are written
                                ' back into their groups' trace_netlines.
                                trace_netline.StartX = x2
                                trace_netline.StartY = y2
                                trace_netline2.StartX = x1
                                trace_netline2.StartY = y1

                                'save netlines
                                netlines(0) = trace_netline
                                pin_netlines(0) = trace_netline2
                                group1_comp_grp.trace_netlines = netlines
                                group2_comp_grp.trace_netlines = pin_netlines

                                'swap side, pts and orientation of group 1 and group 2
                                group1_side2 = currswap_comp_grp_sides.Item(group1_comp_grp.GroupName)
                                already_moved_userside = currswap_comp_grp_sides.Item(group2_comp_grp.GroupName)

                                group1_pts = currswap_comp_grp_pts.Item(group1_comp_grp.GroupName)
                                Dim comp_group2_pts As Point2D
                                comp_group2_pts = currswap_comp_grp_pts.Item(group2_comp_grp.GroupName)

                                'now change group orientation for next pass
                                group1_orientation2 = currswap_comp_grp_orientations(group1_comp_grp.GroupName)
                                comp_orientation = currswap_comp_grp_orientations.Item(group2_comp_grp.GroupName)

                                ' The two groups' side, center and orientation entries in the
                                ' currswap dictionaries are exchanged, and these values are later
                                ' passed to move_component_groups.
                                currswap_comp_grp_sides.Item(group1_comp_grp.GroupName) = already_moved_userside
                                currswap_comp_grp_sides.Item(group2_comp_grp.GroupName) = group1_side2

                                currswap_comp_grp_pts.Item(group1_comp_grp.GroupName) = comp_group2_pts
                                currswap_comp_grp_pts.Item(group2_comp_grp.GroupName) = group1_pts

                                currswap_comp_grp_orientations.Item(group1_comp_grp.GroupName) = comp_orientation
                                currswap_comp_grp_orientations.Item(group2_comp_grp.GroupName) = group1_orientation2

                                ' The inner scan restarts from the first group 2, because the
                                ' moved start point may create a new crossing with a group already
                                ' passed.
                                GoTo redo_trace_compare

                            Else
                                'do nothing, lines don't intersect
                            End If
                        End If
                    End If
                Next
                pb_status.PerformStep()
                Application.DoEvents()
            End If
' This label is the target of the shared-endpoint jump, placed so that the outer For Each simply
' moves on to the next group.
next_group1_comp_grp:
        Next
        pb_status.Value = 0

        'Select and move comp groups
        move_component_groups(currswap_comp_grp_sides, currswap_comp_grp_orientations, currswap_comp_grp_pts, group1_comp_grps)

        'for new location to be seen even before netlines are shown
        For Each group1_comp_grp As comp_group In group1_comp_grps
            comps = group1_comp_grp.comps
            comps.Selected = True
        Next
        'and update again to include selected comp groups
        comps = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        'set location data for each comp_group
        update_component_group_location()

        'Deselect selected components
        comps.Selected = False

        ClearMotionGraphics()

        If MsgBox("Do you want to review the new connections to these component groups?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            draw_comp_group_netlines(nets, comp_groups, common_ref)

            'netlines should show up immediately when reviewing.
            MsgBox("Click OK to delete review netlines and continue." & vbNewLine & vbNewLine &
                   "Component group location data will be updated and saved.")

        End If

        ClearMotionGraphics()

        lbl_status.Text = "Ordering Component Groups by Net Connections is complete."
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fills crossing_net for each group and rebuilds both its pin-to-pin and trace-to-pin lines
    ''' against common_ref, for every net in nets that the group lists.
    ''' </summary>
    Public Sub set_group_netlines_and_crossing_net(nets As MGCPCB.Nets, common_ref As String, cgs As List(Of comp_group))
        ' setting trace netlines
        ' this sub is called from pin to pin and
        ' pin to trace swapping routines.
        Dim nets_cgs As List(Of String)
        For Each net As MGCPCB.Net In nets 'nets is all nets on all comp group refs
            For Each cg In cgs
                nets_cgs = cg.Nets
                If nets_cgs.Contains(net.Name) Then
                    ' When a group lists several of the nets, crossing_net is overwritten on each
                    ' match, so it ends up with the last matching net in the order of nets.
                    cg.crossing_net = net.Name
                    cg.set_pin_to_pin_net_lines(common_ref)
                    cg.set_trace_to_pin_netlines(common_ref)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Chooses the reference designator with the most pins across all given nets, and asks the user
    ''' to pick one when several tie for the highest count.
    ''' </summary>
    Public Function get_common_ref(nets As MGCPCB.Nets) As String
        Dim refs As New Dictionary(Of String, Integer)
        Dim ref_item As KeyValuePair(Of String, Integer)
        Dim common_ref As String = Nothing
        Dim find_max_tot As Integer
        Dim cur_count As Integer
        Dim tie_cnt_refs As New List(Of String)
        Dim msg As String
        Dim all_refs As New System.Text.StringBuilder

        'get total count for each ref
        For Each net As MGCPCB.Net In nets
            ' The tally counts pins, not nets. For example, nets A {U1, R1} and B {U1, R2} give U1
            ' a count of 2 and R1 and R2 a count of 1 each.
            Dim pins = net.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
            For Each pin As MGCPCB.Pin In pins
                Dim comp = pin.Component

                If Not refs.ContainsKey(comp.RefDes) Then
                    refs.Add(comp.RefDes, 1)
                Else
                    refs(comp.RefDes) += 1
                End If
            Next
        Next

        find_max_tot = 0
        For Each ref_item In refs
            cur_count = ref_item.Value
            ' The strict greater-than keeps the first ref that reaches the maximum; any tie is
            ' resolved below.
            If cur_count > find_max_tot Then
                find_max_tot = cur_count
                common_ref = ref_item.Key
            End If
        Next

        ' Every ref whose count equals the maximum is listed here, including the one picked above,
        ' so a list with more than one entry means a real tie.
        tie_cnt_refs.Clear()
        For Each refd As KeyValuePair(Of String, Integer) In refs
            If refd.Value = find_max_tot Then
                tie_cnt_refs.Add(refd.Key)
            End If
        Next

        'if there is a tie between multiple refs then ask for the correct one.
        If tie_cnt_refs.Count > 1 Then
            ' The tied refs are shown one per line in the prompt.
            Dim maxi As Integer = tie_cnt_refs.Count - 1
            For i = 0 To maxi
                all_refs.AppendLine(tie_cnt_refs(i))
            Next
            msg = "Which of the following parts do you want to do the net pin swaps on?" & vbNewLine & vbNewLine
            msg = msg & all_refs.ToString
            common_ref = InputBox(msg)
            ' The prompt repeats until the entry exactly matches one of the tied names.
            While Not tie_cnt_refs.Contains(common_ref)
                common_ref = InputBox(msg)
            End While
        End If
        ' With no pins at all, refs is empty, the tie list stays empty, and the Nothing set at the
        ' declaration is returned.
        Return common_ref
    End Function

    ''' <summary>
    ''' Applies the planned side, center and orientation from the dictionaries to every component of
    ''' each group, in the order move, then flip, then rotate about the group center.
    ''' </summary>
    Public Sub move_component_groups(cg_sides As Dictionary(Of String, Integer), cgos As Dictionary(Of String, Double), cg_pts As Dictionary(Of String, Point2D), cgs As List(Of comp_group))
        ' moving component groups to swap locations
        Dim new_x, new_y As Double
        Dim cx, cy As Double
        Dim orig_side, new_side As Integer
        Dim do_flip As Boolean
        Dim new_pt As Point2D
        Dim dx, dy, new_cx, new_cy As Double
        Dim comp_posx, comp_posy, comp_rot As Double
        Dim on_bottom As Integer

        ' All moves happen inside one transaction with DRC off; if TransactionStart returns False,
        ' nothing is moved.
        If PcbDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then

            For Each cg In cgs

                'get sides for checking flip
                orig_side = cg.Side
                ' A group is flipped only when its planned side differs from its current side.
                new_side = cg_sides(cg.GroupName)

                If orig_side = new_side Then
                    do_flip = False
                Else
                    do_flip = True
                End If

                'move component groups
                new_pt = cg_pts(cg.GroupName)
                'get original center coordinates
                cx = cg.CenterX
                cy = cg.CenterY
                'get delta to move
                dx = new_pt.X - cx
                dy = new_pt.Y - cy
                ' Every component in the group is shifted by the same delta, so the group's center
                ' lands on the planned point while the parts keep their spacing.
                Dim cg_comps As MGCPCB.Components = cg.comps
                For Each comp As MGCPCB.Component In cg_comps
                    'move component
                    comp.MoveRelative(dx, dy, PcbDocument.CurrentUnit)
                Next
                ' set_values is called before CenterX and CenterY are read again, so the flip and
                ' the rotation work from the center after the move.
                cg.set_values()
                'get new center coordinates before flip
                cx = cg.CenterX
                cy = cg.CenterY
                ' For each component, the flag passed to Place is False when it is currently on
                ' top and True otherwise, and its angle goes through mirror_angle_about_x_axis.
                If do_flip = True Then
                    For Each comp As MGCPCB.Component In cg_comps
                        'should already be moved, just flip them
                        If comp.Side = MGCPCB.EPcbSide.epcbSideTop Then
                            on_bottom = 0
                        Else
                            on_bottom = -1
                        End If

                        comp_posx = comp.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        comp_posy = comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        comp_rot = mirror_angle_about_x_axis(comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees))

                        comp.Place(comp_posx, comp_posy, comp_rot, CBool(on_bottom), MGCPCB.EPcbAnchorType.epcbAnchorNone, PcbDocument.CurrentUnit, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)

                        'change delta y and move component back relative for flip
                        dy = comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - cy
                        '2 * value of dy gets new position above old one
                        dy = 2 * dy
                        ' This mirrors y about the group center line. For example, with cy = 100
                        ' and a component placed at y = 130, dy becomes 30 and then 60, so moving
                        ' by -60 puts the component at y = 70.
                        comp.MoveRelative(0, -dy, PcbDocument.CurrentUnit)
                    Next

                End If
                cg.set_values()
                'get current coordinates before rotation
                cx = cg.CenterX
                cy = cg.CenterY

                ' Rotation happens only when the planned orientation differs from the current one,
                ' and the whole group turns by the difference r_theta.
                Dim new_theta As Double, r_theta As Double
                'if new theta (new orientation) = old theta (original orientation) don't rotate the components
                If Not cg.orientation = cgos(cg.GroupName) Then
                    'modify orientation by orientation offset
                    r_theta = cgos(cg.GroupName) - cg.orientation

                    'rotate all components and modify orientation for comps
                    cg_comps = cg.comps
                    For Each comp As MGCPCB.Component In cg_comps
                        'find original center coordinates 
                        comp_posx = comp.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        comp_posy = comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

                        ' Each component's offset from the group center is rotated by r_theta, and
                        ' the component is moved to the center plus that rotated offset.
                        dx = comp_posx - cx
                        dy = comp_posy - cy

                        Dim rotated_coordinates = get_rotated_coordinate(dx, dy, r_theta)
                        new_cx = rotated_coordinates(0)
                        new_cy = rotated_coordinates(1)

                        new_x = new_cx + cx
                        new_y = new_cy + cy

                        ' The move is relative, so the absolute target is converted back into a
                        ' delta from the component's present position.
                        dx = new_x - comp.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        dy = new_y - comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        comp.MoveRelative(dx, dy, PcbDocument.CurrentUnit)

                        'Modify orientation of components to new position
                        new_theta = comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) + r_theta
                        ' One wrap corrects the angle. For example, 45 plus a turn of -90 gives
                        ' -45, which becomes 315; a sum of exactly 360 is left unchanged.
                        If new_theta > 360 Then
                            new_theta = new_theta - 360
                        End If
                        If new_theta < 0 Then
                            new_theta = new_theta + 360
                        End If
                        comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = new_theta
                    Next
                End If

            Next

            ' The transaction is committed once, after every group has been processed.
            PcbDocument.TransactionEnd(True)
        End If
    End Sub

    ''' <summary>
    ''' Sets crossing_net and rebuilds the pin-to-pin lines for each group against common_ref, then
    ''' draws only the first pin_netlines entry of each group for review.
    ''' </summary>
    Public Sub draw_comp_group_netlines(nets As MGCPCB.Nets, cgs As List(Of comp_group), common_ref As String)
        Dim cg_nets As List(Of String)
        For Each net As MGCPCB.Net In nets
            For Each cg In cgs
                cg_nets = cg.Nets
                If cg_nets.Contains(net.Name) Then
                    cg.crossing_net = net.Name
                    cg.set_pin_to_pin_net_lines(common_ref)
                End If
            Next
        Next
        For Each cg In cgs
            Dim ln As Line
            Dim cg_range = cg.pin_netlines
            ln = cg_range(0)
            mod_public_items.draw_motiongraphics_line(ln)
        Next
    End Sub

    ''' <summary>
    ''' Handles the mouse-move event of cmd with an empty body, so the function returns the default
    ''' value False.
    ''' </summary>
    Public Function cmd_OnMouseMove(button As MGCPCB.EPcbMouseButton, flags As MGCPCB.EPcbKeyboardFlags, x As Double, y As Double) As Boolean Handles cmd.OnMouseMove
    End Function

End Class
