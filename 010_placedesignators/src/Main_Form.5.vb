' Searches for a spot to put a component's assembly reference designator, and starts the
' background runs that place assembly and silkscreen designators. Each search routine works out
' the part's center and half-extents from the shared minx/maxx/miny/maxy bounds. It then writes
' candidate centers into the shared rct, clears pass_check and calls check_assy_text, stopping at
' the first candidate that leaves pass_check True. check_assy_text accepts a text box only if it
' lies inside the board, touches no fabrication circle, holds at most five fabrication graphics
' and holds no fabrication text other than the refdes. The starter routines copy form settings
' into fields, switch the document to mils and hand the work to a background thread.
Imports MGCPCB

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Its Text is copied into silkfont_str by both silk starters before their worker thread
    ''' starts.
    ''' </summary>
    Public WithEvents lst_silk_fonts As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' Tries four fixed spots, each one text half-size plus gap beyond a part edge: left, right,
    ''' the smaller-y side, then the larger-y side. rct.x and rct.y act as half the text box size,
    ''' since check_assy_text spans cx±x and cy±y. Example: a part spanning x 0..200 with rct.x 30
    ''' and gap 10 gives a left center of 100-100-30-10 = -40.
    ''' </summary>
    Public Function assy_basic_place_horizontal() As Boolean
        Dim ctrx, ctry As Double, rctx, rcty As Double
        ' ctrx/ctry start as the part center, and rctx/rcty are its half width and half height.
        ctrx = (minx + maxx) / 2
        ctry = (miny + maxy) / 2
        rctx = (maxx - minx) / 2
        rcty = (maxy - miny) / 2
        'try left of part
        ctrx = ctrx - rctx - rct.x - gap
        ctry = ctry
        rct.cx = ctrx
        rct.cy = ctry
        ' pass_check is the result flag written by check_assy_text, so it is cleared before each
        ' probe and a True can only come from this call.
        pass_check = False
        check_assy_text(rct)
        If pass_check = True Then Return True
        'try right of part
        ctrx = (minx + maxx) / 2 + rctx + rct.x + gap
        ctry = (miny + maxy) / 2
        rct.cx = ctrx
        rct.cy = ctry
        pass_check = False
        check_assy_text(rct)
        If pass_check = True Then Return True
        'try above part
        ctrx = (minx + maxx) / 2
        ctry = (miny + maxy) / 2 - rcty - rct.y - gap
        rct.cx = ctrx
        rct.cy = ctry
        pass_check = False
        check_assy_text(rct)
        If pass_check = True Then Return True
        'try below part
        ctrx = (minx + maxx) / 2
        ctry = (miny + maxy) / 2 + rcty + rct.y + gap
        rct.cx = ctrx
        rct.cy = ctry
        pass_check = False
        check_assy_text(rct)
        If pass_check = True Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Scans a row on the smaller-y side of the part, one gap plus a scaled text half height beyond
    ''' its edge. Candidates move from the center toward smaller x, then from the center toward
    ''' larger x, and each run reaches dist_past_part_edge past the part edge.
    ''' </summary>
    Public Function assy_scan_bottom() As Boolean
        Dim ctrx, ctry As Double, rctx, rcty As Double
        Dim minxu, minyu, maxxu, maxyu As Double
        Dim xa As Integer
        ctrx = (minx + maxx) / 2
        ctry = (miny + maxy) / 2
        rctx = (maxx - minx) / 2
        rcty = (maxy - miny) / 2
        minxu = ctrx - rctx
        maxxu = ctrx + rctx
        maxyu = ctry + rcty
        minyu = ctry - rcty

        ' assyplace_h_factor scales the offset when the text is wider than tall, and
        ' assyplace_l_factor is used otherwise.
        If rct.x > rct.y Then
            ctry = minyu - gap - (rct.y * assyplace_h_factor)
        Else
            ctry = minyu - gap - (rct.y * assyplace_l_factor)
        End If

        ' The step is a fifth of the span from the center to the end of the scan. Example: a half
        ' width of 40 and a dist_past_part_edge of 60 give Int(100/5) = 20, so the first run
        ' visits ctrx, ctrx-20, and so on down to ctrx-100.
        scan_step = Int((rctx + dist_past_part_edge) / 5)
        ' xa is an Integer, so the start is rounded to a whole mil and every candidate x is a
        ' whole number.
        For xa = ctrx To ctrx - rctx - dist_past_part_edge Step -scan_step
            rct.cx = xa
            rct.cy = ctry
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        ' Restarts at the center and walks toward larger x.
        For xa = ctrx To ctrx + rctx + dist_past_part_edge Step scan_step
            rct.cx = xa
            rct.cy = ctry
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Mirror of assy_scan_bottom on the larger-y side: the row sits at maxyu plus gap plus the
    ''' scaled text half height, with the same factor choice and the same two runs along x.
    ''' </summary>
    Public Function assy_scan_top() As Boolean
        Dim ctrx, ctry As Double, rctx, rcty As Double
        Dim minxu, minyu, maxxu, maxyu As Double
        Dim xa As Integer
        ctrx = (minx + maxx) / 2
        ctry = (miny + maxy) / 2
        rctx = (maxx - minx) / 2
        rcty = (maxy - miny) / 2
        minxu = ctrx - rctx
        maxxu = ctrx + rctx
        maxyu = ctry + rcty
        minyu = ctry - rcty

        If rct.x > rct.y Then
            ctry = maxyu + gap + (rct.y * assyplace_h_factor)
        Else
            ctry = maxyu + gap + (rct.y * assyplace_l_factor)
        End If

        scan_step = Int((rctx + dist_past_part_edge) / 5)
        For xa = ctrx To ctrx - rctx - dist_past_part_edge Step -scan_step
            rct.cx = xa
            rct.cy = ctry
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        For xa = ctrx To ctrx + rctx + dist_past_part_edge Step scan_step
            rct.cx = xa
            rct.cy = ctry
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Scans a column on the smaller-x side at minxu minus gap minus a scaled text half width.
    ''' Candidates move from the center toward larger y, then toward smaller y, each run reaching
    ''' dist_past_part_edge past the part edge.
    ''' </summary>
    Public Function assy_scan_left() As Boolean
        Dim ctrx, ctry As Double, rctx, rcty As Double
        Dim minxu, minyu, maxxu, maxyu As Double
        Dim xa As Integer
        ctrx = (minx + maxx) / 2
        ctry = (miny + maxy) / 2
        rctx = (maxx - minx) / 2
        rcty = (maxy - miny) / 2
        minxu = ctrx - rctx
        maxxu = ctrx + rctx
        maxyu = ctry + rcty
        minyu = ctry - rcty

        ' Compared with the row scans the factors are swapped: assyplace_l_factor applies when the
        ' text is wider than tall.
        If rct.x > rct.y Then
            ctrx = minxu - gap - (rct.x * assyplace_l_factor)
        Else
            ctrx = minxu - gap - (rct.x * assyplace_h_factor)
        End If

        ' The step comes from the half height: a half height of 25 and a dist_past_part_edge of 75
        ' give Int(100/5) = 20.
        scan_step = Int((rcty + dist_past_part_edge) / 5)
        For xa = ctry To maxyu + dist_past_part_edge Step scan_step
            rct.cx = ctrx
            rct.cy = xa
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        For xa = ctry To minyu - dist_past_part_edge Step -scan_step
            rct.cx = ctrx
            rct.cy = xa
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Mirror of assy_scan_left on the larger-x side, using the same factor choice and the same
    ''' up-then-down runs.
    ''' </summary>
    Public Function assy_scan_right() As Boolean
        Dim ctrx, ctry As Double, rctx, rcty As Double
        Dim minxu, minyu, maxxu, maxyu As Double
        Dim xa As Integer
        ctrx = (minx + maxx) / 2
        ctry = (miny + maxy) / 2
        rctx = (maxx - minx) / 2
        rcty = (maxy - miny) / 2
        minxu = ctrx - rctx
        maxxu = ctrx + rctx
        maxyu = ctry + rcty
        minyu = ctry - rcty

        If rct.x > rct.y Then
            ctrx = maxxu + gap + (rct.x * assyplace_l_factor)
        Else
            ctrx = maxxu + gap + (rct.x * assyplace_h_factor)
        End If

        scan_step = Int((rcty + dist_past_part_edge) / 5)
        For xa = ctry To maxyu + dist_past_part_edge Step scan_step
            rct.cx = ctrx
            rct.cy = xa
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        For xa = ctry To minyu - dist_past_part_edge Step -scan_step
            rct.cx = ctrx
            rct.cy = xa
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Walks outward along four arms through the part center, in this order: toward larger x,
    ''' toward smaller x, toward smaller y, then toward larger y. Each arm starts one gap plus a
    ''' scaled text half-size beyond the part edge and runs max_cross_dist past that start. The
    ''' first accepted spot ends the search.
    ''' </summary>
    Public Function assy_scan_cross() As Boolean
        Dim ctrx, ctry As Double
        Dim xa As Integer

        If rct.x > rct.y Then
            ctrx = (minx + maxx) / 2 + ((maxx - minx) / 2 + rct.x * assyplace_l_factor) + gap
        Else
            ctrx = (minx + maxx) / 2 + ((maxx - minx) / 2 + rct.x * assyplace_h_factor) + gap
        End If
        ctry = (miny + maxy) / 2

        ' A fifth of max_cross_dist, clamped to at least 1 so the loop still advances when
        ' max_cross_dist is under 5. Example: 12 gives a step of 2, while 3 gives 0, which becomes
        ' 1.
        scan_step = Int(max_cross_dist / 5)
        If scan_step < 1 Then scan_step = 1
        ' The end uses the same rounded start that xa receives, so each arm covers max_cross_dist
        ' from where it begins.
        For xa = ctrx To Math.Round(ctrx) + max_cross_dist Step scan_step
            rct.cx = xa
            rct.cy = ctry
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next

        If rct.x > rct.y Then
            ctrx = (minx + maxx) / 2 - ((maxx - minx) / 2 + rct.x * assyplace_l_factor) - gap
        Else
            ctrx = (minx + maxx) / 2 - ((maxx - minx) / 2 + rct.x * assyplace_h_factor) - gap
        End If
        ctry = (miny + maxy) / 2
        For xa = ctrx To Math.Round(ctrx) - max_cross_dist Step -scan_step
            rct.cx = xa
            rct.cy = ctry
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next

        If rct.x > rct.y Then
            ctry = (miny + maxy) / 2 - ((maxy - miny) / 2 + rct.y * assyplace_h_factor) - gap
        Else
            ctry = (miny + maxy) / 2 - ((maxy - miny) / 2 + rct.y * assyplace_l_factor) - gap
        End If
        ctrx = (minx + maxx) / 2

        scan_step = Int(max_cross_dist / 5)
        If scan_step < 1 Then scan_step = 1
        For xa = ctry To Math.Round(ctry) - max_cross_dist Step -scan_step
            rct.cx = ctrx
            rct.cy = xa
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        If rct.x > rct.y Then
            ctry = (miny + maxy) / 2 + ((maxy - miny) / 2 + rct.y * assyplace_h_factor) + gap
        Else
            ctry = (miny + maxy) / 2 + ((maxy - miny) / 2 + rct.y * assyplace_l_factor) + gap
        End If
        ctrx = (minx + maxx) / 2

        For xa = ctry To Math.Round(ctry) + max_cross_dist Step scan_step
            rct.cx = ctrx
            rct.cy = xa
            pass_check = False
            check_assy_text(rct)
            If pass_check = True Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Judges one candidate box and reports through the pass_check flag rather than a return value.
    ''' The ByVal parameter shadows the rct of the callers, and the box corners are written to
    ''' rctx1, rcty1, rctx2 and rcty2, which are declared outside this method.
    ''' </summary>
    Public Sub check_assy_text(ByVal rct As txt_rect)
        ' A center outside the board outline rejects the candidate before the box is built or
        ' anything is picked.
        If board_geom.IsPointEnclosed(rct.cx, rct.cy) = False Then
            pass_check = False
            Return
        End If
        rctx1 = rct.cx - rct.x
        rcty1 = rct.cy - rct.y
        rctx2 = rct.cx + rct.x
        rcty2 = rct.cy + rct.y
        If is_rect_inside_board(rctx1, rcty1, rctx2, rcty2) = False Then
            pass_check = False
            Return
        End If
        ' Both picks use the candidate box, one for fabrication graphics and one for fabrication
        ' text.
        Dim objs As MGCPCB.Objects = doc.Pick(rctx1, rcty1, rctx2, rcty2, EPcbObjectClassType.epcbObjectClassFabricationLayerGfx)
        Dim txt_objs As MGCPCB.Objects = doc.Pick(rctx1, rcty1, rctx2, rcty2, EPcbObjectClassType.epcbObjectClassFabricationLayerText)
        Dim geom As MGCPCB.Geometry
        Dim ct As Integer = 0
        Dim count As Integer = 0
        ' More than five fabrication graphics in the box rejects it before the graphics are
        ' examined.
        If objs.Count > 5 Then
            pass_check = False
            Return
        End If
        For Each obj In objs
            geom = obj.geometry
            Dim rx, ry, r As Double

            ' Only ct decides the outcome here: any circle among the picked graphics rejects the
            ' box.
            If geom.IsCircle Then
                rx = (rct.x * 2)
                ry = (rct.y * 2)
                r = Math.Sqrt((rx ^ 2) + (ry ^ 2))
                ct = ct + 1
            End If

            If obj.Name = "Assembly" Then
                count = count + 1
            End If
            geom = Nothing
        Next
        'if ct>0 that means there was a circle over this point, so not allowed.
        If ct <> 0 Then
            pass_check = False
            Return
        End If
        ' Two or more texts reject the box. A single text passes only when its string equals
        ' refdes, so the box may overlap that designator's own text. No text at all passes.
        If txt_objs.Count > 1 Then
            pass_check = False
            Return
        ElseIf txt_objs.Count = 1 Then
            'check to see if it is text refdes
            Dim y As MGCPCB.FabricationLayerText

            Dim matched As Boolean = False
            For Each y In txt_objs
                If y.TextString = refdes Then
                    matched = True
                End If
            Next
            If matched = True Then
                pass_check = True
                Return
            Else
                pass_check = False
                Return
            End If
        Else
            pass_check = True
            Return
        End If

    End Sub

    ''' <summary>
    ''' Prepares a silkscreen refdes run and starts place_silk_refdes on a background thread. When
    ''' the start-with-selected box is checked, comp_selected becomes 2 and each selected
    ''' fabrication text's string is mapped to its parent component. The function ends without a
    ''' Return, so it yields False whatever happens on the thread.
    ''' </summary>
    Public Function place_silk_refdes_starter() As Boolean
        Dim cs As MGCPCB.Components
        If chk_start_with_selected_refdes.Checked = True Then
            comp_selected = 2
            Dim flts As MGCPCB.FabricationLayerTexts
            flts = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom)
            selected_fabtext_list = New Dictionary(Of String, MGCPCB.Component)
            Debug.Print("there are " & flts.Count & " fab texts selected.")
            Dim ft As MGCPCB.FabricationLayerText
            For Each ft In flts
                ' If two selected texts carry the same string, the later one replaces the
                ' earlier entry.
                selected_fabtext_list(ft.TextString) = ft.Parent
            Next
        End If

        ' The unit in force is saved in current_unit before the switch to mils, so coordinates and
        ' distances used on the thread are in mils.
        current_unit = doc.CurrentUnit
        doc.CurrentUnit = EPcbUnit.epcbUnitMils
        Dim gui As MGCPCB.Gui = app.Gui
        Dim view As MGCPCB.View = doc.ActiveView
        Dim displaycontrol As MGCPCB.DisplayControl = view.DisplayControl

        txt_type = 2
        Dim x As Integer
        ' A full run starts on side 1 and prepares its layers, while a one-component run leaves
        ' side and layers as they are.
        If one_comp = False Then
            side = 1
            setup_layers()

        End If

        need_to_fix.Clear()

        ' Settings are copied from the form into fields before the thread starts.
        silkfont_str = lst_silk_fonts.Text
        silk_refdes_ht_start = txt_silk_refdes_ht_start.Text
        min_silk_refdes_ht = txt_min_silk_refdes_ht.Text
        max_cross_dist = txt_max_cross_distance.Text
        dist_past_part_edge = txt_dist_past_part_edge.Text
        If one_comp = False Then
            lst_need_to_fix.Items.Clear()
        End If
        ' IsBackground lets the process exit without waiting for this thread.
        Dim thread1 As New System.Threading.Thread(AddressOf place_silk_refdes)
        thread1.IsBackground = True
        thread1.Start()

    End Function

    ''' <summary>
    ''' The assembly counterpart of place_silk_refdes_starter: orders the chosen parts by size and
    ''' places their assembly refdes on a background thread, top side then bottom side.
    ''' </summary>
    Public Function place_assy_refdes_starter() As Boolean
        Dim cs As MGCPCB.Components
        ' one_comp takes the part named one_comp_ref, of any cell type. comp_selected = 1 takes
        ' the selected packages. Any other value, including the 2 set by the silk starters, takes
        ' every package.
        If one_comp = True Then
            cs = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypeAll, one_comp_ref)
        ElseIf comp_selected = 1 Then
            cs = doc.Components(EPcbSelectionType.epcbSelectSelected, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        Else
            cs = doc.Components(EPcbSelectionType.epcbSelectAll, EPcbComponentType.epcbCompAll, EPcbCelltype.epcbCelltypePackage, "*")
        End If

        current_unit = doc.CurrentUnit
        doc.CurrentUnit = EPcbUnit.epcbUnitMils
        txt_type = 1
        If one_comp = False Then
            side = 1
            setup_layers()
        End If

        need_to_fix.Clear()
        assyfont_str = lst_assy_fonts.Text
        assy_refdes_ht_start = txt_assy_refdes_ht_start.Text
        min_assy_refdes_ht = txt_min_assy_refdes_ht.Text
        max_cross_dist = txt_max_cross_distance.Text
        dist_past_part_edge = txt_dist_past_part_edge.Text
        If one_comp = False Then
            lst_need_to_fix.Items.Clear()
        End If
        ' Sorting happens here on the calling thread, before place_assy_refdes starts.
        order_comps_by_size(cs)

        Dim thread1 As New System.Threading.Thread(AddressOf place_assy_refdes)
        thread1.IsBackground = True
        thread1.Start()
        ' True only means the thread was started, not that any designator was placed.
        Return True
    End Function

    ''' <summary>
    ''' The thread of place_assy_refdes_starter: the top side, then the bottom side on a full run.
    ''' </summary>
    Public Sub place_assy_refdes()
        process_assy_designators()
        ' The bottom side runs only on a full run that terminate has not stopped.
        If one_comp = False AndAlso Not terminate Then
            side = 2
            setup_layers()
            process_assy_designators()
        End If
        ' Restores the unit saved by the starter after both sides, including when terminate cut
        ' the run short.
        doc.CurrentUnit = current_unit
    End Sub

    ''' <summary>
    ''' Same preparation as place_silk_refdes_starter, but the thread runs place_tp_silk_refdes, and
    ''' the function likewise yields False.
    ''' </summary>
    Public Function place_tp_silk_refdes_starter() As Boolean
        Dim cs As MGCPCB.Components
        If chk_start_with_selected_refdes.Checked = True Then
            comp_selected = 2
            Dim flts As MGCPCB.FabricationLayerTexts
            flts = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom)
            selected_fabtext_list = New Dictionary(Of String, MGCPCB.Component)
            Debug.Print("there are " & flts.Count & " fab texts selected.")
            Dim ft As MGCPCB.FabricationLayerText
            For Each ft In flts
                ' As in the silk starter, a repeated text string keeps the last parent seen.
                selected_fabtext_list(ft.TextString) = ft.Parent
            Next
        End If

        current_unit = doc.CurrentUnit
        doc.CurrentUnit = EPcbUnit.epcbUnitMils
        Dim gui As MGCPCB.Gui = app.Gui
        Dim view As MGCPCB.View = doc.ActiveView
        Dim displaycontrol As MGCPCB.DisplayControl = view.DisplayControl

        txt_type = 2
        Dim x As Integer
        If one_comp = False Then
            side = 1
            setup_layers()

        End If

        need_to_fix.Clear()

        silkfont_str = lst_silk_fonts.Text
        silk_refdes_ht_start = txt_silk_refdes_ht_start.Text
        min_silk_refdes_ht = txt_min_silk_refdes_ht.Text
        max_cross_dist = txt_max_cross_distance.Text
        dist_past_part_edge = txt_dist_past_part_edge.Text
        If one_comp = False Then
            lst_need_to_fix.Items.Clear()
        End If
        Dim thread1 As New System.Threading.Thread(AddressOf place_tp_silk_refdes)
        thread1.IsBackground = True
        thread1.Start()

    End Function

End Class
