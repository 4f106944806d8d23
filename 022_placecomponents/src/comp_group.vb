' Groups a set of PCB components from the MGCPCB automation model and derives placement data for
' them: a bounding box over their placement outlines, the mean of their origins, a majority side,
' the distinct net names on their pins and an orientation angle weighted by pin positions.
' set_values needs comps to be set first; it fills every geometry property and then calls
' get_group_orientation with the center it has just computed. The netline methods read
' crossing_net and Refs, which the caller must set beforehand. They look up that net in the open
' document and build lines that start at a group pin and end at another component's pin or at a
' trace endpoint. ClearMotionGraphics removes motion graphics drawn under a shared tag.
Imports MGCPCB
Public Class comp_group
    Property comps As Components
    Property CenterX As Double
    Property CenterY As Double
    Property MinX As Double
    Property MinY As Double
    Property MaxX As Double
    Property MaxY As Double
    Property CenterSum As Double
    Property GroupName As String
    Property Width As Double
    Property Height As Double
    Property Nets As List(Of String)
    Property crossing_net As String
    Property pin_netlines As List(Of mod_vector_operations.Line)
    Property trace_netlines As List(Of mod_vector_operations.Line)
    Property Refs As List(Of String)
    Property Side As Integer 'TOP = 1 BOT = 2
    Property orientation As Double
    ''' <summary>
    ''' Makes two passes over the placement outlines. The first runs only when GroupName is empty
    ''' and names the group after the component that owns the outline with the largest bounding-box
    ''' area. The second pass starts from fresh sentinels and computes the true group extents, so
    ''' the extents left by the first pass never leak into the result.
    ''' </summary>
    Sub set_values()
        ' SET NAME ========================================================
        Dim comp As Component
        Dim extrema As Extrema
        Dim pol As PlacementOutlines
        Dim poly As PlacementOutline
        Dim i, j, area As Double
        Dim pins As Pins
        Dim pin As Pin
        Dim top_total As Integer
        Dim bot_total As Integer
        Dim cxlist As New List(Of Double)
        Dim cylist As New List(Of Double)

        ' These sentinels are ±1e12, so the first outline always replaces them. If comps has no
        ' outlines, MinX and MaxX stay at their sentinels and Width ends at -2e12.
        MinX = 1000000000000.0
        MinY = 1000000000000.0
        MaxX = -1000000000000.0
        MaxY = -1000000000000.0

        ' Starting far below zero lets even a zero-area outline win the first comparison, so a
        ' name is picked whenever at least one outline exists.
        area = -1000000000000.0

        '================================================================================================================================
        Nets = New List(Of String)

        ' In Visual Basic a Nothing string compares equal to "", so an unset GroupName is also
        ' filled in here.
        If GroupName = "" Then
            For Each comp In comps
                pol = comp.PlacementOutlines
                For Each poly In pol
                    extrema = poly.Extrema
                    ' MINX
                    If extrema.MinX(EPcbUnit.epcbUnitCurrent) < MinX Then
                        MinX = extrema.MinX(EPcbUnit.epcbUnitCurrent)
                    End If
                    ' MINY
                    If extrema.MinY(EPcbUnit.epcbUnitCurrent) < MinY Then
                        MinY = extrema.MinY(EPcbUnit.epcbUnitCurrent)
                    End If
                    ' MAXX
                    If extrema.MaxX(EPcbUnit.epcbUnitCurrent) > MaxX Then
                        MaxX = extrema.MaxX(EPcbUnit.epcbUnitCurrent)
                    End If
                    ' MAXY
                    If extrema.MaxY(EPcbUnit.epcbUnitCurrent) > MaxY Then
                        MaxY = extrema.MaxY(EPcbUnit.epcbUnitCurrent)
                    End If

                    ' This is the area of one outline's own box, not the group's box. A 2 x 3
                    ' outline scores 6. The comparison below is strict, so on a tie the earlier
                    ' component keeps the name.
                    i = (extrema.MaxX(EPcbUnit.epcbUnitCurrent) - extrema.MinX(EPcbUnit.epcbUnitCurrent)) * (extrema.MaxY(EPcbUnit.epcbUnitCurrent) - extrema.MinY(EPcbUnit.epcbUnitCurrent))
                    If i > area Then
                        area = i
                        GroupName = comp.RefDes
                    End If
                Next
            Next

        End If
        ' GET MINX, MINY, MAXX, MAXY ========================================================
        MinX = 1000000000000.0
        MinY = 1000000000000.0
        MaxX = -1000000000000.0
        MaxY = -1000000000000.0

        area = -1000000000000.0

        For Each comp In comps
            pol = comp.PlacementOutlines
            For Each poly In pol
                extrema = poly.Extrema
                ' MINX
                If extrema.MinX(EPcbUnit.epcbUnitCurrent) < MinX Then
                    MinX = extrema.MinX(EPcbUnit.epcbUnitCurrent)
                End If
                ' MINY
                If extrema.MinY(EPcbUnit.epcbUnitCurrent) < MinY Then
                    MinY = extrema.MinY(EPcbUnit.epcbUnitCurrent)
                End If
                ' MAXX
                If extrema.MaxX(EPcbUnit.epcbUnitCurrent) > MaxX Then
                    MaxX = extrema.MaxX(EPcbUnit.epcbUnitCurrent)
                End If
                ' MAXY
                If extrema.MaxY(EPcbUnit.epcbUnitCurrent) > MaxY Then
                    MaxY = extrema.MaxY(EPcbUnit.epcbUnitCurrent)
                End If
            Next
        Next

        ' Width and Height are in the document's current units, the same units used for every
        ' other coordinate read in this class.
        Width = MaxX - MinX
        Height = MaxY - MinY
        '================================================================================================================================
        For Each comp In comps
            ' Pins with no net are skipped. Nets keeps each name once, in the order it is first
            ' seen across comps.
            pins = comp.Pins("*")
            For Each pin In pins
                If pin.Net Is Nothing Then Continue For
                If Nets.Contains(pin.Net.Name) = False Then Nets.Add(pin.Net.Name)
            Next

            ' Any side other than top is counted as bottom.
            If comp.Side = EPcbSide.epcbSideTop Then
                top_total = top_total + 1
            Else
                bot_total = bot_total + 1
            End If

            ' The center is the mean of the component origins, not the middle of the bounding box.
            ' Two components at x=0 and x=10 give CenterX 5 whatever their outline sizes.
            cxlist.Add(comp.PositionX(EPcbUnit.epcbUnitCurrent))
            cylist.Add(comp.PositionY(EPcbUnit.epcbUnitCurrent))
        Next

        CenterX = 0
        For Each i In cxlist
            j = i
            CenterX = CenterX + j
        Next
        ' With an empty comps the count is zero, and the Double division 0/0 yields NaN instead of
        ' throwing.
        CenterX = CenterX / cxlist.Count

        CenterY = 0
        For Each i In cylist
            j = i
            CenterY = CenterY + j
        Next
        CenterY = CenterY / cylist.Count

        ' Side uses 1 for top and 2 for bottom. The check below turns a tie into top: 2 top and 2
        ' bottom components give Side 1.
        If top_total > bot_total Then
            Side = 1
        Else
            Side = 2
        End If

        If top_total = bot_total Then
            Side = 1
        End If


        ' CenterSum is the plain sum of the two center coordinates.
        CenterSum = CenterX + CenterY
        orientation = get_group_orientation(CenterX, CenterY)

    End Sub
    ''' <summary>
    ''' Adds up the offset of every pin of every component from (cx, cy) and takes the angle of that
    ''' resultant vector. Pins at offsets (1,0) and (1,2) sum to (2,2). The angle is then passed
    ''' through round_to with 1 before it is returned.
    ''' </summary>
    Function get_group_orientation(cx As Double, cy As Double) As Double
        Dim orientation As Double
        Dim total As New mod_vector_operations.vector2 With {.X = 0, .Y = 0}
        Dim comp As Component
        Dim pin As Pin
        Dim pin1 As Pins

        For Each comp In comps
            pin1 = comp.Pins("*")
            For Each pin In pin1
                total.X = total.X + pin.PositionX(EPcbUnit.epcbUnitCurrent) - cx
                total.Y = total.Y + pin.PositionY(EPcbUnit.epcbUnitCurrent) - cy
            Next
        Next

        total.set_angle()
        orientation = total.AngleDegrees

        ' ROUND
        orientation = mod_public_items.round_to(orientation, 1)
        Return orientation
    End Function
    ''' <summary>
    ''' Walks every pin on the crossing net. A pin on component ref becomes last_pin, and a pin
    ''' whose component is listed in Refs becomes first_pin. Later matches overwrite earlier ones,
    ''' so the last match in net order wins. pin_netlines is recreated on each call, so it ends
    ''' empty when either pin is missing.
    ''' </summary>
    Sub set_pin_to_pin_net_lines(ref As String)
        Dim net As Net
        Dim line As mod_vector_operations.Line
        Dim pins As Pins
        Dim pin1 As Pin
        Dim netnames As New ArrayList
        Dim first_pin As Pin
        Dim last_pin As Pin
        Dim refdes As String
        Dim linelist As New List(Of mod_vector_operations.Line)
        linelist = New List(Of mod_vector_operations.Line)
        pin_netlines = New List(Of mod_vector_operations.Line)
        ' crossing_net must name a net that exists in the open document, because the result is
        ' used without a check.
        net = mod_Automation_Module.PcbDocument.FindNet(Me.crossing_net)
        ' LOOP THROUGH PINS
        pins = net.Pins(EPcbSelectionType.epcbSelectAll)
        ' PINS ON THE OTHER GROUP
        For Each pin1 In pins
            If pin1.Component.RefDes = ref Then
                last_pin = pin1
            End If

            refdes = pin1.Component.RefDes

            If Refs.Contains(refdes) Then first_pin = pin1

        Next

        ' A line is stored only when both ends were found. It runs from the group's pin to the pin
        ' on ref.
        If last_pin IsNot Nothing And first_pin IsNot Nothing Then
            ' DRAW LINE
            line = New mod_vector_operations.Line(first_pin.PositionX(EPcbUnit.epcbUnitCurrent), first_pin.PositionY(EPcbUnit.epcbUnitCurrent), last_pin.PositionX(EPcbUnit.epcbUnitCurrent), last_pin.PositionY(EPcbUnit.epcbUnitCurrent))
            line.update_vector()
            line.set_x2y2()
            pin_netlines.Add(line)
        End If

    End Sub
    ''' <summary>
    ''' Sets trace_netlines to Nothing up front and creates the list only when a line is built. For
    ''' each unconnected from-to on the crossing net, every trace segment endpoint on the net is
    ''' compared to the from and to points. The last exact match becomes the target of a single line
    ''' drawn from the group's pin.
    ''' </summary>
    Sub set_trace_to_pin_netlines(common_ref As String)
        Dim net As Net
        Dim line As mod_vector_operations.Line
        Dim pins As Pins
        Dim pin1 As Pin
        Dim netnames As New ArrayList
        Dim first_pin As Pin
        Dim last_pin As Pin
        Dim refdes As String
        Dim linelist As New List(Of mod_vector_operations.Line)
        linelist = New List(Of mod_vector_operations.Line)
        trace_netlines = Nothing
        net = mod_Automation_Module.PcbDocument.FindNet(Me.crossing_net)
        ' LOOP THROUGH PINS
        pins = net.Pins(EPcbSelectionType.epcbSelectAll)
        ' PINS ON THE OTHER GROUP
        For Each pin1 In pins
            refdes = pin1.Component.RefDes
            If refdes = common_ref Then
                last_pin = pin1
            End If
            If Refs.Contains(refdes) Then first_pin = pin1

        Next

        If first_pin IsNot Nothing Then
            Dim l1x As Double
            Dim l1y As Double
            Dim tx As Double = 0.0
            Dim ty As Double = 0.0
            l1x = first_pin.PositionX(EPcbUnit.epcbUnitCurrent)
            l1y = first_pin.PositionY(EPcbUnit.epcbUnitCurrent)

            Dim fx As Double
            Dim fy As Double
            Dim tox As Double
            Dim toy As Double


            ' Only unconnected from-tos are read, so their end points are the places where routing
            ' stops short.
            Dim fts As FromTos = net.FromTos(EPcbSelectionType.epcbSelectAll, EPcbFromToType.epcbFromToUnconnected)
            For Each ft As FromTo In fts
                fx = ft.FromX(EPcbUnit.epcbUnitCurrent)
                fy = ft.FromY(EPcbUnit.epcbUnitCurrent)
                tox = ft.ToX(EPcbUnit.epcbUnitCurrent)
                toy = ft.ToY(EPcbUnit.epcbUnitCurrent)

                Dim trs As Traces = net.Traces(EPcbSelectionType.epcbSelectAll, 0)
                For Each tr As Trace In trs
                    Dim segs As TraceSegments = tr.Segments(EPcbSelectionType.epcbSelectAll)
                    For Each seg As TraceSegment In segs
                        ' Matching uses exact Double equality. The to checks come after the from
                        ' checks, so a segment that touches both points leaves the target at the
                        ' to point.
                        If seg.Point1X(EPcbUnit.epcbUnitCurrent) = fx And seg.Point1Y(EPcbUnit.epcbUnitCurrent) = fy Then
                            tx = fx
                            ty = fy
                        End If
                        If seg.Point2X(EPcbUnit.epcbUnitCurrent) = fx And seg.Point2Y(EPcbUnit.epcbUnitCurrent) = fy Then
                            tx = fx
                            ty = fy
                        End If

                        If seg.Point1X(EPcbUnit.epcbUnitCurrent) = tox And seg.Point1Y(EPcbUnit.epcbUnitCurrent) = toy Then
                            tx = tox
                            ty = toy
                        End If
                        If seg.Point2X(EPcbUnit.epcbUnitCurrent) = tox And seg.Point2Y(EPcbUnit.epcbUnitCurrent) = toy Then
                            tx = tox
                            ty = toy
                        End If

                    Next
                Next
            Next

            ' An unchanged (0,0) is read as no match. A genuine match at the origin therefore also
            ' produces no line, and trace_netlines stays Nothing.
            If tx = 0 And ty = 0 Then
                Exit Sub
            End If

            line = New mod_vector_operations.Line(l1x, l1y, tx, ty)
            trace_netlines = New List(Of mod_vector_operations.Line)
            trace_netlines.Add(line)
        End If

    End Sub
    ''' <summary>
    ''' Collects the traces and vias connected to the common_ref pin into the shared dictionaries in
    ''' mod_public_items. It then draws one line from the group's pin to the nearest segment
    ''' endpoint among the collected traces.
    ''' </summary>
    Sub set_trace_to_pin_netlines_old(common_ref As String)
        Dim net As Net
        Dim line As mod_vector_operations.Line
        Dim pins As Pins
        Dim pin1 As Pin
        Dim netnames As New ArrayList
        Dim first_pin As Pin
        Dim last_pin As Pin
        Dim refdes As String
        Dim linelist As New List(Of mod_vector_operations.Line)
        linelist = New List(Of mod_vector_operations.Line)
        net = mod_Automation_Module.PcbDocument.FindNet(Me.crossing_net)
        ' LOOP THROUGH PINS
        pins = net.Pins(EPcbSelectionType.epcbSelectAll)
        ' PINS ON THE OTHER GROUP
        For Each pin1 In pins
            refdes = pin1.Component.RefDes
            If refdes = common_ref Then
                last_pin = pin1
            End If
            If Refs.Contains(refdes) Then first_pin = pin1

        Next

        If last_pin IsNot Nothing And first_pin IsNot Nothing Then
            ' The dictionaries are recreated on each call and keyed by UniqueId as a string, so an
            ' object already collected is not followed twice.
            mod_public_items.connected_traces = New Dictionary(Of String, Trace)()
            mod_public_items.connected_vias = New Dictionary(Of String, Via)()

            Dim obj
            For Each obj In last_pin.ConnectedObjects
                Try
                    ' The type properties are read late-bound on an untyped object. Any failure is
                    ' caught and ignored, so each object is tried as a trace and then as a via,
                    ' and objects matching neither are skipped.
                    If obj.type2 = 20 Then ' trace
                        Dim tr As Trace = DirectCast(obj, Trace)
                        If Not mod_public_items.connected_traces.ContainsKey(CStr(tr.UniqueId)) Then 'starting trace
                            mod_public_items.connected_traces.Add(CStr(tr.UniqueId), tr)
                            Dim via_temp As Via = Nothing
                            mod_public_items.get_connected_traces(tr, via_temp)
                        End If

                    End If
                Catch ex As Exception
                End Try

                Try
                    If obj.type = 2 Then ' via
                        Dim v As Via = DirectCast(obj, Via)
                        If Not mod_public_items.connected_vias.ContainsKey(CStr(v.UniqueId)) Then
                            mod_public_items.connected_vias.Add(CStr(v.UniqueId), v)
                            Dim tr As Trace = Nothing
                            mod_public_items.get_connected_traces(tr, v)
                        End If
                    End If
                Catch ex3 As Exception
                End Try
            Next

            ' RETURN NOTHING
            If mod_public_items.connected_traces.Count = 0 Then
                Me.trace_netlines = Nothing
                Exit Sub
            End If

            Dim trace_list As New List(Of Trace)
            trace_list.Clear()
            For Each item As KeyValuePair(Of String, Trace) In mod_public_items.connected_traces
                trace_list.Add(item.Value)
            Next

            Dim p1 As mod_vector_operations.Point2D

            ' Each segment contributes whichever of its two endpoints lies closer to the group
            ' pin, and the closest one overall is kept. Endpoints at distances 5 and 3 give 3; a
            ' later segment at 2 would replace it.
            Dim minl As Double = 1000000000000.0
            Dim linpt As mod_vector_operations.Point2D = Nothing

            For Each tr As Trace In trace_list
                Dim segs As TraceSegments = tr.Segments(EPcbSelectionType.epcbSelectAll)
                For Each seg As TraceSegment In segs
                    p1 = New mod_vector_operations.Point2D(seg.Point1X(EPcbUnit.epcbUnitCurrent), seg.Point1Y(EPcbUnit.epcbUnitCurrent))
                    Dim p2 As New mod_vector_operations.Point2D(seg.Point2X(EPcbUnit.epcbUnitCurrent), seg.Point2Y(EPcbUnit.epcbUnitCurrent))

                    Dim length As Double = mod_vector_operations.get_distance(p1.X, p1.Y, first_pin.PositionX(EPcbUnit.epcbUnitCurrent), first_pin.PositionY(EPcbUnit.epcbUnitCurrent))
                    Dim length2 As Double = mod_vector_operations.get_distance(p2.X, p2.Y, first_pin.PositionX(EPcbUnit.epcbUnitCurrent), first_pin.PositionY(EPcbUnit.epcbUnitCurrent))
                    If length2 < length Then
                        length = length2
                        p1 = p2
                    End If

                    If length < minl Then
                        minl = length
                        linpt = p1
                    End If

                Next
            Next

            ' DRAW LINE
            line = New mod_vector_operations.Line(first_pin.PositionX(EPcbUnit.epcbUnitCurrent), first_pin.PositionY(EPcbUnit.epcbUnitCurrent), linpt.X, linpt.Y)
            trace_netlines = New List(Of mod_vector_operations.Line)
            trace_netlines.Add(line)
        End If

    End Sub
    ''' <summary>
    ''' Deletes only the motion graphics drawn under the tag held in mod_public_items.tagmotion in
    ''' the active view.
    ''' </summary>
    Sub ClearMotionGraphics()
        mod_Automation_Module.PcbDocument.ActiveView.MotionGfxDeleteByTag(mod_public_items.tagmotion)
    End Sub
End Class
