' Places the assembly-layer reference designator text of each component on the selected side
' inside that component's extents. process_assy_designators walks cmps with one design transaction
' per part, centers, orients and styles the matching text, and then hands it to moveassytext.
' moveassytext tries a fixed cascade of heights, orientations and positions until a probe
' succeeds. Every probe fills the shared rectangle rct, clears pass_check and calls
' check_assy_text, and the caller reads pass_check afterwards. The shared extents minx..maxy,
' side, gap, mode and scan_step are form fields, so get_extents_for_assytxt must run for a part
' before any placement helper is used on it. Parts that never fit go into need_to_fix and the
' failure list box, and status and progress are pushed through Invoke after each part.
Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These three boxes are read as text into the matching factor fields before each component,
    ''' and the two place factors are read again before the basic-placement stage of moveassytext,
    ''' so edits take effect on the next part.
    ''' </summary>
    Public WithEvents txt_assyplace_h_factor As TextBox
    Public WithEvents txt_assyplace_l_factor As TextBox
    Public WithEvents txt_assylfactor As TextBox

    ''' <summary>
    ''' Processes every name in cmps in order and returns early through assy_auto_place_terminated
    ''' when terminate is set between parts.
    ''' </summary>
    Public Sub process_assy_designators()
        Debug.Print("In process_assy_designators")
        Dim ftas As MGCPCB.FabricationLayerTexts
        Dim ftan As MGCPCB.FabricationLayerText
        Dim objView As MGCPCB.View
        Dim g, i, pass, level, idx, check_side, cnt, orient As Integer
        ' The progress denominator is fixed here, so it includes parts that are later skipped or
        ' not counted.
        Dim total As Integer = cmps.Count
        Dim elapsed_time, avg_time As Double

        cnt = 0
        orient = 0
        obj_mode = 0
        Debug.Print("cmps.count is " & cmps.Count)

        For i = 0 To cmps.Count - 1
            If terminate Then
                assy_auto_place_terminated()
                Exit Sub
            End If
            ' Each component gets its own transaction, and every path inside, including the skips,
            ' reaches next_one, which ends the transaction with True. A transaction that will not
            ' start ends the whole application after the message.
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
                comp = Nothing
                comp = doc.FindComponent(cmps(i))
                ' A name with no matching component, or a component without a refdes, jumps
                ' straight to next_one and is not counted in cnt.
                If Not comp Is Nothing Then
                    If Not comp.RefDes Is Nothing Then
                        refdes = comp.RefDes
                    Else
                        GoTo next_one
                    End If
                Else
                    GoTo next_one
                End If
                ' A refdes beginning with SP is left untouched and never adds to cnt.
                If InStr(1, comp.RefDes, "SP") = 1 Then
                    ' skip so do nothing this time
                Else
                    assylfactor = txt_assylfactor.Text
                    assyplace_l_factor = txt_assyplace_l_factor.Text
                    assyplace_h_factor = txt_assyplace_h_factor.Text


                    ' The component's Side must equal 1 when side is 1, and 512 otherwise.
                    ' Components on the other side still add to cnt and the progress display but
                    ' get no text changes.
                    If side = 1 Then
                        check_side = 1
                    Else
                        check_side = 512
                    End If
                    If comp.Side = check_side Then

                        objView = doc.ActiveView
                        ' get_extents_for_assytxt leaves the extents in minx, miny, maxx and maxy,
                        ' and every later step for this part, moveassytext included, reads them
                        ' from there. The view is zoomed to the same box.
                        get_extents_for_assytxt(comp)
                        objView.SetExtentsEx(minx, miny, maxx, maxy)
                        ' level 1 marks a part taller than wide; for example, a box 40 wide by 120
                        ' high gives level 1 and a vertical refdes.
                        If (maxx - minx) < (maxy - miny) Then
                            level = 1
                        Else
                            level = 0
                        End If
                        ftas = comp.FabricationLayerTexts(MGCPCB.EPcbFabricationType.epcbFabAll, MGCPCB.EPcbSelectionType.epcbSelectAll, MGCPCB.EPcbSide.epcbSideTopOrBottom)
                        ftan = Nothing
                        For Each ftan In ftas
                            If ftan.Type = MGCPCB.EPcbFabricationType.epcbFabAssembly Then
                                ' Assembly texts other than the refdes only get the assembly font.
                                ' Their position and size are left alone.
                                If ftan.TextString <> comp.RefDes Then
                                    Try
                                        ftan.Format.Font = assyfont_str
                                    Catch ex As Exception
                                        Dim msg As String
                                        msg = "Invalid Assy font. Please choose a valid font then start over."
                                        MsgBox(msg, vbOKCancel)
                                        End
                                    End Try
                                Else
                                    ' Wide parts read at 0 degrees. Tall parts use 90 on side 1
                                    ' and 270 otherwise, and this orientation is where
                                    ' moveassytext starts.
                                    If level = 0 Then
                                        ftan.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 0
                                    Else
                                        If side = 1 Then
                                            ftan.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 90
                                        Else
                                            ftan.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 270
                                        End If
                                    End If
                                    ' The text starts at the centre of the extents with centre
                                    ' justification, so the later rct.cx and rct.cy values act as
                                    ' centre points.
                                    ftan.Move((minx + maxx) / 2, (miny + maxy) / 2)
                                    ftan.Format.HorizontalJust = MGCPCB.EPcbHorizontalJustification.epcbJustifyHCenter
                                    ftan.Format.VerticalJust = MGCPCB.EPcbVerticalJustification.epcbJustifyVCenter
                                    ' Text on any side other than top is mirrored so that it reads
                                    ' correctly from below.
                                    If comp.Side = MGCPCB.EPcbSide.epcbSideTop Then
                                        ftan.Format.Mirrored = False
                                    Else
                                        ftan.Format.Mirrored = True
                                    End If

                                    Try
                                        ftan.Format.Font = assyfont_str
                                    Catch ex As Exception
                                        Dim msg As String
                                        msg = "Invalid Assy font. Please choose a valid font then start over."
                                        MsgBox(msg, vbOKCancel)
                                        End
                                    End Try
                                    ftan.Format.Bold = False
                                    ' MTG texts are only resized, to the midpoint of the two
                                    ' height boxes. For example, start 60 and minimum 20 give
                                    ' Int(40/2 + 20) = 40. The jump leaves the loop without
                                    ' counting the part or updating progress.
                                    If InStr(ftan.TextString, "MTG") = 1 Then
                                        ftan.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent) = Int(((txt_assy_refdes_ht_start.Text) - txt_min_assy_refdes_ht.Text) / 2 + txt_min_assy_refdes_ht.Text)
                                        GoTo next_one
                                    Else
                                        moveassytext(ftan, level)
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Average time is elapsed stopwatch seconds divided by counted parts, rounded
                    ' to two places. Progress is Int(cnt / total * 100), so 37 of 150 shows 24.
                    cnt = cnt + 1
                    ts = sw.Elapsed
                    elapsed_time = ts.Minutes * 60 + ts.Seconds + ts.Milliseconds / 1000
                    avg_time = Math.Round(elapsed_time / cnt, 2)
                    status_value = "Processing " & CStr(cnt) & " of " & total & ". " & need_to_fix.Count & " failures so far. Average " & avg_time & " seconds per part."
                    ' Labels and bars are set through Invoke with delegates, and DoEvents then
                    ' lets the form repaint between parts.
                    lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
                    pb_value = Int(cnt / total * 100)
                    pb_status.Invoke(New set_pb_value(AddressOf set_pb), pb_value)
                    My.Application.DoEvents()
                End If
next_one:
                comp = Nothing
                doc.TransactionEnd(True)
            Else
                MsgBox("Transaction failed to start. Design may be hung up. ")
                End
            End If ' transaction
        Next i

        ' need_to_fix is not cleared here, so the failure count covers everything added so far.
        status_value = need_to_fix.Count & " total failures this pass."
        lbl_status.Invoke(New set_status_value(AddressOf set_status), status_value)
        pb_value = 0
        pb_status.Invoke(New set_pb_value(AddressOf set_pb), pb_value)
    End Sub


    ''' <summary>
    ''' Fits one refdes text into the current extents by trying stages in order: full size, then
    ''' shrinking, then a rotated version, then scans, and finally edge scans at each height in both
    ''' orientations. The first probe that leaves pass_check True jumps to place_success.
    ''' </summary>
    Sub moveassytext(ByVal fabtxt_obj As MGCPCB.FabricationLayerText, prt_orient As Integer)

        ' Try to make it fit in the extents provided by the component outline
        Dim prt_str, tmp_arr() As String, check_side, g, loop_cnt As Integer
        Dim pointx, pointy, next_x, next_y As Double
        Dim area, elapsed_time, avg_time As Double
        Dim cstep, min_reduce_factor, level As Integer
        Dim scan_extent, pass As Boolean
        Dim max_assy_refdes_ht, min_assy_refdes_ht_savd As Integer
        Dim objView As MGCPCB.View


        ' The starting orientation is kept so that a failed part is restored to it and the final
        ' scan loop starts from it.
        g = fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)
        prt_str = fabtxt_obj.TextString
        Debug.Print("in moveassytext, fabtxt_obj string is: " & fabtxt_obj.TextString)

        ' in order for this process to work properly with split bom refdes shapes using an underscore "_" to split the bom,
        ' the assy refdes string should not contain the underscore. 
        ' write the textstring from the bom and everything after the underscore is dropped. The duplicate shapes bottom apply process 
        ' will add back the bom string to complete the text.

        Try
            ' With a single underscore, for example U12_A becomes U12. The shortened string is
            ' written into the design at once and stays even if placement later fails.
            If InStr(prt_str, "_") > 0 Then
                tmp_arr = Split(prt_str, "_")
                fabtxt_obj.TextString = tmp_arr(0)
                prt_str = tmp_arr(0)
            End If
        Catch ex As Exception

        End Try

        ' The smaller side of the extents caps the starting height, so text never starts taller
        ' than the part is narrow.
        Dim dimx As Double = maxx - minx
        Dim dimy As Double = maxy - miny
        Dim min_dimension As Double

        If dimx > dimy Then
            min_dimension = dimy
        Else
            min_dimension = dimx
        End If

        ' The area factor scales the starting height by part size, clamped to 0.1..1. For example,
        ' an area of 500 with min_area 100 and area_average 1000 gives 0.4, and an area equal to
        ' min_area is forced to 1.
        area = Math.Round((maxx - minx) * (maxy - miny))
        area_factor = (area - min_area) / area_average
        If area = min_area Then
            area_factor = 1
        End If
        If area_factor > 1 Then area_factor = 1
        If area_factor < 0.1 Then area_factor = 0.1
        ' allows small parts with small extents to have smaller space sized ref des
        min_assy_refdes_ht = txt_min_assy_refdes_ht.Text
        min_assy_refdes_ht_savd = min_assy_refdes_ht

        ' With minimum 20, start box 60 and factor 0.4, the start height is Round(20 + 40 * 0.4 +
        ' 5) = 41.
        assy_refdes_ht_start = Math.Round(min_assy_refdes_ht + (CDbl(txt_assy_refdes_ht_start.Text) - min_assy_refdes_ht) * area_factor + 5)
        ' For a refdes starting with J, the floor rises to 90 percent of the start height, for
        ' example Int(41 - 4.1) = 36. This uses the height before the clamps below.
        If InStr(UCase(prt_str), "J") = 1 Then ' make it a little more pronounced for J types
            min_assy_refdes_ht = Int(assy_refdes_ht_start - assy_refdes_ht_start / 10)
        Else
            min_assy_refdes_ht = min_assy_refdes_ht_savd
        End If
        ' The start height is clamped between the two text boxes and then to min_dimension. The
        ' clamps may put it below a raised J floor, and the later loops then run zero times.
        If assy_refdes_ht_start > txt_assy_refdes_ht_start.Text Then assy_refdes_ht_start = txt_assy_refdes_ht_start.Text
        If assy_refdes_ht_start < txt_min_assy_refdes_ht.Text Then assy_refdes_ht_start = txt_min_assy_refdes_ht.Text
        If assy_refdes_ht_start > min_dimension Then assy_refdes_ht_start = min_dimension
        ' h2 is always the full start height from the box, independent of the area factor. The
        ' first three stages use it.
        h2 = txt_assy_refdes_ht_start.Text


        objView = doc.ActiveView
        fabtxt_obj.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent) = h2
        rct = Nothing
        ' rct is rebuilt from the text object after each orientation or height change. mode
        ' records the current stage, and rct.h is set before resize_rct.
        rct = get_rekt(fabtxt_obj)
        rct.h = h2
        mode = 1
        resize_rct()
        pass_check = False
        If assy_center_place_full_size() Then
            ' Place success
            GoTo place_success
        Else
            ' The shrink range covers the upper half of the span between h2 and the floor, and the
            ' step is at least 3. For example, h2 60 and floor 20 give cstep 20, a lower bound of
            ' 40 and a step of -4, so the loop tries 60, 56 and so on down to 40.
            cstep = Int((h2 - min_assy_refdes_ht) / 2)
            max_assy_refdes_ht = h2 - cstep
            min_reduce_factor = Int((h2 - max_assy_refdes_ht) / 5)
            If min_reduce_factor < 3 Then min_reduce_factor = 3
            min_reduce_factor = min_reduce_factor * -1
            For level = h2 To max_assy_refdes_ht Step min_reduce_factor
                rct.h = level
                resize_rct()
                pass_check = False
                If assy_center_place_full_size() Then
                    GoTo place_success
                End If
            Next
            ' The second stage flips the orientation: 0 becomes 90 or 270 by side, and anything
            ' else becomes 0.
            If fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 0 Then
                If side = 1 Then
                    fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 90
                Else
                    fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 270
                End If
            Else
                fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 0
            End If
            rct = Nothing
            rct = get_rekt(fabtxt_obj)
            rct.h = h2
            mode = 2
            resize_rct()
            pass_check = False
            ' Full-size centre placement is only tried when twice rct.x is less than the extents
            ' width. The shrinking loop after it has no such check.
            If rct.x * 2 < maxx - minx Then
                If assy_center_place_full_size() Then
                    GoTo place_success
                End If
            End If
            For level = h2 To max_assy_refdes_ht Step min_reduce_factor
                rct.h = level
                resize_rct()
                pass_check = False
                If assy_center_place_full_size() Then
                    GoTo place_success
                End If
            Next

            ' The third stage goes back to full height at 0 degrees and scans sideways from the
            ' centre, then up and down, again only when the width check passes.
            fabtxt_obj.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent) = h2
            fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 0
            rct = Nothing
            rct = get_rekt(fabtxt_obj)
            rct.h = h2
            mode = 3
            resize_rct()
            pass_check = False
            If rct.x * 2 < (maxx - minx) Then
                If assy_center_place_horizontal() Then
                    GoTo place_success
                Else
                    pass_check = False
                    If assy_center_place_vertical() Then
                        GoTo place_success
                    End If
                End If
            End If

            ' The fourth stage and the stages after it descend from the area-scaled start height
            ' to the floor in steps of a third of that span, at least 3. For example, 41 down to
            ' 20 uses a step of -7, giving 41, 34, 27 and 20.
            mode = 4
            fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 0
            fabtxt_obj.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent) = assy_refdes_ht_start
            rct = Nothing
            rct = get_rekt(fabtxt_obj)
            min_reduce_factor = Int((assy_refdes_ht_start - min_assy_refdes_ht) / 3)
            If min_reduce_factor < 3 Then min_reduce_factor = 3
            min_reduce_factor = min_reduce_factor * -1
            For level = assy_refdes_ht_start To min_assy_refdes_ht Step min_reduce_factor
                rct.h = level
                resize_rct()
                pass_check = False
                If rct.x * 2 < (maxx - minx) Then
                    If assy_center_place_horizontal() Then
                        GoTo place_success
                    End If
                End If
            Next
            ' Rotated text is checked against the extents height through rct.y instead of the
            ' width.
            mode = 5
            If side = 1 Then
                fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 90
            Else
                fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 270
            End If
            fabtxt_obj.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent) = assy_refdes_ht_start
            rct = Nothing
            rct = get_rekt(fabtxt_obj)
            For level = assy_refdes_ht_start To min_assy_refdes_ht Step min_reduce_factor
                rct.h = level
                resize_rct()
                pass_check = False
                If rct.y * 2 < (maxy - miny) Then
                    If assy_center_place_horizontal() Then
                        GoTo place_success
                    End If
                End If
            Next
            ' The place factors are reloaded from the form here, so the basic placement stages
            ' that follow use the current box values.
            assyplace_l_factor = txt_assyplace_l_factor.Text
            assyplace_h_factor = txt_assyplace_h_factor.Text
            mode = 5.5
            fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 0
            rct = Nothing
            rct = get_rekt(fabtxt_obj)
            For level = assy_refdes_ht_start To min_assy_refdes_ht Step min_reduce_factor
                rct.h = level
                resize_rct()
                pass_check = False
                If assy_basic_place_horizontal() Then
                    GoTo place_success
                End If
            Next
            mode = 6
            rotate_rct_to_90(side)
            For level = assy_refdes_ht_start To min_assy_refdes_ht Step min_reduce_factor
                rct.h = level
                resize_rct()
                pass_check = False
                If assy_basic_place_horizontal() Then
                    GoTo place_success
                End If

            Next
            ' Raising the start height to the floor guarantees the final loop runs at least once.
            If assy_refdes_ht_start < min_assy_refdes_ht Then assy_refdes_ht_start = min_assy_refdes_ht

            ' At each height the scans run first in the saved orientation and then in the other
            ' one. pass marks the second round, and when it also fails the loop exits.
            For level = assy_refdes_ht_start To min_assy_refdes_ht Step min_reduce_factor
                If g = 0 Then
                    rotate_rct_to_0()
                Else
                    rotate_rct_to_90(side)
                End If
                pass = False
                rct.h = level
                resize_rct()
scan:
                mode = 7
                If assy_scan_bottom() Then
                    GoTo place_success
                End If
                mode = 8
                If assy_scan_right() Then
                    GoTo place_success
                End If
                mode = 9
                If assy_scan_left() Then
                    GoTo place_success
                End If
                mode = 10
                If assy_scan_top() Then
                    GoTo place_success
                End If
                mode = 11
                If assy_scan_cross() Then
                    GoTo place_success
                End If

                If pass Then  ' no place success at current text size
                    pass = False
                    Exit For

                End If
                If rct.o = 0 Then
                    rotate_rct_to_90(side)
                Else
                    rotate_rct_to_0()
                End If
                pass = True
                GoTo scan
            Next
            ' As a last resort, rct is checked exactly as the final scan left it.
            mode = 12
            pass_check = False
            check_assy_text(rct)
            If pass_check Then
                GoTo place_success
            End If
        End If

' need_to_fix holds each stripped refdes once, but the list box gets a new entry on every failure.
place_failure:
        If Not need_to_fix.Contains(prt_str) = True Then
            need_to_fix.Add(prt_str)
        End If
        lst_need_to_fix.Invoke(New set_list_item_value(AddressOf add_list_item), fabtxt_obj.TextString.ToString)
        pointx = minx + (maxx - minx) / 2
        pointy = miny + (maxy - miny) / 2
        fabtxt_obj.Move(pointx, pointy)
        ' A failed text is parked at the centre of the extents with height 10 and its starting
        ' orientation, so it can be found and fixed by hand.
        fabtxt_obj.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent) = 10
        fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = g
        Exit Sub
' The successful rct supplies the position, height and orientation, and the justification set by
' the caller stays unchanged.
place_success:
        fabtxt_obj.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) = rct.cx
        fabtxt_obj.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) = rct.cy
        fabtxt_obj.Format.Height(MGCPCB.EPcbUnit.epcbUnitCurrent) = rct.h
        fabtxt_obj.Format.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = rct.o


    End Sub

    ''' <summary>
    ''' Checks the current rct size at the centre of the extents only. rct.cx and rct.cy stay at the
    ''' centre afterwards.
    ''' </summary>
    Function assy_center_place_full_size() As Boolean
        rct.cx = (minx + maxx) / 2
        rct.cy = (miny + maxy) / 2
        ' pass_check is cleared before every check, so a True left over from an earlier probe is
        ' never taken as success.
        pass_check = False
        check_assy_text(rct)
        If pass_check Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' After the centre, this steps the centre point right to one gap beyond maxx and then left to
    ''' one gap beyond minx, with y fixed at the centre.
    ''' </summary>
    Function assy_center_place_horizontal() As Boolean
        rct.cx = (minx + maxx) / 2
        rct.cy = (miny + maxy) / 2
        pass_check = False
        check_assy_text(rct)
        If pass_check Then
            Return True
        End If
        ' scan step in the Y direction. 
        ' First place in +x
        Dim midleft, midright, midtop As Double
        Dim x As Integer

        ' For example, minx 0, maxx 100 and gap 10 give a step of Int(60 / 5) = 12, so x takes 50,
        ' 62, 74, 86, 98 and 110.
        midleft = Math.Round((maxx + minx) / 2)
        midright = maxx + gap
        scan_step = Int((midright - midleft) / 5)
        midtop = Math.Round((maxy + miny) / 2)
        For x = midleft To midright Step scan_step
            rct.cx = x
            rct.cy = midtop
            pass_check = False
            check_assy_text(rct)
            If pass_check Then
                ' Place success
                Return True
            End If
        Next
        ' Now place in -x
        midright = minx - gap
        ' The left sweep reuses the right-hand step, so the same example gives 50, 38, 26, 14, 2
        ' and -10.
        For x = midleft To midright Step (0 - scan_step)
            rct.cx = x
            rct.cy = midtop
            pass_check = False
            check_assy_text(rct)
            If pass_check Then
                ' Place success
                Return True
            End If
        Next
        ' if we get here we failed to fit it. 
        Return False
    End Function

    ''' <summary>
    ''' This mirrors the horizontal scan along y: x stays at the centre, the point steps up to maxy
    ''' plus gap and then down to miny minus gap.
    ''' </summary>
    Function assy_center_place_vertical() As Boolean
        rct.cx = (minx + maxx) / 2
        rct.cy = (miny + maxy) / 2
        pass_check = False
        check_assy_text(rct)
        If pass_check Then
            Return True
        End If
        ' scan step in the Y direction. 
        ' First place in +x
        Dim midleft, midtop, midbottom As Double
        Dim y As Integer
        midleft = Math.Round((maxx + minx) / 2)
        midtop = Math.Round((maxy + miny) / 2)
        ' For example, miny 0, maxy 80 and gap 10 give a step of Int(50 / 5) = 10, so y takes 40
        ' through 90 and then 40 down to -10.
        midbottom = maxy + gap
        scan_step = Int((midbottom - midtop) / 5)
        For y = midtop To midbottom Step scan_step
            rct.cx = midleft
            rct.cy = y
            pass_check = False
            check_assy_text(rct)
            If pass_check Then
                ' Place success
                Return True
            End If
        Next
        ' Now place in -x
        midbottom = miny - gap
        For y = midtop To midbottom Step (0 - scan_step)
            rct.cx = midleft
            rct.cy = y
            pass_check = False
            check_assy_text(rct)
            If pass_check Then
                ' Place success
                Return True
            End If
        Next
        ' if we get here we failed to fit it. 
        Return False
    End Function

End Class
