' Holds the shared state and helper routines for placing component reference designators as
' assembly text (txt_type 1) or silkscreen text (txt_type 2), one board side at a time.
' Module-level fields carry values between calls: settings, the current component's extents and
' the candidate text box rct. Because of that, board_geom, fablos, side and the size factors must
' be set before any check runs. setup_layers shows only the layers of interest. prepare_comps
' moves existing designator text off the board inside a transaction, and order_comps_by_size lists
' designators from largest to smallest in cmps. get_rekt, resize_rct and the rotate helpers shape
' a candidate box, and check_silk_text tests that box against the board outline, other text,
' chosen net classes and soldermask items. The remaining routines are natural-order quicksorts,
' file reading, logging and user layer upkeep.
Imports System.Data.OleDb
Imports System.IO
Imports System.Collections.Generic
Imports System.Linq
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports MGCPCB


Public Module Module_Public_Items


    ''' <summary>
    ''' Each call to log appends to the file at this path.
    ''' </summary>
    Public log_path As String
    Public username As String
    Public hostname As String

    ''' <summary>
    ''' When avoid_nets is set, check_silk_text rejects a box lying over a trace, conductive shape
    ''' or plane whose net class name is in netclasses_to_avoid.
    ''' </summary>
    Public avoid_nets As Boolean
    Public netclasses_to_avoid As New List(Of String)
    Public comp As Component
    Public refdes As String
    Public comp_selected As Integer
    ''' <summary>
    ''' setup_layers and check_silk_text treat side 1 as top, which uses route layer 1, and any
    ''' other value as bottom, which uses the last layer, doc.LayerCount.
    ''' </summary>
    Public side As Integer
    Public txt_location As Integer
    Public txtorientation As Integer
    Public txt_orientation As Integer
    ''' <summary>
    ''' This layer set is passed to doc.Pick in check_silk_text, so it must be assigned before a
    ''' check runs.
    ''' </summary>
    Public fablos As LayerObjects
    Public fablo As LayerObject
    Public assy_refdes_ht_start As Integer
    Public h2 As Integer
    Public min_assy_refdes_ht As Integer
    Public min_silk_refdes_ht As Integer
    Public silk_refdes_ht_start As Integer
    Public scan_step As Integer
    Public max_cross_dist As Integer
    Public dist_past_part_edge As Integer
    ''' <summary>
    ''' resize_rct scales with silklfactor or assylfactor. get_rekt scales the measured text size
    ''' with the place_l factor along the long side and the place_h factor along the short side.
    ''' </summary>
    Public silklfactor As Double
    Public silkplace_l_factor As Double
    Public silkplace_h_factor As Double
    Public assylfactor As Double
    Public assyplace_l_factor As Double
    Public assyplace_h_factor As Double
    Public stroke_factor As Double
    ''' <summary>
    ''' order_comps_by_size and both get_extents routines overwrite these extents, so read them
    ''' right after the call that filled them.
    ''' </summary>
    Public maxx As Double
    Public minx As Double
    Public maxy As Double
    Public miny As Double
    ''' <summary>
    ''' order_comps_by_size sets these to the largest, smallest and average rounded placement area.
    ''' </summary>
    Public max_area As Double
    Public min_area As Double
    Public area_factor As Double
    Public area_average As Double
    Public silkfont_str As String
    Public assyfont_str As String
    ''' <summary>
    ''' In setup_layers, 1 selects assembly designators and 2 selects silkscreen ones.
    ''' order_comps_by_size consults comps_to_ignore only when the value is 2.
    ''' </summary>
    Public txt_type As Integer
    Public bo As BoardOutline
    ''' <summary>
    ''' prepare_comps sets bo and board_geom. check_silk_text and is_rect_inside_board test points
    ''' against board_geom, so prepare_comps must have run first.
    ''' </summary>
    Public board_geom As Geometry
    Public kill_loop As Boolean
    Public layer_setup_complete As Boolean
    Public old_stroke_factor As String
    Public error_file_path As String
    Public sdd_home As String
    Public quadrant_only As Boolean
    Public scan_steps As Integer
    Public aspect_ratio As Double
    Public old_aspect_ratio As Double
    Public filename As String
    Public maximize_size As Boolean
    Public current_unit As Integer

    Public dsp As DisplayControl
    Public view As MGCPCB.View
    Public globl As GlobalDisplayControl

    Public comp_gfx As UserLayerGfx
    Public rkt_gfx As UserLayerGfx
    ''' <summary>
    ''' These hold the corners of the fence around the last text measured by get_rekt.
    ''' </summary>
    Public rctx1 As Double
    Public rctx2 As Double
    Public rcty1 As Double
    Public rcty2 As Double
    Public mode As Double
    ''' <summary>
    ''' A value of 0 selects the assembly font and factors in get_rekt and resize_rct; any other
    ''' value selects the silkscreen ones.
    ''' </summary>
    Public obj_mode As Integer
    Public pass_check As Boolean
    ''' <summary>
    ''' This candidate text box is shared by get_rekt, check_silk_text, resize_rct and the rotate
    ''' helpers. cx and cy give its center; x and y give half its width and half its height.
    ''' </summary>
    Public rct As txt_rect
    Public gap As Double

    Public ts As TimeSpan
    Public terminate As Boolean

    ''' <summary>
    ''' order_comps_by_size rebuilds this list of designators in descending order of placement area.
    ''' </summary>
    Public cmps As New ArrayList
    Public reflist_to_move As New ArrayList
    ''' <summary>
    ''' This list holds designator prefixes with the digits stripped. prepare_comps leaves every
    ''' component with a matching prefix untouched.
    ''' </summary>
    Public reflist_to_preserve As New ArrayList
    ''' <summary>
    ''' This is the working list of {area, refdes} string pairs that order_comps_by_size sorts.
    ''' </summary>
    Public alist As New ArrayList
    Public need_to_fix As New ArrayList

    ''' <summary>
    ''' order_comps_by_size and set_stroke_width each declare a local named sw, which hides this
    ''' stopwatch inside those routines.
    ''' </summary>
    Public sw As New Stopwatch()

    Public fabtxt_obj_name As String
    Public selected_fabtexts As FabricationLayerTexts
    Public selected_fabtext_list As Dictionary(Of String, Component)

    Public one_comp As Boolean
    Public one_comp_ref As String

    Public old_side As Integer

    Public ignore_if_good As Boolean
    ''' <summary>
    ''' This list is declared without New, so a list must be assigned before prepare_comps adds to
    ''' it or order_comps_by_size reads it with txt_type 2.
    ''' </summary>
    Public comps_to_ignore As List(Of String)

    ''' <summary>
    ''' This is the unique id of the text being checked. In its final count, check_silk_text does
    ''' not count the picked object carrying this id.
    ''' </summary>
    Public fgx_id As String
    ''' <summary>
    ''' check_silk_text counts a picked object of class 4 and type 16 only when its Side equals this
    ''' value.
    ''' </summary>
    Public fabside As Integer

    Public lock_when_placed As Boolean

    Public on_failure_use_defaults As Boolean

    Public active_ref As String


    ''' <summary>
    ''' The stroke width is the height times stroke_factor, halved when ref is "L". For example,
    ''' height 30 with factor 0.1 gives 3, or 1.5 for "L".
    ''' </summary>
    Public Function set_stroke_width(ByVal ht As Double, ByVal ref As String) As Double
        Dim sw As Double
        sw = ht * stroke_factor
        If ref = "L" Then
            sw = sw / 2
        End If

        set_stroke_width = sw

    End Function

    ''' <summary>
    ''' The control text is accepted when it is empty, a lone "." or numeric, so a user can still be
    ''' partway through typing a decimal. The function returns False only for other non-numeric
    ''' text.
    ''' </summary>
    Public Function verify_numeric_input(ByVal c As Control) As Boolean
        Dim ua As String
        verify_numeric_input = True

        If c.Text = "." Then
            Exit Function
        End If

        If c.Text = "" Then
            Exit Function
        End If

        If Not IsNumeric(c.Text) Then
            verify_numeric_input = False
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' error_file_path is set to place_designators_error_list.txt in the document's Config folder.
    ''' doc.Path is joined without adding a separator, so it must already end with one.
    ''' </summary>
    Public Function set_error_file_path()
        Dim config_path As String

        Dim doc_path As String = doc.Path

        config_path = doc.Path & "Config\"

        Debug.Print("config_path: " & config_path)

        error_file_path = config_path & "place_designators_error_list.txt"

        Debug.Print("error_file_path: " & error_file_path)

    End Function

    ''' <summary>
    ''' Builds cmps, the designators of comps ordered from largest to smallest placement area, and
    ''' sets min_area, max_area and area_average. When txt_type is 2, designators in comps_to_ignore
    ''' are skipped. The routine also refreshes gui, view and dsp from the active document.
    ''' </summary>
    Public Sub order_comps_by_size(ByVal comps As Components)
        Dim comp As Component
        Dim plcoutlns As PlacementOutlines
        Dim plcoutln As PlacementOutline
        Dim i, j As Integer
        Dim extr As Extrema
        Dim width, height, area, total_area As Double
        Dim pair(1) As String
        Dim sb As New System.Text.StringBuilder
        Dim sw As New System.Diagnostics.Stopwatch

        gui = app.Gui
        view = doc.ActiveView
        dsp = view.DisplayControl

        ' The results of a previous run are cleared so that designators are not listed twice.
        need_to_fix.Clear()
        cmps.Clear()
        alist.Clear()

        i = 0
        sb.Length = 0
        total_area = 0

        For Each comp In comps

            If txt_type = 2 Then
                If comps_to_ignore.Contains(comp.RefDes) Then
                    Continue For
                End If
            End If

            ' The bounding box is the union of all placement outline extents. The first outline's
            ' values are rounded and later ones are used as read. A component with no outlines
            ' keeps all zeros and gets area 0.
            plcoutlns = comp.PlacementOutlines
            j = 0
            minx = 0
            miny = 0
            maxx = 0
            maxy = 0
            For Each plcoutln In plcoutlns
                extr = plcoutln.Extrema
                If j = 0 Then
                    minx = Math.Round(extr.MinX(EPcbUnit.epcbUnitCurrent))
                    miny = Math.Round(extr.MinY(EPcbUnit.epcbUnitCurrent))
                    maxx = Math.Round(extr.MaxX(EPcbUnit.epcbUnitCurrent))
                    maxy = Math.Round(extr.MaxY(EPcbUnit.epcbUnitCurrent))
                End If
                If j > 0 Then
                    If extr.MinX(EPcbUnit.epcbUnitCurrent) < minx Then
                        minx = extr.MinX(EPcbUnit.epcbUnitCurrent)
                    End If
                    If extr.MinY(EPcbUnit.epcbUnitCurrent) < miny Then
                        miny = extr.MinY(EPcbUnit.epcbUnitCurrent)
                    End If
                    If extr.MaxX(EPcbUnit.epcbUnitCurrent) > maxx Then
                        maxx = extr.MaxX(EPcbUnit.epcbUnitCurrent)
                    End If
                    If extr.MaxY(EPcbUnit.epcbUnitCurrent) > maxy Then
                        maxy = extr.MaxY(EPcbUnit.epcbUnitCurrent)
                    End If
                End If
                j = j + 1
            Next

            width = maxx - minx
            height = maxy - miny
            ' For example, a box spanning 0..100 by 0..50 gives width 100, height 50 and area
            ' 5000.
            area = Math.Round(width * height)
            total_area = total_area + area

            ReDim pair(1)
            pair(0) = area.ToString
            ' The first kept component seeds both bounds so that the comparisons below have a
            ' starting value.
            If i = 0 Then
                max_area = area
                min_area = area
            End If

            If area > max_area Then
                max_area = area
            End If
            If area < min_area Then
                min_area = area
            End If

            pair(1) = comp.RefDes.ToString
            ' Each pair is a string array holding the area text at index 0 and the designator at
            ' index 1.
            alist.Add(pair)
            i = i + 1
        Next
        ' The sort runs on index 0 with dir 0, which the quicksort treats as descending, so the
        ' largest area comes first. The area strings are compared as numbers, so "900" sorts after
        ' "5000".
        quicksort_arrlist_of_arrays_numeric(alist, 0, 0, alist.Count - 1, 0)
        ' The divisor is the count of every component passed in, including any skipped above.
        area_average = total_area / comps.Count

        For i = 0 To alist.Count - 1
            cmps.Add(alist(i)(1))
        Next

    End Sub

    ''' <summary>
    ''' For each component on the given side whose designator prefix is not preserved, the routine
    ''' takes each unlocked fab text of the given type whose string equals the designator. If that
    ''' text's origin is inside the board, it moves the text up by the board height and sets its
    ''' orientation to 0. When type is 2 and ignore_if_good is set, a text that already passes
    ''' check_silk_text stays where it is and its component is added to comps_to_ignore. All moves
    ''' happen in one transaction; if the transaction cannot start, nothing changes.
    ''' </summary>
    Public Sub prepare_comps(ByVal comps As Components, ByVal type As Integer, ByVal side As Integer)
        ' The board_geom set here is used later by check_silk_text and is_rect_inside_board.
        bo = doc.BoardOutline
        board_geom = bo.Geometry
        Dim comp As Component
        Dim board_height As Double
        Dim fabtxts As FabricationLayerTexts
        Dim txt As FabricationLayerText
        Dim refdes_text As String

        ' The board height comes from the outline extents; for example, an outline spanning Y
        ' -200..1800 gives 2000.
        board_height = bo.Extrema.MaxY(EPcbUnit.epcbUnitCurrent) - bo.Extrema.MinY(EPcbUnit.epcbUnitCurrent)

        If Not doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            Exit Sub
        End If


        For Each comp In comps

            If comp.Side <> side Then
                Continue For
            End If

            ' Preservation is matched on the prefix: "C12" becomes "C", so an entry "C" keeps C1
            ' and C12 alike.
            refdes_text = parse_refdes_text(comp.RefDes)
            If reflist_to_preserve.Contains(refdes_text) Then
                Continue For
            End If

            fabtxts = comp.FabricationLayerTexts(type, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)

            For Each txt In fabtxts
                ' A text carrying a property named LOCK is skipped, whatever that property's
                ' value.
                For Each prop As MGCPCB.property In txt.Properties
                    If prop.Name = "LOCK" Then
                        GoTo prepare_comps_next_txt
                    End If
                Next

                Dim fabtxtid As String = txt.UniqueId

                If txt.Type = type Then
                    If txt.TextString = comp.RefDes Then
                        If type = 2 Then
                            If ignore_if_good Then
                                ' check_silk_text reads rct and fgx_id, so both are set for this
                                ' text first.
                                rct = get_rekt(txt)
                                fgx_id = txt.UniqueId
                                Debug.Print("about to check silk text ")
                                If check_silk_text(fabtxtid, "prepare_comps") Then
                                    comps_to_ignore.Add(comp.RefDes)
                                    ' A text that already passes needs no further work, so the
                                    ' rest of this component's texts are skipped too.
                                    GoTo prepare_comps_next_comp
                                End If
                            End If
                        End If
                        ' Only texts whose origin lies inside the board are moved; texts outside
                        ' it stay where they are.
                        If board_geom.IsPointEnclosed(txt.PositionX(EPcbUnit.epcbUnitCurrent), txt.PositionY(EPcbUnit.epcbUnitCurrent), EPcbUnit.epcbUnitCurrent) Then

                            Dim new_x, new_y As Double
                            new_x = txt.PositionX(EPcbUnit.epcbUnitCurrent)
                            ' Adding the full board height lifts any point inside the outline to
                            ' at or above its top edge. For example, y 500 on a board spanning
                            ' 0..2000 moves to 2500.
                            new_y = txt.PositionY(EPcbUnit.epcbUnitCurrent) + board_height
                            txt.Move(new_x, new_y, EPcbUnit.epcbUnitCurrent)
                            txt.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 0
                        End If
                    End If
                End If
prepare_comps_next_txt:
            Next
prepare_comps_next_comp:
        Next
        ' All moves are committed as one step.
        doc.TransactionEnd(True)
    End Sub

    ''' <summary>
    ''' Returns True only when the box in rct passes every test, in this order. Its center and four
    ''' corners must lie inside the board, and no fabrication graphic on the fablos layers may fall
    ''' in the fence. No fab text other than id may fall in the fence either. When avoid_nets is
    ''' set, no listed net class may cross it on the side's outer layer. Finally, the count from the
    ''' last pick must be zero. The first failing test returns False. id is the text's own unique
    ''' id, so the text does not count against itself; source appears only in debug output.
    ''' </summary>
    Public Function check_silk_text(ByVal id As String, ByVal source As String) As Boolean
        '1. text inside board?  no overlapping other silk txt object
        Dim objs_in_fence As Objects
        Dim hole As Pin
        Dim fabpads As FabricationPads
        Dim fabpad As FabricationPad
        Dim via As Via
        Dim fg_gfx As FabricationLayerGfx

        If Not board_geom.IsPointEnclosed(rct.cx, rct.cy, EPcbUnit.epcbUnitCurrent) Then
            Return False
        End If
        Debug.Print(vbCrLf & vbCrLf & "*********     in check_silk_text from " & source)

        Dim hole_count As Integer = 0
        Dim soldermask_count As Integer = 0


        ' The fence is the box center plus or minus the half sizes. For example, center (1000,
        ' 500) with x 30 and y 10 gives 970..1030 by 490..510.
        Dim fence_minx As Double = rct.cx - rct.x
        Dim fence_miny As Double = rct.cy - rct.y
        Dim fence_maxx As Double = rct.cx + rct.x
        Dim fence_maxy As Double = rct.cy + rct.y

        If Not is_rect_inside_board(fence_minx, fence_miny, fence_maxx, fence_maxy) Then
            Return False
        End If


        ' Any fabrication graphic found in the fence rejects the box.
        objs_in_fence = doc.Pick(fence_minx, fence_miny, fence_maxx, fence_maxy, EPcbObjectClassType.epcbObjectClassFabricationLayerGfx, fablos, True, True, EPcbUnit.epcbUnitCurrent)

        For Each fg_gfx In objs_in_fence
        Next

        If objs_in_fence.Count > 0 Then
            Return False
        End If

        objs_in_fence = doc.Pick(fence_minx, fence_miny, fence_maxx, fence_maxy, EPcbObjectClassType.epcbObjectClassFabricationLayerText, fablos, True, True, EPcbUnit.epcbUnitCurrent)
        Dim silk_txt As FabricationLayerText
        Dim no_overlaping_txt As Boolean = True
        ' Any picked text other than the one being checked counts as an overlap.
        For Each txt_obj In objs_in_fence
            silk_txt = txt_obj
            If Not silk_txt.UniqueId = id Then
                no_overlaping_txt = False
            End If
        Next

        If Not no_overlaping_txt Then
            Return False
        End If


        '3. no text overlapping net
        If avoid_nets Then
            Dim conductor_layer As Integer
            ' Only the outer conductor layer of the side being placed is considered: layer 1 for
            ' side 1, the last layer otherwise. Conductors on other layers are ignored.
            If side = 1 Then
                conductor_layer = 1
            Else
                conductor_layer = doc.LayerCount
            End If
            ' Net class checks apply only to conductive shapes, planes and traces; other conductor
            ' graphics pass.
            Dim cgfxs As Objects = doc.Pick(fence_minx, fence_miny, fence_maxx, fence_maxy, EPcbObjectClassType.epcbObjectClassConductorLayerGfx, Nothing, False, False, EPcbUnit.epcbUnitCurrent)
            Dim cgfx As ConductorLayerGfx
            For Each gfx In cgfxs
                cgfx = gfx
                If cgfx.Layer <> conductor_layer Then
                    Continue For
                End If
                If cgfx.Type2 = EPcbConductorLayerGfxType.epcbGfxConductiveShape Then
                    Dim conductive_shape As ConductiveArea = cgfx
                    If netclasses_to_avoid.Contains(conductive_shape.Net.NetClass.Name) Then
                        Return False
                    End If
                End If
                If cgfx.Type2 = EPcbConductorLayerGfxType.epcbGfxPlaneShape Then
                    Dim plane_shape As PlaneShape = cgfx
                    If netclasses_to_avoid.Contains(plane_shape.Net.NetClass.Name) Then
                        Return False
                    End If
                End If
                If cgfx.Type2 = EPcbConductorLayerGfxType.epcbGfxTrace Then
                    Dim trace As MGCPCB.Trace = cgfx
                    If netclasses_to_avoid.Contains(trace.Net.NetClass.Name) Then
                        Return False
                    End If
                End If

            Next
        End If
        '3. end


        Dim objs As Objects
        ' This final pick over object class 5 gathers the items counted by the loop below. Any
        ' count above zero rejects the box.
        objs = doc.Pick(fence_minx, fence_miny, fence_maxx, fence_maxy, CType(5, EPcbObjectClassType), Nothing, True, True, EPcbUnit.epcbUnitCurrent)

        For Each obj In objs
            ' Objects passing this test are used as Pins, and those passing the next test as Vias.
            ' Each soldermask fab pad on them adds one to the count.
            If obj.objectclass = 1 And obj.type = 1 Then
                hole = obj
                fabpads = hole.FabricationPads
                For Each fabpad In fabpads
                    If fabpad.Type = EPcbFabricationPadType.epcbFabPadSoldermask Then
                        soldermask_count += 1
                    End If
                Next
            End If
            If obj.objectclass = 1 And obj.type = 2 Then
                via = obj
                fabpads = via.FabricationPads
                For Each fabpad In fabpads
                    If fabpad.Type = EPcbFabricationPadType.epcbFabPadSoldermask Then
                        soldermask_count += 1
                    End If
                Next
            End If
            ' Class 4 type 16 objects count only when their Side equals fabside. They are also
            ' marked as selected in the design along the way.
            If obj.objectclass = 4 And obj.type = 16 Then
                fg_gfx = obj
                fg_gfx.Selected = True
                If fg_gfx.Side = fabside Then
                    soldermask_count += 1
                End If
            End If
            ' Class 4 type 2 objects count unless the object is the one whose id is held in
            ' fgx_id.
            If obj.objectclass = 4 And obj.type = 2 Then
                fg_gfx = obj
                If Not fg_gfx.UniqueId = fgx_id Then
                    soldermask_count += 1
                End If
            End If

        Next


        If soldermask_count = 0 Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Drops every digit to leave the designator's letter part. For example, "R12" gives "R" and
    ''' "U1A" gives "UA"; an all-digit designator gives "".
    ''' </summary>
    Public Function parse_refdes_text(ByVal refdes As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In refdes
            If Not Char.IsNumber(c) Then
                sb.Append(c)
            End If
        Next

        parse_refdes_text = sb.ToString

    End Function

    ''' <summary>
    ''' Performs an in-place recursive quicksort of an ArrayList of arrays on element idx over
    ''' positions first..last. Elements are compared as numbers against the middle element's value.
    ''' dir 0 sorts descending and dir 1 sorts ascending; to sort the whole list, pass 0 and Count -
    ''' 1. A list of zero or one item is returned unchanged.
    ''' </summary>
    Public Sub quicksort_arrlist_of_arrays_numeric(ByVal alist As ArrayList, ByVal idx As Integer, ByVal first As Long, ByVal last As Long, ByVal dir As Integer)
        If alist.Count <= 1 Then
            Exit Sub
        End If
        Dim low As Long
        Dim high As Long
        low = first
        high = last

        ' The pivot is the middle position; for example, first 0 and last 5 give 2. Its value is
        ' copied so that later swaps cannot change what the pivot compares against.
        Dim pivot As Integer = Int((first + last) / 2)
        Dim pivotval As Double = alist(pivot)(idx)

        If dir <> 0 Then

            Do
                ' Ascending pass: from each end, skip items already on the correct side of the
                ' pivot value, then swap the misplaced pair.
                Do While alist(low)(idx) < pivotval
                    low = low + 1
                Loop

                Do While alist(high)(idx) > pivotval
                    high = high - 1
                Loop

                If low <= high Then
                    Dim tempArrObj As Object()
                    tempArrObj = alist(low)
                    alist(low) = alist(high)
                    alist(high) = tempArrObj
                    low = low + 1
                    high = high - 1
                End If

            Loop Until low > high
            ' The sort recurses on the left part first..high and the right part low..last. A part
            ' of one item is not visited.
            If first < high Then
                quicksort_arrlist_of_arrays_numeric(alist, idx, first, high, dir)
            End If
            If low < last Then
                quicksort_arrlist_of_arrays_numeric(alist, idx, low, last, dir)
            End If

            If dir = 1 Then
                Exit Sub
            End If

        End If

        ' This is the pass used for dir 0: larger values move left, giving descending order.
        Do
            Do While alist(low)(idx) > pivotval
                low = low + 1
            Loop

            Do While alist(high)(idx) < pivotval
                high = high - 1
            Loop

            If low <= high Then
                Dim tempArrObj As Object()
                tempArrObj = alist(low)
                alist(low) = alist(high)
                alist(high) = tempArrObj
                low = low + 1
                high = high - 1
            End If

        Loop Until low > high

        If first < high Then
            quicksort_arrlist_of_arrays_numeric(alist, idx, first, high, dir)
        End If
        If low < last Then
            quicksort_arrlist_of_arrays_numeric(alist, idx, low, last, dir)
        End If

    End Sub

    ''' <summary>
    ''' Uses the same quicksort scheme as the numeric version but compares element idx with
    ''' compare_strings, which gives natural order. dir 1 sorts ascending and dir 0 sorts
    ''' descending.
    ''' </summary>
    Public Sub quicksort_arrlist_of_arrays_alphanumeric(ByVal alist As ArrayList, ByVal idx As Integer, ByVal first As Long, ByVal last As Long, ByVal dir As Integer)
        If alist.Count <= 1 Then
            Exit Sub
        End If
        Dim low As Long
        Dim high As Long
        low = first
        high = last

        Dim pivot As Integer = Int((first + last) / 2)
        Dim pivotval As String = alist(pivot)(idx)

        If dir <> 0 Then

            Do
                ' compare_strings with "down" is False only when the item comes before the pivot,
                ' so low stops at the first item not before it. With "up" it is True only when the
                ' item comes after the pivot, so high stops at the first item not after it.
                Do While Not compare_strings(alist(low)(idx), pivotval, "down")
                    low = low + 1
                Loop

                Do While compare_strings(alist(high)(idx), pivotval, "up")
                    high = high - 1
                Loop

                If low <= high Then
                    Dim tempArrObj As Object()
                    tempArrObj = alist(low)
                    alist(low) = alist(high)
                    alist(high) = tempArrObj
                    low = low + 1
                    high = high - 1
                End If

            Loop Until low > high

            If first < high Then
                quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, high, dir)
            End If
            If low < last Then
                quicksort_arrlist_of_arrays_alphanumeric(alist, idx, low, last, dir)
            End If

            If dir = 1 Then
                Exit Sub
            End If

        End If

        Do
            ' For dir 0 the tests are mirrored. low skips items that come after the pivot and high
            ' skips items that come before it, so later strings end up first.
            Do While compare_strings(alist(low)(idx), pivotval, "up")
                low = low + 1
            Loop

            Do While Not compare_strings(alist(high)(idx), pivotval, "down")
                high = high - 1
            Loop

            If low <= high Then
                Dim tempArrObj As Object()
                tempArrObj = alist(low)
                alist(low) = alist(high)
                alist(high) = tempArrObj
                low = low + 1
                high = high - 1
            End If

        Loop Until low > high
        If first < high Then
            quicksort_arrlist_of_arrays_alphanumeric(alist, idx, first, high, dir)
        End If
        If low < last Then
            quicksort_arrlist_of_arrays_alphanumeric(alist, idx, low, last, dir)
        End If

    End Sub


    ''' <summary>
    ''' Sorts a flat ArrayList of strings in place in natural order, using the same scheme as the
    ''' array version. dir 1 sorts ascending and dir 0 sorts descending.
    ''' </summary>
    Public Sub quicksort_arrlist_alphanumeric(ByVal alist As ArrayList, ByVal first As Long, ByVal last As Long, ByVal dir As Integer)
        ' Windows messages are processed on every recursive call so that the UI keeps responding
        ' during a long sort.
        System.Windows.Forms.Application.DoEvents()
        If alist.Count <= 1 Then
            Exit Sub
        End If
        Dim low As Long
        Dim high As Long
        low = first
        high = last

        Dim pivot As Integer = Int((first + last) / 2)
        Dim pivotval As String = alist(pivot)

        If dir <> 0 Then

            Do
                Do While Not compare_strings(alist(low), pivotval, "down")
                    low = low + 1
                Loop

                Do While compare_strings(alist(high), pivotval, "up")
                    high = high - 1
                Loop

                If low <= high Then
                    Dim tempStr As String
                    tempStr = alist(low)
                    alist(low) = alist(high)
                    alist(high) = tempStr
                    low = low + 1
                    high = high - 1
                End If

            Loop Until low > high

            If first < high Then
                quicksort_arrlist_alphanumeric(alist, first, high, dir)
            End If
            If low < last Then
                quicksort_arrlist_alphanumeric(alist, low, last, dir)
            End If

            If dir = 1 Then
                Exit Sub
            End If

        End If

        Do
            Do While compare_strings(alist(low), pivotval, "up")
                low = low + 1
            Loop

            Do While Not compare_strings(alist(high), pivotval, "down")
                high = high - 1
            Loop

            If low <= high Then
                Dim tempStr As String
                tempStr = alist(low)
                alist(low) = alist(high)
                alist(high) = tempStr
                low = low + 1
                high = high - 1
            End If

        Loop Until low > high

        If first < high Then
            quicksort_arrlist_alphanumeric(alist, first, high, dir)
        End If
        If low < last Then
            quicksort_arrlist_alphanumeric(alist, low, last, dir)
        End If

    End Sub

    ''' <summary>
    ''' Returns False when s1 comes before s2 in natural order and True when it comes after. On
    ''' exact equality it returns False for "up" and True for any other up_down. Spaces are removed,
    ''' then both strings are split into alternating text and digit runs, and the first differing
    ''' run decides: numerically if s1's run is numeric, otherwise as text. For example, "R2" and
    ''' "R10" split into R, 2, "" and R, 10, "", and 2 &lt; 10 gives False, so R2 comes first.
    ''' </summary>
    Public Function compare_strings(ByVal s1 As String, ByVal s2 As String, ByVal up_down As String) As Boolean
        Dim r As New System.Text.RegularExpressions.Regex("regularexpression")

        If s1 = s2 Then
            If up_down = "up" Then
                Return False
            End If
        Else
            s1 = s1.Replace(" ", "")
            s2 = s2.Replace(" ", "")
            ' The capture group keeps the digit runs in the split result; for example, "U12B"
            ' gives "U", "12", "B".
            Dim split_s1() As String = System.Text.RegularExpressions.Regex.Split(s1, "([0-9]+)")
            Dim split_s2() As String = System.Text.RegularExpressions.Regex.Split(s2, "([0-9]+)")
            Dim ub1 As Integer = UBound(split_s1)
            Dim ub2 As Integer = UBound(split_s2)
            Dim lowest_ub As Integer
            If ub1 < ub2 Then
                lowest_ub = ub1
            Else
                lowest_ub = ub2
            End If

            ' Only runs present in both strings are compared. If all of them match, the loop ends
            ' and True is returned.
            For i As Integer = 0 To lowest_ub
                If split_s1(i) = split_s2(i) Then
                    Continue For
                End If

                'The first n segments are identical. Determine which one to return.
                If IsNumeric(split_s1(i)) Then
                    If CDbl(split_s1(i)) < CDbl(split_s2(i)) Then
                        GoTo string1IsBefore
                    Else
                        Exit For
                    End If
                Else
                    If split_s1(i) < split_s2(i) Then
                        GoTo string1IsBefore
                    Else
                        Exit For
                    End If
                End If

            Next
        End If

        ' This line is reached when s1 is not before s2, or when every shared run matches.
        Return True

string1IsBefore:

        Return False

    End Function

    ''' <summary>
    ''' Sets minx..maxy to the box around the component's assembly fab graphics on both sides. If
    ''' maxx still equals the component's X afterwards, the placement outlines are merged into the
    ''' box. When there are no assembly graphics, that merged box also contains the component
    ''' origin.
    ''' </summary>
    Public Sub get_extents_for_assytxt(ByVal comp As Component)
        Dim s(3) As String
        Dim fablgfxs As FabricationLayerGfxs
        Dim fablgfx As FabricationLayerGfx
        Dim extr As Extrema
        Dim i As Integer
        Dim assy_ul As UserLayer

        Dim array(2, 4)
        assy_ul = doc.FindUserLayer("a11")

        ' Seeding the extents with the origin lets the check below detect that no assembly graphic
        ' moved maxx.
        maxx = comp.PositionX(EPcbUnit.epcbUnitCurrent)
        minx = comp.PositionX(EPcbUnit.epcbUnitCurrent)
        maxy = comp.PositionY(EPcbUnit.epcbUnitCurrent)
        miny = comp.PositionY(EPcbUnit.epcbUnitCurrent)

        fablgfxs = comp.FabricationLayerGfxs(EPcbFabricationType.epcbFabAssembly, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)

        i = 0
        For Each fablgfx In fablgfxs
            extr = fablgfx.Extrema
            If i = 0 Then
                minx = extr.MinX(EPcbUnit.epcbUnitCurrent)
                miny = extr.MinY(EPcbUnit.epcbUnitCurrent)
                maxx = extr.MaxX(EPcbUnit.epcbUnitCurrent)
                maxy = extr.MaxY(EPcbUnit.epcbUnitCurrent)
            End If
            i = i + 1
            If extr.MaxX(EPcbUnit.epcbUnitCurrent) > maxx Then
                maxx = extr.MaxX(EPcbUnit.epcbUnitCurrent)
            End If
            If extr.MinX(EPcbUnit.epcbUnitCurrent) < minx Then
                minx = extr.MinX(EPcbUnit.epcbUnitCurrent)
            End If
            If extr.MaxY(EPcbUnit.epcbUnitCurrent) > maxy Then
                maxy = extr.MaxY(EPcbUnit.epcbUnitCurrent)
            End If
            If extr.MinY(EPcbUnit.epcbUnitCurrent) < miny Then
                miny = extr.MinY(EPcbUnit.epcbUnitCurrent)
            End If
        Next

        If maxx = comp.PositionX(EPcbUnit.epcbUnitCurrent) Then
            Dim plcoutlns As PlacementOutlines
            Dim plcoutln As PlacementOutline
            plcoutlns = comp.PlacementOutlines
            For Each plcoutln In plcoutlns
                extr = plcoutln.Extrema
                If extr.MaxX(EPcbUnit.epcbUnitCurrent) > maxx Then
                    maxx = extr.MaxX(EPcbUnit.epcbUnitCurrent)
                End If
                If extr.MinX(EPcbUnit.epcbUnitCurrent) < minx Then
                    minx = extr.MinX(EPcbUnit.epcbUnitCurrent)
                End If
                If extr.MaxY(EPcbUnit.epcbUnitCurrent) > maxy Then
                    maxy = extr.MaxY(EPcbUnit.epcbUnitCurrent)
                End If
                If extr.MinY(EPcbUnit.epcbUnitCurrent) < miny Then
                    miny = extr.MinY(EPcbUnit.epcbUnitCurrent)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets minx..maxy to the union of the component's placement outline extents. Without outlines,
    ''' all four values stay 0.
    ''' </summary>
    Public Sub get_extents_for_silktxt(ByVal comp As Component)
        Dim s(3) As String
        Dim fablgfxs As FabricationLayerGfxs
        Dim fablgfx As FabricationLayerGfx
        Dim plcoutlns As PlacementOutlines
        Dim plcoutln As PlacementOutline
        Dim extr As Extrema
        Dim i As Integer
        Dim silk_ul As UserLayer

        i = 0
        plcoutlns = comp.PlacementOutlines
        maxx = 0
        minx = 0
        maxy = 0
        miny = 0
        For Each plcoutln In plcoutlns
            extr = plcoutln.Extrema
            If i = 0 Then
                minx = extr.MinX(EPcbUnit.epcbUnitCurrent)
                miny = extr.MinY(EPcbUnit.epcbUnitCurrent)
                maxx = extr.MaxX(EPcbUnit.epcbUnitCurrent)
                maxy = extr.MaxY(EPcbUnit.epcbUnitCurrent)
            End If
            i = i + 1
            If extr.MaxX(EPcbUnit.epcbUnitCurrent) > maxx Then
                maxx = extr.MaxX(EPcbUnit.epcbUnitCurrent)
            End If
            If extr.MinX(EPcbUnit.epcbUnitCurrent) < minx Then
                minx = extr.MinX(EPcbUnit.epcbUnitCurrent)
            End If
            If extr.MaxY(EPcbUnit.epcbUnitCurrent) > maxy Then
                maxy = extr.MaxY(EPcbUnit.epcbUnitCurrent)
            End If
            If extr.MinY(EPcbUnit.epcbUnitCurrent) < miny Then
                miny = extr.MinY(EPcbUnit.epcbUnitCurrent)
            End If
        Next



    End Sub

    ''' <summary>
    ''' Hides route objects, place objects and most fabrication items, then shows only what the
    ''' current txt_type and side need. For txt_type 1 that is the assembly outline and designators;
    ''' for 2 it is the silkscreen outline and designators plus soldermask. Each uses the top layers
    ''' for side 1 and the bottom layers for side 2, and the active route layer is set to match.
    ''' Other values leave only the general hiding. The routine finishes in place mode, and dsp and
    ''' gui must be set before it is called.
    ''' </summary>
    Public Sub setup_layers()
        dsp.Option("Option.RouteObjects.Enable") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.PlaceObjects") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.Fiducials.Enabled") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.MountingHolePads.Enabled") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.Hole.Mounting") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.Hole.Contour") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Board.ManufacturingOutline") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled

        dsp.Option("Option.Fabrication.DrillDrawing") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.Fabrication.CellItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.Fabrication.CellItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.Fabrication.TestPointItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.Fabrication.TestPointItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled


        dsp.Visible("Fabrication.Assembly.TestPoint.Text.RefDes.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.Assembly.TestPoint.Text.RefDes.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.Fabrication.AssemblyItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Option.Fabrication.AssemblyItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.SolderPaste.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.SolderPaste.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.Assembly.Part.Text.PartNumber.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.Assembly.Part.Text.PartNumber.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled


        dsp.Visible("Fabrication.Silkscreen.Part.Text.PartNumber.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.Silkscreen.Generated.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.Silkscreen.TestPoint.Probe.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Visible("Fabrication.Silkscreen.TestPoint.Text.RefDes.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled


        dsp.Option("Global.Option.ColorByNetClass.NetClasses.Enable") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
        dsp.Option("Global.Option.ColorByNetClass.Nets.Enable") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled

        Debug.Print("txt_type is " & txt_type)
        Debug.Print("side is " & side)
        Select Case txt_type
            Case 1
                dsp.Visible("Fabrication.SolderMask.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                dsp.Visible("Fabrication.SolderMask.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                dsp.Option("Option.Fabrication.SilkscreenItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                dsp.Option("Option.Fabrication.SilkscreenItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                Select Case side
                    Case 1
                        gui.ActiveRouteLayer = 1
                        dsp.Option("Option.Fabrication.AssemblyItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.Assembly.Part.Text.RefDes.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.Assembly.Part.Outline.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Option("Option.Fabrication.AssemblyItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Assembly.TestPoint.Text.RefDes.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                    Case 2
                        gui.ActiveRouteLayer = doc.LayerCount
                        dsp.Option("Option.Fabrication.AssemblyItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.Assembly.Part.Text.RefDes.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.Assembly.Part.Outline.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Option("Option.Fabrication.AssemblyItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Assembly.TestPoint.Text.RefDes.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                End Select
            Case 2
                dsp.Option("Option.Fabrication.AssemblyItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                dsp.Option("Option.Fabrication.AssemblyItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                Select Case side
                    Case 1
                        gui.ActiveRouteLayer = 1
                        dsp.Visible("Fabrication.SolderMask.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.SolderMask.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Option("Option.Fabrication.SilkscreenItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Option("Option.Fabrication.SilkscreenItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Silkscreen.Generated.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Silkscreen.Part.Text.PartNumber.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Silkscreen.TestPoint.Probe.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Silkscreen.Part.Outline.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.Silkscreen.Part.Text.RefDes.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.Silkscreen.TestPoint.Text.RefDes.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                    Case 2
                        gui.ActiveRouteLayer = doc.LayerCount
                        dsp.Visible("Fabrication.SolderMask.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.SolderMask.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Option("Option.Fabrication.SilkscreenItems.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Option("Option.Fabrication.SilkscreenItems.Top") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Silkscreen.Generated.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Silkscreen.Part.Text.PartNumber.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Silkscreen.TestPoint.Probe.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOffEnabled
                        dsp.Visible("Fabrication.Silkscreen.Part.Outline.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.Silkscreen.Part.Text.RefDes.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                        dsp.Visible("Fabrication.Silkscreen.TestPoint.Text.RefDes.Bottom") = EPcbGraphicsItemState.epcbGraphicsItemStateOnEnabled
                End Select
        End Select

        gui.ActiveMode = EPcbMode.epcbModePlace

    End Sub

    ''' <summary>
    ''' Returns each line of the file as one string, in order; an empty file gives an empty list. A
    ''' missing file makes the StreamReader constructor throw to the caller.
    ''' </summary>
    Public Function read_file(ByVal file As String) As ArrayList
        Dim s As String
        read_file = New ArrayList

        read_file.Clear()

        Using sr As StreamReader = New StreamReader(file)
            Do While sr.Peek() <> -1
                s = sr.ReadLine
                read_file.Add(s)
            Loop
        End Using

    End Function

    ''' <summary>
    ''' Ensures an empty, visible user layer named UserLayerName exists. A missing layer is created
    ''' through the setup parameters, and an existing one has its graphics, texts and dimensions
    ''' cleared.
    ''' </summary>
    Public Sub CreateUserLayer(UserLayerName As String, ByVal doc As Document)
        Dim UserLayer As UserLayer
        UserLayer = doc.FindUserLayer(UserLayerName)

        If UserLayer Is Nothing Then
            UserLayer = doc.SetupParameter.PutUserLayer(UserLayerName)
        Else
            clear_user_layer(UserLayerName, doc)
        End If

        doc.ActiveView.DisplayControl.UserLayer(UserLayerName) = True

    End Sub

    ''' <summary>
    ''' Deletes every user layer graphic and text on the layer in one transaction, skipping that
    ''' step if the transaction cannot start. Dimensions on the layer are then deleted one by one,
    ''' outside any transaction.
    ''' </summary>
    Public Sub clear_user_layer(ByVal userlayername As String, ByVal doc As Document)
        Dim ulgfxs As UserLayerGfxs
        Dim ultxts As UserLayerTexts

        ulgfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, userlayername, True)
        ultxts = doc.UserLayerTexts(EPcbSelectionType.epcbSelectAll, userlayername, True)

        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            ulgfxs.Delete()
            ultxts.Delete()
            doc.TransactionEnd(True)
        End If

        Dim dims As Dimensions
        Dim dim1 As Dimension
        dims = doc.Dimensions(EPcbSelectionType.epcbSelectAll)
        For Each dim1 In dims
            If dim1.UserLayerName = userlayername Then
                dim1.Delete()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns True when all four corners of the box x1..x2 by y1..y2 are inside board_geom. Only
    ''' the corners are tested, and board_geom must already be set.
    ''' </summary>
    Public Function is_rect_inside_board(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Boolean

        If Not board_geom.IsPointEnclosed(x1, y1, EPcbUnit.epcbUnitCurrent) Then
            Return False
        End If

        If Not board_geom.IsPointEnclosed(x2, y1, EPcbUnit.epcbUnitCurrent) Then
            Return False
        End If

        If Not board_geom.IsPointEnclosed(x2, y2, EPcbUnit.epcbUnitCurrent) Then
            Return False
        End If

        If Not board_geom.IsPointEnclosed(x1, y2, EPcbUnit.epcbUnitCurrent) Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Builds a txt_rect for a fab text: its center rounded to whole units, its orientation, and
    ''' half sizes x and y. The half sizes come from measuring the text in the assembly font
    ''' (obj_mode 0) or the silkscreen font, scaled by the matching l and h factors. The routine
    ''' also writes the fence corners to rctx1..rcty2.
    ''' </summary>
    Public Function get_rekt(ByVal fabtxt_obj As FabricationLayerText) As txt_rect
        Dim font As Font
        Dim size As SizeF
        Dim smaller_height As Integer

        get_rekt = New txt_rect

        ' A height below 5 is set to 30 on the text object itself, so the design changes, not only
        ' the measurement.
        If fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) < 5 Then
            fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) = 30
        End If

        ' The font size is two thirds of the text height, rounded down; for example, 30 gives 20.
        smaller_height = Int(fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) * 2 / 3)

        get_rekt.cx = CInt(fabtxt_obj.PositionX(EPcbUnit.epcbUnitCurrent))
        get_rekt.cy = CInt(fabtxt_obj.PositionY(EPcbUnit.epcbUnitCurrent))
        get_rekt.o = fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees)

        If obj_mode = 0 Then

            Try
                font = New Drawing.Font(assyfont_str, smaller_height, FontStyle.Regular)
            Catch ex As Exception
                Dim s As String = "Invalid Assy font. Please choose a valid font then start over."
                ' If a font with this name cannot be created, the application is shut down.
                System.Windows.Forms.Application.Exit()
            End Try
        Else
            Try
                font = New Drawing.Font(silkfont_str, smaller_height, FontStyle.Regular)
            Catch ex As Exception
                Dim s As String = "Invalid Silk font. Please choose a valid font then start over."
                System.Windows.Forms.Application.Exit()
            End Try
        End If


        ' MeasureText returns the rendered size of the string in pixels for this font.
        size = TextRenderer.MeasureText(fabtxt_obj.TextString, font)

        If obj_mode = 0 Then
            ' Only exactly 0 and 180 count as horizontal; any other angle swaps the sizes so the
            ' text length runs along y. ratio is always the long side over the short side. For
            ' example, a 60 by 20 measurement with both factors 0.5 at 0 degrees gives x 30, y 10
            ' and ratio 3.
            If get_rekt.o = 0 Or get_rekt.o = 180 Then
                get_rekt.x = size.Width * assyplace_l_factor
                get_rekt.y = size.Height * assyplace_h_factor
                get_rekt.ratio = get_rekt.x / get_rekt.y
            Else
                get_rekt.y = size.Width * assyplace_l_factor
                get_rekt.x = size.Height * assyplace_h_factor
                get_rekt.ratio = get_rekt.y / get_rekt.x
            End If
        Else
            If get_rekt.o = 0 Or get_rekt.o = 180 Then
                get_rekt.x = size.Width * silkplace_l_factor
                get_rekt.y = size.Height * silkplace_h_factor
                get_rekt.ratio = get_rekt.x / get_rekt.y
            Else
                get_rekt.y = size.Width * silkplace_l_factor
                get_rekt.x = size.Height * silkplace_h_factor
                get_rekt.ratio = get_rekt.y / get_rekt.x
            End If
        End If

        ' The fence corners are the center plus or minus the half sizes.
        If obj_mode = 0 Then
            rctx1 = get_rekt.cx - get_rekt.x
            rcty1 = get_rekt.cy - get_rekt.y
            rctx2 = get_rekt.cx + get_rekt.x
            rcty2 = get_rekt.cy + get_rekt.y
        Else
            rctx1 = get_rekt.cx - get_rekt.x
            rcty1 = get_rekt.cy - get_rekt.y
            rctx2 = get_rekt.cx + get_rekt.x
            rcty2 = get_rekt.cy + get_rekt.y
        End If

    End Function

    ''' <summary>
    ''' Rescales rct to the height held in rct.h while keeping its ratio. The short half size
    ''' becomes h / 2 times assylfactor or silklfactor, and the long half size is ratio times that.
    ''' For example, h 20, factor 1 and ratio 3 on a horizontal box give y 10 and x 30.
    ''' </summary>
    Public Sub resize_rct()
        If rct.x > rct.y Then
            If obj_mode = 0 Then
                rct.y = rct.h / 2 * assylfactor
                rct.x = rct.ratio * rct.y
            Else
                rct.y = rct.h / 2 * silklfactor
                rct.x = rct.ratio * rct.y
            End If
        Else
            If obj_mode = 0 Then
                rct.x = rct.h / 2 * assylfactor
                rct.y = rct.ratio * rct.x
            Else
                rct.x = rct.h / 2 * silklfactor
                rct.y = rct.ratio * rct.x
            End If

        End If
    End Sub


    ''' <summary>
    ''' Makes rct horizontal by swapping the half sizes so that x holds the longer one, and sets its
    ''' orientation to 0.
    ''' </summary>
    Public Sub rotate_rct_to_0()
        'rct.x and rct.y are always the half width and height of the text object.
        'the text object dimensions subsequently are rct.x * 2 by rct.y * 2
        If rct.x < rct.y Then
            Dim t As Double
            t = rct.x
            rct.x = rct.y
            rct.y = t
        End If
        rct.o = 0
    End Sub

    ''' <summary>
    ''' Makes rct vertical, with orientation 90 on side 1 and 270 on any other side, and moves the
    ''' longer half size into y.
    ''' </summary>
    Public Sub rotate_rct_to_90(ByVal side As Integer)
        If side = 1 Then
            rct.o = 90
        Else
            rct.o = 270
        End If

        If rct.x > rct.y Then
            Dim t As Double
            t = rct.x
            rct.x = rct.y
            rct.y = t
        End If

    End Sub


    ''' <summary>
    ''' Appends s to the file at log_path exactly as given, with no line break added, and creates
    ''' the file if it is missing.
    ''' </summary>
    Public Function log(ByVal s As String) As Boolean
        Using writer As StreamWriter = New StreamWriter(log_path, True)
            writer.Write(s)
            writer.Close()
        End Using
    End Function

End Module
