' Runs as a hidden one-shot tool on the active PCB document. It reads a direction in degrees from
' dir.txt beside the executable, then pushes the selected components that way until they sit one
' clearance away from the nearest unselected component's placement outline. go samples the
' selection's outlines into points and rotates them so the direction lies along +x. It takes the
' leading point of each sp-wide row as the centre of a small probe rectangle, then steps the
' probes forward and picks the document until one overlaps a foreign outline. A ray from each
' probe then finds the nearest hit point, and the move, shortened by the clearance rule, is
' applied in one transaction.
Imports System.IO
Imports System.Runtime.InteropServices
Imports MGCPCB
Imports App.Holders

Namespace move_to_next
Public Class Main_Form

  Public Sub New()
    InitializeComponent()
  End Sub

  ''' <summary>
  ''' Does the whole job on load. The form is hidden, and the session is opened before
  ''' read_direction_file and go use it. The session is released afterwards, and End stops the
  ''' process so the form is never shown.
  ''' </summary>
  Sub Main_FormLoad(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
    Me.Visible = False
    HostSession.InitializeSession()
    Dim d As Integer = read_direction_file() 'get deg from file.


    go(d) 'reads from the selected components and finds the nearest empty rect, moves them there.


    HostSession.ReleaseSession()
    End
  End Sub

  ''' <summary>
  ''' Returns the first line of dir.txt that converts to Integer, skipping lines that fail. With no
  ''' convertible line the function falls through and returns 0. If reading the file throws, the
  ''' session is released and the program ends.
  ''' </summary>
  Public Function read_direction_file() As Integer
    Dim filepath As String = Path.Combine(System.Windows.Forms.Application.StartupPath(), "dir.txt")
    Try
      Dim li As ArrayList = HostSession.ReadLines(filepath)
      For Each st As String In li
        Try
          Dim temp As Integer = CType(st, Integer)
          Return temp
        Catch ex As Exception

        End Try
      Next
    Catch ex As Exception
      HostSession.ReleaseSession()
      End
    End Try
  End Function

  Sub go(a As Double) 'perform for selection
    Dim cmps As MGCPCB.Components
    Dim cmp As MGCPCB.Component
    Dim cmp0 As MGCPCB.Component
    Dim phs As MGCPCB.PlacementOutlines
    Dim ph As MGCPCB.PlacementOutline
    Dim pl As Object
    Dim pls As List(Of Point2D)
    Dim pt1 As Point2D
    Dim sp As Double 'spacing betwn points, set this to whatever.
    Dim llpts As New List(Of Point2D), ulpts As New List(Of Point2D), rotd As New List(Of Point2D)
    Dim rects As New List(Of rect)
    mod_public_items.clear_user_layer("93", HostSession.ActiveDocument)
    ' sp is the sampling spacing in the document's current unit, and it also sets the probe
    ' half-size and the step per pass. For a unit not listed here, sp stays 0.
    Select Case HostSession.ActiveDocument.CurrentUnit
      Case MGCPCB.EPcbUnit.epcbUnitInch
        sp = vbinches
      Case MGCPCB.EPcbUnit.epcbUnitCM
        sp = vbcms
      Case MGCPCB.EPcbUnit.epcbUnitMM
        sp = vbmms
      Case MGCPCB.EPcbUnit.epcbUnitMils
        sp = vbmils
    End Select
    cmps = HostSession.ActiveDocument.Components(MGCPCB.EPcbSelectionType.epcbSelectSelected, MGCPCB.EPcbComponentType.epcbCompAll, MGCPCB.EPcbCelltype.epcbCelltypeAll, "*")
    If cmps.Count = 0 Then
      Exit Sub
    End If
    Dim comps As New List(Of String)
    ' comps holds each selected component's UniqueId once, so the pick below can ignore outlines
    ' of the components being moved. llpts gets outline points about sp apart.
    For Each cmp In cmps
      If Not comps.Contains(cmp.UniqueId) Then
        comps.Add(cmp.UniqueId)
      End If
      phs = cmp.PlacementOutlines
      For Each ph In phs
        pl = ph.Geometry.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
        pls = get_spaced_locations_from_pointsarray(pl, sp)
        For Each pt1 In pls
          llpts.Add(pt1)
        Next
      Next
    Next
    Dim minx As Double, maxx As Double, miny As Double, maxy As Double
    maxx = -10000000000 : maxy = -10000000000 : minx = 10000000000 : miny = 10000000000
    For Each pt1 In llpts
      Dim x As Double = pt1.x, y As Double = pt1.y
      If x > maxx Then maxx = x
      If y > maxy Then maxy = y
      If x < minx Then minx = x
      If y < miny Then miny = y
    Next
    ' Centring on the bounding-box middle and rotating by -a puts the push direction on +x, so the
    ' leading edge of each row is simply its largest x. Point2D is a class (it is tested with
    ' IsNot Nothing), so changing pt1 changes the list entry.
    Dim xc As Double = (maxx + minx) / 2
    Dim yc As Double = (maxy + miny) / 2
    For Each pt1 In llpts
      pt1.x -= xc
      pt1.y -= yc
    Next
    For Each pt1 In llpts
      Dim rol() As Double = mod_public_items.get_rotated_coordinate(pt1.x, pt1.y, -a)
      pt1.x = rol(0)
      pt1.y = rol(1)
    Next
    'add other points for this row, start filling...
    maxy = -10000000000 : miny = 10000000000
    For Each pt1 In llpts
      Dim y As Double = pt1.y
      If y > maxy Then maxy = y
      If y < miny Then miny = y
    Next
    ' Trimming three spacings off each end skips rows at the outline's corners. If the outline
    ' spans less than about 6*sp across the direction, the For below runs zero times and rects
    ' stays empty. go then returns after the search loop without moving anything.
    maxy -= (sp * 3)  'assume 3 points = worst size for an item that might be in the spot... like a molex pushed around a ring.
    miny += (sp * 3)
    ' Each row is a band sp tall centred on cy, and its largest x is the leading edge. For
    ' example, with sp 5 and cy 20, points with y from 17.5 to 22.5 count. A band with no points
    ' leaves maxx at -10000000000.
    For cy As Double = miny To maxy Step sp
      Dim maxy2 As Double = cy + sp / 2
      Dim miny2 As Double = cy - sp / 2
      maxx = -10000000000
      For Each pt1 In llpts
        If pt1.y >= miny2 And pt1.y <= maxy2 Then
          If pt1.x > maxx Then maxx = pt1.x
        End If
      Next
      pt1 = New Point2D
      pt1.x = maxx
      pt1.y = cy
      rotd.Add(pt1)
    Next
    'rotate back.
    For Each pt1 In rotd
      Dim rol() As Double = mod_public_items.get_rotated_coordinate(pt1.x, pt1.y, a)
      pt1.x = rol(0) : pt1.y = rol(1)
    Next
    For Each pt1 In rotd
      pt1.x += xc : pt1.y += yc
    Next
    Dim rectid As Integer = 4000, r As rect
    For Each pt1 In rotd
      ' Each probe is centred on its edge point with half-size sp. x0,y0 keep this starting
      ' centre, which later anchors the move line even after cx,cy have been stepped.
      Dim x1 As Double = pt1.x - sp, y1 As Double = pt1.y - sp, x2 As Double = pt1.x + sp, y2 As Double = pt1.y + sp
      r = New rect()
      r.id = rectid : rectid += 1
      r.cx = (x2 + x1) / 2 : r.cy = (y2 + y1) / 2
      x1 = -1000 : y1 = -1000
      x1 = r.cx
      y1 = r.cy
      r.x0 = x1 : r.y0 = y1
      x1 = 1000 : y1 = 1000
      r.d = sp
      r.update_rect()
      rects.Add(r)
      r = Nothing
    Next
    'get first empty spot.
    Dim dec As Integer = 4000
    ' Each pass shifts every probe one sp further along a, then picks placement outlines inside
    ' it. The first outline whose component is not in comps sets ph and cmp0 and lifts c above
    ' 5000, ending the search. dec counts passes from 4000 to 5000, so at most 1001 steps, about
    ' 1001*sp, are tried before go returns.
    Dim c As Integer = 5000
    While dec <= 5000
      For Each r In rects
        ' For any angle other than these four the probes do not move, so every pass picks the same
        ' areas.
        Select Case a
          Case 0
            r.cx += sp
          Case 90
            r.cy += sp
          Case 180
            r.cx -= sp
          Case 270
            r.cy -= sp
        End Select : r.update_rect()
        Dim objs As Object
        objs = HostSession.ActiveDocument.Pick(r.x1, r.y1, r.x2, r.y2, MGCPCB.EPcbObjectClassType.epcbObjectClassPlacementOutline, Nothing, True, True, HostSession.ActiveDocument.CurrentUnit)
        For Each o In objs
          If o.ObjectClass = CInt(MGCPCB.EPcbObjectClassType.epcbObjectClassPlacementOutline) Then
            ph = CType(o, MGCPCB.PlacementOutline)
            If Not comps.Contains(ph.Component.UniqueId) Then
              cmp0 = ph.Component
              c += 1
              Exit For
            End If
          End If
        Next
        If c > 5000 Then Exit While
      Next
      dec += 1
      If dec > 5000 Then Exit Sub
    End While
    'get minimum distance to ANY new rectangle
    Dim mindist As Double = Double.MaxValue
    Dim ptd As pt_dist
    Dim dist As Double
    For Each r In rects
      ptd = get_distance_to_placement_outline(r, ph, a, sp)
      If ptd IsNot Nothing Then
        dist = ptd.d
        If dist < mindist Then
          mindist = dist
          pt1 = ptd.pt
          rectid = r.id
        End If
      End If
    Next
    ' Exit For leaves r on the probe whose id matched.
    For Each r In rects
      If r.id = rectid Then
        Exit For
      End If
    Next
    ' The move runs from the probe's starting centre to the hit point. The clearance rule between
    ' cmp (the last selected component enumerated) and cmp0, on cmp0's layer, is taken off its
    ' length. For length 10 and clearance 2, ab is 8/10 = 0.8 and the end is pulled back to 8
    ' along the line; if the clearance is at least the length, nothing moves.
    Dim l1 As New line(r.x0, r.y0, pt1.x, pt1.y)
    dist = Double.MaxValue
    dist = HostSession.ActiveDocument.Clearance.GetClearanceRule(cmp, cmp0, cmp0.Layer, cmp0.Layer, HostSession.ActiveDocument.CurrentUnit)
    While True
      If dist <> Double.MinValue Then
        l1.set_vector()
        Dim ab As Double = l1.length
        ab -= dist
        If ab <= 0 Then Exit While
        ab /= l1.length
        l1.scale_vector(ab)
        l1.set_x2y2()
      End If
      ' mindist and maxx are reused as the x and y offsets, applied to every selected component so
      ' they keep their relative placement.
      mindist = l1.x2 - l1.x1 : maxx = l1.y2 - l1.y1
      Try
        ' DRC is off for this transaction. The While loop runs once; it exists so that Exit While
        ' can leave it.
        If HostSession.ActiveDocument.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) Then
          For Each cmp0 In cmps
            cmp0.MoveRelative(mindist, maxx, HostSession.ActiveDocument.CurrentUnit)
          Next
        End If
        HostSession.ActiveDocument.TransactionEnd(True)
      Catch ex As Exception
        ' An exception rolls the transaction back, and the loop ends.
        HostSession.ActiveDocument.TransactionEnd(False)
        Exit While
      End Try
      Exit While
    End While
  End Sub


  ''' <summary>
  ''' Casts a ray of length 10*spacing from the probe centre. A point on +x is rotated by a about
  ''' the centre with the same rotation helper go uses, so the ray points the way the probes were
  ''' pushed. Returns the distance and point of the first intersection found, or Nothing if the ray
  ''' misses, as when the outline is more than 10*spacing away.
  ''' </summary>
  Function get_distance_to_placement_outline(box As rect, ByVal po As MGCPCB.PlacementOutline, ByVal a As Double, ByVal spacing As Double) As pt_dist
    Dim cx = box.cx, cy = box.cy, x2 As Double, y2 As Double
    x2 = box.cx + (spacing * 10)
    y2 = box.cy
    'rotate to get coordinate relative to center coordinate.
    x2 = x2 - cx : y2 = y2 - cy
    Dim newp() As Double = mod_public_items.get_rotated_coordinate(x2, y2, a)
    x2 = newp(0) + cx
    y2 = newp(1) + cy
    Dim l1 As New line(cx, cy, x2, y2)
    Dim intpt As Point2D = get_intersection_of_line_and_ptary(l1, po.Geometry)
    If intpt IsNot Nothing Then
      Dim d As Double = get_distance_between_points(box.cx, box.cy, intpt.x, intpt.y)
      Return New pt_dist() With {.d = d, .pt = intpt}
    End If
    Return Nothing
  End Function


  ''' <summary>
  ''' Draws the rectangle on user layer "93" as a closed path of five points, the last repeating the
  ''' first. Row 2 holds 0 for each point, marking straight segments.
  ''' </summary>
  Sub draw_box(ByVal rect As rect)
    Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
    Dim g As Object
    Dim ul As MGCPCB.UserLayer = HostSession.ActiveDocument.FindUserLayer("93")
    g = New Double(2, 4) {}
    x1 = rect.x1
    y1 = rect.y1
    x2 = rect.x2
    y2 = rect.y2
    g(0, 0) = x1
    g(1, 0) = y1
    g(2, 0) = 0
    g(0, 1) = x2
    g(1, 1) = y1
    g(2, 1) = 0
    g(0, 2) = x2
    g(1, 2) = y2
    g(2, 2) = 0
    g(0, 3) = x1
    g(1, 3) = y2
    g(2, 3) = 0
    g(0, 4) = x1
    g(1, 4) = y1
    g(2, 4) = 0
    HostSession.ActiveDocument.PutUserLayerGfx(ul, 0, 5, g, True, Nothing, HostSession.ActiveDocument.CurrentUnit)
  End Sub

  ''' <summary>
  ''' Walks the points array, whose columns hold x, y and a third value. A 0 there on the next point
  ''' means a straight segment; a nonzero value makes that next point an arc centre with that
  ''' radius, and the point after it the arc's end. The first segment or arc crossed, in array
  ''' order, wins, and for an arc crossed twice the point nearer the line's start is returned. With
  ''' no hit the function ends without Return and yields Nothing.
  ''' </summary>
  Function get_intersection_of_line_and_ptary(ByVal l1 As line, ByVal geom As Geometry) As Point2D
    geom.IsCircle()
    'line to line or line to arc
    Dim ptary As Object = geom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
    For i As Integer = 0 To UBound(ptary, 2) - 1
      Dim x1 As Double = CType(ptary(0, i), Double), y1 As Double = CType(ptary(1, i), Double)
      Dim l2 As line
      If ptary(2, i + 1) = 0 Then
        Dim x2 As Double = CType(ptary(0, i + 1), Double), y2 As Double = CType(ptary(1, i + 1), Double)
        l2 = New line(x1, y1, x2, y2)
        'line_to_line
        Dim int As line_intersection = line_intersection_with_line(l1, l2)
        If int.pt IsNot Nothing Then
          Return int.pt
        End If
      Else
        Dim ar As New arc With {.x1 = x1, .y1 = y1}
        ar.cx = CType(ptary(0, i + 1), Double)
        ar.cy = CType(ptary(1, i + 1), Double)
        ar.x2 = CType(ptary(0, i + 2), Double)
        ar.y2 = CType(ptary(1, i + 2), Double)
        ar.r = CType(ptary(2, i + 1), Double)
        Dim ips() As Point2D = line_intersection_with_arc(ar, l1)
        If ips IsNot Nothing Then
          If (ips(1) IsNot Nothing) Then
            Dim d1 As Double, d2 As Double
            d1 = get_distance(l1.x1, l1.y1, ips(0).x, ips(0).y)
            d2 = get_distance(l1.x1, l1.y1, ips(1).x, ips(1).y)
            If d1 < d2 Then Return ips(0) Else Return ips(1)
          Else
            Return ips(0)
          End If
        End If
        ' Skips the centre column, so the next pass starts at the arc's end point.
        i += 1
      End If
    Next
  End Function

  ''' <summary>
  ''' Returns points spaced spacing apart along the outline path. The unused distance tda is carried
  ''' from one segment or arc into the next, so the spacing stays even across corners.
  ''' </summary>
  Function get_spaced_locations_from_pointsarray(ByVal ptary As Object, ByVal spacing As Double) As List(Of Point2D)
    Dim r As New List(Of Point2D)
    Dim p1 As Point2D, p2 As Point2D
    Dim runs As Integer
    Dim l, remainder As Double
    Dim rotar() As Double = {0, 0}
    mod_public_items.start_nullset_shit()
    Dim tda As Double = 0
    For i As Integer = 0 To UBound(ptary, 2)
      If i = UBound(ptary, 2) Then Exit For
      If ptary(2, i) = 0 And ptary(2, i + 1) = 0 Then
        p1 = New Point2D : p1.x = CType(ptary(0, i), Double) : p1.y = CType(ptary(1, i), Double)
        p2 = New Point2D : p2.x = CType(ptary(0, i + 1), Double) : p2.y = CType(ptary(1, i + 1), Double)
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double
        x1 = p1.x : y1 = p1.y : x2 = p2.x : y2 = p2.y
        l = get_distance_between_points(p1, p2)
        Dim ang As Double = get_angle(p1.x, p1.y, p2.x, p2.y)
        ' A piece shorter than the distance still owed only adds to tda and emits no point.
        If tda + l < spacing Then
          tda += l
        Else
          Dim remainderlast As Double, remainderneeded As Double
          If tda <> 0 Then
            remainderneeded = spacing - tda
            remainder = l - remainderneeded
          Else
            remainderneeded = 0
            remainder = l
          End If
          ' CType to Integer rounds to nearest, with halves going to even, rather than truncating.
          ' With spacing 10, tda 4 and l 27: remainderneeded is 6, remainder 21 and runs 2, so
          ' points land at 6, 16 and 26 along the segment and tda becomes 1. With remainder 26,
          ' runs is 3 and tda becomes -4.
          runs = CType(remainder / spacing, Integer)
          Dim tdelta As Double = 0
          If tda <> 0 Then
            remainderlast = remainderneeded
            ' Rotating the vector (distance, 0) by the segment angle gives the offset along the
            ' segment from its start.
            rotar = get_rotated_coordinate(remainderlast, 0, ang)
            tdelta = rotar(0) : l = rotar(1) : p1.x += tdelta : p1.y += l
          End If
          r.Add(p1)
          tda = remainder - (runs * spacing)
          For j As Integer = 1 To runs
            remainderlast = spacing : tdelta = 0
            rotar = get_rotated_coordinate(remainderlast, tdelta, ang)
            p2 = New Point2D
            p2.x = rotar(0) : p2.y = rotar(1)
            p2.x += p1.x : p2.y += p1.y
            r.Add(p2)
            p1 = New Point2D
            p1.x = p2.x : p1.y = p2.y
          Next
        End If
      Else
        ' Arc case: column i is the start, i+1 the centre with the radius in row 2, and i+2 the
        ' end. Points are placed by rotating about the centre through the angle that matches each
        ' arc length.
        p1 = New Point2D : p1.x = CType(ptary(0, i), Double) : p1.y = CType(ptary(1, i), Double)
        Dim cr As Double = CType(ptary(2, i + 1), Double)
        Dim ang As Double = get_angle(CType(ptary(0, i + 1), Double), CType(ptary(1, i + 1), Double), CType(ptary(0, i), Double), CType(ptary(1, i), Double))
        Dim ang2 As Double = get_angle(CType(ptary(0, i + 1), Double), CType(ptary(1, i + 1), Double), CType(ptary(0, i + 2), Double), CType(ptary(1, i + 2), Double))
        l = get_arc_length(ang, ang2, cr)
        If tda + l < spacing Then
          tda += l
          ' Skips the centre column, as the other branch does at its end.
          i += 1
        Else
          Dim remainderneeded As Double
          If tda <> 0 Then
            remainderneeded = spacing - tda
            remainder = l - remainderneeded
          Else
            remainderneeded = 0
            remainder = l
          End If
          runs = CType(remainder / spacing, Integer)
          Dim cx As Double = CType(ptary(0, i + 1), Double), cy As Double = CType(ptary(1, i + 1), Double)
          Dim x1 As Double, y1 As Double, ga As Double
          If tda <> 0 Then
            ga = get_angle_of_rotation_for_arclength(remainderneeded, cr)
            x1 = p1.x - cx : y1 = p1.y - cy : rotar = get_rotated_coordinate(x1, y1, ga)
            x1 = rotar(0) : y1 = rotar(1)
            x1 += cx : y1 += cy
            p1 = New Point2D
            p1.x = x1 : p1.y = y1
          End If
          r.Add(p1)
          tda = remainder - (runs * spacing)
          For j As Integer = 1 To runs
            ga = get_angle_of_rotation_for_arclength(spacing, cr)
            x1 = p1.x - cx : y1 = p1.y - cy : rotar = get_rotated_coordinate(x1, y1, ga)
            x1 = rotar(0) : y1 = rotar(1)
            x1 += cx : y1 += cy
            p2 = New Point2D
            p2.x = x1 : p2.y = y1
            r.Add(p2)
            p1 = New Point2D
            p1.x = p2.x : p1.y = p2.y
          Next
          i += 1
        End If
      End If
    Next
    Return r
  End Function

End Class
End Namespace
