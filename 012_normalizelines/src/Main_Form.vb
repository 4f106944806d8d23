''' <summary>
''' Runs as a hidden form that snaps the edges of the selected shapes in the layout document doc to
''' multiples of an angle the user types, then exits. SetVisibleCore drives everything. It keeps the
''' form hidden, runs its setup calls, quits if nothing is selected, and otherwise calls
''' SnapSelectedToAngle. Inside one transaction, that routine takes each selected user-layer
''' graphic, obstruct, rule area, conductive area and plane shape, passes its points array through
''' get_normalized_pointsarrary, deletes it and puts back a copy with the new points. The normalizer
''' turns each edge into a snapped line2 through the edge's midpoint and rebuilds each vertex where
''' neighbouring lines cross.
''' </summary>
Public Class Main_Form
    
    Public WithEvents ActiveCommand As MGCPCB.Command
    
    Public Sub New()
        InitializeComponent()
    End Sub
    
    Public Sub Main_FormLoad(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        
    End Sub
    
    ''' <summary>
    ''' Runs the whole tool on the first visibility change instead of showing a window. Creating the
    ''' handle and forcing value to False keeps the form hidden, and the routine ends with End, so
    ''' the form is never displayed.
    ''' </summary>
    Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
        If Not Me.IsHandleCreated Then
            Me.CreateHandle()
            value = False
        End If
        MyBase.SetVisibleCore(value)
        
        Call get_ver()
        Call get_mglaunch()
        Call MGCPCB_Connect()
        
        ' Each of the five queries asks only for selected objects, and their counts decide whether
        ' there is anything to snap.
        ulgs = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected, "*", True)
        
        Dim stopit As Boolean
        Dim OBstructS As MGCPCB.Obstructs
        OBstructS = doc.Obstructs(MGCPCB.EPcbObstructType.epcbObstructAll, MGCPCB.EPcbSelectionType.epcbSelectSelected, False)
        Dim PLANES As MGCPCB.PlaneShapes
        PLANES = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected, Nothing)
        Dim CAREAS As MGCPCB.ConductiveAreas
        CAREAS = doc.ConductiveAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected, Nothing)
        Dim RAREAS As MGCPCB.RuleAreas
        RAREAS = doc.RuleAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected, Nothing)
        
        
        ' stopit becomes True as soon as any of the five collections is nonempty; one selected
        ' plane and nothing else is enough.
        If ulgs.Count = 0 Then
        Else
            stopit = True
        End If
        
        If OBstructS.Count = 0 Then
        Else
            stopit = True
        End If
        
        If PLANES.Count = 0 Then
        Else
            stopit = True
        End If
        
        If CAREAS.Count = 0 Then
        Else
            stopit = True
        End If
        
        If RAREAS.Count = 0 Then
        Else
            stopit = True
        End If
        
        ' With nothing selected of any of the five kinds, End stops the process before the angle
        ' prompt appears.
        If stopit = False Then
            End
        End If
        
        ' After snapping, End terminates the application, so control never goes back to the form.
        Call SnapSelectedToAngle()
        End
        
    End Sub
    
    ''' <summary>
    ''' Asks for a step angle, then rebuilds the selected shapes with every edge turned to the
    ''' nearest multiple of that step. It queries the selection again itself instead of reusing the
    ''' collections read in SetVisibleCore.
    ''' </summary>
    Sub SnapSelectedToAngle()
        
        Dim angle As Double
        
        ' The loop leaves only once the text converts to a nonzero Double. Cancel returns an
        ' empty string, which ends the routine without changes.
        Do
            Try
                Dim reply As String = InputBox("What angle do you want to snap to? ")
                If reply = "" Then Exit Sub
                ' Assigning the string to a Double converts it implicitly, so non-numeric text
                ' throws and the Catch asks again. Zero is refused because every snap divides an
                ' edge angle by this value.
                angle = reply
                If angle = 0 Then Throw New ArgumentException()
            Catch ex As Exception
                MsgBox("Invalid input. Please try again.")
                GoTo nextiteration
            End Try
            
            ' Exit Do is reached only when no exception was raised, because the GoTo in the Catch
            ' jumps past it to the end of the loop and prompts again.
            Exit Do
nextiteration:
        Loop
        
        
        Dim ulgs As MGCPCB.UserLayerGfxs
        ulgs = doc.UserLayerGfxs(MGCPCB.EPcbSelectionType.epcbSelectSelected, "", True)
        Dim obs As MGCPCB.Obstructs
        obs = doc.Obstructs(MGCPCB.EPcbObstructType.epcbObstructAll, MGCPCB.EPcbSelectionType.epcbSelectSelected, False)
        
        Dim ras As MGCPCB.RuleAreas
        ras = doc.RuleAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected, Nothing)
        Dim careas As MGCPCB.ConductiveAreas
        careas = doc.ConductiveAreas(MGCPCB.EPcbSelectionType.epcbSelectSelected, Nothing)
        Dim planes As MGCPCB.PlaneShapes
        planes = doc.PlaneShapes(MGCPCB.EPcbSelectionType.epcbSelectSelected, Nothing)
        
        Dim s As String
        
        s = "ulgs count: " & ulgs.Count & vbNewLine
        s = s & "obs.count: " & obs.Count & vbNewLine
        s = s & "ras.count: " & ras.Count & vbNewLine
        s = s & "careas.count: " & careas.Count & vbNewLine
        s = s & "planes.count: " & planes.Count & vbNewLine
        
        
        Try
            
            ' Every delete and put below happens inside one transaction with DRC mode none. When
            ' TransactionStart returns False, nothing is changed and no message is shown.
            If doc.TransactionStart(MGCPCB.EPcbDRCMode.epcbDRCModeNone) = True Then
                
                'userlayers:
                Dim ulg As MGCPCB.UserLayerGfx
                Dim newulg As MGCPCB.UserLayerGfx
                Dim ulgGeom As MGCPCB.Geometry
                Dim ulgObj As Object
                Dim ulgLayer As MGCPCB.UserLayer
                Dim ulgLineWidth As Double
                Dim ulgFilled As Boolean
                Dim ulgCompo As MGCPCB.Component
                Dim ulgPolyCount As Integer
                
                
                'obstructs:
                Dim Obstruct As MGCPCB.Obstruct
                Dim obstructcompo As MGCPCB.Component
                Dim obstructLineWidth As Double
                Dim obstructObj As Object
                Dim obstructGeom As MGCPCB.Geometry
                Dim obstructLayer As Integer
                Dim obstructtype As Integer
                Dim obstructfilled As Boolean
                Dim obstructPolyCount As Integer
                
                'rules:
                Dim rule As MGCPCB.RuleArea
                Dim ruleCompo As MGCPCB.Component
                Dim ruleLayer As Integer
                Dim ruleName As String
                Dim ruleLineWidth As Double
                Dim ruleType As Integer
                Dim ruleObj As Object
                Dim ruleGeom As MGCPCB.Geometry
                Dim ruleFilled As Boolean
                Dim rulePolyCount As Integer
                
                'conarea:
                Dim conarea As MGCPCB.ConductiveArea
                Dim careaCompo As MGCPCB.Component
                Dim careaLayer As Integer
                Dim careaGeom As MGCPCB.Geometry
                Dim careaNet As MGCPCB.Net
                Dim careaLock As Integer
                Dim careaLineWidth As Double
                Dim careaPolyCount As Integer
                Dim careaObj As Object
                
                'planes:
                Dim plane As MGCPCB.PlaneShape
                Dim planeCompo As MGCPCB.Component
                Dim planeRO As Boolean
                Dim planeLayer As Integer
                Dim planePolyCount As Integer
                Dim planeLock As Integer
                Dim planeTemp1 As Double
                Dim planeTemp2 As Double
                Dim planeNet As MGCPCB.Net
                Dim planeLineWidth As Double
                Dim planeObj As Object
                Dim planeGeom As MGCPCB.Geometry
                Dim planeHatchType As Integer
                
                
                
                ' For each user-layer graphic, the loop reads the attributes, snaps the points,
                ' deletes the graphic and puts a replacement in its place.
                For Each ulg In ulgs
                    
                    ulgLayer = ulg.UserLayer
                    ulgGeom = ulg.Geometry
                    ulgCompo = Nothing
                    
                    If Not ulg.Component Is Nothing Then
                        ulgCompo = ulg.Component
                    End If
                    
                    
                    ' Circular graphics are skipped and left as they are; the jump goes to the end
                    ' of this iteration.
                    If ulgGeom.IsCircle Then
                        GoTo nextulg
                    End If
                    
                    
                    ' Width, fill, layer and component are all read before Delete, because the object is
                    ' gone afterwards.
                    ulgLineWidth = ulgGeom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    ulgFilled = ulgGeom.Filled
                    ulgObj = ulgGeom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    ' PointsArray's second dimension indexes the vertices, so UBound on dimension
                    ' 2 plus one is the vertex count: a five-point outline has upper bound 4 and
                    ' count 5.
                    ulgPolyCount = UBound(ulgObj, 2) + 1
                    
                    
                    ' Snapping moves vertices but keeps the number of columns, so the ulgPolyCount
                    ' taken before this call still matches.
                    ulgObj = get_normalized_pointsarrary(ulgObj, angle)
                    
                    
                    ulg.Delete()
                    ulg = Nothing
                    
                    ' The new graphic takes the old layer, width, fill and component, with the snapped
                    ' points in the current unit.
                    newulg = doc.PutUserLayerGfx(ulgLayer, ulgLineWidth, ulgPolyCount, ulgObj, ulgFilled, ulgCompo, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    
nextulg:
                    
                Next ulg
                
                Debug.Print("obs.count = " & obs.Count)
                ' Obstructs go through the same read, snap, delete and put sequence, and their
                ' obstruct type and fill flag are carried over to the replacement; circular ones
                ' are skipped.
                For Each Obstruct In obs
                    
                    obstructLayer = Obstruct.Layer
                    obstructcompo = Nothing
                    
                    If Not Obstruct.Component Is Nothing Then
                        obstructcompo = Obstruct.Component
                    End If
                    
                    obstructtype = Obstruct.ObstructType
                    obstructGeom = Obstruct.Geometry
                    
                    If obstructGeom.Filled = True Then
                        obstructfilled = True
                    Else
                        obstructfilled = False
                    End If
                    
                    
                    If obstructGeom.IsCircle Then
                        GoTo nextobstruct
                    End If
                    
                    obstructLineWidth = obstructGeom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    obstructObj = obstructGeom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    obstructObj = get_normalized_pointsarrary(obstructObj, angle)
                    ' Here the vertex count is taken after snapping, which gives the same value
                    ' because the normalizer keeps the column count.
                    obstructPolyCount = UBound(obstructObj, 2) + 1
                    
                    'obs
                    Obstruct.Delete()
                    Obstruct = doc.PutObstruct(obstructLayer, obstructLineWidth, obstructPolyCount, obstructObj, obstructtype, obstructfilled, obstructcompo, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    
nextobstruct:
                    
                    
                Next Obstruct
                
                ' Rule areas are rebuilt from their layer, width, points and name, and circular
                ' ones are skipped.
                For Each rule In ras
                    
                    ruleLayer = rule.Layer
                    ruleName = rule.Name
                    ruleCompo = Nothing
                    
                    If Not rule.Component Is Nothing Then
                        ruleCompo = rule.Component
                    End If
                    
                    ruleType = rule.Type2
                    
                    ruleGeom = rule.Geometry
                    
                    
                    If ruleGeom.Filled = True Then
                        ruleFilled = True
                    Else
                        ruleFilled = False
                    End If
                    
                    
                    
                    If ruleGeom.IsCircle Then
                        GoTo nextrule
                    End If
                    
                    ruleLineWidth = ruleGeom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    ruleObj = ruleGeom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    
                    ruleObj = get_normalized_pointsarrary(ruleObj, angle)
                    
                    rulePolyCount = UBound(ruleObj, 2) + 1
                    
                    'ras
                    rule.Delete()
                    rule = doc.PutRuleArea(ruleLayer, ruleLineWidth, rulePolyCount, ruleObj, ruleName, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    
nextrule:
                Next rule
                
                ' Conductive areas have no circle check, so every selected one is snapped. Its
                ' net, fix lock and component are passed to the replacement.
                For Each conarea In careas
                    
                    careaLayer = conarea.Layer
                    careaLock = conarea.FixLock
                    careaNet = conarea.Net
                    
                    careaCompo = Nothing
                    
                    If Not conarea.Component Is Nothing Then
                        careaCompo = conarea.Component
                    End If
                    
                    careaGeom = conarea.Geometry
                    careaLineWidth = careaGeom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    careaObj = careaGeom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    
                    careaObj = get_normalized_pointsarrary(careaObj, angle)
                    
                    
                    careaPolyCount = UBound(careaObj, 2) + 1
                    
                    conarea.Delete()
                    conarea = doc.PutConductiveArea(careaLayer, careaNet, careaPolyCount, careaObj, careaCompo, careaLock, MGCPCB.EPcbUnit.epcbUnitCurrent)
                Next conarea
                
                
                Debug.Print("planes.count = " & planes.Count)
                ' Plane shapes are never skipped as circles. The net, route-obstructed flag, hatch
                ' pattern, hatch width and hatch distance all go into PutPlaneShape.
                For Each plane In planes
                    
                    planeLayer = plane.Layer
                    planeLock = plane.FixLock
                    planeNet = plane.Net
                    
                    planeCompo = Nothing
                    If Not plane.Component Is Nothing Then
                        planeCompo = plane.Component
                    End If
                    
                    planeRO = plane.RouteObstructed
                    
                    planeHatchType = plane.HatchPattern
                    
                    ' planeTemp1 holds the hatch width and planeTemp2 the hatch distance; they are
                    ' passed in that order to PutPlaneShape.
                    planeTemp1 = plane.HatchWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    
                    planeTemp2 = plane.HatchDistance(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    
                    planeGeom = plane.Geometry
                    
                    planeLineWidth = planeGeom.LineWidth(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    planeObj = planeGeom.PointsArray(MGCPCB.EPcbUnit.epcbUnitCurrent)
                    
                    planeObj = get_normalized_pointsarrary(planeObj, angle)
                    
                    planePolyCount = UBound(planeObj, 2) + 1
                    
                    plane.Delete()
                    plane = doc.PutPlaneShape(planeLayer, planePolyCount, planeObj, planeNet, planeRO, planeHatchType, planeTemp1, planeTemp2, planeCompo, MGCPCB.EPcbUnit.epcbUnitCurrent)
                    ' PutPlaneShape takes no lock argument, so the saved FixLock is applied to the
                    ' new plane afterwards.
                    plane.FixLock = planeLock
                Next plane
                
                ' Ending with True once, after all five loops, lets every edit in this run land
                ' together.
                doc.TransactionEnd(True)
            End If
            
            
        Catch ex As Exception
            ' An exception in any loop closes the transaction with False and reports that no
            ' shapes were snapped.
            doc.TransactionEnd(False)
            MsgBox("No shapes were snapped: " & ex.Message)
        End Try
        
    End Sub
    
    ''' <summary>
    ''' Snaps each segment by rotating its end point about its start point and writing the moved
    ''' point back into p, so the next segment starts from the vertex that was just moved. For four
    ''' points, segments 0-1, 1-2 and 2-3 are handled in turn, then a final pass rotates point 2
    ''' about point 3.
    ''' </summary>
    Function get_normalized_pointsarrary_old(ByVal p As Object, ByVal setangle As Double)
        Dim i As Integer
        Dim j As Integer
        
        Dim startx As Double
        Dim starty As Double
        Dim endx As Double
        Dim endy As Double
        Dim angle As Double
        Dim angle_new As Double
        Dim angle_rotate As Double
        
        Dim x As Double
        Dim y As Double
        
        Dim xy() As Double
        
        ' i is the start index of the last forward segment, so j + 1 never passes the upper bound.
        i = UBound(p, 2) - 1
        
        For j = 0 To i Step 1
            
            startx = p(0, j)
            starty = p(1, j)
            
            endx = p(0, j + 1)
            endy = p(1, j + 1)
            
            
            angle = get_angle(startx, starty, endx, endy)
            ' The angle from get_angle is rounded to the nearest multiple of setangle. With
            ' setangle 45 and angle 30, 30/45 ≈ 0.67 rounds to 1, so angle_new is 45 and
            ' angle_rotate is 15. Math.Round sends halves to the even integer, so 22.5 becomes 0
            ' and 67.5 becomes 90.
            angle_new = Math.Round(angle / setangle, 0) * setangle
            angle_rotate = angle_new - angle
            
            
            x = startx
            y = starty
            
            ' Moving the start to the origin makes get_rotated_coordinate turn the end point about
            ' the start; adding x and y back then puts it in place.
            startx = 0
            starty = 0
            endx = endx - x
            endy = endy - y
            
            
            xy = get_rotated_coordinate(endx, endy, angle_rotate)
            endx = xy(0)
            endy = xy(1)
            
            startx = x
            starty = y
            
            endx = endx + x
            endy = endy + y
            
            p(0, j + 1) = endx
            p(1, j + 1) = endy
        Next
        
        'last segment
        i = UBound(p, 2)
        ' This pass runs backwards from the last point, rotating point j about point i, and writes
        ' only point j.
        j = i - 1
        
        startx = p(0, i)
        starty = p(1, i)
        
        endx = p(0, j)
        endy = p(1, j)
        
        
        angle = get_angle(startx, starty, endx, endy)
        angle_new = Math.Round(angle / setangle, 0) * setangle
        angle_rotate = angle_new - angle
        
        
        x = startx
        y = starty
        
        startx = 0
        starty = 0
        endx = endx - x
        endy = endy - y
        
        
        xy = get_rotated_coordinate(endx, endy, angle_rotate)
        endx = xy(0)
        endy = xy(1)
        
        startx = x
        starty = y
        
        endx = endx + x
        endy = endy + y
        
        p(0, j) = endx
        p(1, j) = endy
        
        Return p
        
        
    End Function
    
    ''' <summary>
    ''' Snaps every segment in p to a multiple of setangle and rebuilds the vertices where
    ''' neighbouring snapped lines cross, so each vertex moves to the point where its two edges
    ''' meet. p is changed in place and returned.
    ''' </summary>
    Function get_normalized_pointsarrary(ByVal p As Object, ByVal setangle As Double)
        
        Dim lineslist As New List(Of line2)
        Dim centerptlist As New List(Of Point2D)
        
        Dim i As Integer
        
        Debug.Print(vbNewLine & "pointsarray before changes")
        print_ptarry(p)
        Debug.Print(vbNewLine & vbNewLine)
        
        ' With only two points there is no neighbour to intersect, so the single segment is
        ' rotated about its first point instead.
        If UBound(p, 2) = 1 Then
            
            Dim l As line2
            l = New line2(p(0, 0), p(1, 0), p(0, 1), p(1, 1))
            
            Dim angle As Double
            Dim angle_new As Double
            Dim angle_rotate As Double
            
            angle = get_angle(l.X1, l.Y1, l.X2, l.Y2)
            angle_new = Math.Round(angle / setangle, 0) * setangle
            angle_rotate = angle_new - angle
            
            l.rotate_vector(angle_rotate)
            l.set_x2y2()
            
            p(0, 0) = l.X1
            p(1, 0) = l.Y1
            
            p(0, 1) = l.X2
            p(1, 1) = l.Y2
            
            Return p
            
        End If
        
        
        ' n points give n-1 lines, with line j running from point j to point j+1.
        i = UBound(p, 2) - 1
        
        For j = 0 To i Step 1
            
            Dim x1 As Double
            Dim y1 As Double
            Dim x2 As Double
            Dim y2 As Double
            
            x1 = p(0, j)
            y1 = p(1, j)
            
            x2 = p(0, j + 1)
            y2 = p(1, j + 1)
            
            
            Dim l As line2
            l = New line2(x1, y1, x2, y2)
            lineslist.Add(l)
            
        Next
        
        For j = 0 To lineslist.Count - 1 Step 1
            
            Dim l As line2
            l = lineslist(j)
            
            Dim centerPt As Point2D
            centerPt = get_centerpoint(l)
            
            centerptlist.Add(centerPt)
            
        Next
        
        ' Each line becomes a short direction line anchored at its midpoint. Moving X1 to the
        ' centre and recalculating makes Vector the half-segment from the centre to the old end,
        ' and scaling by 0.25 leaves an eighth of the segment. For (0,0)-(10,2), the centre is
        ' (5,1), the half vector is (5,1) and the scaled vector is (1.25,0.25), so the line ends
        ' at (6.25,1.25). Only the anchor and direction matter after this.
        For k = 0 To lineslist.Count - 1 Step 1
            
            Dim l As line2
            Dim centerPt As Point2D
            
            l = lineslist(k)
            centerPt = centerptlist(k)
            l.X1 = centerPt.X
            l.Y1 = centerPt.Y
            l.calc_vector()
            l.set_x2y2()
            l.scale_vector(0.25)
            l.set_x2y2()
            
            Dim angle As Double
            Dim angle_new As Double
            Dim angle_rotate As Double
            
            angle = get_angle(l.X1, l.Y1, l.X2, l.Y2)
            angle_new = Math.Round(angle / setangle, 0) * setangle
            angle_rotate = angle_new - angle
            
            ' Rotating about the midpoint keeps each snapped edge passing through the centre of
            ' its original edge.
            l.rotate_vector(angle_rotate)
            l.set_x2y2()
            
            lineslist(k) = l
        Next
        
        
        Dim line_int As line_intersection
        
        Dim l0 As line2
        ' For a closed outline the last and first snapped lines meet at the closing vertex, written
        ' to both index 0 and the last index. An open outline's ends are projected onto its end lines.
        l0 = lineslist(lineslist.Count - 1)
        Dim l1 As line2
        l1 = lineslist(0)
        
        ' The Doubles are compared exactly, so first and last points that differ by any amount
        ' make the outline open.
        Dim closedOutline As Boolean = CDbl(p(0, 0)) = CDbl(p(0, UBound(p, 2))) AndAlso CDbl(p(1, 0)) = CDbl(p(1, UBound(p, 2)))
        Dim intersectPt As Point2D
        If closedOutline Then
            line_int = infinite_line_intersection(l0, l1)
            intersectPt = line_int.pt
            If intersectPt Is Nothing Then
                ' Both lines snapped to one angle: the vertex moves onto the first line.
                intersectPt = project_onto_line(l1, p(0, 0), p(1, 0))
            End If
        Else
            intersectPt = project_onto_line(l1, p(0, 0), p(1, 0))
        End If
        p(0, 0) = intersectPt.X
        p(1, 0) = intersectPt.Y
        
        If Not closedOutline Then
            intersectPt = project_onto_line(l0, p(0, UBound(p, 2)), p(1, UBound(p, 2)))
        End If
        p(0, UBound(p, 2)) = intersectPt.X
        p(1, UBound(p, 2)) = intersectPt.Y
        
        
        ' Interior vertex k+1 is where lines k and k+1 cross. For n points this sets indices 1 to
        ' n-2, and the two ends keep the values written above.
        For k = 0 To lineslist.Count - 2 Step 1
            
            line_int = infinite_line_intersection(lineslist(k), lineslist(k + 1))
            intersectPt = line_int.pt
            If intersectPt Is Nothing Then
                ' Both lines snapped to one angle and never meet: the vertex moves onto line k.
                intersectPt = project_onto_line(lineslist(k), p(0, k + 1), p(1, k + 1))
            End If
            
            p(0, k + 1) = intersectPt.X
            p(1, k + 1) = intersectPt.Y
            
        Next
        
        
        Debug.Print(vbNewLine & "pointsarray after changes")
        print_ptarry(p)
        Debug.Print(vbNewLine & vbNewLine)
        
        
        Return p
        
    End Function
    
    
    ''' <summary>
    ''' Returns the foot of the perpendicular from (x,y) to the infinite line through l's endpoints.
    ''' t is the dot product of (x,y) minus the start with the direction, divided by the squared
    ''' direction length. For the line (0,0)-(2,0) and the point (3,5), t is 6/4 = 1.5 and the
    ''' result is (3,0). Scaling the direction leaves the result unchanged.
    ''' </summary>
    Private Function project_onto_line(ByVal l As line2, ByVal x As Double, ByVal y As Double) As Point2D
        Dim dx As Double = l.X2 - l.X1
        Dim dy As Double = l.Y2 - l.Y1
        Dim t As Double = ((x - l.X1) * dx + (y - l.Y1) * dy) / (dx * dx + dy * dy)
        Dim pt As New Point2D
        pt.X = l.X1 + t * dx
        pt.Y = l.Y1 + t * dy
        Return pt
    End Function

    ''' <summary>
    ''' Midpoint of l's two endpoints: (0,0)-(10,2) gives (5,1).
    ''' </summary>
    Function get_centerpoint(ByVal l As line2) As Point2D
        
        Dim x As Double
        Dim y As Double
        
        x = (l.X2 + l.X1) / 2
        y = (l.Y2 + l.Y1) / 2
        
        Dim p As New Point2D
        p.X = x
        p.Y = y
        
        Return p
        
    End Function
    
    ''' <summary>
    ''' Each vertex column is printed as three tab-separated values from rows 0, 1 and 2, so p must
    ''' have at least three rows.
    ''' </summary>
    Sub print_ptarry(ByVal p As Object)
        'used for debugging to send pointsarray to console
        
        For i = 0 To UBound(p, 2)
            Debug.Print(p(0, i) & vbTab & p(1, i) & vbTab & p(2, i))
        Next
        
    End Sub
    
    
End Class
