Imports MGCPCB

Namespace move_to_next
    ''' <summary>
    ''' The geometry helpers the move command calls, on this part's Point2D, line and arc classes.
    ''' The same helpers stand in other parts on their own point and line classes.
    ''' </summary>
    Public Module mod_public_items

        ' Spacing of the outline samples in each document unit: half a millimetre.
        Public Const vbinches As Double = 0.02
        Public Const vbcms As Double = 0.05
        Public Const vbmms As Double = 0.5
        Public Const vbmils As Double = 20

        ''' <summary>
        ''' Called before an outline is sampled; the samples keep no state between calls, so there is
        ''' nothing to reset.
        ''' </summary>
        Public Sub start_nullset_shit()
        End Sub

        ''' <summary>
        ''' Deletes every graphic and text on the named user layer, in one transaction.
        ''' </summary>
        Public Sub clear_user_layer(ByVal userlayername As String, ByVal doc As Document)
            Dim ulgfxs As UserLayerGfxs = doc.UserLayerGfxs(EPcbSelectionType.epcbSelectAll, userlayername, True)
            Dim ultxts As UserLayerTexts = doc.UserLayerTexts(EPcbSelectionType.epcbSelectAll, userlayername, True)
            If doc.TransactionStart(EPcbDRCMode.epcbDRCModeNone) Then
                ulgfxs.Delete()
                ultxts.Delete()
                doc.TransactionEnd(True)
            End If
        End Sub

        ''' <summary>
        ''' Rotates (x, y) counterclockwise about the origin by r degrees.
        ''' </summary>
        Public Function get_rotated_coordinate(ByVal x As Double, ByVal y As Double, ByVal r As Double) As Double()
            Dim p As Double = r * Math.PI / 180
            Return New Double() {x * Math.Cos(p) - y * Math.Sin(p), x * Math.Sin(p) + y * Math.Cos(p)}
        End Function

        Public Function get_distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            Return Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
        End Function

        Public Function get_distance_between_points(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            Return get_distance(x1, y1, x2, y2)
        End Function

        Public Function get_distance_between_points(ByVal p1 As Point2D, ByVal p2 As Point2D) As Double
            Return get_distance(p1.x, p1.y, p2.x, p2.y)
        End Function

        ''' <summary>
        ''' The direction from (x1, y1) to (x2, y2) in degrees, 0 up to 360, counterclockwise from +x.
        ''' </summary>
        Public Function get_angle(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            Dim a As Double = Math.Atan2(y2 - y1, x2 - x1) * 180 / Math.PI
            Return If(a < 0, a + 360, a)
        End Function

        ''' <summary>
        ''' The length of the arc of radius |r| from angle a1 to angle a2 (degrees); a negative r runs
        ''' counterclockwise from a1, a positive r clockwise.
        ''' </summary>
        Public Function get_arc_length(ByVal a1 As Double, ByVal a2 As Double, ByVal r As Double) As Double
            Dim angle As Double = If(r < 0, a2 - a1, a1 - a2)
            If angle <= 0 Then angle += 360
            Return angle / 360 * Math.Abs(r) * 2 * Math.PI
        End Function

        ''' <summary>
        ''' The angle (degrees) that an arc of radius |r| turns through over length l; negative for a
        ''' positive r, which runs clockwise.
        ''' </summary>
        Public Function get_angle_of_rotation_for_arclength(ByVal l As Double, ByVal r As Double) As Double
            Dim result As Double = l / (Math.Abs(r) * 2 * Math.PI) * 360
            Return If(r > 0, -result, result)
        End Function

        ''' <summary>
        ''' Where two segments cross: status INTERSECTION with pt, COLLINEAR for parallel segments, or
        ''' DON'T INTERSECT.
        ''' </summary>
        Public Function line_intersection_with_line(ByVal l1 As line, ByVal l2 As line) As line_intersection
            Dim res As New line_intersection With {.status = "DON'T INTERSECT"}
            Dim dx1 As Double = l1.x2 - l1.x1, dy1 As Double = l1.y2 - l1.y1
            Dim dx2 As Double = l2.x2 - l2.x1, dy2 As Double = l2.y2 - l2.y1
            Dim deno As Double = dx1 * dy2 - dy1 * dx2
            If deno = 0 Then
                res.status = "COLLINEAR"
                Return res
            End If
            Dim t As Double = ((l2.x1 - l1.x1) * dy2 - (l2.y1 - l1.y1) * dx2) / deno
            Dim u As Double = ((l2.x1 - l1.x1) * dy1 - (l2.y1 - l1.y1) * dx1) / deno
            If t >= 0 And t <= 1 And u >= 0 And u <= 1 Then
                res.status = "INTERSECTION"
                res.pt = New Point2D With {.x = l1.x1 + t * dx1, .y = l1.y1 + t * dy1}
            End If
            Return res
        End Function

        ''' <summary>
        ''' Where segment l crosses arc ar (from x1,y1 to x2,y2 about cx,cy; counterclockwise for a
        ''' negative r): Nothing, or two entries of which the second is Nothing for a single crossing.
        ''' </summary>
        Public Function line_intersection_with_arc(ByVal ar As arc, ByVal l As line) As Point2D()
            Dim dx As Double = l.x2 - l.x1, dy As Double = l.y2 - l.y1
            Dim fx As Double = l.x1 - ar.cx, fy As Double = l.y1 - ar.cy
            Dim a As Double = dx * dx + dy * dy, b As Double = 2 * (fx * dx + fy * dy)
            Dim c As Double = fx * fx + fy * fy - ar.r * ar.r
            Dim disc As Double = b * b - 4 * a * c
            If a = 0 Or disc < 0 Then Return Nothing
            Dim a1 As Double = get_angle(ar.cx, ar.cy, ar.x1, ar.y1), a2 As Double = get_angle(ar.cx, ar.cy, ar.x2, ar.y2)
            Dim sweep As Double = If(ar.r < 0, a2 - a1, a1 - a2)
            If sweep <= 0 Then sweep += 360
            Dim found As New List(Of Point2D)
            For Each t In {(-b - Math.Sqrt(disc)) / (2 * a), (-b + Math.Sqrt(disc)) / (2 * a)}
                If t < 0 Or t > 1 Then Continue For
                Dim p As New Point2D With {.x = l.x1 + t * dx, .y = l.y1 + t * dy}
                Dim ap As Double = get_angle(ar.cx, ar.cy, p.x, p.y)
                Dim turn As Double = If(ar.r < 0, ap - a1, a1 - ap)
                If turn < 0 Then turn += 360
                If turn > sweep Then Continue For
                Dim seen As Boolean = False
                For Each q In found
                    If q.x = p.x And q.y = p.y Then seen = True
                Next
                If Not seen Then found.Add(p)
            Next
            If found.Count = 0 Then Return Nothing
            Return New Point2D() {found(0), If(found.Count > 1, found(1), Nothing)}
        End Function

    End Module
End Namespace
