''' <summary>
''' Adds a solder mask shape that covers the whole board on the chosen side, with openings around
''' the pin pads on that side's layer. The run expands each pad on the layer by a small clearance in
''' Mask Engine, then groups pins whose expanded shapes touch. It builds outlines for each group,
''' merges overlapping outlines, and cuts them out of a solder mask shape made from the board
''' outline. A grid of cells sized from the board outline limits touch tests to pins in neighbouring
''' cells. The routine shares module-level state (doc, mskeng, pinids, pin_idx, pin_ptarys,
''' pin_groups, the grid sizes) and clears or reassigns it before use.
''' </summary>
Public Class frm_full_layer_sm_clearance
    ''' <summary>
    ''' Sets the tooltips and offers the two sides. The run reads the choice from
    ''' cbo_select_layer.Text and treats any text other than "Bottom" as the top side.
    ''' </summary>
    Private Sub frm_full_layer_sm_clearance_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim tooltiptext = "Select the layer to which the Solder Mask Clearance will be added."
        Me.ToolTip1.SetToolTip(Me.lbl_select_layer, tooltiptext)
        Me.ToolTip1.SetToolTip(Me.cbo_select_layer, tooltiptext)
        tooltiptext = "Run the Full Layer Solder Mask Clearance function."
        Me.ToolTip1.SetToolTip(Me.cmd_go, tooltiptext)
        cbo_select_layer.Items.Add("Top")
        cbo_select_layer.Items.Add("Bottom")
        ' Bottom is written as the initial text, so a run started without a choice works on the
        ' bottom side.
        cbo_select_layer.SelectedText = "Bottom"
        Exit Sub
    End Sub

    ''' <summary>
    ''' Runs in five passes: collect expanded pad shapes, group touching pins, give ungrouped pins
    ''' their own groups, build and merge cutout outlines, and place the merged cutouts in a new
    ''' solder mask shape. Each pass resets pb_status and calls Application.DoEvents so the form
    ''' keeps repainting during long loops.
    ''' </summary>
    Public Sub auto_full_layer_sm_clearance()
        Dim bo As MGCPCB.BoardOutline
        Dim pin1 As MGCPCB.Pin
        Dim cmp1 As MGCPCB.Component
        Dim pins As MGCPCB.Pins
        Dim pad As MGCPCB.Pad
        Dim pads As MGCPCB.Pads
        Dim geom As MGCPCB.Geometry
        Dim geoms As MGCPCB.Geometries
        Dim g, hold, hold2 As Object
        Dim width, height As Double
        Dim layer, divs, ptcount, nextindx1 As Integer
        Dim ptindx1 As Integer
        Dim pin_comp_indx As Integer
        Dim neighbor_list As List(Of Integer)

        Dim mask1, mask2, mask3 As MASKENGINEAUTOMATIONCONTROLLERLib.Mask
        Dim shape As MASKENGINEAUTOMATIONCONTROLLERLib.Shape
        Dim sw As New Stopwatch

        Dim default_minrange As Double
        Dim default_maxrange As Double

        Dim id1_list As New List(Of Long)
        Dim id2_list As New List(Of Long)
        Dim id3_list As New List(Of Long)
        Dim pin_list As New List(Of MGCPCB.Pin)
        Dim pin_list2 As New List(Of MGCPCB.Pin)
        Dim pin_list3 As New List(Of MGCPCB.Pin)
        Dim tmp_indx1, tmp_indx2 As Integer

        Dim shapes_list As New List(Of Object)

        lbl_status.Text = "Working on Auto Full Layer SM Clearance . . ."
        Application.DoEvents()

        ' The text box string is parsed to a Double. Empty or non-numeric text gives 0.
        Dim orig_oversize_val As Double
        Double.TryParse(Main_Form.txt_oversize_value.Text, orig_oversize_val)

        ' The minimum range is the pad clearance and the maximum range is the target grid cell
        ' size. Both are 25 and 500 in mils, so inches give 0.025 and 0.5, and millimetres give
        ' about 0.635 and 12.7.
        Select Case doc.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                default_minrange = 25.0
                default_maxrange = 500.0
            Case MGCPCB.EPcbUnit.epcbUnitInch
                default_minrange = 25.0 * 0.001
                default_maxrange = 500.0 * 0.001
            Case MGCPCB.EPcbUnit.epcbUnitMM
                default_minrange = 25.0 * 0.025400000000066
                default_maxrange = 500.0 * 0.025400000000066
            Case MGCPCB.EPcbUnit.epcbUnitUM
                default_minrange = 25.0 * 25.400000000066
                default_maxrange = 500.0 * 25.400000000066
        End Select

        Dim resetted_progbar_val As Integer

        ' The track bar is held at its maximum for the run and restored to the saved value at the
        ' end.
        resetted_progbar_val = Main_Form.PadHugTrackBar.Value
        Main_Form.PadHugTrackBar.Value = Main_Form.PadHugTrackBar.Maximum

        sw.Start()
        ' Clear all masks in Mask Engine before we begin.
        mskeng.Masks.Delete()
        ' mask1 is scratch space for expanding one pad geometry. mask2 holds the primary pin in
        ' the grouping pass and later every cutout. mask3 holds the pin being compared.
        mask1 = mskeng.Masks.Add
        mask2 = mskeng.Masks.Add
        mask3 = mskeng.Masks.Add

        ' The bottom side maps to the highest layer number, doc.LayerCount, and the top side maps
        ' to layer 1. divs carries the matching side for the solder mask shape.
        If cbo_select_layer.Text = "Bottom" Then
            layer = doc.LayerCount
            divs = MGCPCB.EPcbSide.epcbSideBottom
        Else
            layer = 1
            divs = MGCPCB.EPcbSide.epcbSideTop
        End If

        ' Get min/max x,y for board outline.
        bo = doc.BoardOutline

        ' Extrema are read in the current unit, so they compare directly with pin positions and
        ' the ranges set above.
        bo_minx = bo.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        bo_miny = bo.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        bo_maxx = bo.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        bo_maxy = bo.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        width = bo_maxx - bo_minx
        height = bo_maxy - bo_miny

        ' Cells are square. The shorter side is split into the fewest cells no larger than the
        ' maximum range, and the longer side gets enough cells of that size to cover it. For
        ' example, a 4000 x 2500 mil board gives 6 Y divisions of about 416.67, then Int(4000 /
        ' 416.67) + 1 = 10 X divisions.
        If width > height Then
            idx_divisions = Int(height / default_maxrange) + 1
            bd_idx_size = height / idx_divisions
            YDivisions = idx_divisions
            XDivisions = Int(width / bd_idx_size) + 1
        Else
            idx_divisions = Int(width / default_maxrange) + 1
            bd_idx_size = width / idx_divisions
            YDivisions = Int(height / bd_idx_size) + 1
            XDivisions = idx_divisions
        End If

        ' Called only after bd_idx_size, XDivisions and YDivisions are assigned, and ahead of
        ' every idx_neighbors lookup in the grouping pass.
        get_index_neighbors()

        pin_idx.Clear()
        pin_ptarys.Clear()

        pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)

        pb_status.Maximum = pins.Count
        pb_status.Minimum = 0
        pb_status.Step = 1

        pinids.Clear()
        lbl_status.Text = "Collecting pins . . ."
        Application.DoEvents()
        pb_status.Maximum = pins.Count
        ' Pins on excluded part numbers are skipped entirely. A pin with no pad on the chosen
        ' layer is never recorded, so later passes see only pins with a pad on that layer.
        For Each pin1 In pins
            cmp1 = pin1.Component
            If parts_to_exclude.Contains(cmp1.PartNumber) Then
                GoTo next_pin
            End If
            pads = pin1.Pads()
            For Each pad In pads
                If pad.Layer = layer Then
                    ' The pin's grid cell comes from its position. pinids and pin_idx take a pin
                    ' once, by UniqueId, even if it has several pads or geometries on the layer.
                    pin_comp_indx = get_component_index(pin1.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent), pin1.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                    If Not pinids.ContainsKey(pin1.UniqueId) Then
                        pin_idx.Add(pin1.UniqueId, pin_comp_indx)
                        pinids.Add(pin1.UniqueId, pin1)
                    End If
                    geoms = pad.Geometries
                    For Each geom In geoms
                        g = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        ' Points sit along the second dimension of the array, so its upper bound
                        ' plus one is the point count.
                        ptcount = UBound(g, 2) + 1
                        mask1.Clear()
                        mask1.Shapes.AddByPointsArray(ptcount, g, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                        ' A round oversize grows the pad outline by the minimum range, for example
                        ' 25 mils, so pads that end up touching lie within twice that distance of
                        ' each other.
                        mask1.Oversize(default_minrange, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineOversizeType.emeOversizeTypeRound, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                        For Each shape In mask1.Shapes
                            g = shape.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                            ' Only the first expanded shape stored for a pin is kept, and later
                            ' shapes from other geometries or pads of the same pin are not stored.
                            If Not pin_ptarys.ContainsKey(pin1.UniqueId) Then
                                pin_ptarys.Add(pin1.UniqueId, g)
                            End If
                        Next
                    Next ' geoms

                End If
            Next  ' pad

' Excluded parts jump here, so the bar still steps once per pin and reaches pins.Count.
next_pin:
            pb_status.PerformStep()
            Application.DoEvents()
        Next ' pin1

        pb_status.Value = 0

        ' Now group the touching pins.
        lbl_status.Text = "Grouping pins . . ."
        Application.DoEvents()

        pin_groups.Clear()

        pb_status.Maximum = pinids.Count

        Dim pin1x, pin2x As MGCPCB.Pin
        Dim id1x, id2x As Long
        Dim itm1, itm2 As KeyValuePair(Of Long, MGCPCB.Pin)
        Dim kv1 As KeyValuePair(Of Integer, pin_group)
        Dim pingroup1, pingroup2, pingroup3 As pin_group
        Dim new_group_indx, group_indx, group_indx1, group_indx2 As Integer
        Dim cutout_shapes As List(Of Object)

        ' Compares every recorded pin with every other one, so each touching pair is seen twice,
        ' once from each side. The grouping logic tolerates that: the second visit finds both pins
        ' already in one group.
        For Each itm1 In pinids
            mask2.Clear()
            id1x = itm1.Key
            pin1x = pinids(id1x)
            ptindx1 = pin_idx(id1x)
            hold = pin_ptarys(id1x)
            ptcount = UBound(hold, 2) + 1
            mask2.Shapes.AddByPointsArray(ptcount, hold,
            True,
            MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            For Each itm2 In pinids
                id2x = itm2.Key
                If id2x = id1x Then
                    GoTo nextpin1
                End If
                ' nextindx1 is just the component index of the next pin.
                nextindx1 = pin_idx(id2x)
                ' Only check pins in neighboring index cells of the primary pin.
                neighbor_list = idx_neighbors(ptindx1)
                ' The touch test runs only when the other pin's cell is in the primary pin's
                ' neighbour list. This keeps the work near-linear on sparse boards instead of
                ' testing every pair.
                If neighbor_list.Contains(nextindx1) Then
                    ' Only if the next pin's index is in the neighbor list
                    ' of the primary pin, check for collision between the masks.
                    ' Otherwise skip the collision check.
                    mask3.Clear()
                    hold2 = pin_ptarys(id2x)
                    ptcount = UBound(hold2, 2) + 1
                    mask3.Shapes.AddByPointsArray(
                ptcount,
                hold2,
                True,
                MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
                    pin2x = pinids(id2x)
                    If mask2.Touch(mask3) Then
                        ' The first touching pair opens group key 1 directly.
                        If pin_groups.Count = 0 Then
                            pingroup1 = New pin_group
                            id1_list = New List(Of Long)
                            pin_list = New List(Of MGCPCB.Pin)
                            id1_list.Add(id1x)
                            id1_list.Add(id2x)
                            pin_list.Add(pin1x)
                            pin_list.Add(pin2x)
                            pingroup1.pin_id_list = id1_list
                            pingroup1.pin_list = pin_list
                            pin_groups.Add(1, pingroup1)
                            id1_list = Nothing
                            pin_list = Nothing
                            GoTo nextpin1
                        End If
                        ' The flags record whether each pin of the pair already belongs to some
                        ' group. Their sum picks the case: 0 makes a new group, 1 adds the loose
                        ' pin to the other's group, and 2 merges the two groups.
                        tmp_indx1 = 0
                        tmp_indx2 = 0
                        For Each kv1 In pin_groups
                            pingroup1 = kv1.Value
                            id1_list = pingroup1.pin_id_list
                            If id1_list.Contains(id1x) Then
                                tmp_indx1 = 1
                            End If
                            If id1_list.Contains(id2x) Then
                                tmp_indx2 = 1
                            End If
                        Next
                        Select Case tmp_indx1 + tmp_indx2
                            Case 0
                                id1_list = New List(Of Long)
                                pin_list = New List(Of MGCPCB.Pin)
                                id1_list.Add(id1x)
                                id1_list.Add(id2x)
                                pin_list.Add(pin1x)
                                pin_list.Add(pin2x)
                                pingroup1 = New pin_group
                                pingroup1.pin_id_list = id1_list
                                pingroup1.pin_list = pin_list
                                new_group_indx = 1
                                ' A new group takes the lowest unused key from 1 upward, which
                                ' reuses keys freed by merges.
                                While pin_groups.ContainsKey(new_group_indx)
                                    new_group_indx += 1
                                End While
                                pin_groups.Add(new_group_indx, pingroup1)
                            Case 1
                                ' The primary pin is grouped and the other is not, so the other
                                ' joins the primary's group. Exit Select then continues with the
                                ' next candidate pin.
                                If tmp_indx1 = 1 Then
                                    For Each kv1 In pin_groups
                                        pingroup1 = kv1.Value
                                        id1_list = pingroup1.pin_id_list
                                        If id1_list.Contains(id1x) Then
                                            group_indx = kv1.Key
                                        End If
                                    Next

                                    pingroup1 = pin_groups(group_indx)
                                    id1_list = pingroup1.pin_id_list
                                    If Not id1_list.Contains(id2x) Then
                                        id1_list.Add(id2x)
                                        pin_list = pingroup1.pin_list
                                        pin_list.Add(pin2x)
                                        pingroup1.pin_id_list = id1_list
                                        pingroup1.pin_list = pin_list
                                        pin_groups(group_indx) = pingroup1
                                        Exit Select
                                    End If
                                End If
                                ' Only the other pin is grouped, so the primary pin joins that
                                ' group. The GoTo then leaves the inner loop for this primary pin
                                ' and steps the progress bar.
                                If tmp_indx2 = 1 Then
                                    For Each kv1 In pin_groups
                                        pingroup1 = kv1.Value
                                        id1_list = pingroup1.pin_id_list
                                        If id1_list.Contains(id2x) Then
                                            group_indx = kv1.Key
                                        End If
                                    Next

                                    pingroup1 = pin_groups(group_indx)
                                    id1_list = pingroup1.pin_id_list
                                    If Not id1_list.Contains(id1x) Then
                                        id1_list.Add(id1x)
                                        pin_list = pingroup1.pin_list
                                        pin_list.Add(pin1x)
                                        pingroup1.pin_id_list = id1_list
                                        pingroup1.pin_list = pin_list
                                        pin_groups(group_indx) = pingroup1
                                        GoTo next_new_group
                                    End If
                                End If
                            ' Both pins are grouped. If the groups differ, every pin of the second
                            ' group is appended to the first and the second key is removed. For
                            ' example, with groups 1 = {A, B} and 3 = {C}, a touch between B and C
                            ' leaves 1 = {A, B, C}.
                            Case 2
                                For Each kv1 In pin_groups
                                    pingroup1 = kv1.Value
                                    id1_list = pingroup1.pin_id_list
                                    If id1_list.Contains(id1x) Then
                                        group_indx1 = kv1.Key
                                    End If
                                    If id1_list.Contains(id2x) Then
                                        group_indx2 = kv1.Key
                                    End If
                                Next
                                If group_indx1 = group_indx2 Then
                                    Exit Select
                                End If
                                pingroup2 = pin_groups(group_indx1)
                                pingroup3 = pin_groups(group_indx2)
                                id2_list = pingroup2.pin_id_list
                                id3_list = pingroup3.pin_id_list
                                pin_list2 = pingroup2.pin_list
                                pin_list3 = pingroup3.pin_list
                                For Each item1 As MGCPCB.Pin In pin_list3
                                    If Not id2_list.Contains(item1.UniqueId) Then
                                        id2_list.Add(item1.UniqueId)
                                        pin_list2.Add(item1)
                                    End If
                                Next
                                pingroup2.pin_id_list = id2_list
                                pingroup2.pin_list = pin_list2
                                pin_groups(group_indx1) = pingroup2
                                pin_groups.Remove(group_indx2)
                        End Select
                    End If
                End If ' end of neighbors control segment
nextpin1:
            Next  ' itm2, which is inner loop.

next_new_group:
            pb_status.PerformStep()
            Application.DoEvents()
        Next  ' Outer loop.

        pb_status.Value = 0
        pb_status.Maximum = pinids.Count
        lbl_status.Text = "Adding unconnected pins to Pin Groups . . ."
        Application.DoEvents()

        ' Grab any pins that are not in an existing pin group
        ' and add them to their own pingroup.
        Dim connected As Boolean
        Debug.Print(vbCrLf & vbCrLf & "Ungrouped pins:")
        ' Any recorded pin not found in a group gets a one-pin group, so every recorded pin ends
        ' up in exactly one group before outlines are built. These keys are searched from 0
        ' upward.
        For Each itm1 In pinids
            id1x = itm1.Key
            connected = False
            For Each kv1 In pin_groups
                pingroup1 = kv1.Value
                id1_list = pingroup1.pin_id_list
                If id1_list.Contains(id1x) Then
                    connected = True
                End If
            Next ' pingroup1
            If Not connected Then
                Debug.Print(CStr(id1x))
                new_group_indx = 0
                While pin_groups.ContainsKey(new_group_indx)
                    new_group_indx += 1
                End While
                id1_list = New List(Of Long)
                pin_list = New List(Of MGCPCB.Pin)
                id1_list.Add(id1x)
                pin_list.Add(pinids(id1x))
                pingroup1 = New pin_group
                pingroup1.pin_id_list = id1_list
                pingroup1.pin_list = pin_list
                pin_groups.Add(new_group_indx, pingroup1)
            End If

        Next ' itm1

        pb_status.Value = 0

        Debug.Print("End of Ungrouped pins:")

        ' Use pin_groups to now create all cutouts.

        lbl_status.Text = "Creating cutout shapes from Pin Groups . . ."
        Application.DoEvents()

        cutout_shapes = New List(Of Object)
        pb_status.Maximum = pin_groups.Count
        ' Each group's pins are selected in their own transaction, make_shape_from_pins is called
        ' for the layer while only that selection stands, and the pins are deselected afterwards.
        ' The returned point arrays are gathered into cutout_shapes.
        For Each kv1 In pin_groups
            pingroup1 = kv1.Value
            ' Select all pins in pin group object.
            pin_list = pingroup1.pin_list
            ' TransactionStart returns whether a transaction opened. The selection changes only
            ' then, and each change is committed with TransactionEnd(True).
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                For Each pin1x In pin_list
                    pin1x.Selected = True
                Next
                doc.TransactionEnd(True)
            End If
            ' Create outline from selected pins.
            pins = doc.Pins(MGCPCB.EPcbSelectionType.epcbSelectSelected)

            shapes_list = make_shape_from_pins(layer)

            For Each g In shapes_list
                cutout_shapes.Add(g)
            Next
            ' Deselect all pins in pin group object.
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                For Each pin1x In pin_list
                    pin1x.Selected = False
                Next
                doc.TransactionEnd(True)
            End If
            pb_status.PerformStep()
            Application.DoEvents()
        Next ' kv1 in pin_groups

        pb_status.Value = 0

        pb_status.Maximum = cutout_shapes.Count

        lbl_status.Text = "Combining overlapping cutout shapes . . ."
        Application.DoEvents()
        mask2.Clear()

        ' All group outlines are loaded into one mask, which was cleared beforehand.
        For Each g In cutout_shapes
            ptcount = UBound(g, 2) + 1
            ' Transfer to mask2.
            mask2.Shapes.AddByPointsArray(ptcount, g, True, MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)

            pb_status.PerformStep()
            Application.DoEvents()
        Next ' g in cutout_shapes

        pb_status.Value = 0

        ' An OR of the mask with itself unions overlapping shapes, so each merged region becomes
        ' one cutout.
        mask2.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, mask2)
        mask2.BooleanOp(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineBooleanOp.emeBooleanOpOR, mask2)

        geom = bo.Geometry()

        g = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
        ptcount = UBound(g, 2) + 1

        Dim sm_layer As MGCPCB.FabricationLayerGfx

        ' The solder mask shape starts as the full board outline on the chosen side. Cutouts are
        ' then punched into its geometry.
        sm_layer = doc.PutFabricationLayerGfx(MGCPCB.EPcbFabricationType.epcbFabSoldermask,
                                              divs,
                                              0,
                                              ptcount,
                                              g,
                                              True,
                                              Nothing,
                                              MGCPCB.EPcbUnit.epcbUnitCurrent)

        pb_status.Maximum = mask2.Shapes.Count

        lbl_status.Text = "Removing cutout shapes from Solder Mask Clearance shape . . ."
        Application.DoEvents()

        geom = sm_layer.Geometry
        Dim failed_cutouts As Integer = 0

        ' Each cutout gets its own transaction. A failing cutout is rolled back with
        ' TransactionEnd(False) and counted, and the loop continues, so one bad shape does not
        ' stop the rest.
        For Each shape In mask2.Shapes
            g = shape.Points(MASKENGINEAUTOMATIONCONTROLLERLib.EMaskEngineUnit.emeUnitCurrent)
            Try
                If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                    geom.PutCutout(g)
                    doc.TransactionEnd(True)
                End If
            Catch ex As Exception
                doc.TransactionEnd(False)
                failed_cutouts += 1
                Debug.Print("Cutout failed: " & ex.Message)
            End Try
            pb_status.PerformStep()
            Application.DoEvents()
        Next ' shape

        pb_status.Value = 0

        ' Put end of script stuff here
        sw.Stop()
        Dim span As TimeSpan = sw.Elapsed
        Dim seconds As String
        ' Formats the time as minutes:seconds plus a fraction. For example, 1 min 5 s 230 ms gives
        ' "1:05" and then 0.23, which becomes ".23", printed as "1:05.23".
        If span.Seconds < 10 Then seconds = "0" & span.Seconds Else seconds = span.Seconds
        Debug.Print("script execution in " & span.Minutes & ":" & seconds & (span.Milliseconds / 1000).ToString.Replace("0.", "."))
        mask1 = Nothing
        mask2 = Nothing
        mask3 = Nothing
        ' The value was parsed at the start, so it is written back in CStr's format.
        Main_Form.txt_oversize_value.Text = CStr(orig_oversize_val)
        ' Puts back the track bar value saved before the run.
        Main_Form.PadHugTrackBar.Value = resetted_progbar_val

        ' The status line reports how many cutouts failed, so a partial result is visible without
        ' the debug output.
        If failed_cutouts > 0 Then
            lbl_status.Text = "Done with Auto Full Layer SM clearance, but " & failed_cutouts & " cutout(s) could not be placed."
        Else
            lbl_status.Text = "Done with Auto Full Layer SM clearance."
        End If

    End Sub

    Private Sub cmd_quit_Click(sender As Object, e As EventArgs) Handles cmd_quit.Click
        ' Main_Form is set to stay on top before this form closes.
        Main_Form.TopMost = True
        Me.Close()
    End Sub

    Private Sub cmd_go_Click(sender As Object, e As EventArgs) Handles cmd_go.Click
        Call auto_full_layer_sm_clearance()
    End Sub
End Class
