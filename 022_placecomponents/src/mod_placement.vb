' Arranges PCB layout components in two ways: by grouping unlocked parts into blocks under the
' board outline according to the schematic sheet each reference designator is drawn on, and by
' copying the relative placement of one selected set of example parts onto a second selected set
' whose cells and net connectivity match. The grouping path runs load_lcomps, then load_comps,
' load_sheet_groups, find_largest_group_area and move_parts_into_groups, each reading what the
' previous one left in the public fields. The copy path runs read_example_parts,
' process_example_comp_deltas, read_to_be_placed_parts and go_copy_placement in that order. Both
' paths share state through the module's public fields and move parts inside document
' transactions.
Imports System.Text

Module mod_placement
#Const DEBUG = 1
    Const progIDstr As String = "AutoCAD.Application.18.2s"
    Public PlacementScale As Double
    Public TransformOffsetX, TransformOffsetY As Double
    Public scomp As ViewDraw.Component
    ''' <summary>
    ''' One PlacedComponent per reference designator found both in the schematic and in lcomps;
    ''' load_comps appends to it without clearing it first.
    ''' </summary>
    Public comps As New List(Of PlacedComponent)
    ''' <summary>
    ''' Maps each reference designator to its sheet key, "full path|sheet number", after sheets that
    ''' share a designator have been merged.
    ''' </summary>
    Public refdes_sheet As New Dictionary(Of String, String)
    ''' <summary>
    ''' Maps a sheet key to the key of the earlier sheet it is merged into, because a designator
    ''' already seen there reappears on it.
    ''' </summary>
    Public sheet_transfer As New Dictionary(Of String, String)
    ''' <summary>
    ''' Layout components keyed by reference designator, holding only unlocked package cells with a
    ''' non-empty designator.
    ''' </summary>
    Public lcomps As New Dictionary(Of String, MGCPCB.Component)
    ''' <summary>
    ''' Distinct final sheet keys, sorted, used as the order in which sheet groups are built and
    ''' laid out.
    ''' </summary>
    Public sheet_numbers As New ArrayList
    Public sheet_groups As New List(Of sheet_group)
    Public power_nets As New ArrayList
    ''' <summary>
    ''' largest_sheet_group and max_area are set by find_largest_group_area; max_area fixes the
    ''' block size in move_parts_into_groups.
    ''' </summary>
    Public largest_sheet_group As sheet_group
    Public max_area As Double
    Public xmax, MaxY As Double
    '- these are the pieces of the part to be placed (the parts you select in PCB editor to be inserted/placed
    Public example_comps As New List(Of match_comp)
    ''' <summary>
    ''' Reference designators of the example parts, in selection order; both netlist and delta steps
    ''' walk this list or example_comps built from it.
    ''' </summary>
    Public example_comps_reflist As New ArrayList
    ''' <summary>
    ''' example_anchor_part and example_anchor_pn are set by process_example_comp_deltas;
    ''' anchor_to_be_placed must be set before go_copy_placement runs.
    ''' </summary>
    Public example_anchor_part, anchor_to_be_placed, example_anchor_pn As String
    '- these are the pieces of the parts to be placed
    Public comps_to_place As New List(Of match_comp)
    ''' <summary>
    ''' Reference designators of the parts to be placed, filled by read_to_be_placed_parts and used
    ''' to build comps_to_place.
    ''' </summary>
    Public comps_to_place_reflist As New ArrayList
    Public grid As Double
    '- this stuff is for the tree view control of the top tier parts.  If a user selects a part, we need to zoom to that spot
    Public max_level As Integer
    '- these are point locations for the schematic sheets
    Public SelectionBox1 As New pt_loc
    Public SelectionBox2 As New pt_loc
    '- these are the largest component for each group
    Public largest_comp As MGCPCB.Component
    '- the next 4 objects are used to process parts as groups and navigate thru the tree view control
    Public select_group As New ArrayList  '- array of refdes to be selected when tree view node is expanded
    Public active_group As New ArrayList  '- array of refdes that are active and need to be placed
    Public placed_group As New ArrayList  '- array of refdes that have been placed so far.
    Public tv_node_list As New ArrayList  '- array of cTreeNode values that ALREADY have an image in the tree view control for this pass
    '- these are the stuff representing the placement of the main level parts (schematic partition level)
    Public comp_level As New Dictionary(Of String, Integer)
    Public comp_sb As New Dictionary(Of String, Double())
    Public comp_rot As New Dictionary(Of String, Double)
    '- these are the stuff representing the final placement of the parts
    Public dct_comp_placement As New Dictionary(Of String, comp_placement)
    Public lst_placement_groups As New List(Of placement_group)
    '- these are the stuff for the antecoloney placement algorithm
    Public best_group As placement_group
    Public max_iterations As Integer
    Public initial_pheromone_level As Double = 1.0
    Public alpha As Double = 1.01
    Public beta As Double = 0.99
    Public area_factor As Double
    Public total_vector As vector2
    Public total_vector_length, total_vector_length_range, last_total_vector_length As Single
    Public similar_length_iterations As Integer
    Public max_similar_length_iterations As Integer
    Public rotate_parts As Boolean
    Public external_net_chains As New List(Of String)
    Public external_net_chain_parts As New ArrayList
    Public internal_net_chains As New List(Of String)
    Public internal_net_chain_parts As New ArrayList
    Public connections As New Dictionary(Of String, ArrayList)
    Public connections2 As New Dictionary(Of String, String)
    Public connected_parts As New ArrayList
    Public connected_nets As New ArrayList
    Public connections_v4_list As New ArrayList
    Public distance_factor, space_factor, flock_factor, flock_factor2, orthogonal_factor As Single
    Public space_factor_multiplier, flock_factor_multiplier, flock_factor2_multiplier, distance_factor_multiplier As Single
    Public vector_shorten_multiplier, vector_lengthen_multiplier As Single
    '- these are the stuff to control the placement of parts within the functional groups
    Public largest_comp_refdes As String
    Public LargestCompX, LargestCompY As Single
    Public external_net_chain_coord_list As New List(Of external_net_chain_coords)
    Public ok_to_continue As Boolean
    Public form_width, form_height As Integer
    Public min_space As Single
    Public keep_running As Boolean
    Public cycle_in_progress As Boolean
    Public lbl_parameter_report_text As String

    ''' <summary>
    ''' Draws the first five points of list as a closed polygon on a bitmap sized to the bounding
    ''' box of all points plus 5 pixels, with the origin moved to the bitmap centre so points around
    ''' (0,0) land inside it. For example, points spanning x -10..10 and y -4..4 give a 25 by 13
    ''' bitmap and an origin at (12,6), since Int floors 12.5 and 6.5. The list must hold at least
    ''' five points.
    ''' </summary>
    Public Function CreateIcon_pcb(ByVal list As List(Of vector2), ByVal pen As Pen, ByVal ref As String) As System.Drawing.Image
        Dim i, width, height As Integer
        Dim maxx, maxy, minx, miny As Single
        maxx = -10000
        maxy = -10000
        minx = 10000
        miny = 10000
        For i = 0 To list.Count - 1
            If list(i).X > maxx Then maxx = list(i).X
            If list(i).X < minx Then minx = list(i).X
            If list(i).Y > maxy Then maxy = list(i).Y
            If list(i).Y < miny Then miny = list(i).Y
        Next
        width = CInt(maxx - minx) + 5
        height = CInt(maxy - miny) + 5
        Dim icon As New Bitmap(width, height)
        ' The bitmap is already created at full size, so halving width and height here only sets
        ' the centre used by TranslateTransform.
        width = Int(width / 2)
        height = Int(height / 2)
        Dim g As Graphics = Graphics.FromImage(icon)
        g.TranslateTransform(width, height)
        Dim point1 As New Point(list(0).X, list(0).Y)
        Dim point2 As New Point(list(1).X, list(1).Y)
        Dim point3 As New Point(list(2).X, list(2).Y)
        Dim point4 As New Point(list(3).X, list(3).Y)
        Dim point5 As New Point(list(4).X, list(4).Y)
        Dim curvePoints() As Point = {point1, point2, point3, point4, point5}
        g.DrawPolygon(pen, curvePoints)
        g.Dispose()
        Return icon
    End Function
    ''' <summary>
    ''' Rebuilds lcomps from every package-cell component in the document. Locked parts are skipped
    ''' so later steps never move them; parts with an empty designator are skipped because the
    ''' designator is the key, and Dictionary.Add throws on a repeated designator.
    ''' </summary>
    Public Sub load_lcomps()
        Dim comps As MGCPCB.Components
        comps = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectAll, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypePackage, "*")
        Dim comp As MGCPCB.Component
        lcomps.Clear()
        For Each comp In comps
            If comp.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
                '- we skip locked parts
            ElseIf comp.RefDes = "" Then
                '- do nothing
            Else
                lcomps.Add(comp.RefDes, comp)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Reads every schematic component of the active design's root block and records which sheet
    ''' each designator sits on, merging sheets that share a designator. Designators with a layout
    ''' part in lcomps also become PlacedComponents carrying area, pin count and schematic location.
    ''' A final pass applies the merges and fills sheet_numbers. lcomps must be loaded first or no
    ''' PlacedComponent is created.
    ''' </summary>
    Public Sub load_comps()
        Dim refdet, sheet_num As String
        Dim kvp As KeyValuePair(Of String, String)
        Dim sb As New StringBuilder
        Dim sa(2) As String
        Dim dct_refdes_sheet As New Dictionary(Of String, String)
        Dim comp As PlacedComponent
        MainForm.lbl_status.Text = "Gathering Reference Designators from the design . . ."
        Application.DoEvents()
        scomps = Nothing
        design_name = dxapp.GetProjectData().GetiCDBDesignRootBlock(dxapp.GetActiveDesign())
        scomps = dxapp.DesignComponents("", design_name, "-1", "", True)
        MainForm.pb_status.Maximum = scomps.count
        MainForm.pb_status.Minimum = 0
        MainForm.pb_status.Step = 1
        refdes_sheet.Clear()
        sheet_transfer.Clear()
        MainForm.lbl_status.Text = "Processing Refdes/Sheet information . . ."
        Application.DoEvents()
        ' The loop variable is the module field scomp, which is why it is reset to Nothing at the
        ' end of each pass.
        For Each scomp In scomps
            ' Empty designators and those containing either of the two filtered text markers take
            ' no part in grouping.
            If scomp.Refdes = "" Then
                '- do nothing
            ElseIf InStr(scomp.Refdes, "ITAR") >= 1 Then
                '- do nothing
            ElseIf InStr(scomp.Refdes, "aero_logo") >= 1 Then
                '- do nothing
            Else
                ' Joining the parent's full path with its sheet number keeps sheet 1 of two
                ' different blocks apart.
                sheet_num = scomp.Parent.GetName(ViewDraw.VdNameType.ICDB_FULL_PATH_NAME) & "|" & scomp.Parent.SheetNum
                Debug.Print("sheet_num: " & sheet_num)
                refdet = scomp.Refdes
                ' A single lookup redirects this sheet to the sheet it has already been merged
                ' into; the redirect is not followed further.
                If sheet_transfer.ContainsKey(sheet_num) Then
                    sheet_num = sheet_transfer(sheet_num)
                End If
                ' A designator seen before, such as a part split across two sheets, links the two
                ' sheets: if U1 was first on "A|1" and now appears on "A|3", sheet_transfer("A|3")
                ' becomes "A|1", so later parts on A|3 take key A|1 through the lookup above.
                If refdes_sheet.ContainsKey(refdet) = True Then
                    If sheet_num = refdes_sheet.Item(refdet) Then
                        '- do nothing
                    ElseIf sheet_transfer.ContainsKey(sheet_num) = True Then
                        '- do nothing
                    Else
                        sheet_transfer.Add(sheet_num, refdes_sheet(refdet))
                    End If
                Else
                    ' The first sheet wins for a designator; the local copy is what the fix-up
                    ' loop below enumerates, which lets refdes_sheet be rewritten inside that
                    ' loop.
                    refdes_sheet.Add(refdet, sheet_num)
                    dct_refdes_sheet.Add(refdet, sheet_num)
                    Dim lcomp As MGCPCB.Component = Nothing
                    comp = New PlacedComponent(refdet)
                    comp.scomp = scomp
                    ' Designators with no unlocked layout part keep a sheet entry but get no
                    ' PlacedComponent, so their sheets can end up as empty groups.
                    If lcomps.ContainsKey(refdet) Then
                        lcomp = lcomps(refdet)
                        comp.area = get_area(lcomp)
                        comp.lcomp = lcomp
                        comp.number_of_pins = lcomp.Pins("*").Count
                        comp.SchematicLocation = get_sch_loc(scomp)
                        comps.Add(comp)
                        comp = Nothing
                    End If
                End If
            End If
            MainForm.pb_status.PerformStep()
            Application.DoEvents()
            scomp = Nothing
        Next
        MainForm.pb_status.Value = 0
        ' Parts read before their sheet's merge was discovered still hold the old key; this pass
        ' rewrites them to the merge target.
        For Each kvp In dct_refdes_sheet
            refdet = kvp.Key
            sheet_num = kvp.Value
            If sheet_transfer.ContainsKey(sheet_num) = True Then
                sheet_num = sheet_transfer(kvp.Value)
                refdes_sheet(refdet) = sheet_num
            End If
        Next
        ' Copies each part's final sheet key onto the PlacedComponent so grouping can compare it
        ' directly.
        For Each comp In comps
            refdet = comp.refdes
            comp.sheet_number = refdes_sheet(refdet)
        Next
        sheet_numbers.Clear()
        For Each kvp In refdes_sheet
            If sheet_numbers.Contains(kvp.Value) = False Then sheet_numbers.Add(kvp.Value)
        Next
        ' ArrayList.Sort uses the default string comparison, so "A|10" sorts before "A|2".
        sheet_numbers.Sort()
    End Sub
    ''' <summary>
    ''' Builds one sheet_group per key in sheet_numbers, in that order, each holding a
    ''' designator-keyed dictionary of the PlacedComponents on that sheet. Each key scans the whole
    ''' comps list. The ContainsKey test keeps only the first entry when comps holds the same
    ''' designator twice from repeated loading.
    ''' </summary>
    Public Sub load_sheet_groups()
        Dim comp As PlacedComponent
        Dim i As Integer
        Dim sheet_num As String
        Dim sheet_group As sheet_group
        Dim comp_list As New Dictionary(Of String, PlacedComponent)
        Dim kvp As KeyValuePair(Of String, PlacedComponent)
        sheet_groups.Clear()
        For i = 0 To sheet_numbers.Count - 1
            sheet_num = sheet_numbers(i)
            sheet_group = New sheet_group(sheet_num)
            Dim comp_list1 As New Dictionary(Of String, PlacedComponent)
            For Each comp In comps
                If comp.sheet_number = sheet_numbers(i) Then
                    If comp_list1.ContainsKey(comp.refdes) = True Then
                        '- do nothing
                    Else
                        comp_list1.Add(comp.refdes, comp)
                    End If
                End If
            Next
            sheet_group.comp_list = comp_list1
            sheet_groups.Add(sheet_group)
        Next
        For Each sheet_group In sheet_groups
            comp_list = sheet_group.comp_list
            For Each kvp In comp_list
                comp = kvp.Value
                '- we don't need to do anything here
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sums the outline areas of each sheet group and keeps the group with the biggest total in
    ''' largest_sheet_group and max_area. The strict comparison means the first of equal groups
    ''' wins, and when every total is zero max_area stays 0 and largest_sheet_group keeps its
    ''' earlier value.
    ''' </summary>
    Public Sub find_largest_group_area()
        Dim sheet_group As sheet_group
        Dim comp_list As Dictionary(Of String, PlacedComponent)
        Dim kvp As KeyValuePair(Of String, PlacedComponent)
        Dim comp As PlacedComponent
        Dim total_area As Double
        max_area = 0
        For Each sheet_group In sheet_groups
            comp_list = sheet_group.comp_list
            total_area = 0
            For Each kvp In comp_list
                comp = kvp.Value
                total_area = total_area + comp.area
            Next
            If total_area > max_area Then
                max_area = total_area
                largest_sheet_group = sheet_group
            End If
        Next
    End Sub
    ''' <summary>
    ''' Lays each sheet group out as a block of rows below the board, starting 1000 units under its
    ''' lowest edge and running left to right. Each block is grid_step wide, with grid_step the
    ''' floored square root of max_area, so the largest group fills about a square; 250000 gives
    ''' 500. After iterations_per_column blocks a new line of blocks starts lower down. Trivial
    ''' dialogs are suppressed while parts move and restored at the end.
    ''' </summary>
    Public Sub move_parts_into_groups()
        Dim i, nlp As Integer
        Dim outline As MGCPCB.BoardOutline
        Dim extrema As MGCPCB.Extrema
        Dim x1, y1, grid_step, y_top, start_x1, end_x1, end_y1, max_part_height, end_x As Double
        Dim col As Integer
        Dim sheet_group As sheet_group
        Dim comp_list As Dictionary(Of String, PlacedComponent)
        Dim sa(1) As String
        Dim kvp As KeyValuePair(Of String, PlacedComponent)
        Dim comp As PlacedComponent
        Dim lcomp As MGCPCB.Component
        Dim comp_list2 As ArrayList = New ArrayList
        Dim refdes As String
        Dim new_x, y_step, max_part_width, y_min As Double
        Dim gui As MGCPCB.Gui
        Dim stopwatch As New Stopwatch()
        stopwatch.Start()
        gui = pcbapp.Gui()
        gui.SuppressTrivialDialogs = True
        outline = PcbDocument.BoardOutline
        extrema = outline.Extrema
        Dim ts As TimeSpan
        Dim iterations_per_column As Integer
        ' Big designs get more blocks per line and start further left. For 4500 parts, Int(4.5)=4
        ' gives 4*3+1=13 blocks, and the start moves Int(7/2)=3 quarter board widths left of MinX.
        ' For 2500 parts this gives 7 blocks and Int(0.5)=0, so the start stays at MinX.
        If lcomps.Count > 2000 Then
            iterations_per_column = Int(lcomps.Count / 1000)
            iterations_per_column = iterations_per_column * 3 + 1
            end_x = extrema.MinX - (extrema.MaxX - extrema.MinX) / 4 * Int((iterations_per_column - 6) / 2)
        Else
            iterations_per_column = 6
            end_x = extrema.MinX
        End If
        start_x1 = end_x
        y_top = extrema.MinY - 1000
        x1 = start_x1
        y1 = y_top
        grid_step = Int(max_area ^ 0.5)
        end_x1 = x1 + grid_step
        end_y1 = y1 - grid_step
        max_part_height = 500
        col = 0
        y_min = y_top
        nlp = 1
        MainForm.pb_status.Maximum = 1000
        Dim num_loops As Integer = lcomps.Count
        Dim current_loop As Integer = 0

        For Each sheet_group In sheet_groups
            Try
                ' Each group runs in its own transaction; if TransactionStart returns False the
                ' group is skipped and the block position does not advance.
                If PcbDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                    comp_list = sheet_group.comp_list
                    comp_list2.Clear()
                    ' Pairs of designator and area are sorted so parts are laid out in the order
                    ' quicksort_arrlist_of_arrays_alphanumeric produces.
                    For Each kvp In comp_list
                        ReDim sa(1)
                        comp = kvp.Value
                        sa(0) = kvp.Key
                        sa(1) = comp.area
                        comp_list2.Add(sa)
                    Next
                    quicksort_arrlist_of_arrays_alphanumeric(comp_list2, 1, 0, comp_list2.Count - 1, 0)
                    i = 0
                    Do While i < comp_list2.Count
                        sa = comp_list2(i)
                        refdes = sa(0)
                        lcomp = lcomps(refdes)
                        ' Parts locked after lcomps was loaded are left where they are and not
                        ' moved.
                        If lcomp.Anchor = MGCPCB.EPcbAnchorType.epcbAnchorLocked Then
                            new_x = x1
                        Else
                            If i = 0 Then
                                max_part_width = 0
                                new_x = place_part(lcomp, x1, y1)
                                y_step = get_y_step(lcomp)
                                If y_step > max_part_width Then max_part_width = y_step
                            End If
                            If i > 0 Then
                                ' The wrap test uses the right end of the previous part plus its
                                ' 100 gap, so a part starting inside the block can still stick out
                                ' past end_x1. A wrap drops y1 by the tallest height in the
                                ' finished row, which get_y_step pads by 30, plus 50 more.
                                If new_x > end_x1 Then
                                    x1 = start_x1
                                    y1 = y1 - y_step - 50
                                    max_part_width = 0
                                Else
                                    x1 = new_x
                                End If
                                new_x = place_part(lcomp, x1, y1)
                                y_step = get_y_step(lcomp)
                                If y_step > max_part_width Then max_part_width = y_step
                            End If
                        End If
                        ' y_step carries the row's tallest part into the next wrap, not just the
                        ' height of the last part placed.
                        y_step = max_part_width
                        If y1 < y_min Then y_min = y1
                        i = i + 1
                    Loop
                    '- set up the new x,y coordinates
                    col = col + 1
                    ' When the line of blocks is full, the next line starts grid_step plus 500
                    ' lower, or 500 under the lowest row top reached so far if that is lower, so
                    ' tall groups above are not overlapped.
                    If col = iterations_per_column Then
                        start_x1 = end_x
                        y_top = y_top - grid_step - max_part_height
                        '- maybe we need to make y_top the lowest point from above
                        If y_top > y_min Then
                            y_top = y_min - max_part_height
                        End If
                        end_x1 = start_x1 + grid_step
                        end_y1 = y_top - grid_step
                        x1 = start_x1
                        y1 = y_top
                        col = 0
                    Else
                        ' Otherwise the next block starts one block width plus a 500 gap to the
                        ' right, at the same top.
                        start_x1 = start_x1 + grid_step + max_part_height
                        end_x1 = start_x1 + grid_step
                        x1 = start_x1
                        y1 = y_top
                    End If
                    nlp = nlp + 1
                    PcbDocument.TransactionEnd(True)
                End If
            Catch ex As Exception
                ' A failure in one group ends its transaction with False and moves on to the next
                ' group.
                PcbDocument.TransactionEnd(False)
            End Try
        Next
        MainForm.pb_status.Value = 0

        stopwatch.Stop()
        ts = stopwatch.Elapsed
        Debug.Print("Group Parts by Schematic sheet completed in " & ts.TotalSeconds & " seconds.")
        gui.SuppressTrivialDialogs = False
    End Sub
    ''' <summary>
    ''' Moves comp so the left edge of its outline box sits at x and the top edge at y, then returns
    ''' the x where the next part may start: x plus the box width plus 100. The last placement
    ''' outline is used, or the component extents when it has none. With position (100,200), MinX 80
    ''' and MaxY 230, the offsets are 20 and -30, so a target of (1000,-1000) moves the origin to
    ''' (1020,-1030).
    ''' </summary>
    Public Function place_part(ByVal comp As MGCPCB.Component, ByVal x As Double, ByVal y As Double) As Double
        Dim x1, y1, new_x, width As Double
        Dim extremabb As MGCPCB.Extrema
        Dim placement_outlines As MGCPCB.PlacementOutlines = comp.PlacementOutlines
        Dim placement_outline As MGCPCB.PlacementOutline
        extremabb = Nothing
        For Each placement_outline In placement_outlines
            extremabb = placement_outline.Extrema
        Next
        If extremabb Is Nothing Then
            extremabb = comp.Extrema()
        End If
        ' The offsets from the box edges to the origin come from extents in the same frame as
        ' PositionX and PositionY, so they stay valid after the move.
        x1 = comp.PositionX - extremabb.MinX
        y1 = comp.PositionY - extremabb.MaxY
        If PcbDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
            comp.Move(x + x1, y + y1, MGCPCB.EPcbUnit.epcbUnitCurrent)
            PcbDocument.TransactionEnd(True)
        End If
        ' The width is read from extents taken before the move; a pure translation does not change
        ' it.
        width = extremabb.MaxX - extremabb.MinX
        new_x = x + width + 100
        Return new_x
    End Function
    ''' <summary>
    ''' Returns the height of the tallest placement outline plus 30, floored, used as the row pitch;
    ''' 87.6 gives Int(117.6)=117, and a part with no outline gives 30.
    ''' </summary>
    Public Function get_y_step(ByVal comp As MGCPCB.Component) As Double
        Dim y_step As Double
        Dim placement_outlines As MGCPCB.PlacementOutlines = comp.PlacementOutlines
        Dim placement_outline As MGCPCB.PlacementOutline
        Dim extremabb As MGCPCB.Extrema
        Dim min_y As Double = 0
        For Each placement_outline In placement_outlines
            extremabb = placement_outline.Extrema
            y_step = extremabb.MaxY - extremabb.MinY
            If y_step > min_y Then min_y = y_step
        Next
        min_y = min_y + 30
        min_y = Int(min_y)
        Return min_y
    End Function
    ''' <summary>
    ''' Draws a closed rectangle on the user layer "a11" as five vertices, the last repeating the
    ''' first. The array's row 0 holds x and row 1 holds y, and the count of 5 passed to
    ''' PutUserLayerGfx matches its columns.
    ''' </summary>
    Public Sub draw_group_box(ByVal rt As Double, ByVal lft As Double, ByVal top As Double, ByVal bot As Double)
        Dim usrlayer As MGCPCB.UserLayer
        usrlayer = PcbDocument.FindUserLayer("a11")
        Dim usrgfx As Object = New Object(1, 4) {}
        usrgfx(0, 0) = lft
        usrgfx(1, 0) = top
        usrgfx(0, 1) = rt
        usrgfx(1, 1) = top
        usrgfx(0, 2) = rt
        usrgfx(1, 2) = bot
        usrgfx(0, 3) = lft
        usrgfx(1, 3) = bot
        usrgfx(0, 4) = lft
        usrgfx(1, 4) = top
        PcbDocument.PutUserLayerGfx(usrlayer, 1, 5, usrgfx, False, Nothing, MGCPCB.EPcbUnit.epcbUnitCurrent)
    End Sub
    ''' <summary>
    ''' Returns the largest bounding-box area among the component's placement outlines, floored, or
    ''' 0 when it has none; a 120.5 by 40 box gives 4820. This value drives both group totals and
    ''' the block size.
    ''' </summary>
    Public Function get_area(ByVal comp As MGCPCB.Component) As Double
        Dim xo, yo, x1 As Double
        Dim area As Double
        Dim extremabb As MGCPCB.Extrema
        Dim placement_outlines As MGCPCB.PlacementOutlines = comp.PlacementOutlines
        Dim placement_outline As MGCPCB.PlacementOutline
        area = 0
        For Each placement_outline In placement_outlines
            extremabb = placement_outline.Extrema
            xo = extremabb.MaxX - extremabb.MinX
            yo = extremabb.MaxY - extremabb.MinY
            x1 = Int(xo * yo)
            If x1 > area Then area = x1
        Next
        Return area
    End Function
    ''' <summary>
    ''' Wraps the schematic symbol's location in a pt_loc; with no declared return type the result
    ''' comes back as Object.
    ''' </summary>
    Public Function get_sch_loc(ByVal scomp As ViewDraw.Component)
        Dim sch_loc As New pt_loc
        Dim pt As ViewDraw.IVdPoint
        pt = scomp.GetLocation
        sch_loc.x = pt.X
        sch_loc.y = pt.Y
        Return sch_loc
    End Function
    ''' <summary>
    ''' Width of the first placement outline's box only; the component needs at least one placement
    ''' outline.
    ''' </summary>
    Public Function get_width(ByVal lcomp As MGCPCB.Component)
        Dim value As Double
        Dim min_x, max_x As Double
        Dim placement_outlines As MGCPCB.PlacementOutlines = lcomp.PlacementOutlines
        Dim placement_outline As MGCPCB.PlacementOutline
        Dim extremabb As MGCPCB.Extrema
        For Each placement_outline In placement_outlines
            extremabb = placement_outline.Extrema
            Exit For
        Next
        min_x = extremabb.MinX
        max_x = extremabb.MaxX
        value = max_x - min_x
        Return value
    End Function
    ''' <summary>
    ''' Height of the first placement outline's box only; as with get_width, at least one placement
    ''' outline is needed.
    ''' </summary>
    Public Function get_height(ByVal lcomp As MGCPCB.Component)
        Dim value As Double
        Dim min_y, max_y As Double
        Dim placement_outlines As MGCPCB.PlacementOutlines = lcomp.PlacementOutlines
        Dim placement_outline As MGCPCB.PlacementOutline
        Dim extremabb As MGCPCB.Extrema
        For Each placement_outline In placement_outlines
            extremabb = placement_outline.Extrema
            Exit For
        Next

        min_y = extremabb.MinY
        max_y = extremabb.MaxY
        value = max_y - min_y
        Return value
    End Function
    ''' <summary>
    ''' Takes the parts currently selected in the layout as the example set, lists their designators
    ''' in the example list and anchor combo, and builds their connectivity strings.
    ''' </summary>
    Public Sub read_example_parts()
        '- this sub routine reads in the example parts from the layout
        Dim comp As MGCPCB.Component
        Dim comps As MGCPCB.Components
        Dim group_list As New ArrayList
        Dim used_group_list As New ArrayList

        comps = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypeAll, "*")
        MainForm.lst_example_parts.Items.Clear()
        MainForm.cbo_example_anchor_part.Items.Clear()
        example_comps_reflist.Clear()
        Debug.Print(comps.Count & " comps selected")
        For Each comp In comps
            Debug.Print(comp.RefDes)
            MainForm.lst_example_parts.Items.Add(comp.RefDes.ToString)
            MainForm.cbo_example_anchor_part.Items.Add(comp.RefDes.ToString)
            example_comps_reflist.Add(comp.RefDes.ToString)
        Next
        build_example_comps_netlist()
    End Sub
    ''' <summary>
    ''' Gives each example part a net_string that describes its connections by cell and pin rather
    ''' than by designator or net name, so a second copy of the same circuit yields equal strings.
    ''' Each net's signature lists the "cell-pin" entries of set members on that net, sorted. A
    ''' part's string is its "pin:signature" entries, sorted and joined. Only pins inside the set
    ''' count, and unconnected pins are skipped.
    ''' </summary>
    Public Sub build_example_comps_netlist()
        Dim i, j, h As Integer
        Dim refdes As String
        Dim comp As MGCPCB.Component
        Dim example_comp As match_comp
        Dim pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim comp1, list, nets, used_example_parts As New ArrayList
        Dim net As MGCPCB.Net
        Dim net_string As String
        Dim dct_net_connections As New Dictionary(Of String, String)
        Dim kvp As KeyValuePair(Of String, String)
        Dim sa() As String
        example_comps.Clear()
        dct_net_connections.Clear()
        For Each refdes In example_comps_reflist
            comp = PcbDocument.FindComponent(refdes)
            pins = comp.Pins("*")
            For Each pin In pins
                net = pin.Net
                If net Is Nothing Then Continue For
                If dct_net_connections.ContainsKey(net.Name) = False Then
                    dct_net_connections.Add(net.Name, comp.CellName & "-" & pin.Name & "!")
                Else
                    net_string = dct_net_connections(net.Name)
                    net_string = net_string & comp.CellName & "-" & pin.Name & "!"
                    dct_net_connections(net.Name) = net_string
                End If
            Next
        Next
        '- now we sort each net connection string
        nets.Clear()
        ' Net names are copied out first because the loop below rewrites dictionary entries, which
        ' cannot be done while enumerating the dictionary.
        For Each kvp In dct_net_connections
            nets.Add(kvp.Key)
        Next
        For h = 0 To nets.Count - 1
            ' The trailing "!" leaves an empty last element after Split; it is sorted and rejoined
            ' like the rest, and build_comps_to_place_netlist builds its strings the same way, so
            ' the two stay comparable.
            sa = Split(dct_net_connections(nets(h)), "!")
            comp1.Clear()
            For i = 0 To UBound(sa)
                comp1.Add(sa(i))
            Next
            quicksort_arrlist_alphanumeric(comp1, 0, comp1.Count - 1, 1)
            net_string = ""
            For i = 0 To comp1.Count - 1
                net_string = net_string & comp1(i) & "!"
            Next
            dct_net_connections(nets(h)) = net_string
        Next
        j = 0
        MainForm.pb_status.Maximum = example_comps_reflist.Count
        MainForm.pb_status.Minimum = 0
        MainForm.pb_status.Step = 1
        MainForm.lbl_status.Text = "Processing of example comps in progress. . . . "
        Application.DoEvents()
        For Each refdes In example_comps_reflist
            comp = PcbDocument.FindComponent(refdes)
            example_comp = New match_comp(comp.RefDes)
            With example_comp
                .PartNumber = comp.CellName
                .Rotation = comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                .x = comp.PositionX
                .y = comp.PositionY
                .num_pins = comp.Pins("*").Count()
                pins = comp.Pins("*")
                list.Clear()
                For Each pin In pins
                    net = pin.Net
                    If net Is Nothing Then Continue For
                    ' Prefixing the pin name ties each net signature to the pin that carries it,
                    ' so parts of the same cell wired to different pins give different strings.
                    net_string = pin.Name & ":" & dct_net_connections(net.Name)
                    list.Add(net_string)
                Next
                list.Sort()
                net_string = ""
                For i = 0 To list.Count - 1
                    net_string = net_string & list(i)
                Next
                .net_string = net_string
                .net_strings = list
            End With
            example_comps.Add(example_comp)
            MainForm.pb_status.PerformStep()
            Application.DoEvents()
        Next
        MainForm.pb_status.Value = 0
        MainForm.lbl_status.Text = "Processing of example comps is complete."
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Records each example part's offset from the chosen example anchor as anchor minus part, so
    ''' the anchor gets (0,0). An anchor at (1000,500) and a part at (1200,450) give DeltaX -200 and
    ''' DeltaY 50. It also stores the anchor's cell in example_anchor_pn for
    ''' read_to_be_placed_parts. The combo text must be the designator of one of the example parts.
    ''' </summary>
    Public Sub process_example_comp_deltas()
        Dim comp1, comp_to_place, comp_template As match_comp
        Dim old_x, old_y, delta_x, delta_y As Double
        If MainForm.cbo_example_anchor_part.Text = "" Then
            MsgBox("You need to select an example anchor part")
        Else
            MainForm.lbl_status.Text = "Processing of example comp deltas in progress . . . ."
            Application.DoEvents()
            example_anchor_part = MainForm.cbo_example_anchor_part.Text
            comp1 = Nothing
            For Each comp_template In example_comps
                If comp_template.refdes = example_anchor_part Then
                    comp1 = comp_template
                    example_anchor_pn = comp1.PartNumber
                    Exit For
                End If
            Next
            old_x = comp1.x
            old_y = comp1.y
            For Each comp_template In example_comps
                delta_x = old_x - comp_template.x
                delta_y = old_y - comp_template.y
                comp_template.DeltaX = delta_x
                comp_template.DeltaY = delta_y
            Next
            MainForm.lbl_status.Text = "Processing of example comp deltas is complete."
            Application.DoEvents()
        End If
    End Sub
    ''' <summary>
    ''' Takes the parts currently selected in the layout as the set to place and lists them. In the
    ''' anchor combo it preselects the part whose cell matches example_anchor_pn, and the last
    ''' matching part wins. process_example_comp_deltas must have run first, then the target
    ''' connectivity strings are built.
    ''' </summary>
    Public Sub read_to_be_placed_parts()
        Dim i As Integer
        Dim comp As MGCPCB.Component
        Dim comps As MGCPCB.Components
        Dim t_group_list As New ArrayList
        Dim part_to_be_placed_group_list As New ArrayList

        comps = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypeAll, "*")
        MainForm.cbo_anchor_to_be_placed.Items.Clear()
        MainForm.lst_parts_to_place.Items.Clear()
        comps_to_place_reflist.Clear()

        For Each comp In comps
            MainForm.lst_parts_to_place.Items.Add(comp.RefDes.ToString)
            MainForm.cbo_anchor_to_be_placed.Items.Add(comp.RefDes.ToString)
            comps_to_place_reflist.Add(comp.RefDes.ToString)
        Next
        For Each comp In comps
            If comp.CellName = example_anchor_pn Then
                Dim refdes As String = comp.RefDes
                For i = 0 To MainForm.cbo_anchor_to_be_placed.Items.Count - 1
                    If MainForm.cbo_anchor_to_be_placed.Items(i) = refdes Then
                        MainForm.cbo_anchor_to_be_placed.SelectedIndex = i
                    End If
                Next
            End If
        Next
        build_comps_to_place_netlist()
    End Sub
    ''' <summary>
    ''' Builds net_string for each part to place using the same signature rules as
    ''' build_example_comps_netlist, limited to the to-place set, so the two sets' strings can be
    ''' compared directly in go_copy_placement.
    ''' </summary>
    Public Sub build_comps_to_place_netlist()
        Dim i, j, h As Integer
        Dim refdes As String
        Dim comp As MGCPCB.Component
        Dim match_comp As match_comp
        Dim pins, net_pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim comp1, list, nets, used_example_parts As New ArrayList
        Dim net As MGCPCB.Net
        Dim net_string As String
        Dim dct_net_connections As New Dictionary(Of String, String)
        Dim kvp As KeyValuePair(Of String, String)
        Dim sa() As String
        comps_to_place.Clear()
        dct_net_connections.Clear()
        For Each refdes In comps_to_place_reflist
            comp = PcbDocument.FindComponent(refdes)
            pins = comp.Pins("*")
            For Each pin In pins
                net = pin.Net
                If net Is Nothing Then Continue For
                If dct_net_connections.ContainsKey(net.Name) = False Then
                    dct_net_connections.Add(net.Name, comp.CellName & "-" & pin.Name & "!")
                Else
                    net_string = dct_net_connections(net.Name)
                    net_string = net_string & comp.CellName & "-" & pin.Name & "!"
                    dct_net_connections(net.Name) = net_string
                End If
            Next
        Next
        '- now we sort each net connection string
        nets.Clear()
        For Each kvp In dct_net_connections
            nets.Add(kvp.Key)
        Next
        For h = 0 To nets.Count - 1
            sa = Split(dct_net_connections(nets(h)), "!")
            comp1.Clear()
            For i = 0 To UBound(sa)
                comp1.Add(sa(i))
            Next
            quicksort_arrlist_alphanumeric(comp1, 0, comp1.Count - 1, 1)
            net_string = ""
            For i = 0 To comp1.Count - 1
                net_string = net_string & comp1(i) & "!"
            Next
            dct_net_connections(nets(h)) = net_string
        Next
        j = 0
        MainForm.pb_status.Maximum = comps_to_place_reflist.Count
        MainForm.pb_status.Minimum = 0
        MainForm.pb_status.Step = 1
        MainForm.lbl_status.Text = "Processing of comps to be placed in progress. . . . "
        Application.DoEvents()
        For Each refdes In comps_to_place_reflist
            comp = PcbDocument.FindComponent(refdes)
            match_comp = New match_comp(comp.RefDes)
            With match_comp
                .PartNumber = comp.CellName
                .Rotation = comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                .x = comp.PositionX
                .y = comp.PositionY
                .num_pins = comp.Pins("*").Count()
                pins = comp.Pins("*")
                list.Clear()
                For Each pin In pins
                    net = pin.Net
                    If net Is Nothing Then Continue For
                    net_pins = net.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
                    net_string = pin.Name & ":" & dct_net_connections(net.Name)
                    list.Add(net_string)
                Next
                list.Sort()
                net_string = ""
                For i = 0 To list.Count - 1
                    net_string = net_string & list(i)
                Next
                .net_string = net_string
                .net_strings = list
            End With
            comps_to_place.Add(match_comp)
            MainForm.pb_status.PerformStep()
            Application.DoEvents()
        Next
        MainForm.pb_status.Value = 0
        MainForm.lbl_status.Text = "Processing of comps to place is complete."
        Application.DoEvents()
    End Sub
    ''' <summary>
    ''' Places each target part where its matched example part sits relative to the example anchor,
    ''' turned by the difference between the two anchors' rotations. A target matches the first
    ''' unused example part with the same cell whose JaroWink score against its net_string reaches
    ''' jw_coefficient. Each example part is used at most once. Targets with no match and the target
    ''' anchor itself are not moved. Rotation variables are Integer, so fractional angles are
    ''' rounded.
    ''' </summary>
    Public Sub go_copy_placement()
        Dim rotation_value, new_rot, total_rot, anchor_rot As Integer
        Dim example_comp, comp_to_place, union_comp, template_comp As match_comp
        Dim used_example_parts As New ArrayList
        Dim comp_anchor_x, comp_anchor_y, new_x, new_y As Double
        Dim dx, dy As Double
        Dim dxdy(1) As Double
        If anchor_to_be_placed = "" Then
            MsgBox("You need to select an anchor part from the parts to be placed.")
        Else
            For Each comp_to_place In comps_to_place
                If comp_to_place.refdes = anchor_to_be_placed Then
                    union_comp = comp_to_place
                    Exit For
                End If
            Next
            For Each template_comp In example_comps
                If template_comp.refdes = example_anchor_part Then
                    rotation_value = template_comp.Rotation
                    Exit For
                End If
            Next
            '- maybe we need to adjust coordinates based on selected anchor
            anchor_rot = union_comp.Rotation
            comp_anchor_x = union_comp.x
            comp_anchor_y = union_comp.y
            ' A target anchor at 90 and an example anchor at 180 give -90, which the loop turns
            ' into 270.
            total_rot = anchor_rot - rotation_value
            Do While total_rot < 0
                total_rot = 360 + total_rot
            Loop
            used_example_parts.Clear()
            For Each comp_to_place In comps_to_place
                If comp_to_place.refdes = anchor_to_be_placed Then
                    '- do nothing
                Else
                    For Each example_comp In example_comps
                        If example_comp.PartNumber = comp_to_place.PartNumber Then
                            Debug.Print(example_comp.refdes & " has the same pn value as " & comp_to_place.refdes & ". It's: " & example_comp.PartNumber)
                            If used_example_parts.Contains(example_comp.refdes) = True Then
                                Debug.Print("used_example_parts contains " & example_comp.refdes & " so we're skipping it.")
                            Else
                                Debug.Print(vbCrLf & "JW comp_to_place.net_string vs xmpl_comp.net_string is: " & JaroWink(comp_to_place.net_string, example_comp.net_string))
                                If JaroWink(comp_to_place.net_string, example_comp.net_string) >= jw_coefficient Then
                                    used_example_parts.Add(example_comp.refdes)
                                    rotation_value = example_comp.Rotation
                                    ' Adding the set rotation to the example part's own angle
                                    ' keeps its orientation relative to its anchor; values above
                                    ' 360 are reduced, so exactly 360 stays 360.
                                    new_rot = rotation_value + total_rot
                                    Do While new_rot > 360
                                        new_rot = new_rot - 360
                                    Loop
                                    '- compute delta_x and delta_y after rotation
                                    dx = example_comp.DeltaX
                                    dy = example_comp.DeltaY
                                    ' Since DeltaX and DeltaY are anchor minus part, subtracting
                                    ' the rotated delta from the target anchor gives the part's
                                    ' spot. A delta of (-200,50) turned 90 degrees becomes
                                    ' (-50,-200), so with the target anchor at (3000,2000) the
                                    ' part goes to (3050,2200).
                                    dxdy = get_rotated_coordinate(dx, dy, total_rot)
                                    dx = dxdy(0)
                                    dy = dxdy(1)
                                    '- offset the comp_anchor_x and _y value by the dx and dy values (in rotated xmple_comp) 
                                    new_x = comp_anchor_x - dx
                                    new_y = comp_anchor_y - dy
                                    Dim comp As MGCPCB.Component = PcbDocument.FindComponent(comp_to_place.refdes)
                                    If PcbDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                                        Dim blnSide As Boolean
                                        ' The board side is copied from the example part, top
                                        ' giving True.
                                        If PcbDocument.FindComponent(example_comp.refdes).Side = MGCPCB.EPcbSide.epcbSideTop Then
                                            blnSide = True
                                        Else
                                            blnSide = False
                                        End If
                                        comp.Place(new_x, new_y, new_rot, blnSide, MGCPCB.EPcbAnchorType.epcbAnchorNone, MGCPCB.EPcbUnit.epcbUnitCurrent, MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
                                        PcbDocument.TransactionEnd(True)
                                    End If
                                    ' Only the first qualifying example part is used for this
                                    ' target.
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rotates (x,y) counterclockwise by r degrees with the standard rotation matrix and returns
    ''' {x', y'}. (1,0) at 90 degrees gives about (0,1), since cos of pi/2 in floating point is not
    ''' exactly zero.
    ''' </summary>
    Public Function get_rotated_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double()
        Dim dxdy(1) As Double
        Dim x_rot, y_rot As Double
        Dim radians As Double = r * Math.PI / 180
        x_rot = x * Math.Cos(radians) - y * Math.Sin(radians)
        y_rot = x * Math.Sin(radians) + y * Math.Cos(radians)
        dxdy = New Double() {x_rot, y_rot}
        Return dxdy
    End Function
End Module
