' Rounds a picked polygon corner into an arc of a set radius, and supplies the clearance distance
' and the other-net copper that other routines in this form work with. get_objects_in_polygon
' gathers foreign-net pads, teardrops, traces, plane and conductive shapes, plus obstructs on one
' layer, into a mask-engine Mask and returns the merged outlines. get_gnd_plane_clearance_rule
' prefers the value typed in the clearance text box, then a rule read from board data, and finally
' asks the user; the result is written back to the box. round_corner works inside one document
' transaction: it finds the clicked vertex, replaces it with two tangent points around an arc
' centre, rebuilds the object with its old properties and deletes the original.
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Imaging
Imports MGROUTELib
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

Partial Public Class Main_Form
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns one points array per merged mask shape, covering copper of other nets and
    ''' obstructions on the given layer near the polygon; a new Mask is filled shape by shape and
    ''' ORed before being read back.
    ''' </summary>
    Public Function get_objects_in_polygon(ulg As UserLayerGfx, layer As Integer, ovs As Double, net As Net) As List(Of Object)
        Dim pobjs
        Dim obs

        Dim ps As PadstackObject
        Dim clg As ConductorLayerGfx
        Dim trc As Trace
        Dim pls As PlaneShape
        Dim ca As ConductiveArea
        Dim pads As Pads
        Dim pd As Pad
        Dim gm As Geometry
        Dim gms As Geometries
        Dim objects_list As New List(Of Object)
        Dim i As Integer
        Dim dist As Double
        Dim v
        Dim ubound_v As Integer
        Dim objects_bound_list As New List(Of Object)
        Dim obst As Obstruct
        Dim tearD As Teardrop

        Dim msk As Mask
        msk = mskeng.Masks.Add

        With ulg

            ' This geometry value is overwritten before any use; only the extrema read below
            ' decide which objects are picked.
            v = .Geometry(EPcbUnit.epcbUnitCurrent)

            ' All three picks below use this bounding rectangle, not the polygon outline, so
            ' objects inside the rectangle but outside the polygon are included too.
            Dim x1 As Double = .Extrema.MinX(EPcbUnit.epcbUnitCurrent)
            Dim x2 As Double
            Dim y1 As Double
            Dim y2 As Double

            x2 = .Extrema.MaxX(EPcbUnit.epcbUnitCurrent)
            y1 = .Extrema.MinY(EPcbUnit.epcbUnitCurrent)
            y2 = .Extrema.MaxY(EPcbUnit.epcbUnitCurrent)

            pobjs = doc.Pick(x1, y1, x2, y2, EPcbObjectClassType.epcbObjectClassPadstackObject)
            For Each ps In pobjs
                ' Nets are compared by name, so a padstack on the caller's net adds no pads to the
                ' mask.
                If ps.Net.Name = net.Name Then Continue For

                'add padstack's pad(s) to the mask
                pads = ps.Pads(0, False)
                ' Only pads whose layer equals the requested layer are added; each pad geometry
                ' becomes a separate mask shape.
                For Each pd In pads
                    If pd.Layer = layer Then
                        gms = pd.Geometries
                        For Each gm In gms
                            v = gm.PointsArray(EPcbUnit.epcbUnitCurrent)
                            ' Points arrays have one column per vertex, so the upper bound of
                            ' dimension 2 plus one is the point count: for an upper bound of 4 the
                            ' shape gets 5 points.
                            ubound_v = UBound(v, 2) + 1
                            msk.Shapes.AddByPointsArray(ubound_v, v)
                        Next
                    End If
                Next


            Next

            obs = doc.Pick(x1, y1, x2, y2, EPcbObjectClassType.epcbObjectClassConductorLayerGfx)
            For Each clg In obs

                Select Case clg.Type2
                    Case EPcbConductorLayerGfxType.epcbGfxTeardrop
                        tearD = clg
                        If tearD.Net.Name <> net.Name And tearD.Layer = layer Then
                            gm = tearD.Geometry
                            v = gm.PointsArray(EPcbUnit.epcbUnitCurrent)
                            ubound_v = UBound(v, 2) + 1
                            msk.Shapes.AddByPointsArray(ubound_v, v)
                        End If

                    Case EPcbConductorLayerGfxType.epcbGfxTrace
                        trc = clg
                        If trc.Net.Name <> net.Name And trc.Layer = layer Then
                            gm = trc.Geometry
                            ' A trace is a centreline, so it is added as a path with its line
                            ' width instead of as a closed outline, giving the mask its true
                            ' copper footprint.
                            dist = gm.LineWidth(EPcbUnit.epcbUnitCurrent)
                            v = gm.PointsArray(EPcbUnit.epcbUnitCurrent)
                            ubound_v = UBound(v, 2) + 1
                            msk.Shapes.AddByPath(ubound_v, v, dist, True)
                        End If

                    Case EPcbConductorLayerGfxType.epcbGfxPlaneShape
                        pls = clg
                        If pls.Net.Name <> net.Name And pls.Layer = layer Then
                            gm = pls.Geometry
                            v = gm.PointsArray(EPcbUnit.epcbUnitCurrent)
                            ubound_v = UBound(v, 2) + 1
                            msk.Shapes.AddByPointsArray(ubound_v, v)
                        End If

                    Case EPcbConductorLayerGfxType.epcbGfxConductiveShape
                        ca = clg
                        If ca.Net.Name <> net.Name And ca.Layer = layer Then
                            gm = ca.Geometry
                            v = gm.PointsArray(EPcbUnit.epcbUnitCurrent)
                            ubound_v = UBound(v, 2) + 1
                            msk.Shapes.AddByPointsArray(ubound_v, v)
                        End If
                    Case Else
                End Select
            Next

            ' A second pick of the same class gathers plane obstructs and trace or trace/via
            ' keepouts; unlike copper, these are kept whatever their net.
            obs = doc.Pick(x1, y1, x2, y2, EPcbObjectClassType.epcbObjectClassConductorLayerGfx)
            For Each clg In obs
                If clg.Type2 = EPcbConductorLayerGfxType.epcbGfxPlaneObstruct Or clg.Type2 = EPcbConductorLayerGfxType.epcbGfxTraceKeepOut Or clg.Type2 = EPcbConductorLayerGfxType.epcbGfxTraceViaKeepOut Then
                    'add obstructions to maskengine Shapes collection
                    obst = clg
                    If obst.Layer = layer Then
                        gm = obst.Geometry
                        v = gm.PointsArray(EPcbUnit.epcbUnitCurrent)
                        ubound_v = UBound(v, 2) + 1
                        msk.Shapes.AddByPointsArray(ubound_v, v)
                    End If
                End If
            Next


            ' ORing the mask with itself merges overlapping shapes, so touching pads, traces and
            ' planes come back as single outlines.
            msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)

            objects_bound_list.Clear()
            For Each CurrentShape In msk.Shapes
                ' Each merged shape is read back as a points array in current units and stored as
                ' an untyped item of the returned list.
                v = CurrentShape(EMaskEngineUnit.emeUnitCurrent)
                objects_bound_list.Add(v)
            Next

        End With
        msk = Nothing
        Return objects_bound_list
    End Function

    ''' <summary>
    ''' Returns the clearance to use for created conductive shapes, writing the chosen value back to
    ''' the text box so the next call returns it at once.
    ''' </summary>
    Public Function get_gnd_plane_clearance_rule() As Double
        Dim excluded_nets As New List(Of String)
        Dim net As Net
        Dim nets As Nets
        Dim ic As Integer
        Dim nname As String
        Dim lname As Integer
        Dim layer As Integer
        Dim shps As PlaneShapes
        Dim shp As PlaneShape
        Dim val
        Dim trcs As Traces
        Dim trc As Trace
        Dim temp_ansr As Double = 0
        Dim ansr As String

        '
        'try to get clearance rule from existing data: take the net with the most items that is not in excluded nets, get its first plane shape, and the first trace on layer 1 not from that net
        'get the clearance rule between those 2 objects


        ansr = txt_conductive_shape_clearance.Text


        Try
            ' Any text that converts to a number is returned directly, including 0; only
            ' non-numeric text falls through to the board search.
            temp_ansr = CDbl(ansr)
            Return temp_ansr
        Catch ex As Exception

        End Try

1:
        ' Label 1 is the restart point: each time a candidate net lacks a plane shape it is added
        ' to excluded_nets and the search runs again from here.
        nets = doc.Nets(EPcbSelectionType.epcbSelectAll)
        ic = 0
        ' When every net has been excluded the search stops with 0, which leads to the prompt
        ' after label 2.
        If excluded_nets.Count = nets.Count Then
            temp_ansr = 0
        Else
            For Each net In nets
                If excluded_nets.Contains(net.Name) Then Continue For
                ' The net with the most pins wins; the strict comparison keeps the first of
                ' several nets with equal counts.
                If net.Pins(EPcbSelectionType.epcbSelectAll).Count > ic Then
                    ic = net.Pins(EPcbSelectionType.epcbSelectAll).Count
                    nname = net.Name
                End If
            Next net

            net = doc.FindNet(nname)
            Dim plane_shape_net_first
            Dim trace_net_first
            For layer = 1 To doc.LayerCount
                shps = net.PlaneShapes(EPcbSelectionType.epcbSelectAll, layer)
                ' A net with no plane shape on the layer is dropped and the search restarts.
                ' Example: if the net with 40 pins has no plane on layer 1, it is excluded and the
                ' net with the next highest count is tried.
                If shps.Count = 0 Then
                    excluded_nets.Add(nname)
                    GoTo 1
                End If

                For Each shp In shps
                    plane_shape_net_first = shp
                    Exit For
                Next


                ' Only traces on layer 1 are searched for the second object, whatever layer the
                ' plane shape came from.
                trcs = doc.Traces(EPcbSelectionType.epcbSelectAll, 1)
                For Each trc In trcs
                    If trc.Net.Name = nname Then Continue For
                    If InStr(trc.Net.Name, "Net0") > 0 Then Continue For 'don't find traces with Net0 in the name because on some boards unassigned traces, polygons, conductive shapes, etc are assigned a Net0.. net.  trying to find a first trace not assigned to any particular net
                    trace_net_first = trc
                    Exit For
                Next
                ' If either object is missing, no rule can be asked for, so control jumps to the
                ' prompt with 0.
                If plane_shape_net_first Is Nothing Then
                    temp_ansr = 0
                    GoTo 2
                End If
                If trace_net_first Is Nothing Then
                    temp_ansr = 0
                    GoTo 2
                End If


                With doc.Clearance
                    'only looking for same layer clearance rules at this time
                    temp_ansr = 0
                    ' Both layer arguments are 1, so only a same-layer rule is asked for; a
                    ' nonzero answer ends the layer loop.
                    temp_ansr = .GetClearanceRule(plane_shape_net_first, trace_net_first, 1, 1)
                End With

                If temp_ansr <> 0 Then Exit For

            Next
            MsgBox("val is " & temp_ansr)


        End If

2:
        ' TopMost is turned off so the message and input boxes can appear over the form; it is
        ' restored from the checkbox at the end.
        TopMost = False
        If temp_ansr = 0 Then
            ' The prompt repeats until the reply converts to a number; a numeric 0 is accepted as
            ' it is.
            Do While True
                ansr = InputBox("Unable to get clearance rule from board data.  What clearance would you like to use for the Conductive Shapes that will be created by this function")
                Try
                    temp_ansr = CDbl(ansr)
                Catch ex As Exception
                    MsgBox(ansr & " is not a valid number.  Please try again.")
                    Continue Do
                End Try
                Exit Do
            Loop
        End If

        ' Storing the result in the text box makes the next call return it through the first Try
        ' without searching again.
        txt_conductive_shape_clearance.Text = temp_ansr

        If chk_topmost.Checked Then TopMost = True

        Return temp_ansr
    End Function

    ''' <summary>
    ''' Replaces the polygon vertex at (x, y) with an arc of radius chamfer_dist and puts a new
    ''' object of the same kind in place of the old one, all in one transaction.
    ''' </summary>
    Public Sub round_corner(x As Double, y As Double)
        Debug.Print("in chamfer corner")

        Dim gm As Geometry
        Dim pts
        Dim new_pts

        Dim obj

        Dim i As Integer
        Dim j As Integer
        Dim ip As Integer
        Dim ic As Integer
        Dim px As Double, py As Double
        Dim pts_ubound As Integer
        Dim point_on_layer As MutablePoint2D 'point to extend
        Dim pi As MutablePoint2D 'intersection point
        Dim pibc As MutablePoint2D 'intersection point on line b
        Dim pb As MutablePoint2D, pa As MutablePoint2D
        Dim ptb As MutablePoint2D, pta As MutablePoint2D
        Dim lb As line2, la As line2 'line b of the intersection point, line a
        Dim lb_ As line2
        Dim target_pt As MutablePoint2D 'point that is endpoint to next line segment
        Dim target_pt_pos As Integer 'position of target point in collection of points
        Dim dx As Double, dy As Double
        Dim is_prev_pt_lw As Integer
        Dim ilayer As Integer, il As Integer
        Dim clgfx2
        Dim ulg As UserLayerGfx

        Dim vector_ab As vector2
        Dim vector_bc As vector2
        Dim vector_bc_rv As vector2
        Dim is_v2_angle_greater As Integer
        Dim l1 As line2
        Dim center_w As MutablePoint2D
        Dim layer As UserLayer
        Dim objs

        Dim a1 As Arc


        Dim linearray_a() As line2, linearray_b() As line2
        Dim ipa1 As MutablePoint2D, ipa2 As MutablePoint2D
        Dim ipn As Integer
        Dim va As vector2


        Dim ubound_pts As Integer
        Dim np_ip
        Dim fsp As fixed_seg_pt


        Dim n1 As Integer, n2 As Integer
        Dim ptx1 As MutablePoint2D
        Dim pts_to_test As Generic.List(Of Object)

        Dim p_i As Integer, i1 As Integer
        Dim p_arr(,) As Object
        Dim nx As Double, ny As Double
        Dim midpt As MutablePoint2D
        '
        Dim l2 As line2
        Dim ppx As Double, ppy As Double
        Dim midp As MutablePoint2D
        Dim ic1 As Integer, a As Integer
        Dim pa1 As MutablePoint2D, pa2 As MutablePoint2D
        Dim getting_points As Boolean
        Dim ino As Integer  'invert segment: i.e. for clockwise, true, for counterclockwise, false

        Dim add_8_to_segs As Integer 'need to determine whether to add 8 or subtract 8 from the next arc, if the end points are not in sequence in correct position
        Dim ints
        Dim vi As Integer

        Dim l1p As line2
        Dim ints_p1
        Dim ints_p2

        Dim gnd_plane_clearance_rule As Double
        Dim gms As Geometries

        Try
            If doc.TransactionStart Then
                gnd_plane_clearance_rule = chamfer_dist
                ' A zero radius would give no arc, so the transaction is closed without changes.
                If gnd_plane_clearance_rule = 0 Then doc.TransactionEnd(False) : Exit Try

                ' Both are cleared so that, after get_point, only the object it picked is
                ' non-Nothing.
                LastUserLayerGfx = Nothing : LastConductorLayerGfx = Nothing

                Dim is_lw As Integer


                pa1 = get_point(x, y)


                If LastUserLayerGfx IsNot Nothing Then gm = LastUserLayerGfx.Geometry : is_lw = 1
                ' If both were set, the conductor graphic wins because it is checked second.
                If LastConductorLayerGfx IsNot Nothing Then gm = LastConductorLayerGfx.Geometry : is_lw = 2


                pts = gm.PointsArray(EPcbUnit.epcbUnitCurrent)

                ' One vertex becomes three points (tangent, centre, tangent), so two columns are
                ' added: 5 vertices with upper bound 4 give upper bound 6, 7 columns.
                ReDim new_pts(2, UBound(pts, 2) + 2)

rp:
                For i = 0 To UBound(pts, 2)
                    px = pts(0, i) : py = pts(1, i)

                    ' The picked point must match a vertex exactly in current units; the first
                    ' matching column is used.
                    If px = pa1.X And py = pa1.Y Then
                        il = i
                        Exit For
                    End If

                Next
                ' A point that is no vertex (a circle's snap point) is never found: nothing changes.
                If i > UBound(pts, 2) Then doc.TransactionEnd(False) : Exit Try

                ' The corner needs a previous point at il - 1, so when it sits in column 0 the
                ' array is rotated and the search repeats.
                If il = 0 Then
                    pts = rotate_pointsarray_forward(pts)
                    GoTo rp
                End If


                ' ip and ic index the neighbours of the corner; the new array is built around
                ' them.
                ip = il - 1  'prev point
                ic = il + 1  'next point

                pa2 = New MutablePoint2D
                pa2.X = pts(0, il) : pa2.Y = pts(1, il)

                pta = New MutablePoint2D
                pta.X = pts(0, ip) : pta.Y = pts(1, ip)

                ptb = New MutablePoint2D
                ptb.X = pts(0, ic) : ptb.Y = pts(1, ic)


                ' la runs from the previous point to the corner and lb from the next point to the
                ' corner; lb_ is lb reversed, so the two vectors follow the outline's direction
                ' through the corner.
                la = New line2(pta.X, pta.Y, pa2.X, pa2.Y)
                lb = New line2(ptb.X, ptb.Y, pa2.X, pa2.Y)
                lb_ = New line2(lb.EndX, lb.EndY, lb.StartX, lb.StartY)


                lb_.compute_vector()
                vector_bc = lb_.Vector

                la.compute_vector()
                vector_ab = la.Vector

                ' Comparing the vector angles gives the turn direction at the corner, which sets
                ' the sign of the arc radius stored below.
                If is_v2_angle_greater_than_v1_angle(vector_ab, vector_bc) Then
                    is_v2_angle_greater = 1
                Else
                    is_v2_angle_greater = 0
                End If

                lb.compute_vector()
                ' The centre is found from both edge lines and the radius; any exception here or
                ' later ends the transaction without committing.
                center_w = get_center_of_radius(la, lb, gnd_plane_clearance_rule)

                If center_w IsNot Nothing Then
                    Debug.Print("cx: " & center_w.X & vbTab & "cy: " & center_w.Y)
                Else
                    Debug.Print("c is nothing")
                End If

                layer = doc.FindUserLayer("a22")
                objs = app.Utility.CreateCircleXYR(center_w.X, center_w.Y, gnd_plane_clearance_rule)

                ' A full circle about the centre supplies the arc's start and end from columns 0
                ' and 2 of the returned array, so both edges can be intersected with it.
                a1 = New Arc
                With a1
                    .CenterX = center_w.X
                    .CenterY = center_w.Y
                    .Radius = gnd_plane_clearance_rule
                    .StartX = objs(0, 0)
                    .StartY = objs(1, 0)
                    .EndX = objs(0, 2)
                    .EndY = objs(1, 2)
                End With

                ' The first intersection of the circle with each edge is taken as the tangent
                ' point on that edge.
                ints = line_intersection_with_arc(a1, la)
                ints_p1 = line_intersection_with_arc(a1, lb)

                pi = ints(0)
                pibc = ints_p1(0)

                i1 = 0
                'copy the points before the corner point
                For p_i = 0 To ip
                    For ni = 0 To 2
                        new_pts(ni, p_i) = pts(ni, p_i)
                    Next
                Next

                ' Points up to ip are copied unchanged; the first tangent point takes the corner's
                ' column with 0 in the third row, marking a plain vertex.
                new_pts(0, ip + 1) = pi.X : new_pts(1, ip + 1) = pi.Y
                new_pts(2, ip + 1) = 0


                new_pts(0, ip + 2) = center_w.X : new_pts(1, ip + 2) = center_w.Y
                ' The centre column carries the radius in its third row, negated or not according
                ' to the turn direction found above.
                If is_v2_angle_greater = 1 Then
                    new_pts(2, ip + 2) = -gnd_plane_clearance_rule
                Else
                    new_pts(2, ip + 2) = gnd_plane_clearance_rule
                End If


                new_pts(0, ip + 3) = pibc.X : new_pts(1, ip + 3) = pibc.Y
                new_pts(2, ip + 3) = 0

                ' Points from ic on shift two columns right. Example: corner at column 2 of 5
                ' points gives 0,1 copied, 2 tangent, 3 centre, 4 tangent, and old 3,4 moved to
                ' 5,6.
                For p_i = ic To UBound(pts, 2)
                    For n1 = 0 To 2
                        new_pts(n1, p_i + 2) = pts(n1, p_i)
                    Next
                Next

                ' The count passed to the Put calls is the column count of the new array.
                ubound_pts = UBound(new_pts, 2) + 1

                ' The replacement keeps the source object's layer, width, fill, net or name as
                ' each Put call allows, and the original is deleted after it.
                If is_lw = 1 Then

                    ulg = doc.PutUserLayerGfx(LastUserLayerGfx.UserLayer, LastUserLayerGfx.Geometry.LineWidth(EPcbUnit.epcbUnitCurrent), ubound_pts, new_pts, LastUserLayerGfx.Geometry.Filled, LastUserLayerGfx.Component, doc.CurrentUnit)

                    LastUserLayerGfx.Delete()

                ElseIf is_lw = 2 Then


                    Select Case LastConductorLayerGfx.Type2

                        Case EPcbConductorLayerGfxType.epcbGfxBoardOutline
                            Dim clgfx_bon As BoardOutline
                            clgfx_bon = LastConductorLayerGfx
                            clgfx2 = doc.PutBoardOutline(ubound_pts, new_pts, clgfx_bon.Geometry.LineWidth(EPcbUnit.epcbUnitCurrent), doc.CurrentUnit)
                        Case EPcbConductorLayerGfxType.epcbGfxConductiveShape
                            Dim clgfx_ca As ConductiveArea
                            clgfx_ca = LastConductorLayerGfx
                            clgfx2 = doc.PutConductiveArea(clgfx_ca.Layer, clgfx_ca.Net, ubound_pts, new_pts, clgfx_ca.Component, clgfx_ca.Anchor, doc.CurrentUnit)

                        Case EPcbConductorLayerGfxType.epcbGfxPlaneObstruct
                            Dim clg_pob As Obstruct
                            clg_pob = LastConductorLayerGfx
                            clgfx2 = doc.PutObstruct(clg_pob.Layer, clg_pob.Geometry.LineWidth(EPcbUnit.epcbUnitCurrent), ubound_pts, new_pts, EPcbObstructType.epcbObstructPlane, clg_pob.Geometry.Filled, clg_pob.Component, doc.CurrentUnit)

                        Case EPcbConductorLayerGfxType.epcbGfxPlaneShape
                            Dim clg_pls As PlaneShape
                            clg_pls = LastConductorLayerGfx
                            clgfx2 = doc.PutPlaneShape(clg_pls.Layer, ubound_pts, new_pts, clg_pls.Net, clg_pls.RouteObstructed, clg_pls.HatchPattern, clg_pls.HatchWidth(EPcbUnit.epcbUnitCurrent), clg_pls.HatchDistance(EPcbUnit.epcbUnitCurrent), clg_pls.Component, doc.CurrentUnit)
                            ' The plane class is not part of the PutPlaneShape call, so it is
                            ' copied onto the new shape afterwards.
                            clgfx2.PlaneClass = clg_pls.PlaneClass
                        Case EPcbConductorLayerGfxType.epcbGfxRouteBorder
                            Dim c_rb As RouteBorder
                            c_rb = LastConductorLayerGfx
                            clgfx2 = doc.PutRouteBorder(ubound_pts, new_pts, c_rb.Geometry.LineWidth(EPcbUnit.epcbUnitCurrent), doc.CurrentUnit)

                        Case EPcbConductorLayerGfxType.epcbGfxRuleArea
                            Dim clg_ra As RuleArea
                            clg_ra = LastConductorLayerGfx
                            clgfx2 = doc.PutRuleArea(clg_ra.Layer, clg_ra.Geometry.LineWidth(EPcbUnit.epcbUnitCurrent), ubound_pts, new_pts, clg_ra.Name, doc.CurrentUnit)

                        Case Else
                            ' No replacement is put for any other type, so the original stays.
                            doc.TransactionEnd(False) : Exit Try
                    End Select


                    ' The original is deleted only after a supported replacement was put.
                    LastConductorLayerGfx.Delete()

                End If


                ' Committing here makes the new object and the deletion one undoable step.
                doc.TransactionEnd(True)

            End If

        Catch Ex As Exception
            ' Any failure discards every change made since TransactionStart.
            doc.TransactionEnd(False)
        End Try

        Try
            ' Ending the interactive command may itself fail; that error is ignored so the motion
            ' graphics are still cleared.
            gui.TerminateCommand()
        Catch ex As Exception

        End Try
        ClearMotionGraphics0()


    End Sub


End Class
