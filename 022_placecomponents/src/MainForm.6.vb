' Reports, aligns, groups and swaps placed components in the open design.
' report_component_locations builds a tab-separated table of every general package component and
' passes it to save_file. Most button handlers only forward to routines defined elsewhere in the
' form. A registered GUI command, cmd, drives window picking: a left press sets mouse_ctr,
' dragging draws a rubber-band rectangle, ending the drag turns the enclosed components into a
' comp_group added to comp_groups, and terminating the command merges those groups into
' saved_comp_groups and saves them. The align, condense and swap routines read shared settings
' such as align_direction, group_clearance, sort_grps and sort_by_location.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Strings
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.InteropServices
Imports MGCPCB

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Sub report_component_locations()
        ' Walks every general package component once, appending one row per part to comp_string,
        ' and advances the progress bar per part; the finished text goes to save_file only after
        ' the loop ends.
        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim reflist, strOrient, strsize, strside As String
        Dim comp_x, comp_y As Double
        Dim unit_value As Integer
        Dim pins As MGCPCB.Pins
        Dim pin1, pin2 As MGCPCB.Pin
        Dim dx, dy, basex, basey, x1, x2, y1, y2, delta_y, delta_x As Double
        Dim comp_string As New StringBuilder

        ' unit_value is the number of decimals passed to Math.Round: 1 for mils, 4 for inches, 2
        ' for mm and 0 for microns. For example, 12.3456 mm is reported as 12.35. Any other unit
        ' leaves the Integer at its default of 0, so positions are rounded to whole numbers.
        Select Case PcbDocument.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                unit_value = 1
            Case EPcbUnit.epcbUnitInch
                unit_value = 4
            Case EPcbUnit.epcbUnitMM
                unit_value = 2
            Case EPcbUnit.epcbUnitUM
                unit_value = 0
        End Select

        lbl_status.Text = "Component Location Report is in progress . . ."


        ' The header has five tab-separated columns, in the same order that each row below writes
        ' them.
        comp_string.AppendLine("COMPONENT" & vbTab & "X" & vbTab & "Y" & vbTab & "Orientation" & vbTab & "Side")

        ' Selection state is ignored and the name filter is "*", so every general package cell is
        ' listed, whether selected or not.
        comps = PcbDocument.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompGeneral, EPcbCelltype.epcbCelltypePackage, "*")

        ' The maximum equals the component count, so one PerformStep per component fills the bar
        ' exactly.
        pb_status.Maximum = comps.Count
        pb_status.Step = 1

        For Each comp In comps

            reflist = comp.RefDes

            strOrient = comp.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees).ToString
            ' Positions are read in the document's current unit, which is the same unit that chose
            ' unit_value above.
            comp_x = Math.Round(comp.PositionX(EPcbUnit.epcbUnitCurrent), unit_value)
            comp_y = Math.Round(comp.PositionY(EPcbUnit.epcbUnitCurrent), unit_value)

            ' Any side value other than top is written as BOTTOM.
            If comp.Side = EPcbSide.epcbSideTop Then
                strside = "TOP"
            Else
                strside = "BOTTOM"
            End If


            comp_string.AppendLine(reflist & vbTab & comp_x & vbTab & comp_y & vbTab & strOrient & vbTab & strside)

            pb_status.PerformStep()
            ' DoEvents lets the label and progress bar repaint while the loop is still running.
            System.Windows.Forms.Application.DoEvents()

        Next

        ' The bar is reset before the save dialog opens, so it does not stay full afterwards.
        pb_status.Value = 0
        lbl_status.Text = "Done with Component Location Report"

        ' The whole report is handed over as one string, with the dialog prompt as the second
        ' argument.
        save_file(comp_string.ToString, "Save the Component Location report:", "")

    End Sub


    Sub Btn_closeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
    End Sub

    Sub Cmd_group_by_sch_sheetClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_group_by_sch_sheet.Click
        group_by_sch_sheet()
    End Sub

    Sub Cmd_read_example_partsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_read_example_parts.Click
        ' The combo box is emptied first, so only entries added by this read remain in it.
        cbo_example_anchor_part.Items.Clear()
        read_example_parts()
    End Sub

    Sub Cbo_example_anchor_partSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_example_anchor_part.SelectedIndexChanged
        ' Stores the chosen name in the shared field example_anchor_part and then recomputes the
        ' example deltas relative to that part straight away.
        example_anchor_part = cbo_example_anchor_part.SelectedItem.ToString
        process_example_comp_deltas()
    End Sub

    Sub Cbo_anchor_to_be_placedSelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbo_anchor_to_be_placed.SelectedIndexChanged
        ' Only records the chosen anchor in the shared field; nothing is recomputed when the
        ' selection changes.
        anchor_to_be_placed = cbo_anchor_to_be_placed.SelectedItem.ToString
    End Sub

    Sub Cmd_read_parts_to_placeClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_read_parts_to_place.Click
        ' Both the typed text and the list are cleared, so no stale anchor name stays visible
        ' while the list is rebuilt.
        cbo_anchor_to_be_placed.Text = ""
        cbo_anchor_to_be_placed.Items.Clear()
        read_to_be_placed_parts()
    End Sub

    Sub Cmd_go_copy_placementClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_go_copy_placement.Click
        go_copy_placement()
    End Sub

    Sub Grp_genetic_placementEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


    Sub Cmd_place_by_pick_and_place_fileClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        place_by_pick_and_place_file()
    End Sub

    Sub Txt_jarowinkler_coefficientTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_jarowinkler_coefficient.TextChanged
        ' Only numeric text updates jw_coefficient. Partial input such as "-" is not numeric, so
        ' the previous coefficient is kept until the text parses.
        If IsNumeric(txt_jarowinkler_coefficient.Text) = True Then
            jw_coefficient = CType(txt_jarowinkler_coefficient.Text, Double)
            Debug.Print("jw_coefficient is " & jw_coefficient)
        End If
    End Sub

    Sub Cmd_select_tall_compsClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmd_select_tall_comps.Click
        select_tall_comps()
    End Sub

    Sub Cmd_clump_partsClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        clump_parts()
    End Sub

    Private Sub cmd_swap_parts_Click(sender As Object, e As EventArgs)
        swap_parts()
    End Sub

    Private Sub Cmd_autoplace_power_filters_Click(sender As Object, e As EventArgs)
        autoplace_power_input_filters()
    End Sub


    Private Sub cmd_draw_component_profiles_Click(sender As Object, e As EventArgs) Handles cmd_draw_component_profiles.Click
        draw_component_profiles()
    End Sub

    Private Sub cmd_draw_wave_clearances_Click(sender As Object, e As EventArgs) Handles cmd_draw_wave_clearances.Click
        draw_thru_hole_pin_clearances_for_wave_solder()
    End Sub

    Private Sub cmd_tallest_comp_Click(sender As Object, e As EventArgs) Handles cmd_tallest_comp.Click
        get_tallest_component()
    End Sub

    Private Sub lbl_read_parts_to_place_Click(sender As Object, e As EventArgs) Handles lbl_read_parts_to_place.Click

    End Sub

    Public Sub align_and_condense_components()

        ' Packs the selected components into a row (align_direction 0) or a column
        ' (align_direction 1). It starts at the part nearest the lower-left, then spaces each
        ' following part by its placement outline plus group_clearance.
        Dim comps As MGCPCB.Components
        Dim comp0, comp2 As MGCPCB.Component
        Dim x_datum, y_datum, X_cond, Y_cond As Double
        Dim xmin, xmax, ymin, ymax, max_extent, min_extent As Double

        Dim i As Integer
        Dim compgrp As New List(Of MGCPCB.Component)
        Dim comp_refs As New List(Of String)
        Dim current_ref, next_ref As String
        Dim compdelta_x, compdelta_y As Double

        Dim placement_outline As PlacementOutline
        Dim placement_outlines As PlacementOutlines
        Dim extrema As Extrema
        Dim current_x, current_y As Double
        Dim delta_d As Double


        ' Only selected package components are taken, of any component type.
        comps = PcbDocument.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        For Each comp As Component In comps
            compgrp.Add(comp)
            comp_refs.Add(comp.RefDes)
        Next

        ' The alphabetical sort runs first; if location sorting is also on, its result replaces
        ' the list, so location order wins.
        If sort_grps = True Then comp_refs.Sort()
        If sort_by_location = True Then comp_refs = sort_reflist_by_location(comp_refs)

        ' min_extent starts huge, so the first part always sets the datum. x+y favours the
        ' lower-left: a part at (10,50) with a sum of 60 beats one at (40,30) with 70. Because the
        ' test is strict <, the earlier part wins a tie.
        min_extent = 1e+12
        For Each comp4 As Component In comps
            current_x = comp4.PositionX(EPcbUnit.epcbUnitCurrent)
            current_y = comp4.PositionY(EPcbUnit.epcbUnitCurrent)

            delta_d = current_x + current_y

            If delta_d < min_extent Then
                min_extent = delta_d
                x_datum = comp4.PositionX(EPcbUnit.epcbUnitCurrent)
                y_datum = comp4.PositionY(EPcbUnit.epcbUnitCurrent)
            End If
        Next


        ' All moves happen in one transaction with DRC off; if TransactionStart returns False,
        ' nothing is moved.
        If PcbDocument.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then

            For i = 0 To comp_refs.Count - 1
                current_ref = comp_refs(i)

                ' A refdes that no longer resolves is skipped, and the datum is not advanced for
                ' it.
                comp0 = PcbDocument.FindComponent(current_ref)

                If comp0 Is Nothing = False Then

                    ' The delta moves the component's origin exactly onto the current datum.
                    compdelta_x = x_datum - comp0.PositionX(EPcbUnit.epcbUnitCurrent)
                    compdelta_y = y_datum - comp0.PositionY(EPcbUnit.epcbUnitCurrent)

                    comp0.MoveRelative(compdelta_x, compdelta_y, PcbDocument.CurrentUnit)

                    If i < comp_refs.Count - 1 Then 'then we're processing the next component during this loop

                        ' Each pass overwrites the extrema, so when a part has several placement
                        ' outlines only the last one's bounds are used.
                        placement_outlines = comp0.PlacementOutlines
                        For Each placement_outline In placement_outlines
                            extrema = placement_outline.Extrema
                            xmin = extrema.MinX(EPcbUnit.epcbUnitCurrent)
                            xmax = extrema.MaxX(EPcbUnit.epcbUnitCurrent)
                            ymin = extrema.MinY(EPcbUnit.epcbUnitCurrent)
                            ymax = extrema.MaxY(EPcbUnit.epcbUnitCurrent)
                        Next


                        ' X_cond is the distance from comp0's origin to its right outline edge,
                        ' plus the clearance, plus the distance from comp2's left edge to its
                        ' origin (added below). Example: comp0 at x 100 with maxX 105 gives 5,
                        ' plus clearance 2 gives 7; comp2 at x 50 with minX 46 adds 4, so X_cond
                        ' is 11. comp2's origin then lands at 111 and its left edge at 107, which
                        ' is 2 past comp0's edge.
                        Y_cond = ymax - comp0.PositionY(EPcbUnit.epcbUnitCurrent) + group_clearance
                        X_cond = xmax - comp0.PositionX(EPcbUnit.epcbUnitCurrent) + group_clearance

                        next_ref = comp_refs(i + 1)
                        comp2 = PcbDocument.FindComponent(next_ref)

                        placement_outlines = comp2.PlacementOutlines
                        For Each placement_outline In placement_outlines
                            extrema = placement_outline.Extrema
                            xmin = extrema.MinX(EPcbUnit.epcbUnitCurrent)
                            xmax = extrema.MaxX(EPcbUnit.epcbUnitCurrent)
                            ymin = extrema.MinY(EPcbUnit.epcbUnitCurrent)
                            ymax = extrema.MaxY(EPcbUnit.epcbUnitCurrent)

                        Next

                        Y_cond = Y_cond + comp2.PositionY(EPcbUnit.epcbUnitCurrent) - ymin
                        X_cond = X_cond + comp2.PositionX(EPcbUnit.epcbUnitCurrent) - xmin

                    End If

                    ' Values of align_direction other than 0 or 1 never advance the datum, so
                    ' every part would land on the same point. For the last part the condense
                    ' values are left over from the previous pass, but the datum is not used again
                    ' after it.
                    Select Case align_direction
                        Case 0
                            x_datum = x_datum + X_cond
                        Case 1
                            y_datum = y_datum + Y_cond
                    End Select

                End If
            Next


            ' The transaction is closed only after every part has moved, so all the moves are
            ' grouped together.
            PcbDocument.TransactionEnd()
        End If

    End Sub

    Public Function cmd_OnMouseDown(button As EPcbMouseButton, _
                                     flags As EPcbKeyboardFlags, _
                                     x As Double, _
                                     y As Double) As Boolean Handles cmd.OnMouseDown
        ' Only a left press starts a window. It records the start point and sets mouse_ctr to 1,
        ' which enables drawing during the drag; other buttons return False.
        If button = EPcbMouseButton.epcbMouseButtonLeft Then
            sel_bspt = New Point2D(x, y)
            mouse_ctr = 1
            Return True
        Else
            Return False
        End If
    End Function


    Public Function cmd_OnMouseDrag(button As EPcbMouseButton, _
                                     flags As EPcbKeyboardFlags, _
                                     x1 As Double, _
                                     y1 As Double, _
                                     x2 As Double, _
                                     y2 As Double) As Boolean Handles cmd.OnMouseDrag

        If button = EPcbMouseButton.epcbMouseButtonLeft Then
            ' Drawing happens only after a left press in this command. The old rectangle is erased
            ' before the new one is drawn, and MotionGfxDrawAnyUndrawn puts it on screen.
            If mouse_ctr = 1 Then
                ClearMotionGraphics()
                draw_motiongfx_window(x1, y1, x2, y2)
                PcbDocument.ActiveView.MotionGfxDrawAnyUndrawn()
            End If
            Return True
        Else
            Return False
        End If

    End Function

    Public Function cmd_OnMouseEndDrag(button As EPcbMouseButton, _
                                        flags As EPcbKeyboardFlags, _
                                        x1 As Double, _
                                        y1 As Double, _
                                        x2 As Double, _
                                        y2 As Double) As Boolean Handles cmd.OnMouseEndDrag
        ' Resetting mouse_ctr stops further drawing until the next press. The drag's own corners
        ' are used for picking, and the rubber band is cleared afterwards.
        If button = EPcbMouseButton.epcbMouseButtonLeft Then
            sel_endpt = New Point2D(x2, y2)
            mouse_ctr = 0

            get_components_in_area(x1, y1, x2, y2)
            ClearMotionGraphics()

            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Starts the interactive window pick: each window dragged in the design becomes a group
    ''' (cmd_OnMouseEndDrag), and ending the command saves them (cmd_OnTerminate).
    ''' </summary>
    Public Sub select_component_groups_starter()
        ' Each start clears comp_groups, so only windows from this session are merged when the
        ' command ends; mouse_ctr starts at 0 so nothing is drawn before a press.
        mouse_ctr = 0
        comp_groups = New List(Of comp_group)
        cmd = PcbGui.RegisterCommand("Select Component Groups")
    End Sub

    Public Function cmd_OnTerminate() As Boolean Handles cmd.OnTerminate
        ' saved_comp_groups is created on first use, so groups from earlier sessions are kept.
        If saved_comp_groups Is Nothing Then
            saved_comp_groups = New List(Of comp_group)
        End If

        For Each cg As comp_group In comp_groups
            ' Every new group recomputes its values before merging, because the merge test relies
            ' on GroupName.
            cg.set_values()
        Next

        For Each cg As comp_group In comp_groups
            ' A group whose name already exists in saved_comp_groups is dropped, and the earlier
            ' saved group is kept.
            If does_comp_groups_contain_group(saved_comp_groups, cg.GroupName) = False Then
                saved_comp_groups.Add(cg)
            End If
        Next
        ' Saving happens once for the whole batch, after the merge.
        save_comp_groups()
    End Function

    Public Sub get_components_in_area(x1 As Double, _
                                       y1 As Double, _
                                       x2 As Double, _
                                       y2 As Double)
        Dim comps, picked_comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim temp As Double
        Dim window As Object
        Dim comp_side As MGCPCB.EPcbSide
        Dim active_layer As Integer
        Dim x, y As Double
        Dim xmin, ymin, xmax, ymax As Double
        Dim i As Integer
        Dim cg As comp_group

        Dim reflist As New System.Collections.Generic.List(Of String)
        Dim comp_ctr As Integer


        ' Sides are encoded as 1 for top and 2 otherwise, both here and for each component below.
        ' With active-side picking on, route layer 1 takes top parts and any other layer takes
        ' bottom parts.
        If pcbapp.Gui.ActiveRouteLayer = 1 Then
            active_layer = 1
        Else
            active_layer = 2
        End If

        'now make sure the coordinates are increasing
        If x1 > x2 Then
            ' The corners are swapped so that x1<=x2 and y1<=y2 whichever way the drag went.
            temp = x1
            x1 = x2
            x2 = temp
        End If
        If y1 > y2 Then
            temp = y1
            y1 = y2
            y2 = temp
        End If

        ' The rectangle comes back as a point array; the loop treats row 0 as x and row 1 as y and
        ' takes their bounds.
        window = pcbapp.Utility.CreateRectXYR(x1, y1, x2, y2)

        ' The bounds start at opposite extremes so the first point sets all four.
        xmin = 1e+12
        ymin = 1e+12
        xmax = -1e+12
        ymax = -1e+12

        For i = 0 To UBound(window, 2)
            If window(0, i) > xmax Then xmax = window(0, i)
            If window(0, i) < xmin Then xmin = window(0, i)
            If window(1, i) > ymax Then ymax = window(1, i)
            If window(1, i) < ymin Then ymin = window(1, i)
        Next

        ' An empty components collection that collects only the parts that pass the checks below.
        comps = pcbapp.Utility.NewComponents
        ' PickComponents supplies the candidates. Each one is then kept only if its origin lies
        ' strictly inside the bounds, so with x bounds of 0 to 100 a part at exactly x 100 is
        ' rejected.
        picked_comps = PcbDocument.PickComponents(x1, y1, x2, y2, EPcbComponentType.epcbCompAll, _
                                             EPcbCelltype.epcbCelltypeAll, 0, False, _
                                             EPcbUnit.epcbUnitCurrent)
        comp_ctr = 0
        For Each comp In picked_comps
            x = comp.PositionX(EPcbUnit.epcbUnitCurrent)
            y = comp.PositionY(EPcbUnit.epcbUnitCurrent)
            If comp.Side = EPcbSide.epcbSideTop Then
                comp_side = 1
            Else
                comp_side = 2
            End If

            If select_parts_on_active_side_only = True Then
                If comp_side = active_layer Then
                    'now see if the component is within the rectangular window
                    If x < xmax And x > xmin And y > ymin And y < ymax Then
                        comps.Add(comp)
                        reflist.Add(comp.RefDes)
                        comp_ctr = comp_ctr + 1
                    End If
                End If
            Else
                If x < xmax And x > xmin And y > ymin And y < ymax Then
                    comps.Add(comp)
                    reflist.Add(comp.RefDes)
                    comp_ctr = comp_ctr + 1
                End If
            End If
            
        Next

        'now add this comp group to the collection comp_groups

        cg = New comp_group
        ' comps and Refs are assigned before set_values so it works from this window's parts. The
        ' group goes into comp_groups and is saved only when the command terminates.
        cg.comps = comps
        cg.Refs = reflist
        cg.set_values()
        comp_groups.Add(cg)

        ' Selecting the grouped parts shows the user which components the window caught.
        comps.Selected = 1

        status_value = "Added " & comp_ctr & " components to a group"
        ' Invoke runs set_status on the label's UI thread, because this routine runs from a
        ' command event.
        lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)

    End Sub

    ''' <summary>
    ''' Unlike window picking, this adds the group straight to saved_comp_groups with no name check
    ''' and saves at once. saved_comp_groups must already exist, since this routine does not create
    ''' it.
    ''' </summary>
    Public Sub create_component_group_from_selected_comps(comps As MGCPCB.Components)
        Dim reflist As New List(Of String)
        For Each comp As Component In comps
            reflist.Add(comp.RefDes)
        Next

        Dim cg As New comp_group
        cg.comps = comps
        cg.Refs = reflist
        cg.set_values()
        saved_comp_groups.Add(cg)

        save_comp_groups()
        comps.Selected = 1
        status_value = "Added " & comps.Count & " components to a group"
        lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
    End Sub

    Public Sub do_the_group_align_and_condense()
        Dim cg As comp_group
        Dim comps As MGCPCB.Components
        Dim comp As Component
        Dim smallest_distance As Double
        Dim cglist As New List(Of comp_group)
        Dim test_ref As String
        Dim reflist As New List(Of String)
        Dim cglist_names As New List(Of String)
        Dim x_datum, y_datum As Double
        Dim cgblock As comp_group
        Dim delta_x, delta_y As Double
        Dim cur_cg As comp_group
        Dim i As Integer


        lbl_status.Text = "Group Align and Condense in progress . . ."
        System.Windows.Forms.Application.DoEvents()

        ' Every saved group that contains any selected refdes is collected once, keyed by
        ' GroupName, so selecting one part brings in its whole group.
        comps = PcbDocument.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")

        'find the component group that is nearest to the origin.  That component 
        'group is going to be the datum location for the align and condense
        For Each comp In comps


            test_ref = comp.RefDes

            For Each cg In saved_comp_groups
                cglist_names = cg.Refs
                For Each compnames As String In cglist_names
                    If compnames = test_ref Then
                        If does_comp_groups_contain_group(cglist, cg.GroupName) = False Then
                            cglist.Add(cg)
                        End If

                    End If
                Next
            Next
        Next

        ' The selection is cleared so that, later on, only the moved groups are selected.
        comps.Selected = 0

        ' At least two groups are needed. With exactly one, its parts are selected to show which
        ' group was found.
        Select Case cglist.Count
            Case 0
                MsgBox("None of the selected components are in an existing component group.  Create component groups before trying to swap them.")
            Case 1
                cg = cglist(0)
                comps = cg.comps
                comps.Selected = True
                MsgBox("The selected components are the only ones in a component group. You need to create more component groups before trying to swap them.")
            Case Else
                ' The datum is the center of the group with the smallest CenterSum; the strict <
                ' keeps the first of any tie.
                smallest_distance = 1.0E+12
                For Each cg In cglist
                    If cg.CenterSum < smallest_distance Then
                        smallest_distance = cg.CenterSum
                        cgblock = cg
                        x_datum = cg.CenterX
                        y_datum = cg.CenterY
                    End If
                Next

                ' reflist now holds group names, not refdes, ordered by the same sort settings as
                ' the single-part routine.
                reflist.Clear()

                For Each cg In cglist
                    reflist.Add(cg.GroupName)
                Next

                If sort_grps = True Then reflist.Sort()
                If sort_by_location = True Then reflist = sort_reflist_by_location(reflist)

                Try
                    If PcbDocument.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                        For i = 0 To reflist.Count - 1

                            test_ref = reflist(i)

                            ' Looks up the group object by name; the names come from cglist, so a
                            ' match exists.
                            For Each cur_cg In cglist
                                If cur_cg.GroupName = test_ref Then Exit For
                            Next

                            ' The first group is centered exactly on the datum. Each later group
                            ' adds half of its own size here, which completes the spacing begun
                            ' after the previous move.
                            If i > 0 Then
                                Select Case align_direction
                                    Case 0
                                        x_datum = x_datum + cur_cg.Width / 2
                                    Case 1
                                        y_datum = y_datum + cur_cg.Height / 2
                                End Select
                            End If

                            ' The whole group moves by one delta so that its center lands on the
                            ' datum, keeping the parts' arrangement within the group.
                            delta_x = x_datum - cur_cg.CenterX
                            delta_y = y_datum - cur_cg.CenterY

                            comps = cur_cg.comps
                            For Each comp In comps
                                comp.MoveRelative(delta_x, delta_y, PcbDocument.CurrentUnit)
                            Next

                            ' Centers are stepped by half of each group's width or height plus clearance.
                            ' For example, widths of 10 and 6 with a clearance of 2 put the next center
                            ' 10 further on.
                            Select Case align_direction
                                Case 0
                                    x_datum = x_datum + cur_cg.Width / 2 + group_clearance
                                Case 1
                                    y_datum = y_datum + cur_cg.Height / 2 + group_clearance
                            End Select
                        Next

                        PcbDocument.TransactionEnd()

                    End If
                Catch ex As Exception
                    ' Any exception during the moves ends the transaction with False instead of
                    ' the normal call.
                    PcbDocument.TransactionEnd(False)
                End Try


                'now select all the groups we will be moving
                For Each cur_cg In cglist
                    ' Only the parts of the processed groups end up selected when
                    ' update_component_group_location is called.
                    comps = cur_cg.comps
                    comps.Selected = True
                Next

                update_component_group_location()

                ' The selection is queried again and cleared, leaving nothing selected afterwards.
                comps = PcbDocument.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
                comps.Selected = 0


                lbl_status.Text = "Done with Group Align and Condense"
                System.Windows.Forms.Application.DoEvents()

        End Select
    End Sub

    Public Sub swap_groups()

        Dim cglist As New System.Collections.Generic.List(Of comp_group)
        Dim cg As comp_group
        Dim comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim test_ref As String
        Dim delta_x, delta_y, delta_rot As Double
        Dim current_ref, next_ref As String
        Dim i As Integer
        Dim delta_side As Integer
        Dim delta_rotation As Double
        Dim dict As New Dictionary(Of String, Double())
        Dim deltas(1) As Double
        Dim currev As New List(Of Double())
        Dim reflist As New List(Of String)
        Dim side_dict As New Dictionary(Of String, Integer)
        Dim rotation_dict As New Dictionary(Of String, Double)
        Dim pts_dict As New Dictionary(Of String, Point2D)
        Dim last_pt As Point2D
        Dim ordered_part_names As New List(Of String)
        Dim cur_comp_group_name, next_comp_group_name As String

        lbl_status.Text = "Swapping Component Groups . . ."
        System.Windows.Forms.Application.DoEvents()


        ' Collects the groups exactly as the align routine does: any group holding a selected
        ' refdes, added once per name.
        comps = PcbDocument.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")

        For Each comp In comps

            test_ref = comp.RefDes

            For Each cg In saved_comp_groups
                reflist = cg.Refs
                For Each s As String In reflist
                    If s = test_ref Then
                        If does_comp_groups_contain_group(cglist, cg.GroupName) = False Then
                            cglist.Add(cg)
                        End If
                    End If

                Next
            Next
        Next

        comps.Selected = 0

        Select Case cglist.Count
            Case 0
                MsgBox("None of the selected components are in an existing component group.  Create component groups before trying to swap them.")
            Case 1
                cg = cglist(0)
                comps = cg.comps
                comps.Selected = True
                MsgBox("The selected components are the only ones in a component group. You need to create more component groups before trying to swap them.")
            Case Else

                'create last_pt, the point for the last component group

                For Each cg In cglist
                    ' Groups with an empty name are left out of the rotation dictionaries. Names
                    ' are unique in cglist, so the Add calls do not hit duplicate keys.
                    last_pt = New Point2D(cg.CenterX, cg.CenterY)

                    If Not cg.GroupName = "" Then
                        ordered_part_names.Add(cg.GroupName)
                        pts_dict.Add(cg.GroupName, last_pt)
                        side_dict.Add(cg.GroupName, cg.Side)
                        rotation_dict.Add(cg.GroupName, cg.orientation)
                    End If

                Next

                ' The first group's center, side and orientation are saved before they are
                ' overwritten, like the temporary value in a swap.
                next_comp_group_name = ordered_part_names(0)
                last_pt = pts_dict(next_comp_group_name)
                delta_side = side_dict(next_comp_group_name)
                delta_rotation = rotation_dict(next_comp_group_name)

                ' Each group takes the next group's center, side and orientation. For A, B and C:
                ' A takes B's, B takes C's, and C takes A's saved values. With two groups this is
                ' a plain swap.
                For i = 0 To ordered_part_names.Count - 2
                    next_comp_group_name = ordered_part_names(i)
                    cur_comp_group_name = ordered_part_names(i + 1)
                    pts_dict(next_comp_group_name) = pts_dict(cur_comp_group_name)
                    side_dict(next_comp_group_name) = side_dict(cur_comp_group_name)
                    rotation_dict(next_comp_group_name) = rotation_dict(cur_comp_group_name)
                Next
                next_comp_group_name = ordered_part_names(ordered_part_names.Count - 1)
                pts_dict(next_comp_group_name) = last_pt
                side_dict(next_comp_group_name) = delta_side
                rotation_dict(next_comp_group_name) = delta_rotation

                ' move_component_groups receives the target center, side and orientation
                ' dictionaries, keyed by group name, together with the groups themselves.
                move_component_groups(side_dict, rotation_dict, pts_dict, cglist)

                For Each cg In cglist
                    comps = cg.comps
                    comps.Selected = True
                Next

                ' The swapped groups are selected for the location update and deselected
                ' afterwards, as in the align routine.
                update_component_group_location()
                comps = PcbDocument.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
                comps.Selected = 0

                lbl_status.Text = "Done with Component Swap."
                System.Windows.Forms.Application.DoEvents()

        End Select

    End Sub


End Class
