' Holds the shared settings and selections for outlining board objects, plus the geometry helpers
' behind them. make_shape_from_objects and make_shape_from_pins load the selected copper, text and
' paste items into a freshly emptied mask on mskeng. do_the_magic or do_the_magic_2 then grow that
' mask in steps, merging it with itself after each step, and shrink it back by the same total so
' neighbouring items fuse into one hugging outline. Each resulting shape is read back as a 3-by-N
' points array, thinned by check_pointsarray and, in chamfered mode, stripped of arc centres by
' convert_ptary_to_chamfers. In these arrays row 0 is X, row 1 is Y, and row 2 is 0 for a plain
' vertex or a signed radius for the centre of an arc between its neighbours. doc, mskeng and
' ovs_factor must be ready before a build, and the grid helpers need bo_minx, bo_miny, bd_idx_size
' and the division counts filled in first.
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports MGCPCB

Partial Module mod_public_items

#Region "public variables"
    Public StartLayer As Integer
    Public end_lyr As Integer
    Public info_text As String
    Public old_info_text As String
    ''' <summary>
    ''' Mask engine instance; both builders delete all of its masks and add a fresh one before
    ''' loading geometry, so each build starts from an empty mask collection.
    ''' </summary>
    Public mskeng As MaskEngine
    Public Mask As Mask
    Public mskout As Mask
    Public TempMask As Mask
    ''' <summary>
    ''' Set to Nothing at the end of do_the_magic.
    ''' </summary>
    Public Shapes As Shapes
    Public shpsout As Shapes
    Public TempShapes As Shapes
    ''' <summary>
    ''' Loop variable for walking the result shapes in do_the_magic and make_shape_from_pins; once
    ''' those loops end it still refers to the last shape visited.
    ''' </summary>
    Public CurrentShape As Shape
    Public TempShape As Shape
    ''' <summary>
    ''' Shortest arc or segment length that check_pointsarray keeps. It is reset on every call from
    ''' the document's current unit, so a value stored here beforehand does not last.
    ''' </summary>
    Public min_dist As Double
    ''' <summary>
    ''' Multiplier on the number of grow steps: each pass uses 2 * pad_hug_coefficient steps, so
    ''' larger values bridge wider gaps. do_the_magic_2 sets it from the form's track bar divided by
    ''' 100 and floored.
    ''' </summary>
    Public pad_hug_coefficient As Integer
    ''' <summary>
    ''' 0 square, 1 round, 2 chamfered, 3 square-then-round, as chosen by evaluate_corner_mode from
    ''' the form's radio buttons.
    ''' </summary>
    Public corner_mode As Integer
    ''' <summary>
    ''' Stays True only while square-round mode is selected; in that mode it adds an extra rounding
    ''' pass in do_the_magic.
    ''' </summary>
    Public round_again As Boolean
    Public sm_top As Boolean
    Public sm_bottom As Boolean
    ''' <summary>
    ''' The selected_* collections record the selections that make_shape_from_objects read, one per
    ''' object type; make_shape_from_pins does not set them.
    ''' </summary>
    Public selected_pins As Pins
    Public selected_traces As Traces
    Public selected_vias As Vias
    Public selected_contours As Contours
    Public selected_planes As PlaneShapes
    Public selected_cshapes As ConductiveAreas
    Public selected_teardrops As Teardrops
    Public selected_tracedrops As Tracedrops
    Public selected_fgs As FabricationLayerGfxs

    Public keep_selection As Boolean

    ''' <summary>
    ''' Maps a grid cell number to a list that starts with the cell itself, followed by its
    ''' neighbours; get_index_neighbors rebuilds it from scratch.
    ''' </summary>
    Public idx_neighbors As New Dictionary(Of Integer, List(Of Integer))
    Public pin_idx As New Dictionary(Of Long, Long)
    Public pinids As New Dictionary(Of Long, Pin)
    Public pin_ptarys As New Dictionary(Of Long, Object)
    Public pin_groups As New Dictionary(Of Integer, pin_group)
    Public parts_to_exclude As New List(Of String)
    Public bury_pins As Boolean
    Public tagMotion As Integer = -1
    Public tagmotion0 As Integer = 1
    ''' <summary>
    ''' area1 receives the value the mask returns for the current unit, printed as its area, at
    ''' several points while make_shape_from_objects loads shapes; the last reading is taken before
    ''' oversizing.
    ''' </summary>
    Public area1, area2 As Double
    Public select_planes As Boolean
    Public fixlock As Integer
    Public shapes_routing_keepouts As Boolean
    Public select_entire_net As Boolean
    Public chamfer_percent As Double
    Public chamfer_amount As Double
    Public shape_width As Double
    Public p_array As Object
    Public polygon As PlaneShape
    ''' <summary>
    ''' Side length of one square cell of the grid used by get_component_index; coordinates are
    ''' divided by it.
    ''' </summary>
    Public bd_idx_size As Double
    ''' <summary>
    ''' XDivisions is the number of columns and YDivisions the number of rows in that grid; cells
    ''' are numbered 1 to XDivisions * YDivisions.
    ''' </summary>
    Public XDivisions, YDivisions, idx_divisions As Integer
    ''' <summary>
    ''' bo_minx and bo_miny are the grid's lower-left origin. ovs_factor is the size of one grow
    ''' step in the oversize passes, and their shrink steps are half of it.
    ''' </summary>
    Public bo_minx, bo_miny, bo_maxx, bo_maxy, ovs_factor As Double
    ''' <summary>
    ''' oversize is an extra final growth taken from the oversize text box; it is applied only when
    ''' greater than zero.
    ''' </summary>
    Public oversize, conductive_area_clearance As Double
    Public oversize_value_unit, conductive_area_clearance_unit As String
    ''' <summary>
    ''' 1 grows in many small steps, 2 grows by the full amount in one step; any other value skips
    ''' all oversizing in do_the_magic.
    ''' </summary>
    Public oversize_mode As Integer
    Public bad_entry_counter As Integer
    Public chamfer_dist As Double
    Public net_name As String
    Public clickmode As Integer
    Public do_entire_loop As Boolean
#End Region

    ''' <summary>
    ''' Removes segments and arcs shorter than min_dist from a closed points array and returns a new
    ''' 3-by-N array. The points are copied into a list so they can be deleted in place. Every
    ''' deletion restarts the scan from the first point, because removing a point changes which
    ''' lengths must be checked. Deletions at the end of the outline take the points before the
    ''' closing point, so the closing point itself stays in place.
    ''' </summary>
    Public Function check_pointsarray(ptary As Object) As Object
        Dim k, m, n, layer2, layer1, i, j As Integer

        Dim cp(2) As Double
        Dim np(2) As Double
        Dim pt_ary(2) As Double
        Dim const_z_ary As New ArrayList

        Dim firstX, firstY, lastX, lastY As Double
        n = UBound(ptary, 2)

        ' The same threshold written in each unit: 0.63 mils, 0.00063 inch, 0.016 mm and 16
        ' microns are about the same length.
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                min_dist = 0.63
            Case EPcbUnit.epcbUnitInch
                min_dist = 0.00063
            Case EPcbUnit.epcbUnitMM
                min_dist = 0.016
            Case EPcbUnit.epcbUnitUM
                min_dist = 16
        End Select
        Dim pt As Point3D
        Dim xx, yy, cz As Double
        m = UBound(ptary, 2)
        ' Copy the columns into the list; Z stays with each point so arc centres can be recognised
        ' below.
        For k = 0 To m
            xx = ptary(0, k)
            yy = ptary(1, k)
            cz = ptary(2, k)
            pt = New Point3D(xx, yy, cz)
            const_z_ary.Add(pt)
        Next
CHECK_DISTANCE:
        k = 0
        ' A nonzero Z on the next point marks it as an arc centre whose radius is Z, with the arc
        ' running from point k to point k+2; a zero Z means a straight segment from k to k+1.
        Do While k < const_z_ary.Count - 1
            If const_z_ary(1 + k).Z <> 0 Then
                ' The arc length comes from calculate_arc_length. Point k+2 must exist, so an arc
                ' centre is expected never to be the last point.
                Dim d As Double = calculate_arc_length(const_z_ary(k), const_z_ary(1 + k), const_z_ary(2 + k))
                If d < min_dist Then
                    ' When the short arc is the final one, its start point and centre are dropped
                    ' instead, so the closing end point survives and the previous vertex connects
                    ' straight to it.
                    If k = const_z_ary.Count - 3 Then
                        const_z_ary.RemoveAt(k + 1)
                        const_z_ary.RemoveAt(k)
                        Exit Do
                    End If
                    ' Remove the far end first and the centre second, so the lower index still
                    ' points at the right item when it is removed.
                    const_z_ary.RemoveAt(2 + k)
                    const_z_ary.RemoveAt(1 + k)
                    GoTo CHECK_DISTANCE
                End If
                ' The arc is long enough, so skip past its centre to the arc's end point.
                k += 2
            Else
                ' Straight segment from point k to k+1. In mils, for example, (0,0) to (0.5,0) is
                ' 0.5, below 0.63, so (0.5,0) is removed and the scan restarts.
                Dim d As Double = get_distance(const_z_ary(k).X, const_z_ary(k).Y, const_z_ary(k + 1).X, const_z_ary(k + 1).Y)
                If d < min_dist Then
                    ' On the final segment the point before the closing one is removed, so the
                    ' closing point stays.
                    If k = const_z_ary.Count - 2 Then
                        const_z_ary.RemoveAt(k)
                        Exit Do
                    End If
                    const_z_ary.RemoveAt(1 + k)
                    GoTo CHECK_DISTANCE
                End If
                k += 1
            End If
        Loop

        'make sure these two points are identical
        If const_z_ary(0).X = const_z_ary(const_z_ary.Count - 1).X And _
            const_z_ary(0).Y = const_z_ary(const_z_ary.Count - 1).Y Then
        Else
            ' A mismatch is only reported to the debug output; the array is still rebuilt and
            ' returned.
            Debug.Print("Endpoints do not match at " & const_z_ary(0).X & "," & const_z_ary(0).Y)
        End If

        ' Rebuild a 3-by-Count Object array in the layout that the mask and layout calls use.
        ptary = New Object(2, const_z_ary.Count - 1) {}
        For i = 0 To const_z_ary.Count - 1
            ptary(0, i) = const_z_ary(i).X
            ptary(1, i) = const_z_ary(i).Y
            ptary(2, i) = const_z_ary(i).Z
        Next

        Return ptary
    End Function

    ''' <summary>
    ''' Straight-line distance between two points; for (0,0) and (3,4) it returns 5.
    ''' </summary>
    Public Function get_distance(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim dx As Double
        dx = Math.Abs(x2 - x1)

        Dim dy As Double
        dy = Math.Abs(y2 - y1)

        Dim d As Double
        d = Math.Pow((Math.Pow(dx, 2) + Math.Pow(dy, 2)), 0.5)

        Return d
    End Function
    ''' <summary>
    ''' Converts a length between mils, inches, millimetres and microns using 1 inch = 1000 mils =
    ''' 25.4 mm. For example, 10 mils to mm gives 0.254. A unit code outside these four, on either
    ''' side, leaves the result at 0.
    ''' </summary>
    Public Function convert_units(old_unit As Integer, new_unit As Integer, value As Double) As Double
        Dim return_value As Double

        Debug.Print("old_unit is " & old_unit & " and new_unit is " & new_unit & " and value is " & value)

        Select Case old_unit
            Case EPcbUnit.epcbUnitMils
                Select Case new_unit
                    Case EPcbUnit.epcbUnitMils
                        return_value = value
                    Case EPcbUnit.epcbUnitInch
                        return_value = value / 1000
                    Case EPcbUnit.epcbUnitMM
                        return_value = value * 0.0254
                    Case EPcbUnit.epcbUnitUM
                        return_value = value * 25.4
                End Select
            Case EPcbUnit.epcbUnitInch
                Select Case new_unit
                    Case EPcbUnit.epcbUnitMils
                        return_value = value * 1000
                    Case EPcbUnit.epcbUnitInch
                        return_value = value
                    Case EPcbUnit.epcbUnitMM
                        return_value = value * 25.4
                    Case EPcbUnit.epcbUnitUM
                        return_value = value * 25400
                End Select
            Case EPcbUnit.epcbUnitMM
                Select Case new_unit
                    Case EPcbUnit.epcbUnitMils
                        return_value = value * 39.3700787401575
                    Case EPcbUnit.epcbUnitInch
                        return_value = value * 0.0393700787401575
                    Case EPcbUnit.epcbUnitMM
                        return_value = value
                    Case EPcbUnit.epcbUnitUM
                        return_value = value * 1000
                End Select
            Case EPcbUnit.epcbUnitUM
                Select Case new_unit
                    Case EPcbUnit.epcbUnitMils
                        return_value = value * 0.0393700787401575
                    Case EPcbUnit.epcbUnitInch
                        return_value = value * 0.0000393700787401575
                    Case EPcbUnit.epcbUnitMM
                        return_value = value / 1000
                    Case EPcbUnit.epcbUnitUM
                        return_value = value
                End Select
        End Select

        ' Rounding is applied after the conversion and depends only on the target unit: mils and
        ' microns to whole numbers, inches to 3 decimals, millimetres to 2. So 0.254 mm is
        ' returned as 0.25, and 0.25 mm converted to mils is 9.84, returned as 10.
        Select Case new_unit
            Case EPcbUnit.epcbUnitMils
                return_value = Math.Round(return_value, 0)
            Case EPcbUnit.epcbUnitInch
                return_value = Math.Round(return_value, 3)
            Case EPcbUnit.epcbUnitMM
                return_value = Math.Round(return_value, 2)
            Case EPcbUnit.epcbUnitUM
                return_value = Math.Round(return_value, 0)
        End Select
        Debug.Print("returning " & return_value)
        Return return_value
    End Function

    ''' <summary>
    ''' Length of the arc whose centre is pt2, with radius pt2.Z, running from pt1 to pt3. The
    ''' angles of pt1 and pt3 as seen from the centre give the swept angle, and the sign of the
    ''' radius chooses the direction of the sweep. With centre (0,0), pt1 (1,0) and pt3 (0,1), a
    ''' radius of -1 sweeps 90 degrees and returns about 1.571, while +1 sweeps the other way
    ''' through 270 degrees and returns about 4.712.
    ''' </summary>
    Public Function calculate_arc_length(pt1 As Point3D, pt2 As Point3D, pt3 As Point3D) As Double
        Dim ret As Double
        Dim x1 As Double = pt1.X
        Dim y1 As Double = pt1.Y
        Dim x2 As Double = pt2.X
        Dim y2 As Double = pt2.Y
        Dim x3 As Double = pt3.X
        Dim y3 As Double = pt3.Y
        Dim r As Double

        ' get_angle returns radians, so both angles are turned back into degrees to work in the 0
        ' to 360 range.
        Dim start_ang As Double = get_angle(x2, y2, x1, y1)
        start_ang = start_ang * 180 / Math.PI

        Dim end_ang As Double = get_angle(x2, y2, x3, y3)
        end_ang = end_ang * 180 / Math.PI

        r = pt2.Z 'this is actually radius in this context
        ' Negative radius: the sweep is measured with increasing angle from start to end. An end
        ' angle of 0 is treated as 360, so a start of 270 and an end on the positive X axis give
        ' 90 rather than a negative value.
        If r < 0 Then
            If end_ang = 0 Then
                end_ang = 360
            End If
            If start_ang = 360 Then
                start_ang = 0
            End If
            If end_ang > start_ang Then
                end_ang = end_ang - start_ang
            Else
                end_ang = 360 - (start_ang - end_ang)
            End If
        Else
            If start_ang = 0 Then
                start_ang = 360
            End If
            If end_ang = 360 Then
                end_ang = 0
            End If
            end_ang = end_ang - start_ang
            If end_ang > 0 Then
                end_ang -= 360
            End If
        End If

        ' The fraction may be negative; Math.Abs below makes the length positive either way.
        Dim fraction_of_circ As Double = end_ang / 360

        Dim circ As Double = Math.Abs(r) * 2 * Math.PI
        ret = Math.Abs(circ * fraction_of_circ)

        Return ret
    End Function


    ''' <summary>
    ''' Direction of the line from (x1,y1) to (x2,y2), measured anticlockwise from the positive X
    ''' axis and returned in radians from 0 up to 2 pi. Axis-aligned directions are set directly,
    ''' and the rest use Atan of the absolute slope within each quadrant, so there is no division by
    ''' zero. While it runs, angleRadians holds degrees and is converted only at the end; (0,0) to
    ''' (-1,1) is quadrant 2, 180 - 45 = 135 degrees, returned as about 2.356. Identical points give
    ''' 0.
    ''' </summary>
    Public Function get_angle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim dx, dy, angleRadians As Double
        Dim c As Integer
        dx = x2 - x1
        dy = y2 - y1
        If dx = 0 And dy > 0 Then
            angleRadians = 90
        ElseIf dx = 0 And dy < 0 Then
            angleRadians = 270
        ElseIf dx > 0 And dy = 0 Then
            angleRadians = 0
        ElseIf dx < 0 And dy = 0 Then
            angleRadians = 180
        Else

            c = 0
            If dx > 0 And dy > 0 Then c = 1 'quad1
            If dx < 0 And dy > 0 Then c = 2 'quad2
            If dx < 0 And dy < 0 Then c = 3 'quad3
            If dx > 0 And dy < 0 Then c = 4 'quad4

            Select Case c
                Case 1 'quad1
                    angleRadians = ((Math.Atan((y2 - y1) / (x2 - x1))) * (180 / Math.PI))
                Case 2
                    angleRadians = (180 - ((Math.Atan((y2 - y1) / (x1 - x2))) * (180 / Math.PI)))
                Case 3
                    angleRadians = (180 + ((Math.Atan((y1 - y2) / (x1 - x2))) * (180 / Math.PI)))
                Case 4
                    angleRadians = (360 - ((Math.Atan((y1 - y2) / (x2 - x1))) * (180 / Math.PI)))
            End Select
        End If
        angleRadians = ((Math.PI) * angleRadians) / 180
        Return (angleRadians)
    End Function
    ''' <summary>
    ''' Adds the user layer only when no layer of that name is found, so repeated calls add it once.
    ''' </summary>
    Public Sub CreateUserLayer(UserLayerName As String)
        If doc.FindUserLayer(UserLayerName) Is Nothing Then doc.SetupParameter.PutUserLayer(UserLayerName)
    End Sub

    ''' <summary>
    ''' Deletes every graphic and text on the named user layer. Both collections are fetched first,
    ''' then deleted inside one transaction with DRC off; if the transaction does not start, nothing
    ''' is deleted.
    ''' </summary>
    Public Sub clear_user_layer(userlayername As String)
        Dim ugfxs As UserLayerGfxs
        ugfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, userlayername, True)
        Dim utxts As UserLayerTexts
        utxts = doc.UserLayerTexts(EPcbSelectionType.epcbSelectAll, userlayername, True)

        If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
            ugfxs.Delete()
            utxts.Delete()
            doc.TransactionEnd(True)
        End If
    End Sub

    ''' <summary>
    ''' Returns a closed five-point rectangle around the pin's pad on the given layer, aligned with
    ''' the component rather than the board axes. The first geometry of the first pad on that layer
    ''' is moved to the pin origin and rotated by minus the component orientation so its edges line
    ''' up with the axes. It is then boxed by its extrema, and the box is rotated and moved back. A
    ''' circular pad skips all this and gets the square from get_square_from_circle.
    ''' </summary>
    Public Function get_pad_rectangle(pin As Pin, layer As Integer) As Object
        Dim msg, shapename As String
        Dim uplim As Double
        Dim geom As Geometry
        Dim ptary As Object
        Dim ptary2(2, 4) As Object
        Dim dim1, dim2 As Double
        Dim ppads As Pads
        Dim ppad As Pad
        Dim comp As Component
        Dim total_qty As Integer
        Dim i, j, k As Integer
        Dim cum_angle, orig_angle, pin_x, pin_y As Double
        Dim dx, dy As Double

        comp = pin.Component
        ' Orientation in degrees. get_rotated_coordinate takes its angle as an Integer, so
        ' fractional orientations reach it rounded to whole degrees.
        orig_angle = comp.Orientation(EPcbAngleUnit.epcbAngleUnitDegrees)

        pin_x = pin.PositionX(EPcbUnit.epcbUnitCurrent)
        pin_y = pin.PositionY(EPcbUnit.epcbUnitCurrent)

        ppads = pin.Pads(0, False)

        ' The inner loop exits on its first pass, leaving geom on the first geometry of the first
        ' pad on the layer.
        For Each ppad In ppads
            If ppad.Layer = layer Then
                For Each geom In ppad.Geometries
                    Exit For
                Next
                Exit For
            End If
        Next

        ptary = geom(EPcbUnit.epcbUnitCurrent)
        If geom.IsCircle = True Then
            ptary = get_square_from_circle(geom)
            Return ptary
        End If

        ' Work relative to the pin so the rotation below pivots about the pin position.
        For i = 0 To UBound(ptary, 2)
            ptary(0, i) -= pin_x
            ptary(1, i) -= pin_y
        Next

        ' Undo the component rotation: for a component at 30 degrees each point is turned by -30,
        ' so a pad drawn square to the component ends up square to the axes and its extrema give a
        ' tight box.
        For i = 0 To UBound(ptary, 2)
            Dim coord As Double()
            coord = get_rotated_coordinate(ptary(0, i), ptary(1, i), -orig_angle)
            ptary(0, i) = coord(0)
            ptary(1, i) = coord(1)
        Next


        ' Start the extrema far outside any coordinate so the first point sets all four.
        Dim minx, miny, maxx, maxy As Double
        minx = 1.0E+15
        miny = 1.0E+15
        maxx = -1.0E+15
        maxy = -1.0E+15

        For i = 0 To UBound(ptary, 2)
            If ptary(0, i) < minx Then
                minx = ptary(0, i)
            End If
            If ptary(0, i) > maxx Then
                maxx = ptary(0, i)
            End If
            If ptary(1, i) < miny Then
                miny = ptary(1, i)
            End If
            If ptary(1, i) > maxy Then
                maxy = ptary(1, i)
            End If
        Next

        ' Corners go lower-left, upper-left, upper-right, lower-right and back to lower-left, each
        ' with Z 0 for straight edges.
        ptary2(0, 0) = minx
        ptary2(1, 0) = miny
        ptary2(2, 0) = 0

        ptary2(0, 1) = minx
        ptary2(1, 1) = maxy
        ptary2(2, 1) = 0

        ptary2(0, 2) = maxx
        ptary2(1, 2) = maxy
        ptary2(2, 2) = 0

        ptary2(0, 3) = maxx
        ptary2(1, 3) = miny
        ptary2(2, 3) = 0

        ptary2(0, 4) = minx
        ptary2(1, 4) = miny
        ptary2(2, 4) = 0


        ' Rotate the box back by the orientation and then shift it to the pin, undoing the two
        ' earlier steps in reverse order.
        For i = 0 To UBound(ptary2, 2)
            Dim coord As Double()
            coord = get_rotated_coordinate(ptary2(0, i), ptary2(1, i), orig_angle)
            ptary2(0, i) = coord(0)
            ptary2(1, i) = coord(1)
        Next

        For i = 0 To UBound(ptary2, 2)
            ptary2(0, i) += pin_x
            ptary2(1, i) += pin_y
        Next

        Return ptary2
    End Function

    ''' <summary>
    ''' Closed five-point square that bounds a circle: centre (cx, cy) and radius r give corners
    ''' from (cx - r, cy - r) to (cx + r, cy + r), starting and ending at the lower-left corner.
    ''' </summary>
    Public Function get_square_from_circle(geom As Geometry) As Object(,)
        Dim ptary2(2, 4) As Object
        Dim cx As Double = geom.CircleX(EPcbUnit.epcbUnitCurrent)
        Dim cy As Double = geom.CircleY(EPcbUnit.epcbUnitCurrent)
        Dim r As Double = geom.CircleR(EPcbUnit.epcbUnitCurrent)

        ptary2(0, 0) = cx - r
        ptary2(1, 0) = cy - r
        ptary2(2, 0) = 0

        ptary2(0, 1) = cx + r
        ptary2(1, 1) = cy - r
        ptary2(2, 1) = 0

        ptary2(0, 2) = cx + r
        ptary2(1, 2) = cy + r
        ptary2(2, 2) = 0

        ptary2(0, 3) = cx - r
        ptary2(1, 3) = cy + r
        ptary2(2, 3) = 0

        ptary2(0, 4) = cx - r
        ptary2(1, 4) = cy - r
        ptary2(2, 4) = 0

        Return ptary2
    End Function

    ''' <summary>
    ''' Square around a via pad geometry. The second point of the geometry's array is read as a
    ''' circle centre with its radius in Z, the same centre-and-radius layout that arcs use in these
    ''' points arrays. A centre of (10, 20) with radius 5 gives a box from (5, 15) to (15, 25),
    ''' returned as a closed five-point array.
    ''' </summary>
    Public Function get_via_rectangle(geom As Geometry) As Object
        Dim ptary As Object
        Dim ptary2(2, 4) As Object
        Dim dim1, dim2 As Double
        ptary = geom(EPcbUnit.epcbUnitCurrent)

        dim1 = ptary(0, 1)
        dim2 = ptary(1, 1)
        Dim d3 As Double = ptary(2, 1)
        Dim minx, miny, maxx, maxy As Double
        minx = dim1 - d3
        miny = dim2 - d3
        maxx = dim1 + d3
        maxy = dim2 + d3

        ptary2(0, 0) = minx
        ptary2(1, 0) = miny
        ptary2(2, 0) = 0

        ptary2(0, 1) = minx
        ptary2(1, 1) = maxy
        ptary2(2, 1) = 0

        ptary2(0, 2) = maxx
        ptary2(1, 2) = maxy
        ptary2(2, 2) = 0

        ptary2(0, 3) = maxx
        ptary2(1, 3) = miny
        ptary2(2, 3) = 0

        ptary2(0, 4) = minx
        ptary2(1, 4) = miny
        ptary2(2, 4) = 0

        Return ptary2
    End Function
    ''' <summary>
    ''' Rotates (x, y) about the origin by r degrees, anticlockwise for positive r, using the
    ''' standard rotation matrix; (1, 0) turned by 90 gives about (0, 1). Returns a two-element
    ''' array of X then Y.
    ''' </summary>
    Public Function get_rotated_coordinate(x As Double, y As Double, r As Integer) As Double()
        Dim xnew, ynew As Double
        Dim pivot_ang As Double 'in radians
        pivot_ang = r * Math.PI / 180

        xnew = (x * Math.Cos(pivot_ang)) - (y * Math.Sin(pivot_ang))
        ynew = (x * Math.Sin(pivot_ang)) + (y * Math.Cos(pivot_ang))

        Dim ret(1) As Double
        ret(0) = xnew
        ret(1) = ynew

        Return ret
    End Function

    ''' <summary>
    ''' Draws a points array as one graphic on the ARX_SANDBOX user layer, creating the layer when
    ''' it is missing. The point count passed is the number of columns in the array.
    ''' </summary>
    Public Sub draw_ptary(ptary As Object)
        If ptary Is Nothing Then Exit Sub
        Dim pts As Integer
        Dim uly As UserLayer

        Dim doc = Automation_Module.doc

        uly = doc.FindUserLayer("ARX_SANDBOX")
        ' The loop looks the layer up before creating it, so it ends on the pass after the layer
        ' is created.
        While uly Is Nothing
            uly = doc.FindUserLayer("ARX_SANDBOX")
            CreateUserLayer("ARX_SANDBOX")
        End While

        pts = UBound(ptary, 2) + 1
        Dim ugfx As UserLayerGfx
        ugfx = doc.PutUserLayerGfx(uly, 0, pts, ptary, False)
    End Sub

    ''' <summary>
    ''' Same as draw_ptary, but on the a22 user layer.
    ''' </summary>
    Public Sub draw_ptary2(ptary As Object)
        If ptary Is Nothing Then Exit Sub
        Dim pts As Integer
        Dim uly As UserLayer

        Dim doc = Automation_Module.doc

        uly = doc.FindUserLayer("a22")
        While uly Is Nothing
            uly = doc.FindUserLayer("a22")
            CreateUserLayer("a22")
        End While

        pts = UBound(ptary, 2) + 1
        Dim ugfx As UserLayerGfx
        ugfx = doc.PutUserLayerGfx(uly, 0, pts, ptary, False)
    End Sub


    ''' <summary>
    ''' Writes each point of a points array to the debug output as X, Y and Z separated by tabs.
    ''' </summary>
    Public Sub print_pointsarray(ptary As Object)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Debug.Print(vbCrLf & "Pointsarray: ")

        For i = 0 To UBound(ptary, 2)
            Debug.Print(ptary(0, i) & vbTab & ptary(1, i) & vbTab & ptary(2, i))
        Next
    End Sub

    ''' <summary>
    ''' Computes the pieces of a round fillet for the corner at (px, py) between the lines to (p1x,
    ''' p1y) and (p2x, p2y). The arc touches each line at distance r / tan(half the corner angle)
    ''' from the corner, and its centre lies r from both lines inside the corner. The result holds
    ''' the first tangent point, the centre with Z holding the signed radius, and the second tangent
    ''' point, in the layout that check_pointsarray and calculate_arc_length read. Returns Nothing
    ''' when both directions match or the fillet would not fit on either line.
    ''' </summary>
    Public Function DrawRoundedCorner(px As Double, py As Double, p1x As Double, p1y As Double, _
                                      p2x As Double, p2y As Double, r As Double) As Double(,)

        'inputs are coordinates of 3 points that form angle to be rounded, and radius as a positive number
        'returns a polygon of two outer points, and chordstring representing the inner arc

        'round off the coordinates to the fifth decimal place so algorithm is more stable
        px = Math.Round(px, 5)
        py = Math.Round(py, 5)
        p1x = Math.Round(p1x, 5)
        p1y = Math.Round(p1y, 5)
        p2x = Math.Round(p2x, 5)
        p2y = Math.Round(p2y, 5)
        r = Math.Round(r, 5)


        Dim angA, angB, angle, angH, alpha, minor_a As Double
        Dim pa As New MutablePoint2D()
        Dim pb As New MutablePoint2D()
        Dim pI As New MutablePoint2D()

        'get angles for the two lines
        angA = get_angle_in_degrees(p1x, p1y, px, py)
        ' Both angles point toward the corner, one from each outer point, so their difference is
        ' the angle between the lines.
        angB = get_angle_in_degrees(p2x, p2y, px, py)

        'make sure this is a convex corner
        Select Case angA
            ' Equal directions leave no corner to round.
            Case angB
                Return Nothing 'degenerate situation where lines are coincident or opposite
            Case Is > angB
                angH = angA - angB
            Case Else
                angH = angB - angA
        End Select
        ' Fold the difference into 0 to 180 so the smaller angle between the lines is used; 350
        ' and 10 give 340, folded to 20.
        If angH > 180 Then
            angH = 360 - angH
        End If

        alpha = angH / 2 'alpha is half the angle between the lines
        alpha = convert_to_radians(alpha)
        ' For a right-angle corner alpha is 45 degrees and its tangent is 1, so minor_a equals r;
        ' for a 60 degree corner alpha is 30 degrees and minor_a is about 1.732 * r.
        minor_a = r / Math.Tan(alpha) 'minor_a is the distance from the corner along the line up to the point where arc starts

        'make sure we are rounding the corner of an actual triangle.  If not, quit
        Dim aa, ab As Double
        ' aa and ab are the two leg lengths, and the fillet must start within each leg.
        aa = get_distance(p1x, p1y, px, py)
        ab = get_distance(px, py, p2x, p2y)
        If minor_a > aa Or minor_a > ab Then
            Return Nothing
        End If

        Dim line1 As New LineSegment(p1x, p1y, px, py)
        line1.compute_vector()
        Dim vectA As New vector2
        ' Keep the first line's direction for the cross product that decides which side of the
        ' corner is inside.
        vectA.X = line1.Vector.X
        vectA.Y = line1.Vector.Y

        'get a point on the first line at distance minor_a
        line1.StartX = px
        ' Re-anchor the line at the corner; the vector is then reversed to point back toward (p1x,
        ' p1y).
        line1.StartY = py
        line1.EndX = px + line1.Vector.X
        line1.EndY = py + line1.Vector.Y
        line1.set_x2y2()

        line1.Vector.X = -line1.Vector.X
        line1.Vector.Y = -line1.Vector.Y
        'scale the line
        line1.scale_vector(minor_a / aa)
        ' Scaling by minor_a / aa turns the leg length aa into minor_a, so the end point is the
        ' first tangent point pa; the line is then moved to pa.
        line1.set_x2y2()
        pa.X = line1.EndX
        pa.Y = line1.EndY
        line1.move(pa.X, pa.Y)

        'now rotate the end point toward the interior of the angle by 90 degrees to place a projection tangent to the arc
        'determine sense of angle
        Dim line2 As New LineSegment(px, py, p2x, p2y)
        line2.compute_vector()
        Dim vectB As vector2 = line2.Vector

        ' The sign of the 2D cross product of the two line directions tells which way the corner
        ' turns, so the perpendicular is taken by 90 or by 270 degrees to point inside the corner.
        Dim X As Double = cross_2d_vectors(vectA, vectB)
        If X < 0 Then
            line1.rotate_vector_90()
        Else
            line1.rotate_vector_270()
        End If
        ' The rotated vector is still minor_a long; scaling by r / minor_a makes it r long, so its
        ' end is the fillet centre, r from the first line.
        line1.scale_vector((r / minor_a))

        line1.set_x2y2()
        pI.X = line1.EndX
        pI.Y = line1.EndY

        ' The sign of the radius stored with the centre records the turning direction, which
        ' calculate_arc_length uses to pick the direction of the sweep.
        If X > 0 Then r = -r 'trick the system into making the polygon clockwise

        'do another line to get the last point
        line1 = Nothing
        ' The second tangent point pb lies minor_a along the line from the corner toward (p2x,
        ' p2y); this line already starts at the corner, so no reversal is needed.
        line1 = New LineSegment(px, py, p2x, p2y)
        line1.compute_vector()
        line1.scale_vector((minor_a / ab))
        line1.set_x2y2()
        pb.X = line1.EndX
        pb.Y = line1.EndY

        Dim ret(2, 2) As Double
        ret(0, 0) = pa.X
        ret(1, 0) = pa.Y
        ret(2, 0) = 0
        ret(0, 1) = pI.X
        ret(1, 1) = pI.Y
        ret(2, 1) = r
        ret(0, 2) = pb.X
        ret(1, 2) = pb.Y
        ret(2, 2) = 0

        Return ret
    End Function

    ''' <summary>
    ''' Degrees to radians; 180 gives pi.
    ''' </summary>
    Public Function convert_to_radians(deg As Double) As Double
        Dim rads As Double

        rads = deg * (Math.PI / 180)

        Return rads
    End Function

    ''' <summary>
    ''' Z component of the cross product of two 2D vectors, positive when v2 lies anticlockwise from
    ''' v1; (1,0) and (0,1) give 1.
    ''' </summary>
    Public Function cross_2d_vectors(v1 As vector2, v2 As vector2) As Double
        Dim ret As Double
        ret = (v1.X * v2.Y) - (v2.X * v1.Y)
        Return ret
    End Function

    ''' <summary>
    ''' Same quadrant logic as get_angle, but returns degrees from 0 up to 360, and coincident
    ''' points give 0. From (0,0) to (1,-1) is quadrant 4: 360 - 45 = 315.
    ''' </summary>
    Public Function get_angle_in_degrees(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        Dim dx, dy, angleDegrees As Double
        Dim c As Integer
        dx = x2 - x1
        dy = y2 - y1
        If dx = 0 And dy > 0 Then
            angleDegrees = 90
        ElseIf dx = 0 And dy < 0 Then
            angleDegrees = 270
        ElseIf dx > 0 And dy = 0 Then
            angleDegrees = 0
        ElseIf dx < 0 And dy = 0 Then
            angleDegrees = 180
        Else

            c = 0
            If dx > 0 And dy > 0 Then c = 1 'quad1
            If dx < 0 And dy > 0 Then c = 2 'quad2
            If dx < 0 And dy < 0 Then c = 3 'quad3
            If dx > 0 And dy < 0 Then c = 4 'quad4

            Select Case c
                Case 1 'quad1
                    angleDegrees = ((Math.Atan((y2 - y1) / (x2 - x1))) * (180 / Math.PI))
                Case 2
                    angleDegrees = (180 - ((Math.Atan((y2 - y1) / (x1 - x2))) * (180 / Math.PI)))
                Case 3
                    angleDegrees = (180 + ((Math.Atan((y1 - y2) / (x1 - x2))) * (180 / Math.PI)))
                Case 4
                    angleDegrees = (360 - ((Math.Atan((y1 - y2) / (x2 - x1))) * (180 / Math.PI)))
            End Select

        End If
        Return (angleDegrees)
    End Function


    ''' <summary>
    ''' Maps a point to its 1-based grid cell number, counting row by row from the lower-left cell
    ''' at (bo_minx, bo_miny). With origin (0,0), cell size 100 and 10 columns, (250, 130) lands in
    ''' row 1, column 2, so it is cell 1 * 10 + 2 + 1 = 13.
    ''' </summary>
    Public Function get_component_index(x As Double, y As Double) As Integer
        Dim yindex, xindex As Integer
        Dim l As Integer
        yindex = Int((y - bo_miny) / bd_idx_size)
        xindex = Int((x - bo_minx) / bd_idx_size)

        l = (yindex * XDivisions) + xindex + 1
        Return l
    End Function

    ''' <summary>
    ''' Rebuilds idx_neighbors so each cell maps to itself plus the surrounding cells found by the
    ''' edge tests below, in the grid of XDivisions columns by YDivisions rows numbered as
    ''' get_component_index numbers it. A neighbour is added only when its computed number is not 0.
    ''' </summary>
    Public Sub get_index_neighbors()

        'first clear out the dictionary
        Dim highest_index As Integer = XDivisions * YDivisions
        ' Every entry is added again below, so the dictionary must be emptied first or Add would
        ' throw on a duplicate key.
        idx_neighbors.Clear()

        Dim i, q, r As Integer
        Dim xx, yy As Integer
        Dim nl As List(Of Integer)
        Dim p, w, n, s, x, y, t, u As Integer

        ' With 10 columns and 5 rows, cell 10 ends up with 10, 19, 20, 9, and cell 15 with 15, 24,
        ' 25, 26, 14, 16, 4, 5, 6.
        For i = 1 To highest_index

            'the XDivisions (x divisions) is how many columns are in the grid
            q = Int(i / XDivisions) 'this gives the 0 based row number
            ' r = 1 marks the first column and r = 0 the last. For a last-column cell q is one
            ' more than its 0-based row, so with 10 columns cell 10 has q = 1 and r = 0 although
            ' it is on the bottom row; the edge tests allow for that.
            r = 0
            r = i - (q * XDivisions) 'this gives the row number - 1 (i.e.remainder)

            'start a new index entry
            nl = New List(Of Integer)
            nl.Add(i)

            'N.W.
            p = 0
            ' No north-west neighbour on the top row, where q = YDivisions - 1 for most cells and
            ' q = YDivisions for the last cell, or in the first column.
            If (q = YDivisions - 1 And r <> 0) Or q = YDivisions Then
                p = 0
            Else
                If r = 1 Then
                    p = 0
                Else
                    p = i + XDivisions - 1
                End If
            End If
            If p <> 0 Then nl.Add(p)

            'N.
            w = 0
            ' North is i + XDivisions unless the cell is on the top row.
            If (q = YDivisions - 1 And r <> 0) Or q = YDivisions Then
                w = 0
            Else
                w = i + XDivisions
            End If
            If w <> 0 Then nl.Add(w)

            'N.E.
            n = 0
            ' q = YDivisions - 1 also catches the last cell of the row below the top, but that
            ' cell has r = 0 and gets no north-east neighbour anyway.
            If q = YDivisions - 1 Or q = YDivisions Then
                n = 0
            Else
                If r = 0 Then
                    n = 0
                Else
                    n = i + XDivisions + 1
                End If
            End If

            If n <> 0 Then nl.Add(n)

            'W.
            x = 0
            ' West is i - 1 except in the first column.
            If r = 1 Then
                x = 0
            Else
                x = i - 1
            End If
            If x <> 0 Then nl.Add(x)

            'E.
            y = 0
            ' East is i + 1 except in the last column.
            If r = 0 Then
                y = 0
            Else
                y = i + 1
            End If
            If y <> 0 Then nl.Add(y)

            'S.W.
            s = 0
            ' South-west exists only above the bottom row and outside the first column.
            If q = 0 Then
                s = 0
            Else
                If r = 1 Then
                    s = 0
                Else
                    s = i - 1 - XDivisions
                End If
            End If
            ' Cell XDivisions, the last cell of the bottom row, has q = 1 and so passed the row
            ' test above; this clears its south-west result, which would be -1.
            If q = 1 And r = 0 Then s = 0
            If s <> 0 Then nl.Add(s)

            'S.
            t = 0
            ' For cell XDivisions, t comes out as 0 and is skipped by the test below, so the
            ' bottom row's last cell gets no south neighbour.
            If q = 0 Then
                t = 0
            Else
                t = i - XDivisions
            End If
            If t <> 0 Then nl.Add(t)

            'S.E.
            u = 0
            ' South-east exists only above the bottom row and outside the last column.
            If q = 0 Then
                u = 0
            Else
                If r = 0 Then
                    u = 0
                Else
                    u = i - XDivisions + 1
                End If
            End If
            If u <> 0 Then nl.Add(u)

            'now add the entry to the dictionary
            idx_neighbors.Add(i, nl)
            nl = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Loads the selected pins, vias, traces, planes, texts, conductive areas, teardrops,
    ''' tracedrops and soldermask graphics into a new mask, hands it to do_the_magic and returns the
    ''' points array that comes back. Pads and vias are taken on one layer, pin_layer, which a
    ''' selected trace can then reassign; texts become their bounding rectangles. Closed geometry is
    ''' added as a polygon, open geometry as a path with its line width.
    ''' </summary>
    Public Function make_shape_from_objects() As Object
        Dim msg, shapename As String
        Dim uplim As Double
        Dim geom As Geometry
        Dim ptary As Object
        Dim dim1, dim2 As Double
        Dim ppads As Pads
        Dim ppad As Pad
        Dim total_qty As Integer
        Dim i, j, k, layer, z As Integer

        Dim pins As Pins
        Dim pin As Pin

        Dim traces As Traces
        Dim trace As Trace

        Dim vias As Vias
        Dim via As Via

        Dim p As PlaneShape
        Dim cp As ConductiveArea
        Dim td As Teardrop
        Dim trcd As Tracedrop
        Dim planes As PlaneShapes
        Dim ctrnch As Object
        Dim cshapes As ConductiveAreas
        Dim teardrops As Teardrops
        Dim tracedrops As Tracedrops
        Dim fabricationlayergfxs As FabricationLayerGfxs
        Dim fabricationlayergfx As FabricationLayerGfx
        Dim const_z_ary As New ArrayList
        Dim ext As Extrema
        Dim geoms As Geometries
        Dim gui As Gui
        gui = Automation_Module.app.Gui
        ' Trivial dialogs from the application are suppressed while shapes are built.
        gui.SuppressTrivialDialogs = True

        Dim area_clearance As Double = conductive_area_clearance
        ' Delete every existing mask so the new one starts empty and the area readings cover only
        ' what is added here.
        mskeng.Masks.Delete()
        Dim msk As Mask = mskeng.Masks.Add()
        Dim shps As Shapes = msk.Shapes
        area1 = 0
        area2 = 0

        Dim cz, units_offset_microns, units_offset As Double
        ' Default path width for open geometry whose line width is 0, so the path still has area
        ' in the mask: 1 mil, 0.001 inch, 0.025 mm or 25 microns, roughly the same length in each
        ' unit.
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                units_offset = 1
            Case EPcbUnit.epcbUnitInch
                units_offset = 0.001
            Case EPcbUnit.epcbUnitMM
                units_offset = 0.025
            Case EPcbUnit.epcbUnitUM
                units_offset = 25
        End Select

        pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)
        selected_pins = pins

        Dim min_z As Double
        Dim cp1 As MutablePoint3D
        Dim cp2 As MutablePoint3D
        Dim xx1, yy1, xx2, yy2 As Double
        Dim up_dim, right_dim, down_dim, left_dim, up, down, left, right As Double
        Dim total_pts As Integer
        Dim geom_ary(2, 4) As Object
        Dim layer2, layer1, m, n As Integer
        Dim arcs_ary As Object
        Dim arcs_area, pp_area As Double
        Dim arcs_shape As Object
        Dim pp_shape As Object
        Dim point_step As Double
        Dim pin_layer As Integer = 0
        Dim gooey As Gui = Automation_Module.app.Gui

        ' Surface-mount pins use their own layer and other pins use the active routing layer.
        ' pin_layer keeps the last pin's choice after the loop.
        For Each pin In pins
            '11/30/2020
            'get the list of pads - whether we choose between top or bottom depends on whether this is an smd pin or tht pin

            If pin.IsSMD() Then pin_layer = pin.Layer Else pin_layer = gooey.ActiveRouteLayer

            ' Only the pad on pin_layer contributes. corner_mode 1 uses the pad's real outline;
            ' every other mode uses its component-aligned rectangle from get_pad_rectangle.
            ppads = pin.Pads(0, False)
            j = 0
            For Each ppad In ppads
                If ppad.Layer = pin_layer Then
                    geoms = ppad.Geometries
                    System.Diagnostics.Debug.Print(geoms.Count & " geoms")
                    For Each geom In geoms
                        If corner_mode = 1 Then
                            'we want actual geoms rather than rectangles
                            ptary = geom(EPcbUnit.epcbUnitCurrent)
                        Else
                            ptary = get_pad_rectangle(pin, pin_layer)
                        End If
                        total_pts = UBound(ptary, 2) + 1

                        ' Closed outlines go in as filled polygons and open ones as paths, whose
                        ' width defaults to units_offset when the geometry reports 0.
                        If geom.IsClosed Then
                            shps.AddByPointsArray(total_pts, ptary, True)
                        Else
                            Dim a As Double = geom.LineWidth(EPcbUnit.epcbUnitCurrent)
                            If a = 0 Then a = units_offset
                            shps.AddByPath(total_pts, ptary, a, True)
                        End If
                        area1 = msk(EMaskEngineUnit.emeUnitCurrent)
                        j += 1
                    Next
                End If
            Next
        Next
        area1 = msk(EMaskEngineUnit.emeUnitCurrent)
        Debug.Print("area1 is " & area1 & " in make_shape_from_objects")

        '12-11-2020
        If pin_layer = 0 Then pin_layer = Automation_Module.app.Gui.ActiveRouteLayer

        ' With no pins selected, pin_layer was still 0 and fell back to the active routing layer,
        ' so vias are taken on that layer.
        vias = doc.Vias(EPcbSelectionType.epcbSelectSelected)
        selected_vias = vias

        z = 1
        For Each via In vias
            ppads = via.Pads(0, False)
            j = 1
            For Each ppad In ppads
                If ppad.Layer = pin_layer Then
                    geoms = ppad.Geometries
                    k = 1
                    For Each geom In geoms
                        If corner_mode = 1 Then
                            'we want actual geoms rather than rectangles
                            ptary = geom(EPcbUnit.epcbUnitCurrent)
                        Else
                            ' In the rectangle modes, vias use get_via_rectangle, which reads the
                            ' centre and radius from the geometry's second point.
                            ptary = get_via_rectangle(geom)
                        End If
                        total_pts = UBound(ptary, 2) + 1

                        If geom.IsClosed Then
                            shps.AddByPointsArray(total_pts, ptary, True)
                        Else
                            Dim a As Double = geom.LineWidth(EPcbUnit.epcbUnitCurrent)
                            If a = 0 Then a = units_offset
                            shps.AddByPath(total_pts, ptary, a, True)
                        End If
                        k += 1
                    Next
                End If
                j += 1
            Next
            z += 1
        Next
        Dim total_pts2 As Integer
        area1 = msk(EMaskEngineUnit.emeUnitCurrent)
        ' The first selected trace decides the layer, replacing the pad layer, and traces on other
        ' layers are skipped.
        traces = doc.Traces(EPcbSelectionType.epcbSelectSelected, 0)
        selected_traces = traces
        For Each trace In traces
            pin_layer = trace.Layer
            Exit For
        Next
        For Each trace In traces
            If trace.Layer <> pin_layer Then
                Continue For
            End If

            geom = trace.Geometry
            ptary = geom(EPcbUnit.epcbUnitCurrent)
            Dim linewidth As Double = 0
            linewidth = geom.LineWidth(EPcbUnit.epcbUnitCurrent)
            total_pts2 = UBound(ptary, 2) + 1
            If geom.IsClosed Then
                shps.AddByPointsArray(total_pts2, ptary, True)
            Else
                If linewidth = 0 Then linewidth = units_offset
                shps.AddByPath(total_pts2, ptary, linewidth, True)
            End If

        Next

        'the following evaluates whether or not to select planes
        If select_planes = True Then
            ' Planes are included only when select_planes is set, and their outlines are always
            ' added as closed polygons.
            planes = Nothing
            planes = doc.PlaneShapes(EPcbSelectionType.epcbSelectSelected, 0)
            Debug.Print("there are " & planes.Count & " planes in planes")
            If planes Is Nothing Or planes.Count = 0 Then
                Debug.Print(vbCrLf & vbCrLf & "No planes selected" & vbCrLf & vbCrLf)
            Else
                selected_planes = planes
                For Each p In planes
                    geom = p.Geometry
                    ptary = geom(EPcbUnit.epcbUnitCurrent)
                    total_pts = UBound(ptary, 2) + 1
                    shps.AddByPointsArray(total_pts, ptary, True)
                Next
            End If
        End If

        'add all conductor-layer conductor texts in the selection

        Dim ctexts As ConductorLayerTexts = doc.ConductorLayerTexts(EPcbSelectionType.epcbSelectSelected, 0, True)

        ' Conductor-layer texts are added as their extrema rectangles, without checking their
        ' layer against pin_layer.
        For Each ct As ConductorLayerText In ctexts
            ext = ct.Extrema
            ptary = Automation_Module.app.Utility.CreateRectXYR(ext.MinX(EPcbUnit.epcbUnitCurrent), ext.MinY(EPcbUnit.epcbUnitCurrent), ext.MaxX(EPcbUnit.epcbUnitCurrent), ext.MaxY(EPcbUnit.epcbUnitCurrent))
            total_pts = UBound(ptary, 2) + 1
            shps.AddByPointsArray(total_pts, ptary, True)
        Next

        'add all fabrication-layer texts in the selection

        Dim ftexts As FabricationLayerTexts = doc.FabricationLayerTexts(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom, True)

        ' Fabrication texts of any type on either side are added in the same way.
        For Each ft As FabricationLayerText In ftexts
            ext = ft.Extrema
            ptary = Automation_Module.app.Utility.CreateRectXYR(ext.MinX(EPcbUnit.epcbUnitCurrent), ext.MinY(EPcbUnit.epcbUnitCurrent), ext.MaxX(EPcbUnit.epcbUnitCurrent), ext.MaxY(EPcbUnit.epcbUnitCurrent))
            total_pts = UBound(ptary, 2) + 1
            shps.AddByPointsArray(total_pts, ptary, True)
        Next

        ' Conductive areas, teardrops and tracedrops are added as closed polygons with no layer
        ' filter; pin_layer takes their layer only if it is still 0.
        cshapes = doc.ConductiveAreas(EPcbSelectionType.epcbSelectSelected, 0)
        If Not cshapes Is Nothing Then

            selected_cshapes = cshapes

            For Each cp In cshapes
                If pin_layer = 0 Then
                    pin_layer = cp.Layer
                End If
                geom = cp.Geometry
                ptary = geom(EPcbUnit.epcbUnitCurrent)
                total_pts = UBound(ptary, 2) + 1
                shps.AddByPointsArray(total_pts, ptary, True)
            Next
        End If

        teardrops = doc.Teardrops(EPcbSelectionType.epcbSelectSelected, 0)
        If Not teardrops Is Nothing Then
            selected_teardrops = teardrops
            For Each td In teardrops
                If pin_layer = 0 Then
                    pin_layer = td.Layer
                End If
                geom = td.Geometry
                ptary = geom(EPcbUnit.epcbUnitCurrent)
                total_pts = UBound(ptary, 2) + 1
                shps.AddByPointsArray(total_pts, ptary, True)
            Next
        End If

        tracedrops = doc.Tracedrops(EPcbSelectionType.epcbSelectSelected, 0)
        If Not tracedrops Is Nothing Then
            selected_tracedrops = tracedrops
            For Each trcd In tracedrops
                If pin_layer = 0 Then
                    pin_layer = trcd.Layer
                End If
                geom = trcd.Geometry
                ptary = geom(EPcbUnit.epcbUnitCurrent)
                total_pts = UBound(ptary, 2) + 1
                shps.AddByPointsArray(total_pts, ptary, True)
            Next
        End If

        ' Selected soldermask graphics on either side are added as closed polygons.
        fabricationlayergfxs = doc.FabricationLayerGfxs(EPcbFabricationType.epcbFabSoldermask, EPcbSelectionType.epcbSelectSelected, EPcbSide.epcbSideTopOrBottom, True)

        If Not fabricationlayergfxs Is Nothing Then
            selected_fgs = fabricationlayergfxs
            For Each fabricationlayergfx In fabricationlayergfxs
                geom = fabricationlayergfx.Geometry
                ptary = geom(EPcbUnit.epcbUnitCurrent)
                total_pts = UBound(ptary, 2) + 1
                shps.AddByPointsArray(total_pts, ptary, True)
            Next
        End If

        ' The text box string is parsed to a Double. Empty or non-numeric text gives 0.
        Double.TryParse(Main_Form.txt_oversize_value.Text, oversize)

        ' Record the mask's value before oversizing, then run the grow-and-shrink passes; the
        ' result is the points array that do_the_magic returns.
        area1 = msk(EMaskEngineUnit.emeUnitCurrent)
        ptary = do_the_magic(msk)

        Return ptary
    End Function

    ''' <summary>
    ''' Draws every shape in a mask as graphics on a user layer, creating the layer when it is
    ''' absent: mode 1 uses a22 and mode 2 uses ARX_SANDBOX. Any other mode leaves the layer unset.
    ''' </summary>
    Public Sub draw_mask(msk As Mask, mode As Integer)
        Dim ptary As Object
        Dim ugfx As UserLayerGfx
        Dim total_pts As Integer
        Dim shp As Shape

        Dim ul As UserLayer
        Select Case mode
            Case 1
                ul = doc.FindUserLayer("a22")
                If ul Is Nothing Then CreateUserLayer("a22")
                ul = doc.FindUserLayer("a22")
            Case 2
                ul = doc.FindUserLayer("ARX_SANDBOX")
                If ul Is Nothing Then CreateUserLayer("ARX_SANDBOX")
                ul = doc.FindUserLayer("ARX_SANDBOX")
        End Select
        For Each shp In msk.Shapes
            ptary = shp(EMaskEngineUnit.emeUnitCurrent)
            total_pts = UBound(ptary, 2) + 1
            ugfx = doc.PutUserLayerGfx(ul, 0, total_pts, ptary, False)
        Next
    End Sub

    ''' <summary>
    ''' Returns a copy of a closed points array that starts one vertex later. Point k+1 moves to
    ''' slot k and the last slot repeats the new first point, so A, B, C, A becomes B, C, A, B. The
    ''' outline stays the same only if the input's last column equals its first.
    ''' </summary>
    Public Function rotate_pointsarray_forward(p As Object) As Object
        Dim pa As Object = New Object(2, UBound(p, 2)) {}
        Dim j, k As Integer

        For k = 0 To UBound(p, 2) - 1
            For j = 0 To 2
                pa(j, k) = p(j, k + 1)
            Next
        Next

        pa(0, UBound(pa, 2)) = pa(0, 0)
        pa(1, UBound(pa, 2)) = pa(1, 0)
        pa(2, UBound(pa, 2)) = pa(2, 0)

        Return pa
    End Function
    ''' <summary>
    ''' The reverse shift: point k-1 moves to slot k and slot 0 copies the new last point, so A, B,
    ''' C, A becomes C, A, B, C.
    ''' </summary>
    Public Function rotate_pointsarray_backward(p As Object) As Object
        Dim pa As Object = New Object(2, UBound(p, 2)) {}
        Dim j, k As Integer

        For k = 1 To UBound(p, 2)
            For j = 0 To 2
                pa(j, k) = p(j, k - 1)
            Next
        Next

        pa(0, 0) = pa(0, UBound(pa, 2))
        pa(1, 0) = pa(1, UBound(pa, 2))
        pa(2, 0) = pa(2, UBound(pa, 2))

        Return pa
    End Function

    ''' <summary>
    ''' Applies the grow-and-shrink passes chosen by oversize_mode and corner_mode to the mask, then
    ''' cleans each resulting shape. A pass grows by a total of qty * ovs_factor and shrinks by 2 *
    ''' qty - 2 half steps plus one full step, which is the same total, so outer edges end roughly
    ''' where they started while gaps closed during the growth stay closed. With pad_hug_coefficient
    ''' 2, qty is 4: four steps out, then six half steps and one full step back. The returned array
    ''' comes from the last shape walked.
    ''' </summary>
    Public Function do_the_magic(msk As Mask) As Object
        Dim ptary As Object
        Dim i, j, k, m, n, qty, total_pts, step1, step2 As Integer
        Dim point_step, max_point_step, rstep As Double
        Dim do_it As Boolean
        Dim do_tiny_round As Boolean
        Dim tinyround_pt_step As Double
        Dim tinyround_max_point_step As Double
        Dim tiny_ptary As Object
        Dim minor_point_step As Double
        Dim arc_msk As Mask
        Dim ovssave As Double
        ovssave = ovs_factor

        Dim tshp As Shape
        Dim sl As Integer


        ' Refresh corner_mode and round_again from the form before choosing a branch.
        evaluate_corner_mode()

        Select Case oversize_mode
            Case 1 'approx

                Select Case corner_mode

                    ' Square and chamfered corners both use square oversizing here; the chamfers
                    ' are made later in convert_ptary_to_chamfers.
                    Case 0, 2 ' 0 = square
                        qty = 2
                        qty = qty * pad_hug_coefficient
                        For m = 1 To qty
                            msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            ' In this branch, holes are absorbed after each grow step.
                            msk.AbsorbHoles()
                        Next

                        ' 2 * qty - 2 half steps take back qty - 1 step widths; the final full
                        ' step below takes back the last one.
                        For m = 1 To (2 * (qty)) - 2
                            msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeSquare)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next
                        ' This last full step makes the total shrink equal to the total growth.
                        If qty > 0 Then msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                        ' The extra oversize is added after the outline is back to size.
                        If oversize > 0 Then
                            msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare)
                        End If

                    ' A square pass with the full step count, followed by a round pass with one
                    ' step fewer; the extra oversize is applied between the two passes.
                    Case 3 'rounded to chamfered

                        qty = 2 'first, do square with full pad_hug_coefficient
                        qty = qty * pad_hug_coefficient
                        For m = 1 To qty 'grow given number of steps
                            msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next

                        For m = 1 To (2 * (qty)) - 2 'shrink with proportional steps so we can get a good support angle
                            msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeSquare)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next

                        If qty > 0 Then msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                        If oversize > 0 Then
                            msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare)
                        End If

                        qty = qty - 1 'now do round
                        For m = 1 To qty 'grow given number of steps
                            msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next
                        For m = 1 To (2 * (qty)) - 2 'shrink with proportional steps so we can get a good support angle
                            msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next

                        If qty > 0 Then msk.Oversize(-(ovs_factor), EMaskEngineOversizeType.emeOversizeTypeRound)

                        ' Shrinking and then growing by one round step rounds off convex corners
                        ' with a radius of about ovs_factor.
                        If round_again = True Then
                            msk.Oversize(-(ovs_factor), EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                        End If

                    ' Round corners use the same pass with round oversizing; corner_mode 1 and any
                    ' unknown value land here.
                    Case Else 'round
                        qty = 2
                        qty = qty * pad_hug_coefficient
                        For m = 1 To qty
                            msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next

                        For m = 1 To (2 * (qty)) - 2
                            msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next

                        If qty > 0 Then msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                        If oversize > 0 Then
                            msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeRound)
                        End If
                End Select

            ' Exact mode grows by the whole amount, qty * ovs_factor, in one step instead of qty
            ' small ones, then shrinks in the same half steps.
            Case 2 'exact

                Select Case corner_mode

                    Case 0 ' 0 = square

                        qty = 2 'fixed qty - the pad hug coefficient changes the oversize
                        qty = qty * pad_hug_coefficient
                        msk.Oversize((qty) * ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                        msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)

                        For m = 1 To (2 * (qty)) - 2
                            msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeSquare)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next

                        msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)

                        If oversize > 0 Then
                            msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare)
                        End If


                    Case 2 ' 2 = chamfered
                        qty = 2
                        qty = qty * pad_hug_coefficient
                        msk.Oversize((qty) * ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                        msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)

                        For m = 1 To (2 * (qty)) - 2
                            msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeSquare)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next

                        msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)

                        If oversize > 0 Then
                            msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare)
                        End If
                    Case 3 'rounded - this is how we get a chamfered pad

                        ' With round_again, ovs_factor is set to 0 for the first square and round
                        ' passes, so those passes change the mask only by the extra oversize. The
                        ' value is then restored for a full round pass.
                        If round_again = True Then
                            Dim tempovs As Double = ovs_factor
                            ovs_factor = 0
                            qty = 2
                            qty = qty * pad_hug_coefficient
                            msk.Oversize((qty) * ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            For m = 1 To (2 * (qty)) - 2
                                msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeSquare)
                                msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            Next

                            msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)

                            If oversize > 0 Then
                                msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare)
                            End If
                            qty = qty - 1
                            msk.Oversize((qty) * ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            For m = 1 To (2 * (qty)) - 2
                                msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeRound)
                                msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            Next

                            msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                            ovs_factor = tempovs 'restore tempovs
                            qty = 2
                            qty = qty * pad_hug_coefficient
                            msk.Oversize((qty) * ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            For m = 1 To (2 * (qty)) - 2
                                msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeRound)
                                msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            Next

                            msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                            If oversize > 0 Then
                                msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeRound)
                            End If
                        Else 'do a regular round mode
                            ' Without round_again, a square pass with the extra oversize is
                            ' followed by a round pass one step shorter.
                            qty = 2
                            qty = qty * pad_hug_coefficient
                            msk.Oversize((qty) * ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            For m = 1 To (2 * (qty)) - 2
                                msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeSquare)
                                msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            Next

                            msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)

                            If oversize > 0 Then
                                msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare)
                            End If
                            qty = qty - 1
                            msk.Oversize((qty) * ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            For m = 1 To (2 * (qty)) - 2
                                msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeRound)
                                msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                            Next

                            msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)

                            Debug.Print("ovs is " & ovs_factor)

                        End If

                    ' Round corners, and any unknown corner_mode, use round oversizing.
                    Case Else ' 1 = round
                        qty = 2
                        qty = qty * pad_hug_coefficient
                        msk.Oversize((qty) * ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)

                        msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        For m = 1 To (2 * (qty)) - 2
                            msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeRound)
                            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                        Next

                        msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                        If oversize > 0 Then
                            msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeRound)
                        End If
                End Select
        End Select

        Dim ovs_flag As Double

        ' Each shape is thinned and, in chamfered mode, stripped of its arc centres; ptary is
        ' overwritten on each pass.
        For Each CurrentShape In msk.Shapes
            ptary = CurrentShape(EMaskEngineUnit.emeUnitCurrent)
            ptary = check_pointsarray(ptary)
            If corner_mode = 2 Then
                ptary = convert_ptary_to_chamfers(ptary)
            End If
        Next

        ' Drop the references to the mask and the shared Shapes field once the points have been
        ' read.
        msk = Nothing
        Shapes = Nothing


        Return ptary
    End Function
    ''' <summary>
    ''' Builds outlines around the selected pins on one layer together with their solder paste
    ''' shapes, and returns one cleaned points array per resulting shape. For fabrication pads,
    ''' layer 1 is paired with the top side and any other value with the bottom side. Only closed
    ''' geometry is added. Paste graphics are read once per component, tracked by UniqueId, even
    ''' when several of its pins are selected.
    ''' </summary>
    Public Function make_shape_from_pins(layer As Integer) As List(Of Object)
        Dim msg, shapename As String
        Dim uplim As Double
        Dim geom As Geometry
        Dim ptary As Object
        Dim dim1, dim2 As Double
        Dim ppads As Pads
        Dim ppad As Pad
        Dim total_qty As Integer
        Dim i, j As Integer
        Dim pins As Pins
        Dim pin As Pin
        Dim geoms As Geometries
        Dim z As Integer
        Dim msk As Mask
        Dim shps As Shapes
        Dim toversize, omag As Double
        Dim theMagicArray As New List(Of Object)
        Dim tdpads As FabricationPads
        Dim tdpad As FabricationPad
        Dim foo As Integer
        Dim gui As Gui

        Dim comp As Component
        Dim fgeoms As FabricationLayerGfxs
        Dim fgeom As FabricationLayerGfx
        Dim keeping_track_of_components As New List(Of String)

        gui = Automation_Module.app.Gui
        gui.SuppressTrivialDialogs = True
        ' Start from an empty mask collection and a cleared mask.
        mskeng.Masks.Delete()
        msk = mskeng.Masks.Add()

        shps = msk.Shapes

        pins = doc.Pins(EPcbSelectionType.epcbSelectSelected)
        msk.Clear()

        Dim paste_shape_count As Integer = 0
        Dim lay2 As Integer
        If layer = 1 Then lay2 = EPcbSide.epcbSideTop Else lay2 = EPcbSide.epcbSideBottom

        For Each pin In pins
            'get the list of pads

            ppads = pin.Pads(0, False)
            j = 0
            For Each ppad In ppads
                If ppad.Layer = layer Then
                    geoms = ppad.Geometries
                    For Each geom In geoms
                        ' corner_mode 0 uses the component-aligned pad rectangle; every other mode
                        ' uses the real outline.
                        If corner_mode = 0 Then
                            'we want rectangles rather than actual geoms
                            ptary = get_pad_rectangle(pin, layer)
                        Else
                            ptary = geom(EPcbUnit.epcbUnitCurrent)
                        End If

                        z = UBound(ptary, 2) + 1

                        If geom.IsClosed Then
                            msk.Shapes.AddByPointsArray(z, ptary, True)
                        End If
                    Next
                End If
            Next

            '11/30/2020
            tdpads = pin.FabricationPads
            ' Solder paste pads on the side that matches the layer. In corner_mode 0, the
            ' conductor pad rectangle from get_pad_rectangle is used in place of the paste
            ' outline.
            For Each tdpad In tdpads
                If tdpad.Type = EPcbFabricationPadType.epcbFabPadSolderpaste Then
                    If tdpad.Side = lay2 Then
                        geoms = tdpad.Geometries
                        For Each geom In geoms
                            If corner_mode = 0 Then
                                'we want rectangles rather than actual geoms
                                ptary = get_pad_rectangle(pin, layer)
                            Else
                                ptary = geom(EPcbUnit.epcbUnitCurrent)
                            End If

                            z = UBound(ptary, 2) + 1

                            If geom.IsClosed Then
                                msk.Shapes.AddByPointsArray(z, ptary, True)
                            End If
                        Next

                    End If
                End If
            Next

            'also add the paste layer gfxs from the component
            comp = pin.Component


            '2020-12-23
            If Not keeping_track_of_components.Contains(comp.UniqueId) Then
                keeping_track_of_components.Add(comp.UniqueId)
                fgeoms = comp.FabricationLayerGfxs(EPcbFabricationType.epcbFabAll, EPcbSelectionType.epcbSelectAll, EPcbSide.epcbSideTopOrBottom)
                For Each fgeom In fgeoms
                    ' Only paste graphics are kept, from either side; in corner_mode 0 they are
                    ' replaced by the pin's pad rectangle, as the pads above are.
                    If fgeom.Type = EPcbFabricationType.epcbFabSolderpaste Then
                        geom = fgeom.Geometry
                        If corner_mode = 0 Then
                            'we want rectangles rather than actual geoms
                            ptary = get_pad_rectangle(pin, layer)
                        Else
                            ptary = geom(EPcbUnit.epcbUnitCurrent)
                        End If

                        z = UBound(ptary, 2) + 1
                        If geom.IsClosed Then
                            msk.Shapes.AddByPointsArray(z, ptary, True)
                            paste_shape_count += 1
                        End If
                    End If
                Next
            End If
        Next

        'now that we know how many pads are there, decide how much to oversize according to the pad_hug_coefficient

        Double.TryParse(Main_Form.txt_oversize_value.Text, oversize)

        ' Grow and shrink the mask; do_the_magic_2 returns the same mask it was given.
        msk = do_the_magic_2(msk, oversize)

        theMagicArray.Clear()

        ' Each shape's points are thinned and, in chamfered mode, reduced to straight edges before
        ' being collected.
        For Each CurrentShape In msk.Shapes
            ptary = CurrentShape(EMaskEngineUnit.emeUnitCurrent)
            ptary = check_pointsarray(ptary)
            If corner_mode = 2 Then
                ptary = convert_ptary_to_chamfers(ptary)
            End If
            theMagicArray.Add(ptary)
        Next

        msk = Nothing
        shps = Nothing

        ' Dialogs were suppressed at the start and are turned back on before returning.
        gui.SuppressTrivialDialogs = False
        Return theMagicArray
    End Function
    ''' <summary>
    ''' Grow-and-shrink passes for make_shape_from_pins, working on the mask in place and returning
    ''' it. pad_hug_coefficient is read from the form's track bar divided by 100 and floored, so a
    ''' track bar value of 250 gives 2 and four grow steps. Each pass grows by qty steps and shrinks
    ''' back by the same total in half steps, as in do_the_magic's approximate mode.
    ''' </summary>
    Public Function do_the_magic_2(msk As Mask, oversize As Double) As Mask
        Dim ptary As Object
        Dim i, j, qty As Integer
        Dim do_it As Boolean
        Dim do_tiny_round As Boolean
        Dim tinyround_pt_step As Double
        Dim tiny_ptary As Object
        Dim minor_pt_step As Double
        Dim arc_msk As Mask
        Dim shp As Shape
        pad_hug_coefficient = Int(Main_Form.PadHugTrackBar.Value / 100)
        evaluate_corner_mode()


        'calculate all the masks first
        Select Case corner_mode
            ' Square corners, with the extra oversize added once the outline is back to size.
            Case 0 'square
                qty = 2
                qty = qty * pad_hug_coefficient
                For i = 1 To qty
                    msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                    msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                Next

                For i = 1 To (2 * (qty)) - 2
                    msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeSquare)
                    msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                Next
                msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                If oversize > 0 Then
                    msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare)
                End If

            ' Square pass, then the extra oversize, then a round pass one step shorter.
            Case 3 'square round
                ' Square-round mode uses steps a quarter of the usual size for this call.
                ovs_factor = ovs_factor / 4
                qty = 2
                qty = qty * pad_hug_coefficient
                For i = 1 To qty
                    msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                    msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                Next

                For i = 1 To (2 * (qty)) - 2
                    msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeSquare)
                    msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                Next
                msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeSquare)
                If oversize > 0 Then
                    msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeSquare)
                End If
                qty = qty - 1
                For i = 1 To qty
                    msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                    msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                Next

                For i = 1 To (2 * (qty)) - 2
                    msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeRound)
                    msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                Next
                msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                ' Restore the shared step size; without this it would stay at a quarter of its
                ' value for the next build.
                ovs_factor = ovs_factor * 4

            ' Round and chamfered corners both use round oversizing here; the chamfers are made
            ' afterwards by dropping arc centres.
            Case Else 'round
                qty = 2
                qty = qty * pad_hug_coefficient
                Debug.Print("k is " & qty)
                For i = 1 To qty
                    msk.Oversize(ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                    msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                Next

                For i = 1 To (2 * (qty)) - 2
                    msk.Oversize(-(ovs_factor / 2), EMaskEngineOversizeType.emeOversizeTypeRound)
                    msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
                Next
                msk.Oversize(-ovs_factor, EMaskEngineOversizeType.emeOversizeTypeRound)
                If oversize > 0 Then
                    msk.Oversize(oversize, EMaskEngineOversizeType.emeOversizeTypeRound)
                End If
        End Select
        Return msk
    End Function

    ''' <summary>
    ''' Reads the corner style from the form's radio buttons into corner_mode and shows the chamfer
    ''' size fields only in chamfered mode. The round-again box is cleared unless square-round is
    ''' selected, so round_again can be True only in mode 3. If no button is checked, corner_mode
    ''' keeps its previous value.
    ''' </summary>
    Public Sub evaluate_corner_mode()
        'first, hide controls
        Main_Form.txt_corner_mode_chamfer_size.Visible = False
        Main_Form.lbl_corner_mode_chamfer_size.Visible = False

        If Main_Form.rb_square.Checked Then
            corner_mode = 0
        End If
        If Main_Form.rb_round.Checked Then
            corner_mode = 1
        End If
        If Main_Form.rb_chamfered.Checked Then
            corner_mode = 2
            Main_Form.txt_corner_mode_chamfer_size.Visible = True
            Main_Form.lbl_corner_mode_chamfer_size.Visible = True
        End If
        If Main_Form.rb_square_round.Checked Then
            corner_mode = 3
        Else
            Main_Form.chk_round_again.Checked = False
        End If
        If Main_Form.chk_round_again.Checked = True Then
            round_again = True
        Else
            round_again = False
        End If
    End Sub


    ''' <summary>
    ''' Turns every arc into a straight chamfer by keeping only the points whose Z is 0. An arc is
    ''' stored as start point, centre with its radius in Z, then end point, so dropping the centre
    ''' joins the start straight to the end: a fillet pa, pI, pb becomes the single edge pa to pb.
    ''' If every point has a nonzero Z, the result has no columns.
    ''' </summary>
    Public Function convert_ptary_to_chamfers(ptary As Object) As Object
        Dim i As Integer
        Dim pt(2) As Double
        Dim alist As New ArrayList
        Dim ha(2) As Double

        alist.Clear()
        For i = 0 To UBound(ptary, 2)
            If ptary(2, i) = 0 Then
                pt = New Double(2) {}
                pt(0) = ptary(0, i)
                pt(1) = ptary(1, i)
                pt(2) = 0
                alist.Add(pt)
            End If
        Next

        ' Copy the kept points into a new 3-by-N array with Z set to 0.
        Dim newpts(2, alist.Count - 1) As Object

        For i = 0 To alist.Count - 1
            pt = alist(i)

            newpts(0, i) = pt(0)
            newpts(1, i) = pt(1)
            newpts(2, i) = 0
        Next

        Return newpts
    End Function

    ''' <summary>
    ''' Returns False only when the control's text is not numeric. A lone decimal point and empty
    ''' text are accepted, which lets a partly typed or cleared value through.
    ''' </summary>
    Public Function verify_numeric_input(c As Control) As Boolean
        Dim s, msg As String
        Dim ret As Boolean = True

        If c.Text = "." Then
            Return ret
        End If

        If c.Text = "" Then
            Return ret
        End If

        'check to make sure text is numeric
        If Not IsNumeric(c.Text) Then ret = False

        Return ret
    End Function
    ''' <summary>
    ''' Shows a warning box with the mask engine's error message, followed by a list of likely setup
    ''' causes and a request to correct them.
    ''' </summary>
    Public Sub mask_engine_error(msg As String)
        Dim errormessage As String = "Failure to invoke the Mask Engine with the following error: " & vbCrLf & vbCrLf
        errormessage = errormessage & msg & vbCrLf & vbCrLf


        errormessage = errormessage & "This could mean one of several possible things:" & vbCrLf & vbCrLf
        errormessage = errormessage & "1. You did not start this program's executable file with a vbscript that runs the executable via mglaunch.  This program will not work if it's not started with mglaunch." & vbCrLf & vbCrLf
        errormessage = errormessage & "2. This software is compiled for the 64 bit version of Xpedition. It will not work with the 32 bit version." & vbCrLf & vbCrLf
        errormessage = errormessage & "3. You are using a version of Mentor Xpedition earlier than VX.2.x.  This software is compiled using dlls from VX.2.x, and is not backwards compatible." & vbCrLf & vbCrLf


        errormessage = errormessage & "Please take steps to correct the problem then try again."

        MessageBox.Show(errormessage, "Mask Engine Load Error:", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub


End Module
