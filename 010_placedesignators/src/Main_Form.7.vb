' Places a part's silkscreen reference designator text beside the part outline held in the shared
' bounds minx, maxx, miny and maxy. movesilktext sizes the text from the part's area and tries
' candidate spots in a fixed order: four basic spots at 0 and then 90 degrees, then bottom, right,
' left, top and cross scans at falling heights in both orientations. Every search helper only
' writes the centre of the shared rct and asks check_silk_text, so rct carries the trial size,
' angle and position to the final write. Text left off the move lists, or whose search fails, goes
' to centre defaults or to move_silk_text_to_origin.
Imports System.Runtime.InteropServices
Imports MGCPCB
Imports System.Threading
Imports System.Math

Partial Public Class Main_Form
    Inherits Form

#Region "Moving Silkscreen text"

    ''' <summary>
    ''' Sets one designator text's final position, height, stroke and angle. It reads the part
    ''' bounds from minx..maxy and the area statistics min_area and area_average, so those must
    ''' already describe this text's part before the call. side is passed on to rotate_rct_to_90.
    ''' </summary>
    Sub movesilktext(fabtxt_obj As MGCPCB.FabricationLayerText, prt_orient As Integer, side As Integer)
        Dim outline As New ArrayList
        Dim x As Double
        Dim y As Double
        Dim xl As Double
        Dim yl As Double
        Dim ar As Double
        Dim txtht As Integer
        Dim stht As Double
        Dim stwid As Double
        Dim origin_x As Double
        Dim origin_y As Double
        Dim manualresize As Boolean
        Dim finished As Boolean
        Dim text_orient As Integer
        Dim cnt As Integer
        Dim cnt2 As Integer
        Dim hstep As Integer

        Dim origin_refdes As String
        Dim fixed_refdes As String
        Dim parsed_refdes As String
        Dim txt_obj As Component
        Dim curid As String
        Dim declutter_factor As Double
        Dim tmp_pins As Pins
        Dim tmp_pin As Pin

        ' Every search helper and check_silk_text identify the text by this id.
        curid = fabtxt_obj.UniqueId

        ' Each case gives the same tiny length, 0.1 mil, in the current unit (0.0001 inch, 0.00254
        ' mm, 2.54 um). Any other unit leaves stwid at 0. This value is later used as a parking
        ' height, not as a stroke width.
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                stwid = 0.1
            Case EPcbUnit.epcbUnitInch
                stwid = 0.0001
            Case EPcbUnit.epcbUnitMM
                stwid = 0.00254
            Case EPcbUnit.epcbUnitUM
                stwid = 2.54
        End Select

        ' One tenth of the parking height, used as the parking stroke width.
        stht = stwid / 10

        text_orient = fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees)

        ''redefine refdes values to not include modifers after the underscore
        fixed_refdes = parse_refdes_text(fabtxt_obj.TextString)
        ' The full text, with any underscore suffix, is kept for the need_to_fix list and for the
        ' block-name handling below. The parsed form goes to set_stroke_width.
        origin_refdes = fabtxt_obj.TextString
        parsed_refdes = parse_refdes_text(origin_refdes)



        ''Check for refdes on manual move list
        ''If not there then move the text back to its current location

        If Not reflist_to_move.Contains(fixed_refdes) Then
            ' Text on neither list is not searched. It is passed to move_silk_text_to_origin with
            ' its current position as the fallback, so it only stays put when it has no parent
            ' component.
            If Not reflist_to_preserve.Contains(fixed_refdes) Then
                origin_x = fabtxt_obj.PositionX(EPcbUnit.epcbUnitCurrent)
                origin_y = fabtxt_obj.PositionY(EPcbUnit.epcbUnitCurrent)
                GoTo move_silk_text
            End If
        End If

        ' Stores the text's name in a form-level field for use outside this method.
        fabtxt_obj_name = fabtxt_obj.Name

        ''Modify silk text height based on size of part

        x = maxx - minx
        y = maxy - miny

        If x > y Then
            ar = y
        Else
            ar = x
        End If

        Dim area As Double

        ' Rounded so that the equality test against min_area below can match whole values.
        area = Math.Round((maxx - minx) * (maxy - miny))

        ' Example: area 500, min_area 100, area_average 800 gives 0.5. The result is clamped to
        ' 0.1..1.0.
        area_factor = (area - min_area) / area_average

        ' A part at exactly min_area would give 0 and be clamped to 0.1. This check gives it the
        ' full factor of 1.0 instead.
        If area = min_area Then
            area_factor = 1.0
        End If

        If area_factor > 1.0 Then
            area_factor = 1.0
        End If

        If area_factor < 0.1 Then
            area_factor = 0.1
        End If

        ' Example: min 25, start 40, factor 0.5 gives 25 + 7.5 + 5 = 37.5. Each part starts from
        ' the form's start height; the two checks below hold it inside the text box limits.
        silk_refdes_ht_start = min_silk_refdes_ht + ((CDbl(txt_silk_refdes_ht_start.Text) - min_silk_refdes_ht) * area_factor) + 5


        ' These compare a Double with text box strings, which VB converts to numbers. With factor
        ' 1.0 the +5 always goes over the start height: min 25, start 40 gives 45, which is cut
        ' back to 40.
        If silk_refdes_ht_start > txt_silk_refdes_ht_start.Text Then
            silk_refdes_ht_start = CDbl(txt_silk_refdes_ht_start.Text)
        End If

        If silk_refdes_ht_start < txt_min_silk_refdes_ht.Text Then
            silk_refdes_ht_start = CDbl(txt_min_silk_refdes_ht.Text)
        End If

        ' Height step: a fifth of the range, truncated, at least 3, and negated so the loops run
        ' downward. Example: start 40, min 25 gives 15/5 = 3, so the heights tried are 40, 37, 34,
        ' 31, 28, 25.
        hstep = (CInt(Int((silk_refdes_ht_start - min_silk_refdes_ht) / 5)))

        If hstep < 3 Then
            hstep = 3
        End If

        hstep = -hstep

        ' Example: "U5_A" becomes "U5*". A new silkscreen text is created at parking size on the
        ' old text's position, and all later steps work on that new object. The move-list check
        ' above already ran on the parsed designator.
        If chk_silk_hide_managed_block_names.Checked Then
            fixed_refdes = origin_refdes
            If InStr(fixed_refdes, "_") > 0 Then
                fixed_refdes = Mid(fixed_refdes, 1, InStr(fixed_refdes, "_") - 1)
                fixed_refdes = fixed_refdes & "*"
                origin_x = fabtxt_obj.PositionX(EPcbUnit.epcbUnitCurrent)
                origin_y = fabtxt_obj.PositionY(EPcbUnit.epcbUnitCurrent)
                move_silk_text_to_origin(fabtxt_obj, origin_x, origin_y)
                txt_obj = fabtxt_obj.Parent
                ' Test points get the new text with no owning component; any other part owns it.
                If txt_obj.Type = EPcbComponentType.epcbCompTestPoint Then
                    fabtxt_obj = doc.PutFabricationLayerText(fixed_refdes, _
              origin_x, origin_y, _
              EPcbFabricationType.epcbFabSilkscreen, _
              fabtxt_obj.Side, _
              stwid, _
              0, _
              stht, _
              fabtxt_obj.Format.Font, _
              0, _
              EPcbHorizontalJustification.epcbJustifyHCenter, _
              EPcbVerticalJustification.epcbJustifyVCenter, _
              Nothing, _
              EPcbUnit.epcbUnitCurrent, _
              EPcbAngleUnit.epcbAngleUnitDegrees _
             )
                Else

                    fabtxt_obj = doc.PutFabricationLayerText(fixed_refdes, _
              origin_x, origin_y, _
              EPcbFabricationType.epcbFabSilkscreen, _
              fabtxt_obj.Side, _
              stwid, _
              0, _
              stht, _
              fabtxt_obj.Format.Font, _
              0, _
              EPcbHorizontalJustification.epcbJustifyHCenter, _
              EPcbVerticalJustification.epcbJustifyVCenter, _
              txt_obj, _
              EPcbUnit.epcbUnitCurrent, _
              EPcbAngleUnit.epcbAngleUnitDegrees _
             )
                End If

                ' Marks the replacement text so it can be told apart from designators that were
                ' not rewritten.
                fabtxt_obj.PutProperty("BLOCK_NAME_DELETED", True)

            End If

        End If

        Debug.Print("1")
        ' The aspect ratio and a 0 degree angle are set before get_rekt builds rct from the text.
        ' Only after that is the text shrunk to parking size, so it takes up next to nothing while
        ' candidate spots are checked.
        fabtxt_obj.Format.AspectRatio = aspect_ratio
        ' mode records the running phase (5.5 through 12) and is printed when the scan loop
        ' switches orientation.
        mode = 5.5
        fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 0
        rct = Nothing
        rct = get_rekt(fabtxt_obj)
        fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) = stwid
        fabtxt_obj.Format.StrokeWidth(EPcbUnit.epcbUnitCurrent) = stht
        ' First pass: at each height from largest down, resize rct and try the four spots just
        ' outside the part's sides.
        For cnt = silk_refdes_ht_start To min_silk_refdes_ht Step hstep
            rct.h = cnt
            resize_rct()
            If silk_basic_place_horizontal(curid) Then
                GoTo skip_location_fix
            End If
        Next
        mode = 6.0
        ' Second pass: the same four spots with the text turned to 90 degrees.
        rotate_rct_to_90(side)
        For cnt = silk_refdes_ht_start To min_silk_refdes_ht Step hstep
            rct.h = cnt
            resize_rct()
            If silk_basic_place_horizontal(curid) Then
                GoTo skip_location_fix
            End If
        Next
        Debug.Print("2")


        ' Keeps the start height from falling below the minimum.
        If silk_refdes_ht_start < min_silk_refdes_ht Then
            silk_refdes_ht_start = min_silk_refdes_ht
        End If

        ' With quadrant_only set, only the basic spots above are tried before the final check.
        If quadrant_only = True Then
            GoTo skip_resize_loop
        End If
        ' For each height the text starts in its original orientation and runs the five scans. If
        ' all fail, it flips orientation and jumps back to rerun them at the same height. A second
        ' failure moves on to the next smaller height.
        For cnt = silk_refdes_ht_start To min_silk_refdes_ht Step hstep
            If text_orient = 0 Then
                rotate_rct_to_0()
            Else
                rotate_rct_to_90(side)
            End If

            manualresize = False
            rct.h = cnt
            resize_rct()
loop_through_mode:

            mode = 7.0
            If silk_scan_bottom(curid) Then
                GoTo skip_location_fix
            End If

            mode = 8.0
            If silk_scan_right(curid) Then
                GoTo skip_location_fix
            End If

            mode = 9.0
            If silk_scan_left(curid) Then
                GoTo skip_location_fix
            End If

            mode = 10.0
            If silk_scan_top(curid) Then
                GoTo skip_location_fix
            End If

            mode = 11.0
            If silk_scan_cross(curid) Then
                GoTo skip_location_fix
            End If

            ' Both orientations have failed at this height.
            If manualresize = True Then
                manualresize = False
                Continue For
            End If

            ' Flips between 0 and 90 degrees according to rct's current angle.
            If rct.o = 0 Then
                rotate_rct_to_90(side)
            Else
                rotate_rct_to_0()
            End If
            Debug.Print("mode: " & mode)
            manualresize = True
            GoTo loop_through_mode

        Next

' After every height fails, rct still holds the last spot tried. That spot is checked once more
' with pass_check cleared before the text is called a failure.
skip_resize_loop:
        mode = 12
        pass_check = False
        If check_silk_text(curid, "movesilktext") Then
            GoTo skip_location_fix
        End If

        ' need_to_fix keys on the full text and is kept free of duplicates. The UI list is added
        ' to on every failure through Invoke, which runs the add on the list's UI thread.
        If Not need_to_fix.Contains(origin_refdes) Then
            need_to_fix.Add(origin_refdes)
        End If

        lst_need_to_fix.Invoke(New set_list_item_value(AddressOf add_list_item), New Object() {fabtxt_obj.TextString.ToString})


        '''declutter after bubble search

        If on_failure_use_defaults Then

            ' Default fallback: centre the text on the part at 0 degrees, minimum height and
            ' stroke min_silk_refdes_ht * stroke_factor, then stop.
            x = (minx + maxx) / 2
            y = (miny + maxy) / 2

            xl = (maxx - minx) / 2
            yl = (maxy - miny) / 2

            origin_x = x
            origin_y = y
            fabtxt_obj.Move(origin_x, origin_y, EPcbUnit.epcbUnitCurrent)
            fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 0
            fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) = min_silk_refdes_ht
            fabtxt_obj.Format.StrokeWidth(EPcbUnit.epcbUnitCurrent) = min_silk_refdes_ht * stroke_factor

            Exit Sub
        End If

move_silk_text:
        'move silk text to origin
        move_silk_text_to_origin(fabtxt_obj, origin_x, origin_y)

        Exit Sub


' Success path: the position, height and angle come from rct as left by the helper that passed.
skip_location_fix:

        fabtxt_obj.PositionX(EPcbUnit.epcbUnitCurrent) = rct.cx
        fabtxt_obj.PositionY(EPcbUnit.epcbUnitCurrent) = rct.cy
        fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) = rct.h

        stht = set_stroke_width(rct.h, parsed_refdes)

        ' InStr returning 1 means the text starts with L or l. Such text gets twice the stroke
        ' from set_stroke_width.
        If InStr(UCase(fabtxt_obj.TextString), "L") = 1 Then
            fabtxt_obj.Format.StrokeWidth(EPcbUnit.epcbUnitCurrent) = stht * 2
        Else
            fabtxt_obj.Format.StrokeWidth(EPcbUnit.epcbUnitCurrent) = stht
        End If

        fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = rct.o

        ' Locks placed text only when lock_when_placed is set.
        If lock_when_placed Then
            fabtxt_obj.PutProperty("LOCK", True)
        End If

    End Sub


#End Region

    'Check for silk overlap

#Region "Check silk overlap"

#Region "Silkscreen text Move to origin"
    ''' <summary>
    ''' Moves text to the pin whose name sorts first among its parent's pins and shrinks it to
    ''' parking size at 0 degrees. The x and y arguments are used only when there is no parent or
    ''' the pin lookup throws.
    ''' </summary>
    Sub move_silk_text_to_origin(fabtxt_obj As MGCPCB.FabricationLayerText, x As Double, y As Double)


        Dim outline As New ArrayList
        Dim tmp_pins As Pins
        Dim tmp_pin As Pin
        Dim first_pin As String
        Dim stwid As Double
        Dim stht As Double


        ' Same 0.1 mil parking height per unit as in movesilktext. Any other unit gives 0.
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                stwid = 0.1
            Case EPcbUnit.epcbUnitInch
                stwid = 0.0001
            Case EPcbUnit.epcbUnitMM
                stwid = 0.00254
            Case EPcbUnit.epcbUnitUM
                stwid = 2.54
        End Select


        stht = stwid / 10

        Dim txt_obj As Component


        ' Any exception here, such as reading outline(0) on a part with no pins, is swallowed so
        ' the text still moves to the given x and y.
        Try
            ''get parent of refdes and get first pin
            txt_obj = fabtxt_obj.Parent

            If Not txt_obj Is Nothing Then
                tmp_pins = txt_obj.Pins("*")
                outline.Clear()
                For Each tmp_pin In tmp_pins
                    outline.Add(tmp_pin.Name)
                Next

                ' Pin names are ordered by quicksort_arrlist_alphanumeric. The first entry after
                ' sorting is the target pin.
                quicksort_arrlist_alphanumeric(outline, 0, outline.Count - 1, 1)
                first_pin = outline(0)

                ' If several pins share that name, the last one in the collection sets the
                ' position.
                For Each tmp_pin In tmp_pins
                    If tmp_pin.Name = first_pin Then
                        x = tmp_pin.PositionX(EPcbUnit.epcbUnitCurrent)
                        y = tmp_pin.PositionY(EPcbUnit.epcbUnitCurrent)
                    End If
                Next
            Else
                '' move to silk origin
            End If

        Catch ex As Exception
            ''not found, move to silk origin
        End Try

        ''move silk text to parent pin #1
        fabtxt_obj.Move(x, y, EPcbUnit.epcbUnitCurrent)
        fabtxt_obj.Format.Height(EPcbUnit.epcbUnitCurrent) = stwid
        fabtxt_obj.Format.StrokeWidth(EPcbUnit.epcbUnitCurrent) = stht
        fabtxt_obj.Format.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees) = 0

    End Sub

#End Region


    ''' <summary>
    ''' Tries four centres for rct in order: past the minimum-x edge, past the maximum-x edge, past
    ''' the minimum-y edge and past the maximum-y edge. Each is offset from the edge by rct.x or
    ''' rct.y plus gap. It returns at the first spot check_silk_text accepts, leaving rct there; on
    ''' failure rct keeps the last spot. Example: minx 0, maxx 100, rct.x 20, gap 5 gives the first
    ''' x as 50-50-20-5 = -25 and the second as 125.
    ''' </summary>
    Function silk_basic_place_horizontal(id As String) As Boolean

        Dim t_x As Double
        Dim t_y As Double
        Dim mid_x As Double
        Dim mid_y As Double
        Dim x_length As Double
        Dim y_length As Double

        mid_x = (minx + maxx) / 2
        mid_y = (miny + maxy) / 2

        x_length = (maxx - minx) / 2
        y_length = (maxy - miny) / 2

        t_x = mid_x - x_length - rct.x - gap
        t_y = mid_y

        rct.cx = t_x
        rct.cy = t_y

        If check_silk_text(id, "silk_basic_place_horizontal") Then
            Return True
        End If

        t_x = mid_x + x_length + rct.x + gap
        t_y = mid_y

        rct.cx = t_x
        rct.cy = t_y

        If check_silk_text(id, "silk_basic_place_horizontal") Then
            Return True
        End If

        t_x = mid_x
        t_y = mid_y - y_length - rct.y - gap

        rct.cx = t_x
        rct.cy = t_y

        If check_silk_text(id, "silk_basic_place_horizontal") Then
            Return True
        End If

        t_x = mid_x
        t_y = mid_y + y_length + rct.y + gap

        rct.cx = t_x
        rct.cy = t_y

        If check_silk_text(id, "silk_basic_place_horizontal") Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Scans a row on the minimum-y side of the part, one gap plus rct.y beyond the edge. The scan
    ''' moves from the centre toward minimum x, then from the centre toward maximum x, going
    ''' dist_past_part_edge past each edge. The centre is tried in both sweeps.
    ''' </summary>
    Function silk_scan_bottom(id As String) As Boolean
        ''scans below device

        Dim t_x As Double
        Dim t_y As Double
        Dim cnt As Integer
        Dim mid_x As Double
        Dim mid_y As Double
        Dim x_length As Double
        Dim y_length As Double

        mid_x = (minx + maxx) / 2
        mid_y = (miny + maxy) / 2

        x_length = (maxx - minx) / 2
        y_length = (maxy - miny) / 2

        Dim lt_x As Double
        Dim rt_x As Double
        Dim bm_y As Double
        Dim tp_y As Double

        lt_x = mid_x - x_length
        rt_x = mid_x + x_length
        bm_y = mid_y + y_length
        tp_y = mid_y - y_length

        If rct.x > rct.y Then
            t_y = tp_y - gap - rct.y
        Else
            t_y = tp_y - gap - rct.y
        End If

        ' Example: x_length 50, dist_past_part_edge 10, scan_steps 5 gives step 12. With minx 0
        ' the first sweep tries x = 50, 38, 26, 14, 2, -10. cnt is an Integer, so positions are
        ' whole units.
        scan_step = CInt(Int((x_length + dist_past_part_edge) / scan_steps))
        If scan_step < 1 Then
            scan_step = 1
        End If

        ''scan from center to left
        For cnt = mid_x To lt_x - dist_past_part_edge Step -scan_step

            t_x = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_bottom") Then
                Return True
            End If
        Next


        ''scan from center to right
        For cnt = mid_x To rt_x + dist_past_part_edge Step scan_step

            t_x = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_bottom") Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Same sweep as silk_scan_bottom, but along the maximum-y side of the part.
    ''' </summary>
    Function silk_scan_top(id As String) As Boolean

        Dim t_x As Double
        Dim t_y As Double
        Dim cnt As Integer
        Dim mid_x As Double
        Dim mid_y As Double
        Dim x_length As Double
        Dim y_length As Double


        mid_x = (minx + maxx) / 2
        mid_y = (miny + maxy) / 2

        x_length = (maxx - minx) / 2
        y_length = (maxy - miny) / 2

        Dim lt_x As Double
        Dim rt_x As Double
        Dim bm_y As Double
        Dim tp_y As Double


        lt_x = mid_x - x_length
        rt_x = mid_x + x_length
        bm_y = mid_y + y_length
        tp_y = mid_y - y_length

        If rct.x > rct.y Then
            t_y = bm_y + gap + rct.y
        Else
            t_y = bm_y + gap + rct.y
        End If

        ' This step divides by a fixed 5, not by scan_steps as silk_scan_bottom does.
        scan_step = CInt(Int((x_length + dist_past_part_edge) / 5))
        If scan_step < 1 Then
            scan_step = 1
        End If

        ''scan from center to left
        For cnt = mid_x To lt_x - dist_past_part_edge Step -scan_step
            t_x = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_top") Then
                Return True
            End If
        Next

        ''scan from center to right
        For cnt = mid_x To rt_x + dist_past_part_edge Step scan_step
            t_x = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_top") Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Scans a column beyond the minimum-x edge, one gap plus rct.x out. It moves from the centre
    ''' toward maximum y, then from the centre toward minimum y.
    ''' </summary>
    Function silk_scan_left(id As String) As Boolean
        ''scans left of device

        Dim t_x As Double
        Dim t_y As Double
        Dim cnt As Integer
        Dim mid_x As Double
        Dim mid_y As Double
        Dim x_length As Double
        Dim y_length As Double

        mid_x = (minx + maxx) / 2
        mid_y = (miny + maxy) / 2

        x_length = (maxx - minx) / 2
        y_length = (maxy - miny) / 2

        Dim lt_x As Double
        Dim rt_x As Double
        Dim bm_y As Double
        Dim tp_y As Double


        lt_x = mid_x - x_length
        rt_x = mid_x + x_length
        bm_y = mid_y + y_length
        tp_y = mid_y - y_length

        If rct.x > rct.y Then
            t_x = lt_x - gap - rct.x
        Else
            t_x = lt_x - gap - rct.x
        End If

        ' The step is based on the half height plus the overshoot, divided by 5, with at least 1.
        scan_step = CInt(Int((y_length + dist_past_part_edge) / 5))
        If scan_step < 1 Then
            scan_step = 1
        End If

        ''scan from center to bottom
        For cnt = mid_y To bm_y + dist_past_part_edge Step scan_step
            t_y = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_left") Then
                Return True
            End If
        Next

        ''scan from center to top
        For cnt = mid_y To tp_y - dist_past_part_edge Step -scan_step
            t_y = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_left") Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Same column sweep as silk_scan_left, placed beyond the maximum-x edge.
    ''' </summary>
    Function silk_scan_right(id As String) As Boolean

        Dim t_x As Double
        Dim t_y As Double
        Dim cnt As Integer
        Dim mid_x As Double
        Dim mid_y As Double
        Dim x_length As Double
        Dim y_length As Double


        mid_x = (minx + maxx) / 2
        mid_y = (miny + maxy) / 2

        x_length = (maxx - minx) / 2
        y_length = (maxy - miny) / 2

        Dim lt_x As Double
        Dim rt_x As Double
        Dim bm_y As Double
        Dim tp_y As Double


        lt_x = mid_x - x_length
        rt_x = mid_x + x_length
        bm_y = mid_y + y_length
        tp_y = mid_y - y_length

        If rct.x > rct.y Then
            t_x = rt_x + gap + rct.x
        Else
            t_x = rt_x + gap + rct.x
        End If

        scan_step = CInt(Int((y_length + dist_past_part_edge) / 5))
        If scan_step < 1 Then
            scan_step = 1
        End If

        ''scan from center to bottom
        For cnt = mid_y To bm_y + dist_past_part_edge Step scan_step
            t_y = cnt

            rct.cx = t_x
            rct.cy = t_y


            If check_silk_text(id, "silk_scan_right") Then
                Return True
            End If
        Next

        ''scan from center to top
        For cnt = mid_y To tp_y - dist_past_part_edge Step -scan_step
            t_y = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_right") Then
                Return True
            End If

        Next

        Return False


    End Function

    ''' <summary>
    ''' Starts just outside each side of the part in turn (maximum x, minimum x, minimum y, maximum
    ''' y) and moves straight outward up to max_cross_dist, keeping the other coordinate at the part
    ''' centre.
    ''' </summary>
    Function silk_scan_cross(id As String) As Boolean

        Dim t_x As Double
        Dim t_y As Double
        Dim cnt As Integer
        Dim mid_x As Double
        Dim mid_y As Double
        Dim x_length As Double
        Dim y_length As Double


        mid_x = (minx + maxx) / 2
        mid_y = (miny + maxy) / 2

        x_length = (maxx - minx) / 2
        y_length = (maxy - miny) / 2

        Dim lt_x As Double
        Dim rt_x As Double
        Dim bm_y As Double
        Dim tp_y As Double

        lt_x = mid_x - x_length
        rt_x = mid_x + x_length
        bm_y = mid_y + y_length
        tp_y = mid_y - y_length

        If rct.x > rct.y Then
            t_x = mid_x + (x_length + rct.x) + gap
        Else
            t_x = mid_x + (x_length + rct.x) + gap
        End If


        t_y = mid_y

        ' Example: max_cross_dist 50 gives step 10, so each arm tries six positions, from its
        ' start out to 50 beyond it.
        scan_step = CInt(Int(max_cross_dist / 5))
        If scan_step < 1 Then
            scan_step = 1
        End If

        ''from center to right
        For cnt = t_x To t_x + max_cross_dist Step scan_step
            t_x = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_cross") Then
                Return True
            End If

        Next

        If rct.x > rct.y Then
            t_x = mid_x - (x_length + rct.x) - gap
        Else
            t_x = mid_x - (x_length + rct.x) - gap
        End If

        t_y = mid_y

        ''from center to left
        For cnt = t_x To t_x - max_cross_dist Step -scan_step
            t_x = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_cross") Then
                Return True
            End If

        Next

        If rct.x > rct.y Then
            t_y = mid_y - (y_length + rct.y) - gap
        Else

            t_y = mid_y - (y_length + rct.y) - gap
        End If

        t_x = mid_x

        ' Recomputes the same step for the two vertical arms.
        scan_step = CInt(Int(max_cross_dist / 5))
        If scan_step < 1 Then
            scan_step = 1
        End If

        '''' scan from center to top
        For cnt = t_y To t_y - max_cross_dist Step -scan_step
            t_y = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_cross") Then
                Return True
            End If

        Next

        If rct.x > rct.y Then
            t_y = mid_y + (y_length + rct.y) + gap
        Else
            t_y = mid_y + (y_length + rct.y) + gap
        End If

        t_x = mid_x

        '''' scan from center to bottom
        For cnt = t_y To t_y + max_cross_dist Step scan_step
            t_y = cnt

            rct.cx = t_x
            rct.cy = t_y

            If check_silk_text(id, "silk_scan_cross") Then
                Return True
            End If

        Next


        Return False

    End Function


#End Region


End Class
