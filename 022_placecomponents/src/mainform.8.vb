' Orders components by swapping the positions of pairs whose netlines cross, and holds the form
' helpers that copy checkbox, radio button and combo box choices into shared settings such as
' sort_grps, align_direction and group_clearance. Component groups live in saved_comp_groups. They
' are written to a tab-separated text file at saved_comp_groups_path, with section tags, and
' parsed back from it, so save_comp_groups and read_saved_comp_groups must keep one layout. Motion
' graphics are cleared by tag, and status text is shown with DoEvents so the form repaints during
' long work.
Imports System.Text
Imports MGCPCB
Imports place_components.mod_Automation_Module
Imports place_components.mod_public_items
Imports place_components.mod_vector_operations

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Public Sub order_comps_by_net_connections()
        ' Works on two selections: the pins selected when this is called form SET-1, and a prompt
        ' then asks for SET-2. Only nets found in both sets are kept. Inside one outer
        ' transaction, the first remaining SET-1 pin's netline is tested against every other SET-1
        ' pin's netline. A crossing swaps the two components and restarts the pass, and a pin
        ' whose line crosses none is dropped, until no pins remain.
        ClearMotionGraphics()
        ClearMotionGraphics0()

        cmd_status.BackColor = System.Drawing.Color.DarkRed
        lbl_status.Text = "Ordering components by net connections . . ."
        ' DoEvents lets the red status and its text repaint before the long work starts.
        System.Windows.Forms.Application.DoEvents()

        Dim str_net As String

        'Select all the pins to be used as SET-1 in the testing below for conditional crossing.
        Dim pin_locs1_pins As New List(Of Pin), pin_locs2_pins As New List(Of Pin)
        Dim some_still_have_no_crossing As Boolean, bln As Boolean

        Dim net1 As Net, net2 As Net
        Dim comp1 As Component, comp2 As Component
        Dim ii As Integer
        Dim fromtos1 As FromTos, fromtos2 As FromTos
        Dim ft1 As FromTo, ft2 As FromTo
        Dim pins1 As Pins, pins2 As Pins
        Dim pin1 As Pin, pin2 As Pin
        Dim l1 As Line, l2 As Line
        Dim li As line_intersection
        Dim comp_x1 As Double, comp_y1 As Double, comp_x2 As Double, comp_y2 As Double
        Dim slope1 As Double, slope2 As Double, b1 As Double, b2 As Double
        Dim pin_locs1 As New Dictionary(Of String, Point2D)
        Dim pin_locs2 As New Dictionary(Of String, Point2D)
        Dim pt1 As Point2D, pt2 As Point2D, pt3 As Point2D
        Dim pair As KeyValuePair(Of String, Point2D)
        Dim removelist1 As New List(Of String), removelist2 As New List(Of String)

        Dim pin_unique_id As String

        'Select pins for SET1.
        pins1 = PcbDocument.Pins(EPcbSelectionType.epcbSelectSelected)
        ' Only the first selected pin of each net is kept, so the dictionary holds one location
        ' per net name and the pin list matches its keys. Later pins on the same net are ignored.
        For Each pin1 In pins1
            str_net = pin1.Net.Name
            If Not pin_locs1.ContainsKey(str_net) Then
                pin_locs1_pins.Add(pin1)
                pt1 = New Point2D(pin1.PositionX(EPcbUnit.epcbUnitCurrent), pin1.PositionY(EPcbUnit.epcbUnitCurrent))
                pin_locs1.Add(pin1.Net.Name, pt1)
            End If
        Next
        ' Deselecting SET-1 keeps those pins out of the selection that is read after the prompt.
        pins1.Selected = False

        ' The modal prompt is the pause in which the user selects SET-2 in the design, and that
        ' selection is read only after OK.
        MessageBox.Show(Me, "Select the secondary pins connected to the netlines of the first set of pins you selected earlier.",
                        "Select Secondary Pins", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        'Select pins for SET2.
        pins2 = PcbDocument.Pins(EPcbSelectionType.epcbSelectSelected)
        For Each pin1 In pins2
            str_net = pin1.Net.Name
            If Not pin_locs2.ContainsKey(str_net) Then
                pin_locs2_pins.Add(pin1)
                pt1 = New Point2D(pin1.PositionX(EPcbUnit.epcbUnitCurrent), pin1.PositionY(EPcbUnit.epcbUnitCurrent))
                pin_locs2.Add(pin1.Net.Name, pt1)
            End If
        Next
        pins2.Selected = False

        'TO BE CLEAR... 
        'PIN_LOCS1 holds pins from the selected components nets 
        'PIN_LOCS2 holds pins from nets connected to the pairs found in SET-1

        'Make each have identical net-lists (remove from PIN_LOCS1 what's not in PIN_LOCS2) and (remove from PIN_LOCS2 what's not in PIN_LOCS1).
        Debug.Print(vbCrLf & "pin_locs1 before removing itmes not found in pin_locs2")
        For Each pair In pin_locs1
            Debug.Print(pair.Key)
        Next

        'create a list of bad nets to remove
        For Each pair In pin_locs1
            ' Both remove lists are built before anything is removed, because a Dictionary cannot
            ' change while it is enumerated. For example, SET-1 nets A, B, C and SET-2 nets B, C,
            ' D leave only B and C in both.
            If Not pin_locs2.ContainsKey(pair.Key) Then removelist1.Add(pair.Key)
        Next
        For Each pair In pin_locs2
            If Not pin_locs1.ContainsKey(pair.Key) Then removelist2.Add(pair.Key)
        Next

        'remove bad nets from both data structures
        For Each net_name As String In removelist1
            pin_locs1.Remove(net_name)
        Next
        For Each net_name As String In removelist2
            pin_locs2.Remove(net_name)
        Next

        'remove bad pins from the pin_locs1_pins structure
        For ii = pin_locs1_pins.Count - 1 To 0 Step -1
            ' Walking backwards keeps RemoveAt from shifting indexes that have not been visited
            ' yet.
            pin1 = pin_locs1_pins(ii)
            If removelist1.Contains(pin1.Net.Name) Then pin_locs1_pins.RemoveAt(ii)
        Next

        'remove bad pins from the pin_locs2_pins structure
        For ii = pin_locs2_pins.Count - 1 To 0 Step -1
            pin1 = pin_locs2_pins(ii)
            If removelist2.Contains(pin1.Net.Name) Then pin_locs2_pins.RemoveAt(ii)
        Next

        'PIN_LOCS1 holds pins from remaining selected components nets from SET1 with the nets from pins in SET-2.
        'PIN_LOCS2 holds pins connected to the remaining nets in the PIN_LOCS1.
        Try
            ' Each swap below runs in its own nested transaction inside this one. This outer
            ' transaction is committed after the loop, including after any Exit Do, and is rolled
            ' back only if an exception escapes.
            If PcbDocument.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                some_still_have_no_crossing = True
                ' Each pass only ever finishes testing the first pin in the list. A crossing swaps
                ' and restarts the pass, or ends it, and no crossing removes that pin.
                Do While some_still_have_no_crossing

                    'test each pin in the PIN_LOCSx_PINS structures to be sure it has at least one potential swap
                    For Each pin1 In pin_locs1_pins
                        ClearMotionGraphics()
                        ClearMotionGraphics0()
                        bln = False
                        net1 = pin1.Net
                        fromtos1 = net1.FromTos(EPcbSelectionType.epcbSelectAll, EPcbFromToType.epcbFromToUnconnected)
                        ' The netline is built by get_line_From_fromto_and_pin_locs from the net
                        ' name and both location maps. That is why pin_locs1 is refreshed after
                        ' each swap.
                        l1 = get_line_From_fromto_and_pin_locs(net1.Name, pin_locs1, pin_locs2)
                        If l1 Is Nothing Then
                            MessageBox.Show(Me, "Failed to find a line for L1", "L1 Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Do
                        End If


                        For Each pin2 In pin_locs1_pins
                            ' Comparing UniqueId skips testing a pin against itself.
                            If pin2.UniqueId = pin1.UniqueId Then Continue For

                            net2 = pin2.Net
                            fromtos2 = net2.FromTos(EPcbSelectionType.epcbSelectAll, EPcbFromToType.epcbFromToUnconnected)
                            ' If building the other line throws, only this pair is skipped. A
                            ' Nothing result instead ends the ordering.
                            Try
                                l2 = get_line_From_fromto_and_pin_locs(net2.Name, pin_locs1, pin_locs2)
                            Catch ex As Exception
                                Continue For
                            End Try

                            If l2 Is Nothing Then
                                MessageBox.Show(Me, "Failed to find a line for L2", "L2 Failure!", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                Exit Do
                            End If

                            'Check for conditional crossing.
                            comp1 = pin1.Component
                            comp2 = pin2.Component
                            pt1 = New Point2D(pin1.PositionX(EPcbUnit.epcbUnitCurrent), pin1.PositionY(EPcbUnit.epcbUnitCurrent))
                            pt2 = New Point2D(pin2.PositionX(EPcbUnit.epcbUnitCurrent), pin2.PositionY(EPcbUnit.epcbUnitCurrent))

                            ' status 0 means no crossing, 1 a crossing and 2 lines meeting at an
                            ' end point. Only 1 leads to a swap, so lines that share an end point
                            ' are left as they are.
                            li = line_intersection_with_line(l1, l2)
                            Select Case li.status
                                Case 0 'no intersection

                                Case 1 'intersection Mark it.
                                    bln = True 'element crosses

                                    Try
                                        ' The nested transaction makes each swap commit on its
                                        ' own.
                                        If PcbDocument.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                                            comp_x1 = comp1.PositionX(EPcbUnit.epcbUnitCurrent)
                                            comp_y1 = comp1.PositionY(EPcbUnit.epcbUnitCurrent)
                                            comp_x2 = comp2.PositionX(EPcbUnit.epcbUnitCurrent)
                                            comp_y2 = comp2.PositionY(EPcbUnit.epcbUnitCurrent)
                                            ' Each component moves to the other's origin. For
                                            ' example, comp1 at (100, 200) and comp2 at (300, 200)
                                            ' end at (300, 200) and (100, 200). Positions are read
                                            ' in the current unit and Move is given
                                            ' PcbDocument.CurrentUnit, so both use one unit.
                                            comp1.Move(comp_x2, comp_y2, PcbDocument.CurrentUnit)
                                            comp2.Move(comp_x1, comp_y1, PcbDocument.CurrentUnit)

                                            're-read the moved pins' co-ords, saved with key of net name
                                            For Each pin3 As Pin In pin_locs1_pins
                                                ' Only SET-1 locations are re-read. pin_locs2 keeps
                                                ' the positions read when SET-2 was selected.
                                                pin_locs1(pin3.Net.Name) = New Point2D(pin3.PositionX(EPcbUnit.epcbUnitCurrent), pin3.PositionY(EPcbUnit.epcbUnitCurrent))
                                            Next

                                            'commit works
                                            PcbDocument.TransactionEnd(True)
                                            ' A swap that leaves the two lines crossing (always so for two pins on one component)
                                            ' would be found and made again, so it ends the ordering as a locked part does.
                                            If line_intersection_with_line(get_line_From_fromto_and_pin_locs(net1.Name, pin_locs1, pin_locs2), get_line_From_fromto_and_pin_locs(net2.Name, pin_locs1, pin_locs2)).status = 1 Then Exit Do
                                        Else
                                            ' If the nested transaction does not start, the
                                            ' ordering ends.
                                            Exit Do
                                        End If

                                    Catch ex As Exception
                                        ' A failure during the swap rolls back the nested
                                        ' transaction and stops the loop, and the outer
                                        ' transaction is still committed afterwards.
                                        PcbDocument.TransactionEnd(False)
                                        Exit Do
                                    End Try

                                    ' Restart the scan, since the swap changed the lines that
                                    ' earlier pins were tested against. A swap that could not
                                    ' be made ends the ordering above, as the scan would only
                                    ' find the same crossing again.
                                    Continue Do
                                Case 2 'lines on same plane and connected at an end point
                            End Select
                        Next


                        ' Reached only when pin1 crossed no other line, since any crossing leaves
                        ' the For through Continue Do or Exit Do.
                        If Not bln Then
                            pin_unique_id = pin1.UniqueId
                            Exit For
                        End If
                    Next

                    'remove this pin from the pin_locs1_pins list
                    For ii = pin_locs1_pins.Count - 1 To 0 Step -1
                        ' Pins are removed by UniqueId. With one pin left, the inner loop only
                        ' skips itself, so bln stays False and that last pin is removed.
                        If pin_locs1_pins(ii).UniqueId = pin_unique_id Then pin_locs1_pins.RemoveAt(ii)
                    Next

                    If pin_locs1_pins.Count = 0 Then some_still_have_no_crossing = False
                Loop

                ' Commits the outer transaction, whether the loop ran out of pins or left early.
                PcbDocument.TransactionEnd(True)
            End If
        Catch ex As Exception
            PcbDocument.TransactionEnd(False)
        End Try

        ' The green complete status is set on every path, including after an early Exit Do or a
        ' rollback.
        cmd_status.BackColor = System.Drawing.Color.DarkGreen
        lbl_status.Text = "Ordering components by net connections is complete."

    End Sub

    ''' <summary>
    ''' Copies the two checkbox states into the shared flags sort_grps and sort_by_location.
    ''' </summary>
    Public Sub evaluate_sort_checkboxes()
        If chk_sort.Checked Then
            sort_grps = True
        Else
            sort_grps = False
        End If

        If chk_sort_by_current_location.Checked Then
            sort_by_location = True
        Else
            sort_by_location = False
        End If
    End Sub

    ''' <summary>
    ''' Each refdes becomes a two-string array {refdes, coordinate}, using X when align_direction is
    ''' 0 and Y when it is 1. The list is sorted with quicksort_arrlist_of_arrays_alphanumeric over
    ''' its whole index range, and the refdes are read back in the new order. Because comp_parts is
    ''' a String array, the coordinate is held as text.
    ''' </summary>
    Public Function sort_reflist_by_location(ByVal reflist As List(Of String)) As List(Of String)
        'Takes an input list of refdes and returns an output list sorted by the component's current location.

        Dim comp_parts As String()
        Dim reflist_comps As New ArrayList
        Dim comp As Component
        Dim ref As String
        Dim sorted_reflist As New List(Of String)

        reflist_comps.Clear()
        For Each ref In reflist
            comp = PcbDocument.FindComponent(ref)
            ' ReDim makes a fresh array for each refdes, so every entry in reflist_comps is its
            ' own array rather than one shared array.
            ReDim comp_parts(1)

            comp_parts(0) = ref

            Select Case align_direction
                Case 0
                    comp_parts(1) = comp.PositionX(EPcbUnit.epcbUnitCurrent)

                Case 1
                    comp_parts(1) = comp.PositionY(EPcbUnit.epcbUnitCurrent)
            End Select

            reflist_comps.Add(comp_parts)
        Next

        quicksort_arrlist_of_arrays_alphanumeric(reflist_comps, 1, 0, reflist_comps.Count - 1, 1)

        sorted_reflist.Clear()
        For Each comp_parts In reflist_comps
            sorted_reflist.Add(comp_parts(0))
        Next

        Return sorted_reflist

    End Function

    ''' <summary>
    ''' Maps the radio buttons to align_direction, 0 for horizontal and 1 for vertical. With neither
    ''' checked, the previous value stays.
    ''' </summary>
    Public Sub evaluate_direction_radio_buttons()
        If rb_horizontal.Checked Then
            align_direction = 0
        End If

        If rb_vertical.Checked Then
            align_direction = 1
        End If
    End Sub

    ''' <summary>
    ''' The first entry is the design's component-to-component clearance when it can be read,
    ''' followed by five defaults for the current unit. Index 0 is then selected and its text parsed
    ''' into group_clearance.
    ''' </summary>
    Public Sub load_clearance_combobox()
        Dim comp1 As Component, comp2 As Component, comp As Component
        Dim comps As Components
        Dim ii As Integer
        Dim val As Double

        Dim comp_clearance As Clearance = PcbDocument.Clearance

        cbo_grp_clearance.Items.Clear()

        'Find two package components on the same layer to read the component to component clearance.
        comps = PcbDocument.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        ' comp1 is the first package component, and comp2 moves through the later ones until one
        ' shares comp1's layer.
        ii = 0
        For Each comp In comps
            If ii = 0 Then comp1 = comp
            If ii > 0 Then
                comp2 = comp
                If comp2.Layer = comp1.Layer Then Exit For
            End If
            ii += 1
        Next

        Try
            If (Not comp1 Is Nothing) And (Not comp2 Is Nothing) Then
                ' The rule is requested with both components on comp1's layer and in the current
                ' unit.
                val = comp_clearance.GetClearanceRule(comp1, comp2, comp1.Layer, comp1.Layer, PcbDocument.CurrentUnit)
                cbo_grp_clearance.Items.Add(val.ToString)
            End If
        Catch ex As Exception
            Dim warning_str As String
            warning_str = "Unable to get component to component clearance from the design." & vbCrLf & vbCrLf
            warning_str += "You may proceed. Just be aware that the available clearance values will be general-use defaults."
            MessageBox.Show(Me, warning_str, "Default Component Clearances in Use", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

        'Add general-use default clearances for the current unit.
        Select Case PcbDocument.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                ' The inch list is the mil list divided by 1000 (20 mil = 0.02 in), and the micron
                ' list is the millimetre list times 1000 (0.5 mm = 500 um).
                cbo_grp_clearance.Items.Add(20)
                cbo_grp_clearance.Items.Add(25)
                cbo_grp_clearance.Items.Add(30)
                cbo_grp_clearance.Items.Add(40)
                cbo_grp_clearance.Items.Add(50)

            Case EPcbUnit.epcbUnitInch
                cbo_grp_clearance.Items.Add(0.02)
                cbo_grp_clearance.Items.Add(0.025)
                cbo_grp_clearance.Items.Add(0.03)
                cbo_grp_clearance.Items.Add(0.04)
                cbo_grp_clearance.Items.Add(0.05)

            Case EPcbUnit.epcbUnitMM
                cbo_grp_clearance.Items.Add(0.5)
                cbo_grp_clearance.Items.Add(0.65)
                cbo_grp_clearance.Items.Add(0.75)
                cbo_grp_clearance.Items.Add(1.0)
                cbo_grp_clearance.Items.Add(1.25)

            Case EPcbUnit.epcbUnitUM
                cbo_grp_clearance.Items.Add(500)
                cbo_grp_clearance.Items.Add(650)
                cbo_grp_clearance.Items.Add(750)
                cbo_grp_clearance.Items.Add(1000)
                cbo_grp_clearance.Items.Add(1250)
        End Select

        ' Index 0 is the design value when one was added, otherwise the smallest default. A parse
        ' failure leaves group_clearance unchanged.
        cbo_grp_clearance.SelectedIndex = 0
        Try
            group_clearance = CDbl(cbo_grp_clearance.Text)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Items are added without clearing, so each call appends another copy of the list.
    ''' </summary>
    Public Sub load_nearest_angle_combobox()
        cbo_nearest_angle.Items.Add(1)
        cbo_nearest_angle.Items.Add(5)
        cbo_nearest_angle.Items.Add(10)
        cbo_nearest_angle.Items.Add(30)
        cbo_nearest_angle.Items.Add(45)
        cbo_nearest_angle.Items.Add(90)
    End Sub

    ''' <summary>
    ''' Parses the combo text, typed or picked, into group_clearance. Text that is not a number
    ''' keeps the old value and shows a message.
    ''' </summary>
    Public Sub update_clearance()
        Try
            group_clearance = CDbl(cbo_grp_clearance.Text)
        Catch ex As Exception
            MsgBox("Failure to set Group Clearance.  Please try again. ")
        End Try
    End Sub

    ''' <summary>
    ''' Deletes motion graphics tagged tagmotion0 from the active view, and does nothing when no
    ''' document is open.
    ''' </summary>
    Public Sub ClearMotionGraphics0()
        If PcbDocument IsNot Nothing Then
            'clear graphical elements
            PcbDocument.ActiveView.MotionGfxDeleteByTag(tagmotion0)
        End If
    End Sub

    ''' <summary>
    ''' Deletes motion graphics tagged tagmotion, with no document check.
    ''' </summary>
    Public Sub ClearMotionGraphics()
        'clear graphical elements
        PcbDocument.ActiveView.MotionGfxDeleteByTag(tagmotion)
    End Sub

    ''' <summary>
    ''' DoEvents makes the new text appear even while a long loop holds the UI thread.
    ''' </summary>
    Public Sub set_status(ByVal str As String)
        lbl_status.Text = str
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Writes each group as a block of key-TAB-value lines, with nets, netlines and refs listed one
    ''' item per line between tags. read_saved_comp_groups parses this exact layout. A list that is
    ''' Nothing or empty returns before saving, so the file is left as it was.
    ''' </summary>
    Public Sub save_comp_groups()
        Dim sb As New StringBuilder
        Dim cg As comp_group

        If saved_comp_groups Is Nothing Then Exit Sub
        If saved_comp_groups.Count = 0 Then Exit Sub

        For Each cg In saved_comp_groups
            sb.AppendLine("<comp_group>")
            sb.AppendLine("cx" & vbTab & cg.CenterX)
            sb.AppendLine("cy" & vbTab & cg.CenterY)
            sb.AppendLine("sum" & vbTab & cg.CenterSum)
            sb.AppendLine("name" & vbTab & cg.GroupName)
            sb.AppendLine("w" & vbTab & cg.Width.ToString)
            sb.AppendLine("h" & vbTab & cg.Height.ToString)
            sb.AppendLine("orientation" & vbTab & cg.orientation.ToString)
            sb.AppendLine("<nets>")
            For Each str_net As String In cg.Nets
                sb.AppendLine(str_net)
            Next
            sb.AppendLine("</nets>")
            sb.AppendLine("crossing_net" & vbTab & cg.crossing_net)

            ' The netlines section is written only when the group has netlines, and the reader
            ' then leaves pin_netlines unset.
            If Not cg.pin_netlines Is Nothing Then
                sb.AppendLine("<netlines>")
                For Each l As Line In cg.pin_netlines
                    sb.AppendLine(l.StartX & vbTab & l.StartY & vbTab & l.EndX & vbTab & l.EndY)
                Next
                sb.AppendLine("</netlines>")
            End If

            sb.AppendLine("<refs>")
            For Each ref As String In cg.Refs
                sb.AppendLine(ref)
            Next
            sb.AppendLine("</refs>")

            sb.AppendLine("side" & vbTab & cg.Side.ToString)
            sb.AppendLine("</comp_group>")
            ' The blank lines between blocks hold no tags, so the reader passes over them.
            sb.AppendLine(vbCrLf & vbCrLf)
        Next

        If sb.Length > 0 Then save_file(sb.ToString, "", saved_comp_groups_path)


    End Sub

    ''' <summary>
    ''' Always starts with a new empty saved_comp_groups, so a missing file leaves no groups. Each
    ''' block is read by advancing ii inside the For until &lt;/comp_group&gt;, and the For's own
    ''' step then moves past that closing line.
    ''' </summary>
    Public Sub read_saved_comp_groups()
        Dim sb As New StringBuilder
        Dim cg As comp_group
        saved_comp_groups = New List(Of comp_group)

        Dim comp As Component
        Dim ref As String
        Dim parts() As String
        Dim l As Line
        Dim a As ArrayList

        If Not IO.File.Exists(saved_comp_groups_path) Then Exit Sub
        a = read_file(saved_comp_groups_path)

        Dim ii As Integer
        For ii = 0 To a.Count - 1
            If InStr(a(ii), "<comp_group>") > 0 Then
                ii += 1
                cg = New comp_group

                Dim comps As Components

                ' Each inner pass handles one line. After a list section, ii points at its closing
                ' tag, so the later checks in the same pass do not match, and the ii += 1 at the
                ' bottom moves on.
                Do Until InStr(a(ii), "</comp_group>") > 0

                    If InStr(a(ii), vbTab) > 0 Then
                        parts = Split(a(ii), vbTab)

                        If parts(0) = "cx" Then cg.CenterX = CDbl(parts(1))
                        If parts(0) = "cy" Then cg.CenterY = CDbl(parts(1))
                        If parts(0) = "sum" Then cg.CenterSum = CDbl(parts(1))
                        If parts(0) = "name" Then cg.GroupName = parts(1)
                        If parts(0) = "w" Then cg.Width = CDbl(parts(1))
                        If parts(0) = "h" Then cg.Height = CDbl(parts(1))
                    End If

                    ' crossing_net, side and orientation are matched outside the tab test, using
                    ' parts from the most recent tab-split line.
                    If parts(0) = "crossing_net" Then cg.crossing_net = parts(1)
                    If parts(0) = "side" Then cg.Side = CInt(parts(1))
                    If parts(0) = "orientation" Then cg.orientation = CDbl(parts(1))

                    If InStr(a(ii), "<nets>") > 0 Then
                        ii += 1
                        Dim nets As New List(Of String)
                        Do Until InStr(a(ii), "</nets>") > 0
                            nets.Add(a(ii))
                            ii += 1
                        Loop

                        cg.Nets = nets
                    End If

                    If InStr(a(ii), "<refs>") > 0 Then
                        ii += 1
                        Dim refs As New List(Of String)
                        comps = pcbapp.Utility.NewComponents()

                        ' A repeated refdes is kept once, and one with no component in the current
                        ' design is dropped, so Refs and comps list the same components.
                        Do Until InStr(a(ii), "</refs>") > 0
                            ref = CStr(a(ii))
                            If Not refs.Contains(ref) Then
                                comp = PcbDocument.FindComponent(ref)
                                If comp IsNot Nothing Then
                                    comps.Add(comp)
                                    refs.Add(ref)
                                End If

                            End If

                            ii += 1
                        Loop

                        cg.Refs = refs
                        cg.comps = comps
                    End If

                    If InStr(a(ii), "<netlines>") > 0 Then
                        ii += 1
                        Dim lines As New List(Of Line)
                        Do Until InStr(a(ii), "</netlines>") > 0
                            parts = Split(a(ii), vbTab)
                            ' Each netline line holds StartX, StartY, EndX and EndY, in the order
                            ' save_comp_groups writes them.
                            l = New Line(CDbl(parts(0)), CDbl(parts(1)), CDbl(parts(2)), CDbl(parts(3)))
                            lines.Add(l)
                            ii += 1
                        Loop

                        cg.pin_netlines = lines
                    End If

                    ii += 1
                Loop

                ' When two blocks share a GroupName, only the first is kept.
                If Not does_comp_groups_contain_group(saved_comp_groups, cg.GroupName) Then saved_comp_groups.Add(cg)

            End If
        Next
    End Sub

    ''' <summary>
    ''' Scans the whole list with no early exit, and an empty list gives False.
    ''' </summary>
    Public Function does_comp_groups_contain_group(ByVal cgs As List(Of comp_group), ByVal name As String) As Boolean
        Dim retval As Boolean
        Dim cg As comp_group
        retval = False

        For Each cg In cgs
            If cg.GroupName = name Then retval = True
        Next

        Return retval
    End Function

    ''' <summary>
    ''' After the file is overwritten with an empty string, read_saved_comp_groups finds no blocks
    ''' in it.
    ''' </summary>
    Public Sub clear_all_component_groups()
        saved_comp_groups.Clear()
        Dim empty_str As String = ""
        save_file(empty_str, "", saved_comp_groups_path)
    End Sub

    ''' <summary>
    ''' Highlights through each group's comps collection, which read_saved_comp_groups fills only
    ''' with components found in the design.
    ''' </summary>
    Public Sub highlight_all_component_groups()
        Dim cg As comp_group
        For Each cg In saved_comp_groups
            With cg.comps
                .Highlighted = True
            End With
        Next
    End Sub
End Class
