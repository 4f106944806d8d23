Imports MGCPCB
Imports MASKENGINEAUTOMATIONCONTROLLERLib

''' <summary>
''' Design routines the shield jobs call: user layers, trace clearances and the intersection tests'
''' geometry.
''' </summary>
Module pcb_routines
    Public Sub CreateUserLayer(ByVal UserLayerName As String)
        If doc.FindUserLayer(UserLayerName) Is Nothing Then
            doc.SetupParameter.PutUserLayer(UserLayerName)
        End If
    End Sub

    ''' <summary>
    ''' Deletes every graphic and text on the named user layer.
    ''' </summary>
    Public Sub clear_user_layer(ByVal userlayername As String)
        For Each gfx As UserLayerGfx In doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, userlayername, True)
            gfx.Delete()
        Next
        For Each txt As UserLayerText In doc.UserLayerTexts(EPcbSelectionType.epcbSelectAll, userlayername, True)
            txt.Delete()
        Next
    End Sub

    ''' <summary>
    ''' Adds to the mask every trace on the layer that is not on the given net, widened by the route
    ''' clearance on each side, so that the shield metal keeps clear of it.
    ''' </summary>
    Public Function get_traces_mask(ByVal mask As Mask, ByVal layer As Integer, ByVal net As Net) As Mask
        Dim pts As Object
        For Each tr As Trace In doc.Traces(EPcbSelectionType.epcbSelectAll)
            If tr.Layer = layer AndAlso (tr.Net Is Nothing OrElse tr.Net.Name <> net.Name) Then
                pts = tr.Geometry.PointsArray(EPcbUnit.epcbUnitCurrent)
                mask.Shapes.AddByPath(UBound(pts, 2) + 1, pts, tr.Geometry.LineWidth(EPcbUnit.epcbUnitCurrent) + 2 * route_clearance, True, EMaskEngineOversizeType.emeOversizeTypeRound, EMaskEngineUnit.emeUnitCurrent)
            End If
        Next
        Return mask
    End Function

    ''' <summary>
    ''' The index in placed of the object that holds the hole pts: of the objects whose outline encloses
    ''' the hole's first point, the one with the smallest extent, as a shape lying in another's hole lies
    ''' within that one's extent. -1 when none encloses it.
    ''' </summary>
    Public Function hole_owner(ByVal placed As List(Of Object), ByVal pts As Object) As Integer
        Dim k As Integer
        Dim ext As Extrema
        Dim size As Double
        Dim best As Double
        Dim owner As Integer = -1
        For k = 0 To placed.Count - 1
            If placed(k).Geometry.IsPointEnclosed(pts(0, 0), pts(1, 0), EPcbUnit.epcbUnitCurrent) Then
                ext = placed(k).Geometry.Extrema
                size = (ext.MaxX - ext.MinX) * (ext.MaxY - ext.MinY)
                If owner = -1 Or size < best Then
                    owner = k
                    best = size
                End If
            End If
        Next
        Return owner
    End Function

    ''' <summary>
    ''' Draws a marker circle (a points array) on the RF walls output user layer.
    ''' </summary>
    Public Sub draw_circle_on_userlayer(ByVal p As Object)
        CreateUserLayer(rf_walls_output_userlayer)
        doc.PutUserLayerGfx(doc.FindUserLayer(rf_walls_output_userlayer), 0, UBound(p, 2) + 1, p, False, Nothing, EPcbUnit.epcbUnitCurrent)
    End Sub

    ''' <summary>
    ''' Where the two lines (taken as infinite) cross: status "intersect", or "parallel" with no point.
    ''' </summary>
    Public Function line_intersection_with_line(ByVal l1 As Line, ByVal l2 As Line) As line_intersection
        Dim result As New line_intersection
        Dim d As Double = l1.Vect.X * l2.Vect.Y - l1.Vect.Y * l2.Vect.X
        If d = 0 Then
            result.status = "parallel"
            Return result
        End If
        Dim t As Double = ((l2.X1 - l1.X1) * l2.Vect.Y - (l2.Y1 - l1.Y1) * l2.Vect.X) / d
        result.Pt = New Point2D With {.X = l1.X1 + t * l1.Vect.X, .Y = l1.Y1 + t * l1.Vect.Y}
        result.status = "intersect"
        Return result
    End Function

    ''' <summary>
    ''' The points where the line (taken as infinite) meets the arc's circle; Nothing when it misses.
    ''' </summary>
    Public Function line_intersection_with_arc(ByVal a As Arc, ByVal l As Line) As Point2D()
        Dim dx As Double = l.X2 - l.X1, dy As Double = l.Y2 - l.Y1
        Dim fx As Double = l.X1 - a.CenterX, fy As Double = l.Y1 - a.CenterY
        Dim qa As Double = dx * dx + dy * dy, qb As Double = 2 * (fx * dx + fy * dy)
        Dim disc As Double = qb * qb - 4 * qa * (fx * fx + fy * fy - a.Radius * a.Radius)
        If qa = 0 Or disc < 0 Then Return Nothing
        Dim ts As Double() = If(disc = 0, {-qb / (2 * qa)}, {(-qb - Math.Sqrt(disc)) / (2 * qa), (-qb + Math.Sqrt(disc)) / (2 * qa)})
        Dim pts(UBound(ts)) As Point2D
        For i As Integer = 0 To UBound(ts)
            pts(i) = New Point2D With {.X = l.X1 + ts(i) * dx, .Y = l.Y1 + ts(i) * dy}
        Next
        Return pts
    End Function

    ''' <summary>
    ''' The points where the two arcs' circles meet: none, one (touching) or two.
    ''' </summary>
    Public Function arc_intersection_with_arc(ByVal a1 As Arc, ByVal a2 As Arc) As Point2D()
        Dim dx As Double = a2.CenterX - a1.CenterX, dy As Double = a2.CenterY - a1.CenterY
        Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
        If d = 0 Or d > a1.Radius + a2.Radius Or d < Math.Abs(a1.Radius - a2.Radius) Then Return New Point2D() {}
        Dim along As Double = (a1.Radius * a1.Radius - a2.Radius * a2.Radius + d * d) / (2 * d)
        Dim h As Double = Math.Sqrt(Math.Max(0, a1.Radius * a1.Radius - along * along))
        Dim mx As Double = a1.CenterX + along * dx / d, my As Double = a1.CenterY + along * dy / d
        If h = 0 Then Return {New Point2D With {.X = mx, .Y = my}}
        Return {New Point2D With {.X = mx + h * dy / d, .Y = my - h * dx / d}, New Point2D With {.X = mx - h * dy / d, .Y = my + h * dx / d}}
    End Function
End Module
