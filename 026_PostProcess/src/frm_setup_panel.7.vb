Partial Public Class frm_setup_panel
    Inherits Form

    Public Sub process_selected_panel()
        Dim fabGUI As MGCPCB.Gui
        Dim edit As MGCPCB.EditorControl
        Dim draw_layer As MGCPCB.UserLayer
        Dim user_layer_panel_dimensions, user_layer_panel_scoring As MGCPCB.LayerObject
        Dim panel_dim_scheme, panel_verify_scoring_dim_scheme, panel_scoring_dim_scheme As MGCPCB.DimensionScheme
        Dim lightest_dim_level, dark_dim_level As Double
        Dim tooling_hole_cell_match() As String
        Dim i_sub As Integer
        Dim h_panel_hole_dimension As Object
        Dim fab_array(1, 4) As Object
        Dim fab_view(1, 1) As Object
        Dim h_score_line() As String
        Dim panel_limit_lower_left_x, panel_limit_lower_left_y, panel_limit_upper_right_x, panel_limit_upper_right_y As Double

        Dim board As MGCPCB.Board
        Dim my_boards As MGCPCB.Boards
        Dim cur_board_x, cur_board_y As Double

        Dim tooling_hole_left_x As Double
        Dim tooling_hole_bottom_y As Double
        Dim tooling_hole_current_x As Double
        Dim tooling_hole_current_y As Double
        Dim tooling_hole_most_left_x As Double
        Dim tooling_hole_most_bottom_y As Double

        Dim vscores As New ArrayList
        Dim hscores As New ArrayList
        Dim max_hscores_left As New Dictionary(Of Double, Double)
        Dim max_vscores_bottom As New Dictionary(Of Double, Double)
        Dim max_hscores_right As New Dictionary(Of Double, Double)
        Dim max_vscores_top As New Dictionary(Of Double, Double)
        Dim vdimension_hscore_left As New ArrayList
        Dim hdimension_vscore_bottom As New ArrayList
        Dim vdimension_hscore_right As New ArrayList
        Dim hdimension_vscore_top As New ArrayList

        Dim h_score As MGCPCB.FabricationLayerGfx

        draw_panel_view_image()
        save_panel_parameters_file()

        verify_cells_fablink()
        clear_panel()

        fabGUI = fabapp.Gui
        ' This is left on after the method ends.
        fabGUI.SuppressTrivialDialogs = True

        edit = fabdoc.EditorControl
        ' Placement runs with interactive DRC off; it is turned back on only at the end, whatever
        ' its state was before.
        Do While edit.InteractiveDRC = True
            edit.InteractiveDRC = False
        Loop

        'setup draw_layer and borders
        draw_layer = fabdoc.UserLayers.Item("GALROZA_Dimensions_Panel")
        user_layer_panel_dimensions = fabapp.Utility.NewLayerObject
        user_layer_panel_dimensions.UserLayer = draw_layer

        draw_layer = fabdoc.UserLayers.Item("GALROZA_Dimensions_Scoring")
        user_layer_panel_scoring = fabapp.Utility.NewLayerObject
        user_layer_panel_scoring.UserLayer = draw_layer

        lightest_dim_level = 0.01
        dark_dim_level = 200
        panel_dim_scheme = fabdoc.GetDimensionScheme("GALROZA_Dimensions_Panel", 0)
        panel_dim_scheme = setup_dim_schemes(panel_dim_scheme)
        panel_verify_scoring_dim_scheme = fabdoc.GetDimensionScheme("GALROZA_Dimensions_Panel", 0)
        panel_verify_scoring_dim_scheme = setup_dim_schemes(panel_verify_scoring_dim_scheme)
        panel_scoring_dim_scheme = fabdoc.GetDimensionScheme("GALROZA_Dimensions_Scoring", 0)
        panel_scoring_dim_scheme = setup_dim_schemes(panel_scoring_dim_scheme)

        'panel borders cell
        place_panel_borders_large()

        draw_layer = fabdoc.UserLayers.Item("GALROZA_Dimensions_Panel")
        If frm_setup_panel_options.chk_tooling_holes.Checked = True Then
            For i_sub = 0 To panel_setup.Count - 1
                ' "> 0" matches anywhere in the row and the loop does not stop, so the last
                ' matching row sets the cell.
                If InStr(panel_setup.Item(i_sub), "tooling_hole_mech_cell" & Chr(9)) > 0 Then
                    tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                    tooling_hole_mech_cell = tooling_hole_cell_match(1)
                End If
            Next i_sub
            'find bottom, left tooling hole to place dimensions to panel border

            tooling_hole_left_x = 100000
            ' 100000 is a sentinel larger than any expected coordinate. It survives unchanged when
            ' no tooling_hole row exists.
            tooling_hole_bottom_y = 100000
            For i_sub = 0 To panel_setup.Count - 1
                ' "= 1" plus the tab require the key at the start of the row, so
                ' "tooling_hole_mech_cell" rows are not read as hole positions.
                If InStr(panel_setup.Item(i_sub), "tooling_hole" & Chr(9)) = 1 Then
                    tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                    ' Rounding to two places here and in the placement pass keeps the equality
                    ' tests against the minimum consistent.
                    tooling_hole_current_x = Math.Round(CDbl(tooling_hole_cell_match(1)), 2)
                    tooling_hole_current_y = Math.Round(CDbl(tooling_hole_cell_match(2)), 2)
                    If tooling_hole_current_x < tooling_hole_left_x Then
                        tooling_hole_left_x = tooling_hole_current_x
                    End If
                    If tooling_hole_current_y < tooling_hole_bottom_y Then
                        tooling_hole_bottom_y = tooling_hole_current_y
                    End If
                End If
            Next i_sub
            ' Saved because tooling_hole_left_x and tooling_hole_bottom_y are reused for board
            ' locations, while the origin branch near the end still needs the hole extremes.
            tooling_hole_most_left_x = tooling_hole_left_x
            tooling_hole_most_bottom_y = tooling_hole_bottom_y

            ' If the transaction cannot start, no tooling holes or their dimensions are placed,
            ' and nothing reports it.
            If fabdoc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                For i_sub = 0 To panel_setup.Count - 1
                    If InStr(panel_setup.Item(i_sub), "tooling_hole" & Chr(9)) = 1 Then
                        tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                        tooling_hole_current_x = Math.Round(CDbl(tooling_hole_cell_match(1)), 2)
                        tooling_hole_current_y = Math.Round(CDbl(tooling_hole_cell_match(2)), 2)
                        Dim temp_component As MGCPCB.Component
                        temp_component = fabdoc.PutComponent(tooling_hole_mech_cell, 0, tooling_hole_current_x, tooling_hole_current_y, 0, "", "", 1, False, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                        ' A hole in the leftmost column and bottom row gets both dimensions, and
                        ' every hole sharing the minimum x gets a left dimension.
                        If tooling_hole_current_x = tooling_hole_left_x Then
                            'place left dim
                            h_panel_hole_dimension = get_h_object_for_panel_hole_dimension(tooling_hole_current_x, tooling_hole_current_y, lightest_dim_level)
                            ' The offset is the hole's negated coordinate minus 200. For x = 50
                            ' the value passed is -250.
                            fabdoc.PutOrdinateDimension(h_panel_hole_dimension, tooling_hole_current_x, tooling_hole_current_y, -tooling_hole_current_x - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationVertical, user_layer_panel_dimensions, panel_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If
                        If tooling_hole_current_y = tooling_hole_bottom_y Then
                            'place bottom dim
                            h_panel_hole_dimension = get_h_object_for_panel_hole_dimension(tooling_hole_current_x, tooling_hole_current_y, lightest_dim_level)
                            fabdoc.PutOrdinateDimension(h_panel_hole_dimension, tooling_hole_current_x, tooling_hole_current_y, -tooling_hole_current_y - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, user_layer_panel_dimensions, panel_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If

                        ' Scoring verification dimensions are placed only when one hole is both
                        ' leftmost and bottommost. Otherwise none are placed.
                        If tooling_hole_current_x = tooling_hole_most_left_x And tooling_hole_current_y = tooling_hole_most_bottom_y Then
                            'place verify scoring dim
                            h_panel_hole_dimension = get_h_object_for_panel_hole_dimension(tooling_hole_current_x, tooling_hole_current_y, lightest_dim_level)
                            fabdoc.PutOrdinateDimension(h_panel_hole_dimension, tooling_hole_current_x, tooling_hole_current_y, -tooling_hole_current_y - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, user_layer_panel_scoring, panel_scoring_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                            fabdoc.PutOrdinateDimension(h_panel_hole_dimension, tooling_hole_current_x, tooling_hole_current_y, -tooling_hole_current_x - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationVertical, user_layer_panel_scoring, panel_scoring_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                Next
                fabdoc.TransactionEnd(1)
            End If
        End If

        ' The transaction opens even when fiducials are disabled, and it then commits with nothing
        ' in it.
        If fabdoc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
            If frm_setup_panel_options.chk_array_fiducials.Checked = True Then
                For i_sub = 0 To panel_setup.Count - 1
                    If InStr(panel_setup.Item(i_sub), "fiducial_cell" & Chr(9)) > 0 Then
                        tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                        fiducial_cell = tooling_hole_cell_match(1)
                    End If
                Next i_sub
                ' Fiducials alternate by row order. The first goes on layer 1, the next on
                ' fabdoc.LayerCount, and so on, so reordering rows moves fiducials between sides.
                Dim toggle_top_bottom As Boolean = True
                For i_sub = 0 To panel_setup.Count - 1
                    If InStr(panel_setup.Item(i_sub), "fiducial" & Chr(9)) = 1 Then
                        tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                        ' Fiducial positions are rounded to whole units, unlike holes and boards.
                        tooling_hole_current_x = Math.Round(CDbl(tooling_hole_cell_match(1)), 0)
                        tooling_hole_current_y = Math.Round(CDbl(tooling_hole_cell_match(2)), 0)
                        Dim temp_component As MGCPCB.Component
                        If toggle_top_bottom = True Then
                            temp_component = fabdoc.PutComponent(fiducial_cell, 0, tooling_hole_current_x, tooling_hole_current_y, 0, "", "", 1, False, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                            toggle_top_bottom = False
                        Else
                            temp_component = fabdoc.PutComponent(fiducial_cell, 0, tooling_hole_current_x, tooling_hole_current_y, 0, "", "", fabdoc.LayerCount, False, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                            toggle_top_bottom = True
                        End If
                    End If
                Next
            End If
            fabdoc.TransactionEnd(True)
        End If
        ' Breakaway drills are placed outside any transaction. Their coordinates are the raw text
        ' fields, unrounded and converted implicitly.
        If frm_setup_panel_options.chk_breakaway_drills.Checked = True Then
            For i_sub = 0 To panel_setup.Count - 1
                If InStr(panel_setup.Item(i_sub), "breakaway_mech_cell" & Chr(9)) > 0 Then
                    tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                    breakaway_mech_cell = tooling_hole_cell_match(1)
                End If
            Next i_sub
            For i_sub = 0 To panel_setup.Count - 1
                If InStr(panel_setup.Item(i_sub), "breakaway_hole" & Chr(9)) = 1 Then
                    tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                    Dim temp_component As MGCPCB.Component
                    temp_component = fabdoc.PutComponent(breakaway_mech_cell, 0, tooling_hole_cell_match(1), tooling_hole_cell_match(2), 0, "", "", 1, False, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)

                End If
            Next
        End If
        'find bottom, left PCB border dimension
        tooling_hole_left_x = 100000
        tooling_hole_bottom_y = 100000
        For i_sub = 0 To panel_setup.Count - 1
            If InStr(panel_setup.Item(i_sub), "board_loc" & Chr(9)) = 1 Then
                tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                tooling_hole_current_x = Math.Round(CDbl(tooling_hole_cell_match(1)), 2)
                tooling_hole_current_y = Math.Round(CDbl(tooling_hole_cell_match(2)), 2)
                If tooling_hole_current_x < tooling_hole_left_x Then
                    tooling_hole_left_x = tooling_hole_current_x
                End If
                If tooling_hole_current_y < tooling_hole_bottom_y Then
                    tooling_hole_bottom_y = tooling_hole_current_y
                End If
            End If
        Next i_sub
        Do While edit.InteractiveDRC = True
            edit.InteractiveDRC = False
        Loop
        For i_sub = 0 To panel_setup.Count - 1
            If InStr(panel_setup.Item(i_sub), "board_loc" & Chr(9)) = 1 Then
                tooling_hole_cell_match = Split(panel_setup.Item(i_sub), Chr(9))
                tooling_hole_current_x = Math.Round(CDbl(tooling_hole_cell_match(1)), 2)
                tooling_hole_current_y = Math.Round(CDbl(tooling_hole_cell_match(2)), 2)
                board = Nothing
                ' Each board copy gets its own transaction, so a failed start skips only that
                ' board.
                If fabdoc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                    ' DRC is switched off again before each board is placed. The loop keeps
                    ' writing False until the property reads False.
                    Do While edit.InteractiveDRC = True
                        edit.InteractiveDRC = False
                    Loop
                    board = fabdoc.PutBoard(pcbdoc.FullName, Math.Round(tooling_hole_current_x, 2), Math.Round(tooling_hole_current_y, 2), 0, False, MGCPCB.EPcbBoardAttachPoint.epcbBoardAttachPointOrigin, MGCPCB.EPcbBoardContent.epcbBoardContentAll, MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                    ' Dimension failures are swallowed so the placed board still commits below.
                    Try
                        If tooling_hole_current_x = tooling_hole_left_x Then
                            'place left dim
                            h_panel_hole_dimension = get_h_object_for_panel_hole_dimension(tooling_hole_current_x, tooling_hole_current_y, lightest_dim_level)
                            fabdoc.PutOrdinateDimension(h_panel_hole_dimension, tooling_hole_current_x, tooling_hole_current_y, -tooling_hole_current_x - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationVertical, user_layer_panel_dimensions, panel_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If
                        If tooling_hole_current_y = tooling_hole_bottom_y Then
                            'place bottom dim
                            h_panel_hole_dimension = get_h_object_for_panel_hole_dimension(tooling_hole_current_x, tooling_hole_current_y, lightest_dim_level)
                            fabdoc.PutOrdinateDimension(h_panel_hole_dimension, tooling_hole_current_x, tooling_hole_current_y, -tooling_hole_current_y - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, user_layer_panel_dimensions, panel_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If
                    Catch ex As Exception
                    End Try
                    fabdoc.TransactionEnd(True)
                End If
            End If
        Next

        'find vscore corners
        panel_limit_lower_left_x = 100000
        panel_limit_lower_left_y = 100000
        panel_limit_upper_right_x = -100000
        panel_limit_upper_right_y = -100000
        vscores.Clear()
        hscores.Clear()
        vdimension_hscore_left.Clear()
        hdimension_vscore_bottom.Clear()
        vdimension_hscore_right.Clear()
        hdimension_vscore_top.Clear()
        For i_sub = 0 To panel_setup.Count - 1
            If InStr(panel_setup.Item(i_sub), "v_score" & Chr(9)) = 1 Then
                h_score_line = Split(panel_setup.Item(i_sub), Chr(9))
                ' The split fields are text; comparing them with a Double converts them to
                ' numbers, so these bounds are numeric.
                If h_score_line(1) < panel_limit_lower_left_x Then panel_limit_lower_left_x = h_score_line(1)
                If h_score_line(1) > panel_limit_upper_right_x Then panel_limit_upper_right_x = h_score_line(1)
                If h_score_line(3) < panel_limit_lower_left_x Then panel_limit_lower_left_x = h_score_line(3)
                If h_score_line(3) > panel_limit_upper_right_x Then panel_limit_upper_right_x = h_score_line(3)

                If h_score_line(2) < panel_limit_lower_left_y Then panel_limit_lower_left_y = h_score_line(2)
                If h_score_line(2) > panel_limit_upper_right_y Then panel_limit_upper_right_y = h_score_line(2)
                If h_score_line(4) < panel_limit_lower_left_y Then panel_limit_lower_left_y = h_score_line(4)
                If h_score_line(4) > panel_limit_upper_right_y Then panel_limit_upper_right_y = h_score_line(4)
                ' Endpoints are compared as text, so a line counts as vertical only when x1 and x2
                ' are written identically; "10" and "10.0" would not match. Each vertical line
                ' records its x in vscores, "y2,x" for the left map and "y1,x" for the bottom map.
                If h_score_line(1) = h_score_line(3) Then
                    vscores.Add(h_score_line(1))
                    vdimension_hscore_left.Add(h_score_line(4) & "," & h_score_line(1))
                    vdimension_hscore_right.Add(h_score_line(2) & "," & h_score_line(1))
                End If
                If h_score_line(2) = h_score_line(4) Then
                    hscores.Add(h_score_line(2))
                    hdimension_vscore_top.Add(h_score_line(1) & "," & h_score_line(2))
                    hdimension_vscore_bottom.Add(h_score_line(3) & "," & h_score_line(2))
                End If
            End If
        Next

        Dim verify_open_hscore As Boolean = True

        'left most vert line
        max_hscores_left.Clear()
        max_vscores_bottom.Clear()
        max_hscores_right.Clear()
        max_vscores_top.Clear()
        ' All four maps keep the smallest second value per key, despite the "max" names. For
        ' example, "10,5" then "10,3" leave key 10 mapped to 3. For the left map, that is the
        ' leftmost vertical score ending at that y.
        For i_sub = 0 To vdimension_hscore_left.Count - 1
            h_score_line = Split(vdimension_hscore_left.Item(i_sub), ",")
            If max_hscores_left.ContainsKey(h_score_line(0)) = False Then
                'add key, max y
                max_hscores_left.Add(h_score_line(0), h_score_line(1))
            Else
                'check if sm y is less than current max_y 
                If h_score_line(1) < max_hscores_left.Item(h_score_line(0)) Then
                    max_hscores_left.Item(h_score_line(0)) = h_score_line(1)
                End If
            End If
        Next
        For i_sub = 0 To vdimension_hscore_right.Count - 1
            h_score_line = Split(vdimension_hscore_right.Item(i_sub), ",")
            If max_vscores_bottom.ContainsKey(h_score_line(0)) = False Then
                'add key, max y
                max_vscores_bottom.Add(h_score_line(0), h_score_line(1))
            Else
                'check if sm y is less than current max_y 
                If h_score_line(1) < max_vscores_bottom.Item(h_score_line(0)) Then
                    max_vscores_bottom.Item(h_score_line(0)) = h_score_line(1)
                End If
            End If
        Next
        For i_sub = 0 To hdimension_vscore_top.Count - 1
            h_score_line = Split(hdimension_vscore_top.Item(i_sub), ",")
            If max_hscores_right.ContainsKey(h_score_line(0)) = False Then
                'add key, max y
                max_hscores_right.Add(h_score_line(0), h_score_line(1))
            Else
                'check if sm y is less than current max_y 
                If h_score_line(1) < max_hscores_right.Item(h_score_line(0)) Then
                    max_hscores_right.Item(h_score_line(0)) = h_score_line(1)
                End If
            End If
        Next
        For i_sub = 0 To hdimension_vscore_bottom.Count - 1
            h_score_line = Split(hdimension_vscore_bottom.Item(i_sub), ",")
            If max_vscores_top.ContainsKey(h_score_line(0)) = False Then
                'add key, max y
                max_vscores_top.Add(h_score_line(0), h_score_line(1))
            Else
                'check if sm y is less than current max_y 
                If h_score_line(1) < max_vscores_top.Item(h_score_line(0)) Then
                    max_vscores_top.Item(h_score_line(0)) = h_score_line(1)
                End If
            End If
        Next
        For i_sub = 0 To panel_setup.Count - 1
            If InStr(panel_setup.Item(i_sub), "v_score" & Chr(9)) = 1 Then
                h_score_line = Split(panel_setup.Item(i_sub), Chr(9))
                ' The first index is the coordinate (0 = x, 1 = y) and the second is the point, so
                ' this passes a two-point line from (x1, y1) to (x2, y2).
                fab_view(0, 0) = h_score_line(1)
                fab_view(1, 0) = h_score_line(2)
                fab_view(0, 1) = h_score_line(3)
                fab_view(1, 1) = h_score_line(4)
                h_score = fabdoc.PutFabricationLayerGfx(256, 1, 2.0#, 2, fab_view, 0, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)
                'set up dimensions
                'HORIZONTAL
                If h_score_line(1) = h_score_line(3) Then
                    ' This is a vertical score, so it gets a horizontal-orientation dimension. Its
                    ' y1 end gets an extra vertical dimension only when no horizontal score has
                    ' that y and this is the leftmost vertical line starting there. Its y2 end
                    ' follows the same rule against the left map.
                    fabdoc.PutOrdinateDimension(h_score, h_score_line(1), h_score_line(2), -h_score_line(2) - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, user_layer_panel_scoring, panel_scoring_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    'for left lines
                    If hscores.Contains(h_score_line(2)) = False Then
                        'not in list, check left
                        If h_score_line(1) = max_vscores_bottom.Item(h_score_line(2)) Then
                            'place dimension
                            fabdoc.PutOrdinateDimension(h_score, h_score_line(1), h_score_line(2), -h_score_line(1) - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationVertical, user_layer_panel_scoring, panel_scoring_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                    'for right lines
                    If hscores.Contains(h_score_line(4)) = False Then
                        'not in list, check right
                        If h_score_line(1) = max_hscores_left.Item(h_score_line(4)) Then
                            'place dimension
                            fabdoc.PutOrdinateDimension(h_score, h_score_line(1), h_score_line(4), -h_score_line(1) - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationVertical, user_layer_panel_scoring, panel_scoring_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                End If
                'VERTICAL
                If h_score_line(2) = h_score_line(4) Then
                    ' This is a horizontal score, so it gets a vertical-orientation dimension. An
                    ' extra horizontal dimension goes at x1 or x2 only when no vertical score has
                    ' that x and this line has the lowest y among horizontal scores sharing that
                    ' end.
                    fabdoc.PutOrdinateDimension(h_score, h_score_line(1), h_score_line(2), -h_score_line(1) - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationVertical, user_layer_panel_scoring, panel_scoring_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    'bottom lines
                    If vscores.Contains(h_score_line(1)) = False Then
                        'not in list, check bottom
                        If h_score_line(2) = max_hscores_right.Item(h_score_line(1)) Then
                            'place dimension
                            fabdoc.PutOrdinateDimension(h_score, h_score_line(1), h_score_line(2), -h_score_line(2) - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, user_layer_panel_scoring, panel_scoring_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                    'for top
                    If vscores.Contains(h_score_line(3)) = False Then
                        'not in list, check top
                        If h_score_line(4) = max_vscores_top.Item(h_score_line(3)) Then
                            'place dimension
                            fabdoc.PutOrdinateDimension(h_score, h_score_line(3), h_score_line(2), -h_score_line(2) - dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, user_layer_panel_scoring, panel_scoring_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
                        End If
                    End If
                End If
            End If
        Next
        'add panel layer for dimensions all around
        place_panel_borders_to_fit()

        board = Nothing
        ' With exactly one placed board, the panel origin moves to that board's origin and the NC
        ' origin goes to 0,0. With none or several, the code continues to the tooling-hole branch
        ' below.
        If fabdoc.Boards(MGCPCB.EPcbSelectionType.epcbSelectAll).Count <> 1 Then
        Else
            my_boards = fabdoc.Boards(MGCPCB.EPcbSelectionType.epcbSelectAll)
            ' The empty loops only leave board holding the last item. The count check above
            ' guarantees there is exactly one, and the loop variable keeps its last value because
            ' it is declared outside.
            For Each board In my_boards
            Next
            cur_board_x = board.OriginX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            fabdoc.OriginX(MGCPCB.EPcbOriginType.epcbOriginPanel, MGCPCB.EPcbUnit.epcbUnitCurrent) = board.OriginX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            my_boards = fabdoc.Boards(MGCPCB.EPcbSelectionType.epcbSelectAll)
            For Each board In my_boards
            Next
            cur_board_y = board.OriginY(MGCPCB.EPcbUnit.epcbUnitCurrent)

            fabdoc.OriginY(MGCPCB.EPcbOriginType.epcbOriginPanel, MGCPCB.EPcbUnit.epcbUnitCurrent) = board.OriginY(MGCPCB.EPcbUnit.epcbUnitCurrent)

            fabdoc.OriginX(MGCPCB.EPcbOriginType.epcbOriginNC, MGCPCB.EPcbUnit.epcbUnitCurrent) = 0
            fabdoc.OriginY(MGCPCB.EPcbOriginType.epcbOriginNC, MGCPCB.EPcbUnit.epcbUnitCurrent) = 0
            ' The negated board origin points back at the former 0,0 once the panel origin has
            ' moved. For a board at (25, 10), the reference point is (-25, -10).
            h_panel_hole_dimension = get_h_object_for_panel_hole_dimension(-cur_board_x, -cur_board_y, lightest_dim_level)
            fabdoc.PutOrdinateDimension(h_panel_hole_dimension, -cur_board_x, -cur_board_y, -dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationVertical, user_layer_panel_dimensions, panel_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
            fabdoc.PutOrdinateDimension(h_panel_hole_dimension, -cur_board_x, -cur_board_y, -dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, user_layer_panel_dimensions, panel_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
            clear_user_layer("GALROZA_Panel_Border_Gerber", fabdoc)
            ' This skips the tooling-hole origin branch so the origins and dimensions set here are
            ' not overwritten.
            GoTo NO_4
        End If
        'using x and y 0 so that looks "right" on screen-but do not want at 0,0 for dimensions (pad extension so artwork removes langulhar line)
        fabdoc.OriginX(MGCPCB.EPcbOriginType.epcbOriginNC, MGCPCB.EPcbUnit.epcbUnitCurrent) = tooling_hole_most_left_x
        fabdoc.OriginY(MGCPCB.EPcbOriginType.epcbOriginNC, MGCPCB.EPcbUnit.epcbUnitCurrent) = tooling_hole_most_bottom_y
        fabdoc.OriginX(MGCPCB.EPcbOriginType.epcbOriginPanel, MGCPCB.EPcbUnit.epcbUnitCurrent) = tooling_hole_most_left_x
        fabdoc.OriginY(MGCPCB.EPcbOriginType.epcbOriginPanel, MGCPCB.EPcbUnit.epcbUnitCurrent) = tooling_hole_most_bottom_y
        'panel dimensions in layer suppressed now
        h_panel_hole_dimension = get_h_object_for_panel_hole_dimension(-tooling_hole_most_left_x, -tooling_hole_most_bottom_y, lightest_dim_level)
        fabdoc.PutOrdinateDimension(h_panel_hole_dimension, -tooling_hole_most_left_x, -tooling_hole_most_bottom_y, -dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationVertical, user_layer_panel_dimensions, panel_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
        fabdoc.PutOrdinateDimension(h_panel_hole_dimension, -tooling_hole_most_left_x, -tooling_hole_most_bottom_y, -dark_dim_level, MGCPCB.EPcbOrientationType.epcbOrientationHorizontal, user_layer_panel_dimensions, panel_dim_scheme, MGCPCB.EPcbUnit.epcbUnitCurrent)
        clear_user_layer("GALROZA_Panel_Border_Gerber", fabdoc)
NO_4:
        ' DRC is re-enabled on both origin paths. The form closes before saving, but the rest of
        ' this method still runs.
        edit.InteractiveDRC = True
        Me.Close()
        fabdoc.Save()

    End Sub


End Class
