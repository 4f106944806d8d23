' Turns a PCB net's copper on one layer into DXF text and builds closed DXF polylines from point
' arrays. get_net0_dxfstr collects pad, via and trace geometry, or plane and conductive-area
' geometry, into a mask-engine mask kept in the form-level fields msk and shps. It merges that
' geometry with a boolean OR and passes each resulting outline to convert_shape_to_dxf_entity.
' get_dxf_polyline writes a POLYLINE from a three-row point array, using get_bulge for arc
' segments and draw_arc_points to draw radius lines on the ARX_SANDBOX user layer.
Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib
Imports Microsoft.VisualBasic.Devices
Imports System.Text
Imports System.Data.OleDb
Imports Ionic.Zip

Partial Public Class frm_create_hot_net_data
    Inherits Form

    ''' <summary>
    ''' ptary holds one point per column, with x in row 0, y in row 1 and a third value in row 2; a
    ''' nonzero third value marks that column as the center of an arc running from the previous
    ''' column to the next one. Each output line is a DXF group code followed by its value.
    ''' </summary>
    Public Function get_dxf_polyline(ByVal ptary As Object, ByVal layer As String) As StringBuilder

        Dim strb As New StringBuilder
        strb.Append("0" & vbCrLf)
        strb.Append("POLYLINE" & vbCrLf)

        strb.Append("8" & vbCrLf)
        strb.Append(layer & vbCrLf)
        ' Group 66 with value 1 says VERTEX entities follow, and the 10/20/30 codes give the
        ' polyline a zero base point.
        strb.Append("66" & vbCrLf & "1" & vbCrLf & "10" & vbCrLf)
        strb.Append("0.0" & vbCrLf & "20" & vbCrLf & "0.0" & vbCrLf)
        strb.Append("30" & vbCrLf & "0.0" & vbCrLf)

        Dim j As Integer

        For j = 0 To UBound(ptary, 2)

            ' Every vertex goes on layer "0", whatever layer the polyline header names.
            strb.Append("0" & vbCrLf & "VERTEX" & vbCrLf)
            strb.Append("8" & vbCrLf & "0" & vbCrLf)
            strb.Append("10" & vbCrLf)
            strb.Append(ptary(0, j) & vbCrLf)
            strb.Append("20" & vbCrLf)
            strb.Append(ptary(1, j) & vbCrLf)
            strb.Append("30" & vbCrLf & "0" & vbCrLf)

            ' This guard keeps j+2 inside the array; with UBound 4, the arc test runs only for j
            ' up to 2, whose arc end is column 4.
            If j < UBound(ptary, 2) - 1 Then
                If Not ptary(2, j + 1) = 0 Then
                    Dim pt1 As pt
                    pt1 = New pt(ptary(0, j), ptary(1, j), 0)
                    Dim pt2 As pt = New pt(ptary(0, j + 1), ptary(1, j + 1), 0)
                    Dim pt3 As pt = New pt(ptary(0, j + 2), ptary(1, j + 2), 0)
                    ' Only the sign of this value matters to get_bulge; its magnitude is used only
                    ' by the 0.5 test below.
                    Dim bulge As Double = ptary(2, j + 1)
                    Dim bge As Double
                    bge = get_bulge(pt1, pt2, pt3, bulge)
                    ' Group 42 attaches the bulge to the vertex just written, the arc start, so
                    ' the arc runs from this vertex to the next one written.
                    strb.Append("42" & vbCrLf & bge & vbCrLf)
                    If Math.Round(Math.Abs(bulge), 4) = 0.5 Then
                        draw_arc_points(pt1, pt2, pt3)
                    End If
                    ' Together with Next, this skips the center column, so the next vertex written
                    ' is the arc end at j+2 and the center never becomes a vertex.
                    j = j + 1
                End If
            End If

        Next

        ' The header sets no closed flag, so the outline is closed by repeating column 0 as the
        ' final vertex.
        strb.Append("0" & vbCrLf & "VERTEX" & vbCrLf)
        strb.Append("8" & vbCrLf & "0" & vbCrLf)
        strb.Append("10" & vbCrLf)
        strb.Append(ptary(0, 0) & vbCrLf)
        strb.Append("20" & vbCrLf)
        strb.Append(ptary(1, 0) & vbCrLf)
        strb.Append("30" & vbCrLf & "0" & vbCrLf)

        ' SEQEND ends the vertex list that group 66 announced.
        strb.Append("0" & vbCrLf & "SEQEND" & vbCrLf)

        Return strb

    End Function

    ''' <summary>
    ''' Returns tan(sweep/4), where sweep is the signed angle from start to end around the center:
    ''' positive when r is negative, zero or negative otherwise. For example, a counter-clockwise
    ''' arc from 0 to 90 degrees gives tan(22.5°) ≈ 0.4142, and a half circle gives 1.
    ''' </summary>
    Public Function get_bulge(ByVal pt1 As pt, ByVal pt2 As pt, ByVal pt3 As pt, ByVal r As Double) As Double
        'pt1 is the arc start point, pt2 is center, and pt3 is end point. if r is negative then arc is counter clockwise,
        'otherwise it is clockwise
        Dim angle1 As Double
        Dim angle2 As Double
        angle1 = get_angle_degrees(pt2.x, pt2.y, pt1.x, pt1.y)
        angle2 = get_angle_degrees(pt2.x, pt2.y, pt3.x, pt3.y)
        ' The 0/360 substitutions make the counter-clockwise sweep positive. For example, a start
        ' at 270 and an end at 0 gives 360 - 270 = 90.
        If r < 0 Then
            If angle2 = 0 Then angle2 = 360
            If angle1 = 360 Then angle1 = 0
            If angle2 > angle1 Then
                angle2 = angle2 - angle1
            Else
                angle2 = 360 - (angle1 - angle2)
            End If
        Else
            ' In the clockwise case, a positive difference is wrapped down by 360. For example, a
            ' start at 90 and an end at 0 gives -90, while a start at 0 (treated as 360) and an
            ' end at 90 gives -270.
            If angle1 = 0 Then angle1 = 360
            If angle2 = 360 Then angle2 = 0
            angle2 = angle2 - angle1
            If angle2 > 0 Then angle2 = angle2 - 360
        End If
        Dim theta As Double = angle2
        Dim arc_angle As Double
        ' The sweep is quartered before the tangent because the DXF bulge is the tangent of a
        ' quarter of the included angle.
        arc_angle = theta / 4

        'get radian angle
        arc_angle = arc_angle * (Math.PI / 180) 'convert theta to radians

        Dim bge As Double
        bge = Math.Tan(arc_angle) 'the bulge is just the tangent. It is negative for clockwise rotation

        'end of arc calculation
        Return bge
    End Function

    ''' <summary>
    ''' Draws two straight segments on the ARX_SANDBOX user layer, from the center to the start
    ''' point and from the center to the end point, using the form-level pcbdoc; the returned
    ''' graphics are not kept.
    ''' </summary>
    Public Sub draw_arc_points(ByVal pt1 As pt, ByVal pt2 As pt, ByVal pt3 As pt)

        Dim ul As UserLayer
        ul = pcbdoc.FindUserLayer("ARX_SANDBOX")

        Dim gfx As UserLayerGfx
        'arc should be clockwise around pt2
        'First point is pt2, second point is pt1, third point is pt3


        Dim x2 As Double = pt2.x
        Dim y2 As Double = pt2.y

        Dim x1 As Double = pt1.x
        Dim y1 As Double = pt1.y

        Dim x3 As Double = pt3.x
        Dim y3 As Double = pt3.y

        ' The points array has rows x, y and z and one column per point, so (2, 1) gives two
        ' points.
        Dim pts(2, 1) As Object

        pts(0, 0) = x2
        pts(1, 0) = y2
        pts(2, 0) = 0

        pts(0, 1) = x1
        pts(1, 1) = y1
        pts(2, 1) = 0

        gfx = pcbdoc.PutUserLayerGfx( _
        ul, _
        0.002, _
        2, _
    pts, _
        False)

        ' ReDim allocates a fresh array of the same shape for the second segment, so nothing from
        ' the first segment carries over.
        ReDim pts(2, 1)

        pts(0, 0) = x2
        pts(1, 0) = y2
        pts(2, 0) = 0

        pts(0, 1) = x3
        pts(1, 1) = y3
        pts(2, 1) = 0

        gfx = pcbdoc.PutUserLayerGfx( _
        ul, _
        0.002, _
        2, _
    pts, _
        False)


    End Sub

    ''' <summary>
    ''' net_mode 1 takes pads of pins and vias plus traces, and net_mode 0 takes plane tie legs,
    ''' generated plane outlines and conductive areas. Any other value adds no shapes. Only items on
    ''' the side layer are used, and the DXF text is returned with its entities on layername.
    ''' </summary>
    Public Function get_net0_dxfstr(ByVal net As Net, ByVal net_mode As Integer, ByVal side As Integer, ByVal layername As String) As StringBuilder

        Dim trcs As Traces
        Dim trc As Trace
        Dim vis As Vias
        Dim vi As Via
        Dim pds As Pads
        Dim pd As Pad
        Dim pns As Pins
        Dim pn As Pin
        Dim pshps As PlaneShapes
        Dim pshp As PlaneShape
        Dim flood As GeneratedPlane
        Dim floods As GeneratedPlanes
        Dim tieleg As TieLeg
        Dim tls As TieLegs
        Dim cas As ConductiveAreas
        Dim ca As ConductiveArea
        Dim geos As Geometries
        Dim geo As Geometry
        Dim ptarray
        Dim pt_count As Integer
        Dim path_width As Double

        Dim sb As New System.Text.StringBuilder

        'now stuff part with pad shapes
        shps = Nothing
        msk = Nothing
        ' A new mask is created on every call, and its shapes are deleted so that only this call's
        ' geometry is merged. Because msk and shps are form-level fields, they are overwritten
        ' here.
        msk = mskeng.Masks.Add
        shps = msk.Shapes
        shps.Delete()

        If net_mode = 1 Then

            pns = net.Pins(EPcbSelectionType.epcbSelectAll)

            For Each pn In pns

                ' Only pads on the side layer contribute, and each geometry of a pad is added
                ' separately.
                pds = pn.Pads(0, False)
                For Each pd In pds
                    If pd.Layer = side Then
                        geos = pd.Geometries
                        For Each geo In geos
                            ptarray = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                            pt_count = UBound(ptarray, 2) + 1
                            If geo.IsClosed Then
                                shps.AddByPointsArray(pt_count, ptarray)
                            Else
                                path_width = geo.LineWidth()
                                ' A zero line width is replaced by 1 in current units so the path
                                ' still gives the mask a shape with area.
                                If path_width = 0 Then path_width = 1
                                shps.AddByPath(pt_count, ptarray, path_width)

                            End If
                        Next

                    End If
                Next

            Next


            vis = net.Vias(EPcbSelectionType.epcbSelectAll)

            For Each vi In vis

                pds = vi.Pads(0)

                For Each pd In pds
                    If pd.Layer = side Then
                        geos = pd.Geometries
                        For Each geo In geos
                            ptarray = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                            pt_count = UBound(ptarray, 2) + 1
                            If geo.IsClosed Then
                                shps.AddByPointsArray(pt_count, ptarray)
                            Else
                                path_width = geo.LineWidth()
                                If path_width = 0 Then path_width = 1
                                shps.AddByPath(pt_count, ptarray, path_width)

                            End If
                        Next

                    End If
                Next

            Next

            ' Each trace has a single geometry, unlike pads, which can have several.
            trcs = net.Traces(EPcbSelectionType.epcbSelectAll, 0)

            For Each trc In trcs
                If trc.Layer = side Then
                    geo = trc.Geometry
                    ptarray = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                    pt_count = UBound(ptarray, 2) + 1
                    If geo.IsClosed Then
                        shps.AddByPointsArray(pt_count, ptarray)
                    Else
                        path_width = geo.LineWidth()
                        If path_width = 0 Then path_width = 1
                        shps.AddByPath(pt_count, ptarray, path_width)
                    End If

                End If
            Next

        End If


        If net_mode = 0 Then

            pshps = net.PlaneShapes(EPcbSelectionType.epcbSelectAll, 0)

            For Each pshp In pshps

                ' Tie legs and generated plane outlines are taken only from plane shapes on the
                ' side layer.
                If pshp.Layer = side Then

                    tls = pshp.TieLegs
                    For Each tieleg In tls
                        geo = tieleg.Geometry
                        ptarray = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                        pt_count = UBound(ptarray, 2) + 1
                        If geo.IsClosed Then
                            shps.AddByPointsArray(pt_count, ptarray)
                        Else
                            path_width = geo.LineWidth()
                            If path_width = 0 Then path_width = 1
                            shps.AddByPath(pt_count, ptarray, path_width)
                        End If
                    Next

                    floods = pshp.GeneratedPlaneOutlines
                    For Each flood In floods
                        geo = flood.Geometry
                        ptarray = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                        pt_count = UBound(ptarray, 2) + 1
                        If geo.IsClosed Then
                            shps.AddByPointsArray(pt_count, ptarray)
                        Else
                            path_width = geo.LineWidth()
                            If path_width = 0 Then path_width = 1
                            shps.AddByPath(pt_count, ptarray, path_width)
                        End If
                    Next

                End If
            Next

            ' Conductive areas are filtered by layer through the side argument of this call, not
            ' by a per-item check.
            cas = net.ConductiveAreas(EPcbSelectionType.epcbSelectAll, side)

            For Each ca In cas

                geo = ca.Geometry
                ptarray = geo.PointsArray(EPcbUnit.epcbUnitCurrent)
                pt_count = UBound(ptarray, 2) + 1
                If geo.IsClosed Then
                    shps.AddByPointsArray(pt_count, ptarray)
                Else
                    path_width = geo.LineWidth()
                    If path_width = 0 Then path_width = 1
                    shps.AddByPath(pt_count, ptarray, path_width)
                End If
            Next

        End If

        ' The mask is ORed with itself, and this is done twice, so overlapping pads, traces and
        ' planes are combined before export.
        msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)
        msk.BooleanOp(EMaskEngineBooleanOp.emeBooleanOpOR, msk)


        For Each shp In msk.Shapes
            ptarray = shp.PointsArray(EMaskEngineUnit.emeUnitCurrent)
            ptarray = check_pointsarray(ptarray)
            pt_count = UBound(ptarray, 2) + 1
            ' Outlines with two or fewer points enclose no area and are not exported.
            If pt_count > 2 Then
                sb.Append(convert_shape_to_dxf_entity(ptarray, layername))
            End If
        Next

        ' The form-level references are cleared here, so a later call starts with a new mask.
        shps = Nothing

        msk = Nothing


        Return sb
    End Function

    ''' <summary>
    ''' Returns the array exactly as given; get_net0_dxfstr passes every merged outline through it
    ''' before counting points.
    ''' </summary>
    Public Function check_pointsarray(ByVal ptary) As Object
        Return ptary
    End Function


End Class
