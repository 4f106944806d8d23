' Corner editing, geometry helpers and button handlers for a form that edits shapes in an MGCPCB
' document. chamfer_corner finds the clicked vertex of a picked user-layer or conductor-layer
' shape, replaces it with two points cut back along its two edges, and inside one transaction puts
' a rebuilt shape of the same kind and deletes the old one. The geometry functions compute
' line/line and line/arc intersections, projections, point-on-arc and point-on-line tests, and the
' center for a radius between two lines. The remaining handlers share the form fields doc, proceed
' and keep_selection, and mostly wrap other form routines in a transaction that is committed on
' success and rolled back on any exception.
Imports MGCPCB
Imports MGCPCB.Application

Imports System.Runtime.CompilerServices
Imports Microsoft.VisualBasic.Devices


Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

#Region "Approved friend sub"

    ''' <summary>
    ''' Every exit path runs through skip_transaction, so the command is always terminated and
    ''' motion graphics cleared, whether or not the shape changed.
    ''' </summary>
    Public Sub chamfer_corner(x As Double, y As Double)
        Dim new_pointsarray As Object = Nothing
        Dim mode As Integer
        Debug.Print("in chamfer corner")

        Try
            ' Local copy of the chamfer distance, which is shortened below when an edge adjoining
            ' the corner is too short for it.
            Dim dist As Double = chamfer_dist

            ' A zero chamfer distance changes nothing; the command still ends and motion
            ' graphics are cleared.
            If dist = 0 Then GoTo skip_transaction


            ' Both fields are cleared before get_point, so the checks below see only a value set
            ' after this point and never one left from an earlier call.
            LastUserLayerGfx = Nothing
            LastConductorLayerGfx = Nothing

            Dim pt As MutablePoint2D = get_point(x, y)

            Debug.Print("pt.x: " & pt.X & vbTab & "pt.y: " & pt.Y)


            Dim geom As MGCPCB.Geometry


            ' When both fields are set, the conductor-layer check runs last and wins, giving mode
            ' 2.
            If LastUserLayerGfx IsNot Nothing Then
                mode = 1

                geom = LastUserLayerGfx.Geometry
            End If

            If LastConductorLayerGfx IsNot Nothing Then
                mode = 2
                geom = LastConductorLayerGfx.Geometry
            End If
            Debug.Print("mode is: " & mode)


            ' If neither field is set, geom is Nothing and this line throws, which the Catch turns
            ' into an early exit with no change.
            Dim pointsarray As Object = geom(EPcbUnit.epcbUnitCurrent)
            ' One column more than the source, because the corner vertex is replaced by two
            ' vertices; the three rows are copied column by column below.
            new_pointsarray = New Object(2, UBound(pointsarray, 2) + 1) {}

            Dim x1, y1 As Double
            Dim i, i_i, i_im1, i_ip1, j As Integer
            Dim pt1, pt2, pt3 As MutablePoint2D
            Debug.Print("x: " & x & vbTab & "y: " & y)
            ' The search needs the match at a non-zero index so that a previous vertex exists, so
            ' a match at index 0 makes the array rotate and the search run again.
            Do
                Dim uba As Integer = UBound(pointsarray, 2)
                For i = 0 To uba

                    x1 = pointsarray(0, i)
                    y1 = pointsarray(1, i)

                    If x1 = pt.X And y1 = pt.Y Then
                        i_i = i
                        Exit For

                    End If
                Next
                ' A point that is no vertex (a circle's snap point) is never found: nothing changes.
                If i > uba Then GoTo skip_transaction
                Debug.Print("i: " & i_i)
                If i_i <> 0 Then Exit Do
                Debug.Print("rotating pointsarray forward")
                pointsarray = rotate_pointsarray_forward(pointsarray)
            Loop
            ' A match at the last column leaves no next vertex, so reading column i_ip1 below
            ' throws and the Catch exits without change.
            i_im1 = i_i - 1
            i_ip1 = i_i + 1

            pt3 = New MutablePoint2D
            pt3.X = pointsarray(0, i_i)
            pt3.Y = pointsarray(1, i_i)

            pt2 = New MutablePoint2D
            pt2.X = pointsarray(0, i_im1)
            pt2.Y = pointsarray(1, i_im1)

            pt1 = New MutablePoint2D
            pt1.X = pointsarray(0, i_ip1)
            pt1.Y = pointsarray(1, i_ip1)

            ' Both lines run from a neighbour toward the corner, so shrinking each vector keeps
            ' its start and pulls its end back from the corner.
            Dim l2a, l3a As line2
            l2a = New line2(pt2.X, pt2.Y, pt3.X, pt3.Y)
            l3a = New line2(pt1.X, pt1.Y, pt3.X, pt3.Y)
            l2a.compute_vector()
            l3a.compute_vector()
            ' The cut is limited to the shorter adjoining edge; for edges of 3 and 8 with
            ' chamfer_dist 5, dist becomes 3.
            If l2a.length < chamfer_dist Or l3a.length < chamfer_dist Then
                If l2a.length < l3a.length Then
                    dist = l2a.length
                Else : dist = l3a.length

                End If
            End If

            ' Scale factor (length - dist) / length leaves each end dist short of the corner; an
            ' edge of 10 with dist 2 scales by 0.8, ending 2 before the corner.
            l2a.scale_vector((l2a.length - dist) / l2a.length)
            l3a.scale_vector((l3a.length - dist) / l3a.length)
            l2a.set_x2y2()
            l3a.set_x2y2()

            Dim pt4, pt5 As MutablePoint2D
            pt4 = New MutablePoint2D
            pt4.X = l2a.EndX
            pt4.Y = l2a.EndY

            pt5 = New MutablePoint2D
            pt5.X = l3a.EndX
            pt5.Y = l3a.EndY

            ' Columns up to the previous vertex are copied unchanged, all three rows.
            For i = 0 To i_im1
                For j = 0 To 2
                    new_pointsarray(j, i) = pointsarray(j, i)

                Next
            Next


            ' The cut point on the incoming edge goes where the corner was and the cut point on
            ' the outgoing edge follows it, keeping the original vertex order; both get 0 in the
            ' third row.
            new_pointsarray(0, i_im1 + 1) = pt4.X
            new_pointsarray(1, i_im1 + 1) = pt4.Y
            new_pointsarray(2, i_im1 + 1) = 0
            new_pointsarray(0, i_im1 + 2) = pt5.X
            new_pointsarray(1, i_im1 + 2) = pt5.Y
            new_pointsarray(2, i_im1 + 2) = 0


            ' The remaining columns shift one place right to make room for the extra vertex.
            For i = i_ip1 To UBound(pointsarray, 2)

                For j = 0 To 2
                    new_pointsarray(j, i + 1) = pointsarray(j, i)
                Next
            Next

        Catch ex As Exception
            ' Any failure while building the array ends here with no transaction started.
            ClearMotionGraphics0()
            GoTo skip_transaction
        End Try
        Dim num_points As Integer
        Try
            ' Throws if new_pointsarray was never allocated, which also skips the transaction.
            num_points = UBound(new_pointsarray, 2) + 1
        Catch ex As Exception
            GoTo skip_transaction
        End Try

        Try
            ' DRC is off for the edit; if the transaction does not start, nothing is changed but
            ' the command is still terminated.
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                If mode = 1 Then


                    Dim newgeometry As MGCPCB.UserLayerGfx

                    ' The replacement keeps the layer, line width, fill and component of the
                    ' original; units match the array, which was read in current units.
                    newgeometry = doc.PutUserLayerGfx(LastUserLayerGfx.UserLayer, LastUserLayerGfx.Geometry.LineWidth,
                                                      num_points, new_pointsarray, LastUserLayerGfx.Geometry.Filled,
                                                      LastUserLayerGfx.Component, doc.CurrentUnit)

                    ' The original is deleted only after its replacement has been put, both inside
                    ' the same transaction.
                    LastUserLayerGfx.Delete()
                Else
                    If mode = 2 Then

                        ' Each kind of conductor-layer object is rebuilt with its own Put call,
                        ' copying the properties that call accepts from the original.
                        Select Case LastConductorLayerGfx.Type2


                            Case EPcbConductorLayerGfxType.epcbGfxConductiveShape
                                Dim cnd As MGCPCB.ConductiveArea
                                cnd = CType(LastConductorLayerGfx, MGCPCB.ConductiveArea)
                                Dim new_gfx As ConductiveArea = doc.PutConductiveArea(cnd.Layer, cnd.Net, num_points,
                                                                                      new_pointsarray, cnd.Component, cnd.Anchor,
                                                                                      doc.CurrentUnit)

                            Case EPcbConductorLayerGfxType.epcbGfxBoardOutline
                                Dim bd As MGCPCB.BoardOutline
                                bd = CType(LastConductorLayerGfx, MGCPCB.BoardOutline)
                                Dim new_gfx As MGCPCB.BoardOutline = doc.
                                    PutBoardOutline(num_points, new_pointsarray, bd.Geometry.LineWidth, doc.CurrentUnit)

                            Case EPcbConductorLayerGfxType.epcbGfxPlaneObstruct
                                Dim ob As MGCPCB.Obstruct

                                ob = CType(LastConductorLayerGfx, MGCPCB.Obstruct)
                                Dim new_gfx As MGCPCB.Obstruct = doc.PutObstruct(ob.Layer, ob.Geometry.LineWidth, num_points,
                                                                                 new_pointsarray, EPcbObstructType.epcbObstructPlane, ob.Geometry.Filled,
                                                                                 ob.Component, doc.CurrentUnit)

                            Case EPcbConductorLayerGfxType.epcbGfxPlaneShape
                                Dim ps As MGCPCB.PlaneShape
                                ps = CType(LastConductorLayerGfx, MGCPCB.PlaneShape)
                                Dim new_gfx As MGCPCB.PlaneShape = doc.PutPlaneShape(ps.Layer, num_points, new_pointsarray, ps.Net,
                                                                                     ps.RouteObstructed, ps.HatchPattern, ps.HatchWidth(EPcbUnit.epcbUnitCurrent),
                                                                                     ps.HatchDistance, ps.Component, doc.CurrentUnit)
                                ' Plane class is not an argument of PutPlaneShape, so it is copied
                                ' onto the new shape after creation.
                                new_gfx.PlaneClass = ps.PlaneClass

                            Case EPcbConductorLayerGfxType.epcbGfxRouteBorder
                                Dim rb As MGCPCB.RouteBorder
                                rb = CType(LastConductorLayerGfx, MGCPCB.RouteBorder)
                                Dim new_gfx As MGCPCB.RouteBorder = doc.PutRouteBorder(num_points, new_pointsarray,
                                                                                       rb.Geometry.LineWidth, doc.CurrentUnit)

                            Case EPcbConductorLayerGfxType.epcbGfxRuleArea
                                Dim ra As MGCPCB.RuleArea
                                ra = CType(LastConductorLayerGfx, MGCPCB.RuleArea)
                                Dim new_gfx As MGCPCB.RuleArea = doc.PutRuleArea(ra.Layer, ra.Geometry.LineWidth, num_points,
                                                                                 new_pointsarray, ra.Name, doc.CurrentUnit)

                            Case Else
                                ' No replacement is put for any other type, so the original stays.
                                doc.TransactionEnd(False) : Exit Try
                        End Select

                        ' Reached only by the listed types; Case Else has already ended the
                        ' transaction and left the Try.
                        LastConductorLayerGfx.Delete()

                    End If
                End If

                ' Commits the new shape and the deletion together.
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            ' Any exception during the put or delete rolls back the whole edit, leaving the
            ' original shape in place.
            doc.TransactionEnd(False)
        End Try

skip_transaction:
        Try
            ' Errors from terminating the command are ignored so that motion graphics are still
            ' cleared.
            gui.TerminateCommand()
        Catch ex As Exception
        End Try

        ClearMotionGraphics0()
    End Sub

    ''' <summary>
    ''' Finds the point at distance r from both lines by shifting a copy of each line sideways by r
    ''' and intersecting the copies; returns Nothing when the shifted copies do not cross within
    ''' their lengths.
    ''' </summary>
    Public Function get_center_of_radius(l1 As line2, l2 As line2, r As Double) As MutablePoint2D


        ' l2 is reversed so both direction vectors point away from the shared corner when l1 ends
        ' where l2 starts; the turn from l1 to reversed l2 decides which side each copy is shifted
        ' to.
        Dim l2flip As line2 = New line2(l2.EndX, l2.EndY, l2.StartX, l2.StartY)
        l2flip.compute_vector()


        Dim ref_v As vector2 = l2flip.Vector
        l1.compute_vector()

        Dim arc_v As vector2 = l1.Vector
        Dim cw_l1_to_l2 As Integer = 0
        ' cw_l1_to_l2 is 1 when reversed l2 lies counterclockwise of l1 by less than 180 degrees.
        If is_v2_angle_greater_than_v1_angle(arc_v, ref_v) = True Then
            cw_l1_to_l2 = 1
        End If


        Dim l3, l4 As line2
        l3 = New line2(l1.StartX, l1.StartY, l1.EndX, l1.EndY)
        l4 = New line2(l2.StartX, l2.StartY, l2.EndX, l2.EndY)
        l3.compute_vector()
        l4.compute_vector()
        Dim angle1, angle2 As Double
        angle1 = get_angle_in_degrees(l3.StartX, l3.StartY, l3.EndX, l3.EndY)
        angle2 = get_angle_in_degrees(l4.StartX, l4.StartY, l4.EndX, l4.EndY)
        ' Each copy is taken to the origin and turned by minus its own angle, so the later shift
        ' along Y is a shift perpendicular to the original line.
        l3.move(0, 0)
        l4.move(0, 0)

        l3.rotate_vector(-angle1)
        l4.rotate_vector(-angle2)
        l3.set_x2y2()
        l4.set_x2y2()


        ' The two copies are shifted in opposite Y directions because reversed l2 and l1 lie on
        ' opposite sides of the corner in their own frames.
        If cw_l1_to_l2 = 1 Then
            l3.move(0, r)
            l4.move(0, -r)
        Else
            l3.move(0, -r)
            l4.move(0, r)
        End If
        l3.set_x2y2()
        l4.set_x2y2()
        Dim p1, p2, p3, p4 As Double
        Dim v() As Double
        ' Each shifted end is turned back by its line's angle, then moved back by that line's
        ' original start point.
        v = get_rotated_coordinate(l3.StartX, l3.StartY, angle1)
        p1 = v(0)
        p2 = v(1)
        v = get_rotated_coordinate(l3.EndX, l3.EndY, angle1)
        p3 = v(0)
        p4 = v(1)

        v = get_rotated_coordinate(l4.StartX, l4.StartY, angle2)
        Dim p5, p6, p7, p8 As Double
        p5 = v(0)
        p6 = v(1)

        v = get_rotated_coordinate(l4.EndX, l4.EndY, angle2)
        p7 = v(0)
        p8 = v(1)


        p1 = p1 + l1.StartX
        p2 = p2 + l1.StartY
        p3 = p3 + l1.StartX
        p4 = p4 + l1.StartY

        p5 = p5 + l2.StartX
        p6 = p6 + l2.StartY
        p7 = p7 + l2.StartX
        p8 = p8 + l2.StartY

        l3 = New line2(p1, p2, p3, p4)
        l4 = New line2(p5, p6, p7, p8)

        ' Only a true crossing of the shifted segments gives a center; collinear or non-crossing
        ' copies give Nothing.
        Dim ip As line_intersection = line_intersection_with_line(l3, l4)
        If ip.status = "INTERSECTION" Then
            Dim pt As MutablePoint2D
            pt = ip.Point
            Return pt
        End If

        Return Nothing


    End Function


    ''' <summary>
    ''' Segment intersection by side tests: each segment's end points are put into the other's line
    ''' equation, and a crossing point is computed only if both tests pass. Status is "DON'T
    ''' INTERSECT", "COLLINEAR" or "INTERSECTION", with Point set only for the last.
    ''' </summary>
    Public Function line_intersection_with_line(l1 As line2, l2 As line2) As line_intersection


        ' Rounding precision per unit; any other unit leaves decimals at 0, so coordinates round
        ' to whole numbers.
        Dim decimals As Integer
        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                decimals = 3
            Case EPcbUnit.epcbUnitInch
                decimals = 6
            Case EPcbUnit.epcbUnitMM
                decimals = 5
            Case EPcbUnit.epcbUnitUM
                decimals = 2
        End Select

        Dim ip As New line_intersection


        Dim pt As MutablePoint2D = Nothing

        Dim Ax1 As Double = l1.StartX
        Dim Ay1 As Double = l1.StartY
        Dim Ax2 As Double = l1.EndX
        Dim Ay2 As Double = l1.EndY
        Dim Bx1 As Double = l2.StartX
        Dim By1 As Double = l2.StartY
        Dim Bx2 As Double = l2.EndX
        Dim By2 As Double = l2.EndY

        ' DY1*x + DX1*y + C1 = 0 is the line through segment A; r1 and r2 are its signed values at
        ' B's ends, and the same sign means both ends lie on one side.
        Dim DY1 As Double = Ay2 - Ay1
        Dim DX1 As Double = Ax1 - Ax2
        Dim C1 As Double = Ax2 * Ay1 - Ax1 * Ay2
        Dim r1 As Double = DY1 * Bx1 + DX1 * By1 + C1
        Dim r2 As Double = DY1 * Bx2 + DX1 * By2 + C1


        ' An end point exactly on the other line (value 0) does not count as same side, so
        ' touching segments pass this test.
        If r1 <> 0 And r2 <> 0 And same_sign(r1, r2) Then
            ip.status = "DON'T INTERSECT"
            Return ip
        End If

        Dim DY2 As Double = By2 - By1
        Dim DX2 As Double = Bx1 - Bx2
        Dim C2 As Double = Bx2 * By1 - Bx1 * By2
        Dim r3 As Double = DY2 * Ax1 + DX2 * Ay1 + C2
        Dim r4 As Double = DY2 * Ax2 + DX2 * Ay2 + C2

        If r3 <> 0 And r4 <> 0 And same_sign(r3, r4) Then
            ip.status = "DON'T INTERSECT"


            Return ip
        End If

        ' Parallel lines with distinct offsets already failed the side test with equal nonzero
        ' values, so a zero denominator here means the segments lie on one line.
        Dim denom As Double = DY1 * DX2 - DY2 * DX1
        If denom = 0 Then
            ip.status = "COLLINEAR"

            Return ip
        End If

        Dim offset As Double
        If denom < 0 Then

            offset = -denom / CDec(2)
        Else
            offset = denom / CDec(2)
        End If
        ' offset is zero from here, so Ax and Ay are simply num / denom whichever branch runs.
        offset = CDec(0)

        ' Worked case: A (0,0)-(2,2), B (0,2)-(2,0) give C1 0, C2 4, denom -8, both numerators -8,
        ' so the point is (1,1).
        Dim num As Double = DX1 * C2 - DX2 * C1
        Dim Ax As Double
        If num < 0 Then
            Ax = (num - offset) / denom
        Else
            Ax = (num + offset) / denom
        End If

        num = DY2 * C1 - DY1 * C2
        Dim Ay As Double
        If num < 0 Then
            Ay = (num - offset) / denom
        Else
            Ay = (num + offset) / denom
        End If


        pt = New MutablePoint2D

        ' Example in mm: an Ax of 1.23456789 is stored as 1.23457.
        pt.X = (Math.Round(Ax, decimals))
        pt.Y = (Math.Round(Ay, decimals))


        ip.status = "INTERSECTION"
        ip.Point = pt
        Return ip

    End Function


    ''' <summary>
    ''' Zero counts as the same sign as anything, since the product is then 0.
    ''' </summary>
    Public Function same_sign(a As Double, b As Double) As Boolean
        Dim tf As Boolean = False
        If a * b >= 0 Then tf = True

        Return tf
    End Function

    ''' <summary>
    ''' Returns the crossing points of a segment with an arc as a two-element array, a one-element
    ''' array, or Nothing. line.Vector and line.length must already hold the segment's values, since
    ''' they are used without being recomputed.
    ''' </summary>
    Public Function line_intersection_with_arc(arc_in As Arc, line As line2) As MutablePoint2D()

        Dim pt_proj As MutablePoint2D = New MutablePoint2D
        Dim v_chrd_as_shdw As vector2
        Dim v_chrd As vector2

        ' The rounded radius is written back into arc_in; its sign is kept because is_point_on_arc
        ' uses it for direction.
        arc_in.Radius = Math.Round(arc_in.Radius, 5)

        Dim abs_R As Double = Math.Abs(arc_in.Radius)

        v_chrd_as_shdw = line.Vector

        v_chrd = New vector2


        ' Projecting the start-to-center vector onto the segment's vector and adding the start
        ' gives the foot of the perpendicular from the center.
        v_chrd.X = arc_in.CenterX - line.StartX
        v_chrd.Y = arc_in.CenterY - line.StartY

        pt_proj = project_vector(v_chrd, v_chrd_as_shdw)

        pt_proj.X = pt_proj.X + line.StartX
        pt_proj.Y = pt_proj.Y + line.StartY

        Dim dist_c_to_ptp As Double

        dist_c_to_ptp = get_distance(arc_in.CenterX, arc_in.CenterY, pt_proj.X, pt_proj.Y)


        dist_c_to_ptp = Math.Round(dist_c_to_ptp, 6)
        Debug.Print("r1 is " & dist_c_to_ptp & " and r is: " & abs_R)

        ' A center farther from the line than the radius means the full line misses the circle.
        If Not (Math.Round(dist_c_to_ptp, 6) <= Math.Abs(abs_R)) Then
            'no intersection
            Return Nothing
        End If


        Dim theta As Double
        Dim d As Double


        Dim r1 As Double = Math.Abs(arc_in.Radius)

        ' d is half the chord: for radius 5 and center distance 3, theta is Acos(0.6) and d is 4.
        theta = Math.Acos(dist_c_to_ptp / r1)
        d = r1 * Math.Sin(theta)


        ' Dividing by the segment length scales the segment vector so that stepping by it moves
        ' exactly d along the line.
        Dim tpp As Double = d / line.length

        Dim pta, ptb As MutablePoint2D
        pta = New MutablePoint2D
        ptb = New MutablePoint2D
        pta.X = pt_proj.X - (line.Vector.X * tpp)
        pta.Y = pt_proj.Y - (line.Vector.Y * tpp)

        ptb.X = pt_proj.X + (line.Vector.X * tpp)
        ptb.Y = pt_proj.Y + (line.Vector.Y * tpp)



        Dim pta_on_line, ptb_on_line As Boolean
        pta_on_line = False
        ptb_on_line = False
        Dim dist_ptc_pta As Double
        Dim dist_ptc_ptb As Double

        ' Despite the names, these hold the distances from the segment's start and end points to
        ' the arc center.
        dist_ptc_pta = get_distance(line.StartX, line.StartY, arc_in.CenterX, arc_in.CenterY)
        dist_ptc_pta = Math.Round(dist_ptc_pta, 5)
        dist_ptc_ptb = get_distance(line.EndX, line.EndY, arc_in.CenterX, arc_in.CenterY)
        dist_ptc_ptb = Math.Round(dist_ptc_ptb, 5)


        ' pta is kept only when the segment's start lies outside the circle and pta is both on the
        ' arc and within the segment; ptb is tested the same way against the end point.
        If Math.Round(dist_ptc_pta, 5) > r1 Then
            If is_point_on_arc(pta, arc_in) = True Then
                If is_point_on_line(pta, line) = True Then
                    pta_on_line = True
                End If
            End If
        End If

        If Math.Round(dist_ptc_ptb, 5) > r1 Then
            If is_point_on_arc(ptb, arc_in) = True Then
                If is_point_on_line(ptb, line) = True Then
                    ptb_on_line = True
                End If
            End If
        End If

        If pta_on_line = True And ptb_on_line = True Then
            Dim points_array(1) As MutablePoint2D
            points_array(0) = pta
            points_array(1) = ptb
            Return points_array
        Else
            If pta_on_line = False And ptb_on_line = False Then
                Return Nothing
            Else
                ' With exactly one point found, the single-element array holds whichever of pta or
                ' ptb passed.
                Dim points_array(0) As MutablePoint2D
                If pta_on_line = True Then
                    points_array(0) = pta
                End If
                If ptb_on_line = True Then
                    points_array(0) = ptb
                End If

                Return points_array

            End If
        End If


    End Function

    ''' <summary>
    ''' Tests only the angle of pt around the arc center, not its distance from the center. A
    ''' positive radius is treated as a clockwise sweep from start to end and a negative radius as
    ''' counterclockwise.
    ''' </summary>
    Public Function is_point_on_arc(pt As MutablePoint2D, arc_in As Arc) As Boolean

        ' Equal start and end points are treated as a full circle, so every angle is on it.
        If arc_in.StartX = arc_in.EndX And arc_in.StartY = arc_in.EndY Then
            Return True
        End If

        Dim angle1 As Double = get_angle_in_radians(arc_in.CenterX, arc_in.CenterY, arc_in.StartX, arc_in.StartY)
        Dim angle2 As Double = get_angle_in_radians(arc_in.CenterX, arc_in.CenterY, arc_in.EndX, arc_in.EndY)
        Dim angle3 As Double = get_angle_in_radians(arc_in.CenterX, arc_in.CenterY, pt.X, pt.Y)


        angle1 = Math.Round(angle1, 5)
        angle2 = Math.Round(angle2, 5)
        angle3 = Math.Round(angle3, 5)
        Dim tf As Boolean = False


        ' Example with positive radius, start at 0 and end at pi/2: angle2 is greater, so the arc
        ' is the clockwise path and points at angles up to 0 or from pi/2 on are accepted.
        If arc_in.Radius > 0 Then
            If angle2 > angle1 Then
                If angle3 <= angle1 Or angle3 >= angle2 Then
                    tf = True
                End If
            Else
                If angle3 <= angle1 And angle3 >= angle2 Then
                    tf = True
                End If
            End If
        Else
            ' Mirror of the positive case: the arc runs counterclockwise from start to end,
            ' wrapping past plus or minus pi when the end angle is smaller.
            If angle2 < angle1 Then
                If angle3 <= angle2 Or angle3 >= angle1 Then tf = True
            Else
                If angle3 <= angle2 And angle3 >= angle1 Then tf = True
            End If
        End If

        Return tf

    End Function


    ''' <summary>
    ''' A point counts as on the segment when its direction from the start matches the segment's
    ''' direction within a tolerance and its distance from the start is no more than the segment
    ''' length.
    ''' </summary>
    Public Function is_point_on_line(pt As MutablePoint2D, line As line2) As Boolean

        Dim tf As Boolean
        Dim angle1 As Double = get_angle_in_radians(line.StartX, line.StartY, line.EndX, line.EndY)

        Dim angle2 As Double = get_angle_in_radians(line.StartX, line.StartY, pt.X, pt.Y)

        Dim ad As Double = Math.Abs(angle1 - angle2)
        ' Tolerance in radians, scaled by unit: 0.001 for mils, 0.000001 for inches, 0.0000254 for
        ' mm, 0.0254 for microns, and 0.001 for any other unit.
        Dim ad_limit As Double = 0.001

        Select Case doc.CurrentUnit
            Case EPcbUnit.epcbUnitMils
                ad_limit = ad_limit
            Case EPcbUnit.epcbUnitInch
                ad_limit = ad_limit / 1000
            Case EPcbUnit.epcbUnitMM
                ad_limit = ad_limit * 0.0254
            Case EPcbUnit.epcbUnitUM
                ad_limit = ad_limit * 25.4
        End Select
        If ad < ad_limit Then
            Dim d As Double = get_distance(line.StartX, line.StartY, line.EndX, line.EndY)
            Dim d1 As Double = get_distance(line.StartX, line.StartY, pt.X, pt.Y)

            If d1 <= d Then
                tf = True
            Else
                tf = False
            End If

        Else
            tf = False
        End If


        Return tf

    End Function

    ''' <summary>
    ''' Atan2 returns a value in the range minus pi to pi; equal points give 0.
    ''' </summary>
    Public Function get_angle_in_radians(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Dim pi As Double = Math.PI
        Dim dx As Double = x2 - x1
        Dim dy As Double = y2 - y1
        Dim theta As Double = Math.Atan2(dy, dx)

        Return theta


    End Function
    ''' <summary>
    ''' Returns the projection of vec onto shadow as a point: for vec (3,4) and shadow (2,0), a is
    ''' 6/4 and the result is (3,0).
    ''' </summary>
    Public Function project_vector(vec As vector2, shadow As vector2) As MutablePoint2D
        Dim proj_vector As MutablePoint2D


        Dim d As Double = vector_dot_product(shadow, shadow)
        Debug.Print("shadow dot shadow (d) is " & d)
        ' A zero-length shadow would divide by zero, so the projection is (0,0) instead.
        If d > 0 Then
            Dim dp As Double = vector_dot_product(vec, shadow)
            Debug.Print("vec dot shadow (dp) is: " & dp)
            Dim a As Double = dp / d

            Dim xp As Double = shadow.X * a
            Dim yp As Double = shadow.Y * a
            proj_vector = New MutablePoint2D
            proj_vector.X = xp
            proj_vector.Y = yp
        Else
            proj_vector = New MutablePoint2D
            proj_vector.X = 0
            proj_vector.Y = 0
        End If


        Return proj_vector

    End Function

    Public Function vector_dot_product(vec1 As vector2, vec2 As vector2) As Double


        Dim dp As Double = vec1.X * vec2.X + vec1.Y * vec2.Y

        Return dp


    End Function
    ''' <summary>
    ''' Atan2 of cross and dot products gives the signed angle from v1 to v2; true when v2 is
    ''' counterclockwise of v1, as for v1 (1,0) and v2 (0,1).
    ''' </summary>
    Public Function is_v2_angle_greater_than_v1_angle(v1 As vector2, v2 As vector2) As Boolean
        Dim d As Double
        Dim tf As Boolean = False
        d = Math.Atan2(v1.X * v2.Y - v1.Y * v2.X, v1.X * v2.X + v1.Y * v2.Y)


        If d > 0 Then tf = True

        Return tf

    End Function


    ''' <summary>
    ''' DoEvents lets the label repaint during long loops, and also runs any other queued events,
    ''' such as button clicks, before returning.
    ''' </summary>
    Public Sub set_status_str(str As String)

        lbl_status.Text = str
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Public Sub set_pb_max(max As Integer)
        Debug.Print("in set_pb_max, setting pb_max to " & max)
        ' Maximum is one above the requested count; set_pb throws if given a value above Maximum
        ' or below Minimum.
        pb_status.Maximum = max + 1
        System.Windows.Forms.Application.DoEvents()


    End Sub

    Public Sub set_pb(value As Integer)


        pb_status.Value = value
        System.Windows.Forms.Application.DoEvents()


    End Sub


    ''' <summary>
    ''' Replaces each selected user-layer circle with a new circle of the entered diameter at the
    ''' same center, keeping layer, line width and fill; other selected graphics are left alone. No
    ''' transaction is opened here.
    ''' </summary>
    Public Sub set_diameter_of_userlayer_Circles()

        lbl_status.Text = "Changing diameter of Userlayer circles . . ."

        ' InputBox returns a String. A blank (Cancel) or non-numeric answer changes nothing.
        Dim answer As String = InputBox("What diameter do you want the circles to be?")
        ' IsNumeric guards the implicit String-to-Double conversion on the next line.
        If Not IsNumeric(answer) Then Exit Sub
        Dim dia As Double = answer


        Dim ulgfxs As UserLayerGfxs
        ulgfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectSelected)

        Dim ulgfx As UserLayerGfx
        Dim ul As UserLayer
        Dim geom As Geometry

        Dim curr_lw As Double

        Dim filled As Boolean

        For Each ulgfx In ulgfxs

            ul = ulgfx.UserLayer

            geom = ulgfx.Geometry
            curr_lw = geom.LineWidth
            If geom.Filled = True Then
                filled = True
            Else
                filled = False
            End If
            If geom.IsCircle = True Then
                Dim pointsarray As Object
                pointsarray = geom(EPcbUnit.epcbUnitCurrent)
                print_pointsarray(pointsarray)
                Dim cx, cy As Double
                ' The circle's center is read from the second column of its points array.
                cx = pointsarray(0, 1)
                cy = pointsarray(1, 1)
                ' The original is deleted before its replacement is put, so a failure in the next
                ' two lines leaves that circle removed.
                ulgfx.Delete()
                pointsarray = app.Utility.CreateCircleXYR(cx, cy, dia / 2)
                ' CreateCircleXYR takes a radius, hence half the entered diameter; the replacement
                ' has no component.
                doc.PutUserLayerGfx(ul, curr_lw, 3, pointsarray, filled, Nothing, EPcbUnit.epcbUnitCurrent)
            End If

        Next

        lbl_status.Text = "Done changing diameter of Userlayer circles"

    End Sub

    Public Sub Cmd_quitClick(sender As Object, e As EventArgs) Handles cmd_quit.Click
        Me.Close()

    End Sub

    ''' <summary>
    ''' proceed becomes True only after the shapes are made inside a started transaction; a failure
    ''' or an unstarted transaction leaves it False.
    ''' </summary>
    Public Sub Cmd_make_plane_shape_from_padsClick(sender As Object, e As EventArgs) Handles cmd_make_plane_shape_from_pads.Click
        proceed = False
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then

                Me.make_plane_shape_from_pads()
                proceed = True
                ' Reselection runs before the commit, inside the same transaction.
                If keep_selection = True Then reselect_last()
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            doc.TransactionEnd(False)
        End Try
    End Sub


    Public Sub Cmd_make_plane_obstruct_from_padsClick(sender As Object, e As EventArgs) _
        Handles cmd_make_plane_obstruct_from_pads.Click
        proceed = False
        Try
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then


                Me.make_plane_obstruct_from_pads()

                If keep_selection = True Then reselect_last()
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            doc.TransactionEnd(False)
        End Try

        ' Unlike the plane-shape handler, proceed ends True here even when the transaction fails
        ' or does not start.
        proceed = True

    End Sub

    Public Sub Tb_1Scroll(sender As Object, e As EventArgs) Handles PadHugTrackBar.Scroll

        ' Int of a Double division truncates: a slider value of 250 gives 2, and anything below
        ' 100 gives 0.
        pad_hug_coefficient = Int(PadHugTrackBar.Value / 100)

    End Sub

    Public Sub Cmd_goClick(sender As Object, e As EventArgs) Handles cmd_go.Click
        copy_objects()
    End Sub

    ''' <summary>
    ''' Each of the four corner-mode buttons calls evaluate_corner_mode; a switch between two
    ''' buttons raises CheckedChanged on both, so it runs twice.
    ''' </summary>
    Public Sub Rb_squareCheckedChanged(sender As Object, e As EventArgs) Handles rb_square.CheckedChanged

        evaluate_corner_mode()

    End Sub

    Public Sub Rb_roundCheckedChanged(sender As Object, e As EventArgs) Handles rb_round.CheckedChanged

        evaluate_corner_mode()

    End Sub

    Public Sub Rb_chamferedCheckedChanged(sender As Object, e As EventArgs) Handles rb_chamfered.CheckedChanged
        evaluate_corner_mode()

    End Sub

    Private Sub rb_square_round_CheckedChanged(sender As Object, e As EventArgs) Handles rb_square_round.CheckedChanged

        evaluate_corner_mode()

    End Sub

    ''' <summary>
    ''' Same transaction pattern as the plane-shape handler: proceed is True only after a committed
    ''' run.
    ''' </summary>
    Public Sub Cmd_sm_clearanceClick(sender As Object, e As EventArgs) Handles cmd_sm_clearance.Click
        proceed = False
        Try
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) = True Then
                make_sm_clearance_from_pads()

                If keep_selection = True Then reselect_last()
                proceed = True
                doc.TransactionEnd(True)
            End If
        Catch ex As Exception
            doc.TransactionEnd(False)
        End Try
    End Sub

    Public Sub Cmd_delete_zero_width_tracesClick(sender As Object, e As EventArgs) Handles cmd_delete_zero_width_traces.Click
        delete_zero_width_traces()
    End Sub

#End Region


End Class
