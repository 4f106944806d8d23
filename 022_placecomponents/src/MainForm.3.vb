' Places the capacitors and inductor of a selected power input filter around the IC pad that feeds
' them, and runs the grouping of parts by schematic sheet. The filter routine picks out of the
' selection a U part's pad on a non-GND net, the inductor and the capacitors on each inductor net,
' and reads the capacitor values. It then builds a local frame in which the pad faces right and
' lays the pad-net capacitors out there in paired columns, with the inductor after them.
' do_final_move turns each spot by the pad side from get_pin_side and adds the IC position. get_w2
' and get_w12 give half the short and long sides of a part's outline for spacing, and all moves
' share one document transaction.
Imports place_components.mod_public_items

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The selection is expected to hold the IC, an inductor whose refdes contains L and capacitors
    ''' whose refdes contain C. InStr matches the letter anywhere in the refdes, and the L and C
    ''' tests are case-sensitive, while the first U test upper-cases the name.
    ''' </summary>
    Public Sub autoplace_power_input_filters()

        Dim allsel_comps As MGCPCB.Components
        Dim comp As MGCPCB.Component
        Dim caps_coming_from_input_part As New List(Of MGCPCB.Component)
        Dim caps_going_to_gp_part As New List(Of MGCPCB.Component)
        Dim pwr As MGCPCB.Net
        Dim ic_net As MGCPCB.Net
        Dim gnd As MGCPCB.Net
        Dim input_part As MGCPCB.Component
        Dim gp_part As MGCPCB.Component
        Dim nets_list As New List(Of String)
        Dim refdes_list As New List(Of String)
        Dim pwr_net_pins As MGCPCB.Pins
        Dim pin As MGCPCB.Pin
        Dim input_part_pwr_pad As MGCPCB.Pin
        Dim v As String()
        Dim buf As String
        Dim buf2 As String
        Dim input_part_caps As New ArrayList
        Dim ic_caps As New ArrayList
        Dim global_net_caps As New ArrayList
        Dim p As MGCPCB.Properties
        Dim mp As MGCPCB.Property
        Dim cap_value As Double
        Dim i As Integer
        Dim pad_dx, pad_dy As Double
        Dim pin_clr As Double
        Dim last_x, dx As Double
        Dim last_depth As Double
        Dim move_x As Double

        ' pin_clr is the gap kept between neighbouring pins, in whatever unit the document uses,
        ' since every later position is read with epcbUnitCurrent; a unit outside these four cases
        ' leaves it at 0.
        Select Case PcbDocument.CurrentUnit
            Case MGCPCB.EPcbUnit.epcbUnitMils
                pin_clr = 15 'mils
            Case MGCPCB.EPcbUnit.epcbUnitInch
                pin_clr = 0.015 'inch
            Case MGCPCB.EPcbUnit.epcbUnitMM
                pin_clr = 0.4 'mm
            Case MGCPCB.EPcbUnit.epcbUnitUM
                pin_clr = 400 'um
        End Select
        Debug.Print("pin_clr: " & pin_clr)

        allsel_comps = PcbDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypeAll, "*")
        refdes_list.Clear()

        ' refdes_list records the selection so later net walks ignore unselected parts. gp_part
        ' ends as the last selected part whose refdes contains L, and nets are gathered only from
        ' non-U parts so the IC's own nets are not searched.
        For Each comp In allsel_comps
            If Not refdes_list.Contains(comp.RefDes) Then refdes_list.Add(comp.RefDes)
            If InStr(comp.RefDes, "L") > 0 Then gp_part = comp

            If Not InStr(UCase(comp.RefDes), "U") > 0 Then
                For Each pin In comp.Pins("*")
                    pwr = pin.Net
                    If Not nets_list.Contains(pwr.Name) Then
                        nets_list.Add(pwr.Name)
                        Debug.Print("adding " & pwr.Name & " to nets_list.")
                    End If
                Next
            End If
        Next

        ' The first selected U-part pin on each non-GND net sets the IC, its pad and ic_net. Exit
        ' For leaves only the pin loop, so when several nets reach a U part, the last such net in
        ' nets_list wins.
        For Each net_buf As String In nets_list
            If InStr(UCase(net_buf), "GND") > 0 Then Continue For
            pwr = PcbDocument.FindNet(net_buf)
            pwr_net_pins = pwr.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
            For Each pin In pwr_net_pins
                comp = pin.Component
                If refdes_list.Contains(comp.RefDes) Then
                    If InStr(comp.RefDes, "U") > 0 Then
                        ic_net = pwr
                        input_part_pwr_pad = pin
                        input_part = comp
                        Exit For
                    End If
                End If
            Next
        Next

        ' After the selection is cleared, only the IC's power pad is left selected.
        allsel_comps.Selected = False
        input_part_pwr_pad.Selected = True
        ' gnd takes the net of any inductor pin that is not on ic_net, so for a two-pin inductor
        ' it is the far side of the filter; the name GND is not required here.
        For Each pin In gp_part.Pins("*")
            If Not pin.Net.Name = ic_net.Name Then
                gnd = pin.Net
            End If
        Next
        Debug.Print("ic_net: " & ic_net.Name & ", gp_net: " & gnd.Name)
        caps_coming_from_input_part.Clear()
        ' Capacitors are split by the net they touch: those on ic_net are the ones placed below,
        ' while those on the inductor's other net are only listed.
        For Each pin In ic_net.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
            comp = pin.Component
            If refdes_list.Contains(comp.RefDes) Then
                If InStr(comp.RefDes, "C") > 0 Then
                    caps_coming_from_input_part.Add(comp)
                End If
            End If
        Next
        caps_going_to_gp_part.Clear()
        For Each pin In gnd.Pins(MGCPCB.EPcbSelectionType.epcbSelectAll)
            comp = pin.Component
            If refdes_list.Contains(comp.RefDes) Then
                If InStr(comp.RefDes, "C") > 0 Then
                    caps_going_to_gp_part.Add(comp)
                End If
            End If
        Next
        ic_caps.Clear()
        global_net_caps.Clear()
        ' Each entry is a two-element string array holding the refdes and the value in farads. For
        ' example, 100nF upper-cases to 100NF, loses NF to give 100, and becomes 100 × 10^-9 =
        ' 1e-7 F. Assigning it to v(1) stores the Double's string form.
        For Each comp In caps_coming_from_input_part
            ReDim v(1)
            v(0) = comp.RefDes
            p = comp.Properties
            For Each mp In p
                If InStr(mp.Name, "SCHEMATIC_VALUE") > 0 Then
                    buf = UCase(mp.Value)
                    If InStr(buf, "PF") > 0 Then
                        buf = buf.Replace("PF", "")
                        cap_value = CDbl(buf)
                        cap_value = cap_value * (10 ^ -12) 'convert to farads
                    End If
                    If InStr(buf, "NF") > 0 Then
                        buf = buf.Replace("NF", "")
                        cap_value = CDbl(buf)
                        cap_value = cap_value * (10 ^ -9) 'convert to farads
                    End If
                    If InStr(buf, "UF") > 0 Then
                        buf = buf.Replace("UF", "")
                        cap_value = CDbl(buf)
                        cap_value = cap_value * (10 ^ -6) 'convert to farads
                    End If
                    v(1) = cap_value
                End If
            Next
            ic_caps.Add(v)
        Next
        ' Same parsing for the capacitors on the inductor's other net, collected into
        ' global_net_caps.
        For Each comp In caps_going_to_gp_part
            ReDim v(1)
            v(0) = comp.RefDes
            p = comp.Properties
            For Each mp In p
                If InStr(mp.Name, "SCHEMATIC_VALUE") > 0 Then
                    buf = UCase(mp.Value)
                    If InStr(buf, "PF") > 0 Then
                        buf = buf.Replace("PF", "")
                        cap_value = CDbl(buf)
                        cap_value = cap_value * (10 ^ -12) 'convert to farads
                    End If
                    If InStr(buf, "NF") > 0 Then
                        buf = buf.Replace("NF", "")
                        cap_value = CDbl(buf)
                        cap_value = cap_value * (10 ^ -9) 'convert to farads
                    End If
                    If InStr(buf, "UF") > 0 Then
                        buf = buf.Replace("UF", "")
                        cap_value = CDbl(buf)
                        cap_value = cap_value * (10 ^ -6) 'convert to farads
                    End If
                    v(1) = cap_value
                End If
            Next
            global_net_caps.Add(v)
        Next

        'sort the lists of ic_caps and global_net_caps in ascending order using alphanum sort

        quicksort_arrlist_of_arrays_alphanumeric(ic_caps, 1, 0, ic_caps.Count - 1, 0)
        quicksort_arrlist_of_arrays_alphanumeric(global_net_caps, 1, 0, global_net_caps.Count - 1, 0)

        ' Output goes only to the debug window; the letter replacements act on the stored string
        ' form of each value.
        Debug.Print("IC Caps:")
        For i = 0 To ic_caps.Count - 1
            v = ic_caps(i)
            buf = v(1) 'value of the cap
            buf = buf.Replace("a", "pF")
            buf = buf.Replace("b", "nF")
            buf = buf.Replace("c", "UF")
            Debug.Print(v(0) & vbTab & buf)
        Next

        Debug.Print("Global Net Caps:")
        For i = 0 To global_net_caps.Count - 1
            v = global_net_caps(i)
            buf = v(1) 'value of the cap
            buf = buf.Replace("a", "pF")
            buf = buf.Replace("b", "nF")
            buf = buf.Replace("c", "UF")
            Debug.Print(v(0) & vbTab & buf)
        Next

        'Figure out where the next component needs to go (or this one may be the first one to be placed)

        'figure out which side of the input part the pwr pad is on

        Dim side As Integer = get_pin_side(input_part_pwr_pad)
        Debug.Print("side: " & side)

        ' side is 0, 90, 180 or 270 for a pad nearest the IC's right, top, left or bottom edge.
        ' pad_dx and pad_dy give the pad's offset from the IC origin, held as the vector l.
        pad_dx = input_part_pwr_pad.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pad_dy = input_part_pwr_pad.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim l As New mod_vector_operations.Line(0, 0, pad_dx, pad_dy)
        l.update_vector()

        Dim px, py As Double 'x and y of width2half of first capacitor

        'create a vector from the center of the device to the pwr pad
        Select Case side
            ' Each case calls the rotate method whose angle adds to side to make 360, so the
            ' layout can be worked out as if the pad were on the right. px and py are the pad's
            ' extents from its centre to its outer edge along the frame's axes; the 90 and 270
            ' cases swap X and Y, and the 180 and 270 cases measure toward the Min edges.
            Case 0
                'pwr pad is on the right, no need to rotate the vector
                px = input_part_pwr_pad.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part_pwr_pad.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                py = input_part_pwr_pad.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part_pwr_pad.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 90
                'pwr pad is on the top, rotate the vector by 90 to the left
                l.rotate_vector_270()
                px = input_part_pwr_pad.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part_pwr_pad.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                py = input_part_pwr_pad.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part_pwr_pad.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 180
                'pwr pad is on the left, rotate the vector by 180.
                l.rotate_vector_180()
                px = input_part_pwr_pad.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part_pwr_pad.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                py = input_part_pwr_pad.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part_pwr_pad.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
            Case 270
                'pwr pad is on the bottom, rotate the vector by 270 to the left
                l.rotate_vector_90()
                px = input_part_pwr_pad.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part_pwr_pad.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
                py = input_part_pwr_pad.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) - input_part_pwr_pad.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        End Select
        ' l.EndX and l.EndY now hold the rotated pad offset and are added to every local position,
        ' so placement starts at the pad rather than at the IC origin.
        l.set_x2y2()
        Debug.Print("px: " & px & vbTab & "l.x2: " & l.EndX & vbTab & "l.y2: " & l.EndY)

        ' This halves py to a quarter of the pad height. The first even capacitor replaces it with
        ' half its own pin height, so this value reaches the inductor only when there are no
        ' capacitors.
        py = py / 2
        ' Moves happen only if the transaction opens, with DRC off, and TransactionEnd(True)
        ' commits them together.
        If PcbDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
            For i = 0 To ic_caps.Count - 1
                buf2 = ic_caps(i)(0)
                comp = PcbDocument.FindComponent(buf2)
                ' Resetting to the origin and orientation 0 puts the part in a known state, so the
                ' pin-minus-component offsets read below are in the local frame.
                comp.Move(0, 0, MGCPCB.EPcbUnit.epcbUnitCurrent)
                comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = 0
                ' dx is half the outline's shorter side, the part's half-width across its column.
                dx = get_w2(comp)
                ' Only the capacitor's pin on ic_net drives its placement.
                For Each pin In comp.Pins("*")
                    If pin.Net.Name = ic_net.Name Then
                        last_depth = 0

                        ' Capacitors go in pairs sharing a column. The even one is turned until
                        ' its ic_net pin is above its centre, then shifted so that pin sits on the
                        ' frame's x axis. The odd one is turned until the pin is below its centre,
                        ' then lifted so its pin lies py + pin_clr + half its own pin height
                        ' higher. The two ic_net pins therefore face each other across pin_clr.
                        If i Mod 2 = 0 Then
                            'even number's go on the left
                            Do While pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) <= 0
                                comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) + 90
                            Loop
                            ' px steps from the previous column's far edge to this column's
                            ' centre. For example, with a pad edge of 10, pin_clr 15 and dx 20, px
                            ' becomes 45; the odd partner adds dx to reach 65, and the next even
                            ' part lands at 100.
                            px = px + pin_clr + dx
                            move_x = px
                            last_x = move_x
                            last_depth = -(pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                            py = (pin.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - pin.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2 'width / 2 of the first capacitor
                        Else
                            Do While pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) >= 0
                                comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) + 90
                            Loop
                            ' The odd capacitor reuses the column x of its even partner.
                            move_x = last_x
                            last_depth = py + pin_clr + (pin.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - pin.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)) / 2
                            last_depth = last_depth + (comp.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent) - pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent))
                            px = px + dx
                        End If
                        ' Adding the pad vector shifts the local spot from the IC origin to the
                        ' pad before do_final_move rotates it.
                        move_x = move_x + l.EndX
                        last_depth = last_depth + l.EndY

                        do_final_move(move_x, last_depth, comp, input_part, side)
                    End If
                Next
                Debug.Print("last_x: " & last_x)
            Next

            ' An even count fills the last column and leaves px at its far edge. An odd count
            ' leaves px at the last capacitor's center, and its empty odd slot takes the inductor.
            If ic_caps.Count Mod 2 = 0 Then
            Else
                Debug.Print("kicking px back to the left side of the last part")

                px = px - dx
            End If
            ' The inductor follows the last column. It is turned until its ic_net pin is left of
            ' its centre, facing the capacitors. Its centre is then put half its long side beyond
            ' px, and pin_clr plus its half-width beyond py.
            comp = gp_part

            dx = get_w2(comp)
            For Each pin In comp.Pins("*")
                If pin.Net.Name = ic_net.Name Then
                    Do While pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent) >= comp.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
                        comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) + 90
                    Loop
                    move_x = l.EndX + px + get_w12(comp)
                    last_depth = l.EndY + py + pin_clr + dx
                    do_final_move(move_x, last_depth, comp, input_part, side)
                End If
            Next
            PcbDocument.TransactionEnd(True)
        End If

    End Sub

    ''' <summary>
    ''' Turns a local-frame spot into board coordinates: get_rotated_coordinate turns (x, y) by
    ''' side, and the IC position is added. The part's orientation gains side and is reduced below
    ''' 360, e.g. 270 + 180 = 450 becomes 90. The move uses the document's current unit, the same
    ''' unit epcbUnitCurrent reads.
    ''' </summary>
    Public Sub do_final_move(ByVal x As Double, y As Double, ByVal comp As MGCPCB.Component, ByVal ic As MGCPCB.Component, ByVal side As Integer)
        Dim pt As Double()
        pt = get_rotated_coordinate(x, y, side)
        x = pt(0) + ic.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        y = pt(1) + ic.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)

        Dim orientation As Integer
        orientation = comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees)

        orientation = orientation + side
        Do While orientation >= 360
            orientation = orientation - 360
        Loop
        comp.Orientation(MGCPCB.EPcbAngleUnit.epcbAngleUnitDegrees) = orientation
        Debug.Print("final x,y: " & x & "," & y)
        comp.Move(x, y, PcbDocument.CurrentUnit)
    End Sub

    ''' <summary>
    ''' Returns half the shorter side of the placement outline's box, using the last outline in the
    ''' collection; the part needs at least one outline, or ex stays Nothing. A 40 by 100 outline
    ''' gives 20.
    ''' </summary>
    Public Function get_w2(ByVal comp As MGCPCB.Component) As Double
        Dim pol As MGCPCB.PlacementOutlines
        Dim po As MGCPCB.PlacementOutline
        Dim ex As MGCPCB.Extrema = Nothing
        pol = comp.PlacementOutlines
        For Each po In pol
            ex = po.Extrema
        Next
        Dim width As Double = ex.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ex.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim height As Double = ex.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - ex.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim width2 As Double

        If width > height Then
            width2 = height / 2
        Else
            width2 = width / 2
        End If
        Return width2
    End Function

    ''' <summary>
    ''' Returns half the longer side of the same outline box, e.g. 50 for a 40 by 100 outline.
    ''' </summary>
    Public Function get_w12(ByVal comp As MGCPCB.Component) As Double
        Dim pol As MGCPCB.PlacementOutlines
        Dim po As MGCPCB.PlacementOutline
        Dim ex As MGCPCB.Extrema = Nothing
        pol = comp.PlacementOutlines
        For Each po In pol
            ex = po.Extrema
        Next
        Dim width As Double = ex.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - ex.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim height As Double = ex.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - ex.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim width2 As Double

        If width > height Then
            width2 = width / 2
        Else
            width2 = height / 2
        End If
        Return width2
    End Function

    ''' <summary>
    ''' Picks the component edge nearest the pin by comparing its distances to the extrema's right,
    ''' top, left and bottom edges in that order, returning 0, 90, 180 or 270. Strict &lt; keeps the
    ''' earlier edge on a tie. For example, extrema of 0..100 by 0..50 with the pin at (95, 25) give
    ''' distances 5, 25, 95 and 25, so the result is 0.
    ''' </summary>
    Public Function get_pin_side(ByVal pin As MGCPCB.Pin) As Integer
        Dim p As New pt_loc
        p.x = pin.PositionX(MGCPCB.EPcbUnit.epcbUnitCurrent)
        p.y = pin.PositionY(MGCPCB.EPcbUnit.epcbUnitCurrent)
        Dim comp As MGCPCB.Component = pin.Component
        Dim side As Integer = 0
        Dim dist As Double
        dist = comp.Extrema.MaxX(MGCPCB.EPcbUnit.epcbUnitCurrent) - p.x
        If comp.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - p.y < dist Then
            dist = comp.Extrema.MaxY(MGCPCB.EPcbUnit.epcbUnitCurrent) - p.y
            side = 90
        End If
        If p.x - comp.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent) < dist Then
            dist = p.x - comp.Extrema.MinX(MGCPCB.EPcbUnit.epcbUnitCurrent)
            side = 180
        End If
        ' dist needs no update in this last branch because no further edge is compared.
        If p.y - comp.Extrema.MinY(MGCPCB.EPcbUnit.epcbUnitCurrent) < dist Then
            side = 270
        End If
        Return side
    End Function


    ''' <summary>
    ''' Runs the sheet-grouping stages in order after connecting to the design session. The board
    ''' works in mils for the duration, and the previous unit is restored only if every stage
    ''' returns normally. The status button shows red while working and green when done, with
    ''' DoEvents letting the form repaint each colour.
    ''' </summary>
    Public Sub group_by_sch_sheet()
        DX_Connect()
        ' proceed is set by DX_Connect; on failure the form closes and no stage runs.
        If proceed = False Then
            MsgBox("Unable to connect to the XDX Designer session.")
            Me.Close()
            Exit Sub
        End If
        cmd_status.BackColor = Color.DarkRed
        Application.DoEvents()
        Dim unit As Integer = PcbDocument.CurrentUnit
        PcbDocument.CurrentUnit = MGCPCB.EPcbUnit.epcbUnitMils
        load_lcomps()
        load_comps()
        Debug.Print("load_comps complete")
        load_sheet_groups()
        Debug.Print("load_sheet_groups complete.")
        find_largest_group_area()
        Debug.Print("find_largest_group_area complete")
        move_parts_into_groups()
        Debug.Print("move_parts_into_groups complete")
        lbl_status.Text = "Group Parts by Schematic Sheet is done."
        PcbDocument.CurrentUnit = unit
        cmd_status.BackColor = Color.DarkGreen
        Application.DoEvents()

    End Sub

End Class
